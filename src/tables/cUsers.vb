Partial Public Class AspNetMaker9_Travel_System_Centralized

    Public Users As cUsers

    ' Table Users
    Public Class cUsers
        Inherits cTable

        Public UserID, UserName, FullName, UserLevel As cField

        Public Sub New(ByVal APage As AspNetMakerPage)
            ' The page field and the table name are both Users here.
            MyBase.New("Users", "Users")
            ' UserID alone is passed True. UserLevel and the other two fields take the
            ' one-argument form.
            UserID = AddField("UserID", True)
            UserName = AddField("UserName")
            FullName = AddField("FullName")
            UserLevel = AddField("UserLevel")
        End Sub
    End Class

End Class
