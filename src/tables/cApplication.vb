Partial Public Class AspNetMaker9_Travel_System_Centralized

    ' Shadows the page's Application state: on these pages the name is the table
    Public Shadows Application As cApplication

    ' Table Application
    Public Class cApplication
        Inherits cTable

        Public ApplicationID, ApplicationName As cField

        Public Sub New(ByVal APage As AspNetMakerPage)
            MyBase.New("Application", "Application")
            ApplicationID = AddField("ApplicationID", True)
            ApplicationName = AddField("ApplicationName")
        End Sub
    End Class

End Class
