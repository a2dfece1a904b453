Partial Public Class AspNetMaker9_Travel_System_Centralized

    Public ApplicationPhoto As cApplicationPhoto

    ' Table ApplicationPhoto
    Public Class cApplicationPhoto
        Inherits cTable

        ''' <summary>
        ''' Sort here is a column of this table, held in a cField. It is not the list's sort order,
        ''' which is kept in each cField's own Sort property in the session.
        ''' </summary>
        Public PhotoID, ApplicationID, Name_AR, Name_EN, Photo, Sort, Show, UserID_Add, Date_Add, UserID_Edit, Date_Edit As cField

        Public Sub New(ByVal APage As AspNetMakerPage)
            MyBase.New("ApplicationPhoto", "ApplicationPhoto")
            ' As in the other tables, only the first field, PhotoID, is added with True.
            PhotoID = AddField("PhotoID", True)
            ApplicationID = AddField("ApplicationID")
            Name_AR = AddField("Name_AR")
            Name_EN = AddField("Name_EN")
            Photo = AddField("Photo")
            Sort = AddField("Sort")
            Show = AddField("Show")
            UserID_Add = AddField("UserID_Add")
            Date_Add = AddField("Date_Add")
            UserID_Edit = AddField("UserID_Edit")
            Date_Edit = AddField("Date_Edit")
        End Sub
    End Class

End Class
