Partial Public Class AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' Holds the AgentsDictionary table; its fields belong to a cTable, so sorting by one of them
    ''' through UpdateSort clears the stored sort of all the others.
    ''' </summary>
    Public AgentsDictionary As cAgentsDictionary

    ' Table AgentsDictionary
    Public Class cAgentsDictionary
        Inherits cTable

        Public AgentID, LanguageID, AgentName, UserID_Add, Date_Add, UserID_Edit, Date_Edit As cField

        Public Sub New(ByVal APage As AspNetMakerPage)
            MyBase.New("AgentsDictionary", "AgentsDictionary")
            ' Only AgentID is added with True; the other fields use the shorter AddField call.
            AgentID = AddField("AgentID", True)
            LanguageID = AddField("LanguageID")
            AgentName = AddField("AgentName")
            UserID_Add = AddField("UserID_Add")
            Date_Add = AddField("Date_Add")
            UserID_Edit = AddField("UserID_Edit")
            Date_Edit = AddField("Date_Edit")
        End Sub
    End Class

End Class
