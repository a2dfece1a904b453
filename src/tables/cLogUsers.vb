Partial Public Class AspNetMaker9_Travel_System_Centralized

    Public LogUsers As cLogUsers

    ' Table LogUsers
    Public Class cLogUsers
        Inherits cTable

        ''' <summary>
        ''' There are ten fields. zTable and zField carry a z while their columns are Table and
        ''' Field, and the other eight keep their column names.
        ''' </summary>
        Public Id, DateTime, Script, User, Action, zTable, zField, KeyValue, OldValue, NewValue As cField

        Public Sub New(ByVal APage As AspNetMakerPage)
            MyBase.New("LogUsers", "LogUsers")
            Id = AddField("Id", True)
            DateTime = AddField("DateTime")
            Script = AddField("Script")
            User = AddField("User")
            Action = AddField("Action")
            ' The third argument passes the z-prefixed field name, and False fills the second
            ' place so that the third can be given.
            zTable = AddField("Table", False, "zTable")
            zField = AddField("Field", False, "zField")
            KeyValue = AddField("KeyValue")
            OldValue = AddField("OldValue")
            NewValue = AddField("NewValue")
        End Sub
    End Class

End Class
