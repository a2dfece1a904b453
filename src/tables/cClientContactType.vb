Partial Public Class AspNetMaker9_Travel_System_Centralized

    Public ClientContactType As cClientContactType

    ' Table ClientContactType
    Public Class cClientContactType
        Inherits cTable

        Public ClientContactTypeID, TypeName, Sort, Show As cField

        Public Sub New(ByVal APage As AspNetMakerPage)
            ' The first argument is the name of the field on the page class and the second the
            ' table name. Here both are ClientContactType.
            MyBase.New("ClientContactType", "ClientContactType")
            ' Only the ID column is added with True.
            ClientContactTypeID = AddField("ClientContactTypeID", True)
            TypeName = AddField("TypeName")
            Sort = AddField("Sort")
            Show = AddField("Show")
        End Sub
    End Class

End Class
