' What the list pages need of the base: the pager, sorting by a column and the records per page,
' both kept in the session, and the list options by name
Partial Public Class AspNetMaker9_Travel_System_Centralized

    ' One button of the pager: where it goes, and whether it is a link
    Public Class cPagerButton
        Public Start As Integer
        Public Enabled As Boolean

        Public Sub New(ByVal start As Integer, ByVal enabled As Boolean)
            Me.Start = start
            Me.Enabled = enabled
        End Sub
    End Class

    ' First, previous, next and last page buttons for records FromIndex to ToIndex of RecordCount
    Public Class cPrevNextPager
        Public FirstButton, PrevButton, NextButton, LastButton As cPagerButton
        Public FromIndex, ToIndex, RecordCount, PageSize, CurrentPage, PageCount As Integer

        Public Sub New(ByVal startRec As Integer, ByVal displayRecs As Integer, ByVal totalRecs As Integer)
            FromIndex = startRec
            PageSize = displayRecs
            RecordCount = totalRecs
            If PageSize <= 0 OrElse RecordCount <= 0 Then Return
            ToIndex = Math.Min(FromIndex + PageSize - 1, RecordCount)
            CurrentPage = (FromIndex - 1) \ PageSize + 1
            PageCount = (RecordCount - 1) \ PageSize + 1
            Dim lastStart As Integer = (PageCount - 1) * PageSize + 1
            FirstButton = New cPagerButton(1, FromIndex > 1)
            PrevButton = New cPagerButton(Math.Max(FromIndex - PageSize, 1), FromIndex > 1)
            NextButton = New cPagerButton(FromIndex + PageSize, FromIndex < lastStart)
            LastButton = New cPagerButton(lastStart, FromIndex < lastStart)
        End Sub
    End Class

    Partial Public Class cListOptions
        Public Function GetItem(ByVal name As String) As cListOption
            Return Items.Find(Function(item) item.Name = name)
        End Function
    End Class

    Partial Public Class cField
        ' Sort order of the list by this field: "ASC", "DESC" or ""
        Public Property Sort As String
            Get
                Return Convert.ToString(ew_Session("Travel_System_Centralized_" & TblVar & "_" & FldVar & "_Sort"))
            End Get
            Set(ByVal value As String)
                ew_Session("Travel_System_Centralized_" & TblVar & "_" & FldVar & "_Sort") = value
            End Set
        End Property
    End Class

    Partial Public Class cTable
        ' ORDER BY of the list
        Public Property SessionOrderBy As String
            Get
                Return Convert.ToString(TableSession("OrderBy"))
            End Get
            Set(ByVal value As String)
                TableSession("OrderBy") = value
            End Set
        End Property

        ' Records per page of the list, 0 where none was chosen
        Public Property RecordsPerPage As Integer
            Get
                Return ew_ConvertToInt(TableSession("RecPerPage"))
            End Get
            Set(ByVal value As Integer)
                TableSession("RecPerPage") = value
            End Set
        End Property

        ' The link that sorts the list by a field; none while exporting
        Public Function SortUrl(ByVal fld As cField) As String
            If Export <> "" Then Return ""
            Return ew_CurrentPage() & "?order=" & ew_UrlEncode(fld.FldVar)
        End Function

        ' Sorts by the field named in the link: ascending first, then the other way at each request
        Public Sub UpdateSort(ByVal fldVar As String)
            Dim sortFld As cField = Fields.Find(Function(f) f.FldVar = fldVar)
            If sortFld Is Nothing Then Return
            For Each fld As cField In Fields
                If fld IsNot sortFld Then fld.Sort = ""
            Next
            sortFld.Sort = If(sortFld.Sort = "ASC", "DESC", "ASC")
            SessionOrderBy = "[" & sortFld.FldName & "] " & sortFld.Sort
        End Sub
    End Class

End Class
