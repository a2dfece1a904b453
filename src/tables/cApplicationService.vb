Partial Public Class AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' Each table file adds one member like this to the shared partial page class, so every table
    ''' object ends up on that one class.
    ''' </summary>
    Public ApplicationService As cApplicationService

    ' Table ApplicationService
    Public Class cApplicationService
        Inherits cTable

        Public ApplicationServiceID, ApplicationServiceName As cField

        Public Sub New(ByVal APage As AspNetMakerPage)
            MyBase.New("ApplicationService", "ApplicationService")
            ' Only the ID column is added with True as the second argument.
            ApplicationServiceID = AddField("ApplicationServiceID", True)
            ApplicationServiceName = AddField("ApplicationServiceName")
        End Sub
    End Class

End Class
