Partial Public Class AspNetMaker9_Travel_System_Centralized

    ' Work value of the compiled pages' markup: the checked or selected attribute of an option
    Public selwrk As String

End Class
