Partial Public Class AspNetMaker9_Travel_System_Centralized

    ' Table markup around item cnt (0 to totcnt) of a list laid out in rows of repeatcnt cells:
    ' part 1 opens the item's cell, and the table and the row where they start; part 2 closes
    ' the cell, and the row and the table where they end
    Public Shared Function ew_RepeatColumnTable(ByVal totcnt As Integer, ByVal cnt As Integer, ByVal repeatcnt As Integer, ByVal rendertype As Integer) As String
        Dim s As String = ""
        If rendertype = 1 Then
            If cnt = 0 Then s = "<table class=""ewItemTable"">"
            If cnt Mod repeatcnt = 0 Then s &= "<tr>"
            Return s & "<td>"
        End If
        s = "</td>"
        If cnt = totcnt OrElse cnt Mod repeatcnt = repeatcnt - 1 Then s &= "</tr>"
        If cnt = totcnt Then s &= "</table>"
        Return s
    End Function

End Class
