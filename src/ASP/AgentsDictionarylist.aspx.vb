' Renders a paged, sortable HTML list of AgentsDictionary records inside the admin master page, or
' a reduced version without pager, links or scripts when an export format is set.
' FrameworkInitialize builds the control tree: it registers a content template whose builder
' installs __RenderContent as the render delegate, so the content area's output comes from that
' one method writing straight to the HtmlTextWriter. __RenderContent loads the recordset, fixes
' the start and stop record numbers, and writes the upper pager and the column headers with sort
' links. It then writes one row per record in the current window, closes the recordset and writes
' the lower pager. Two shared fields hold the string resource and the file dependencies; the first
' constructed instance fills them and later instances reuse them.
Namespace ASP
''' <summary>
''' The record objects (AgentsDictionary, AgentsDictionary_list), Language and Security used below
''' are not declared in this class; they are reached unqualified, through the inherited code-behind
''' type or imported modules, and carry all of the list's state between the calls made here.
''' </summary>
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class AgentsDictionarylist
    Inherits Global.AgentsDictionarylist

    ''' <summary>
    ''' Shared across all instances in the application domain; the constructor sets it to True once
    ''' it has filled __stringResource and __fileDependencies, so later constructions skip the
    ''' resource read and the dependency setup.
    ''' </summary>
    Private Shared __initialized As Boolean

    ''' <summary>
    ''' Holds the result of ReadStringResource; FrameworkInitialize passes it to
    ''' SetStringResourcePointer, and the WriteUTF8ResourceString calls in __RenderContent copy
    ''' fixed blocks of markup out of it, so it must be set before any rendering.
    ''' </summary>
    Private Shared __stringResource As Object

    ''' <summary>
    ''' Wrapped list of the files this page depends on, built once in the constructor and attached
    ''' to each instance in FrameworkInitialize through AddWrappedFileDependencies.
    ''' </summary>
    Private Shared __fileDependencies As Object

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        ' Set on every construction, before the shared-state check, so each instance knows its own
        ' app-relative path even when the shared fields are already filled.
        Me.AppRelativeVirtualPath = "~/Admin/AgentsDictionarylist.aspx"
        ' Only the first instance to get here reads the resource and builds the dependency list;
        ' the flag is set last, after both shared fields hold their values.
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            ' VB array bounds are upper indexes, so New String(5) gives six slots, indexes 0 to 5,
            ' which matches the six paths assigned below; adding a dependency means raising the
            ' bound too.
            Dim dependencies As String() = New String(5) {}
            dependencies(0) = "~/Admin/AgentsDictionarylist.aspx"
            dependencies(1) = "~/Admin/ewmenu.ascx"
            dependencies(2) = "~/Admin/ewmenu.ascx.vb"
            dependencies(3) = "~/Admin/masterpage.master"
            dependencies(4) = "~/Admin/masterpage.master.vb"
            dependencies(5) = "~/Admin/AgentsDictionarylist.aspx.vb"
            ' The plain path array is wrapped once here and the wrapped form is what
            ' FrameworkInitialize hands to each instance.
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        ' ScriptTimeout is measured in seconds, so 30,000,000 allows a request to run for about
        ' 347 days; it is set on every instance, outside the one-time block.
        Me.Server.ScriptTimeout = 30000000
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControlContent(__ctrl As System.Web.UI.Control)
        ' Called when the master page instantiates the "Content" template; instead of adding child
        ' controls it makes the placeholder render through __RenderContent.
        __ctrl.SetRenderMethodDelegate(AddressOf __RenderContent)
    End Sub

    ''' <summary>
    ''' Writes the whole content area in one pass; the order matters because the recordset is read
    ''' forward only: it is loaded, positioned at StartRec, read up to StopRec while rows are
    ''' written, and closed before the lower pager, which then uses only counts held by
    ''' AgentsDictionary_list and its Pager.
    ''' </summary>
    Private Sub __RenderContent(__w As System.Web.UI.HtmlTextWriter, parameterContainer As System.Web.UI.Control)
        __w.Write(vbCrLf)
        ' An empty Export value means a normal HTML view; only then are the scripting blocks,
        ' pagers, add links and startup script written, so export output gets the title, messages
        ' and data table only.
        If AspNetMaker9_Travel_System_Centralized.ew_Empty(AgentsDictionary.Export) Then
            ' Writes a fixed block of markup stored in the page's string resource, read from the
            ' pointer set in FrameworkInitialize; the literal line between the two resource blocks
            ' sets the client-side validation flag for the list object.
            Me.WriteUTF8ResourceString(__w, 24640, 579, True)
            __w.Write(vbCrLf & "AgentsDictionary_list.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
            Me.WriteUTF8ResourceString(__w, 25219, 436, True)
        End If
        ' The recordset is loaded before any paging value is set; StartRec is then reset to 1 and
        ' may be moved by SetUpStartRec below.
        AgentsDictionary_list.Recordset = AgentsDictionary_list.LoadRecordset()
        AgentsDictionary_list.StartRec = 1
        ' A zero or negative page size means show everything on one page: with TotalRecs 45 and
        ' DisplayRecs 0, DisplayRecs becomes 45 and StopRec later works out to 45.
        If AgentsDictionary_list.DisplayRecs <= 0 Then AgentsDictionary_list.DisplayRecs = AgentsDictionary_list.TotalRecs
        ' Equivalent to "not (ExportAll and exporting)": SetUpStartRec is skipped only when a full
        ' export is running, so an export-all keeps StartRec at 1 and later sets StopRec to
        ' TotalRecs.
        If Not AgentsDictionary.ExportAll OrElse Not AspNetMaker9_Travel_System_Centralized.ew_NotEmpty(AgentsDictionary.Export) Then AgentsDictionary_list.SetUpStartRec()
        __w.Write(vbCrLf & "<p class=""aspnetmaker ewTitle"" style=""white-space: nowrap;"">")
        __w.Write(Language.Phrase("TblTypeVIEW"))
        __w.Write(AgentsDictionary.TableCaption)
        __w.Write(vbCrLf & "&nbsp;&nbsp;")
        ' Export options are rendered by the list object into the title paragraph, next to the
        ' table caption.
        AgentsDictionary_list.ExportOptions.Render("body")
        __w.Write(vbCrLf & "</p>" & vbCrLf)
        ' Page header and any pending message are written above the grid in both normal and export
        ' views.
        AgentsDictionary_list.ShowPageHeader()
        AgentsDictionary_list.ShowMessage()
        __w.Write(vbCrLf & "<br />" & vbCrLf & "<table cellspacing=""0"" class=""ewGrid""><tr><td class=""ewGridContent"">" & vbCrLf)
        ' The upper panel holds the pager form and the add link; it is written only in the normal
        ' HTML view.
        If AspNetMaker9_Travel_System_Centralized.ew_Empty(AgentsDictionary.Export) Then
            __w.Write(vbCrLf & "<div class=""ewGridUpperPanel"">" & vbCrLf)
            ' The pager is hidden while the grid is in gridadd or gridedit mode, so paging links
            ' cannot leave a grid that is being edited.
            If AgentsDictionary.CurrentAction <> "gridadd" AndAlso AgentsDictionary.CurrentAction <> "gridedit" Then
                __w.Write(vbCrLf & "<form name=""ewpagerform"" id=""ewpagerform"" class=""ewForm"">" & vbCrLf & "<table border=""0"" cellspacing=""0"" cellpadding=""0"" class=""ewPager"">" & vbCrLf & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & "<td>" & vbCrLf)
                ' Created here only if no pager exists yet, from StartRec, DisplayRecs and
                ' TotalRecs as they stand after SetUpStartRec; the lower panel reuses this same
                ' object, so both pagers show the same page.
                If AgentsDictionary_list.Pager Is Nothing Then AgentsDictionary_list.Pager = New AspNetMaker9_Travel_System_Centralized.cPrevNextPager(AgentsDictionary_list.StartRec, AgentsDictionary_list.DisplayRecs, AgentsDictionary_list.TotalRecs)
                ' With at least one record the full navigation is written; otherwise the else
                ' branch writes a single message instead of the pager.
                If AgentsDictionary_list.Pager.RecordCount > 0 Then
                    __w.Write(vbCrLf & vbTab & "<table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td><span class=""aspnetmaker"">")
                    __w.Write(Language.Phrase("Page"))
                    __w.Write("&nbsp;</span></td>" & vbCrLf & "<!--first page button-->" & vbCrLf & vbTab)
                    ' Each of the four navigation buttons follows the same pattern: if enabled, an
                    ' image link to PageUrl with start set to that button's Start record number;
                    ' if disabled, a greyed image with no link.
                    If AgentsDictionary_list.Pager.FirstButton.Enabled Then
                        __w.Write(vbCrLf & vbTab & "<td><a href=""")
                        ' PageUrl is written directly followed by "start=", so it must already end
                        ' with a query separator such as "?" or "&" for the link to be well
                        ' formed.
                        __w.Write(AgentsDictionary_list.PageUrl)
                        __w.Write("start=")
                        __w.Write(AgentsDictionary_list.Pager.FirstButton.Start)
                        __w.Write("""><img src=""aspximages/first.gif"" alt=""")
                        __w.Write(Language.Phrase("PagerFirst"))
                        __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/firstdisab.gif"" alt=""")
                        __w.Write(Language.Phrase("PagerFirst"))
                        __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                    End If
                    __w.Write(vbCrLf & "<!--previous page button-->" & vbCrLf & vbTab)
                    If AgentsDictionary_list.Pager.PrevButton.Enabled Then
                        __w.Write(vbCrLf & vbTab & "<td><a href=""")
                        __w.Write(AgentsDictionary_list.PageUrl)
                        __w.Write("start=")
                        __w.Write(AgentsDictionary_list.Pager.PrevButton.Start)
                        __w.Write("""><img src=""aspximages/prev.gif"" alt=""")
                        __w.Write(Language.Phrase("PagerPrevious"))
                        __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/prevdisab.gif"" alt=""")
                        __w.Write(Language.Phrase("PagerPrevious"))
                        __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                    End If
                    ' Text box named pageno showing the current page number; it sits inside the
                    ' ewpagerform form, so its value travels when that form is submitted.
                    __w.Write(vbCrLf & "<!--current page number-->" & vbCrLf & vbTab & "<td><input type=""text"" name=""")
                    __w.Write("pageno")
                    __w.Write(""" id=""")
                    __w.Write("pageno")
                    __w.Write(""" value=""")
                    __w.Write(AgentsDictionary_list.Pager.CurrentPage)
                    __w.Write(""" size=""4"" /></td>" & vbCrLf & "<!--next page button-->" & vbCrLf & vbTab)
                    If AgentsDictionary_list.Pager.NextButton.Enabled Then
                        __w.Write(vbCrLf & vbTab & "<td><a href=""")
                        __w.Write(AgentsDictionary_list.PageUrl)
                        __w.Write("start=")
                        __w.Write(AgentsDictionary_list.Pager.NextButton.Start)
                        __w.Write("""><img src=""aspximages/next.gif"" alt=""")
                        __w.Write(Language.Phrase("PagerNext"))
                        __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/nextdisab.gif"" alt=""")
                        __w.Write(Language.Phrase("PagerNext"))
                        __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                    End If
                    __w.Write(vbCrLf & "<!--last page button-->" & vbCrLf & vbTab)
                    If AgentsDictionary_list.Pager.LastButton.Enabled Then
                        __w.Write(vbCrLf & vbTab & "<td><a href=""")
                        __w.Write(AgentsDictionary_list.PageUrl)
                        __w.Write("start=")
                        __w.Write(AgentsDictionary_list.Pager.LastButton.Start)
                        __w.Write("""><img src=""aspximages/last.gif"" alt=""")
                        __w.Write(Language.Phrase("PagerLast"))
                        __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbTab & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/lastdisab.gif"" alt=""")
                        __w.Write(Language.Phrase("PagerLast"))
                        __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                    End If
                    ' Closes the page navigation with "of PageCount", then a separate span reports
                    ' the record range, for example records 21 to 40 of 45 when StartRec is 21 and
                    ' DisplayRecs is 20.
                    __w.Write(vbCrLf & vbTab & "<td><span class=""aspnetmaker"">&nbsp;")
                    __w.Write(Language.Phrase("Of"))
                    __w.Write("&nbsp;")
                    __w.Write(AgentsDictionary_list.Pager.PageCount)
                    __w.Write("</span></td>" & vbCrLf & vbTab & "</tr></table>" & vbCrLf & vbTab & "</td>" & vbTab & vbCrLf & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & "<td>" & vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                    __w.Write(Language.Phrase("Record"))
                    __w.Write("&nbsp;")
                    __w.Write(AgentsDictionary_list.Pager.FromIndex)
                    __w.Write("&nbsp;")
                    __w.Write(Language.Phrase("To"))
                    __w.Write("&nbsp;")
                    __w.Write(AgentsDictionary_list.Pager.ToIndex)
                    __w.Write("&nbsp;")
                    __w.Write(Language.Phrase("Of"))
                    __w.Write("&nbsp;")
                    __w.Write(AgentsDictionary_list.Pager.RecordCount)
                    __w.Write("</span>" & vbCrLf)
                Else
                    ' With no records to page through, the message depends on rights and search
                    ' state: without list permission NoPermission is shown; with it, either a
                    ' search prompt or NoRecord.
                    If Security.CanList Then
                        ' When the search condition equals the literal "0=101" the user is asked
                        ' to enter search criteria rather than told that no records were found.
                        If AgentsDictionary_list.SearchWhere = "0=101" Then
                            __w.Write(vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                            __w.Write(Language.Phrase("EnterSearchCriteria"))
                            __w.Write("</span>" & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                            __w.Write(Language.Phrase("NoRecord"))
                            __w.Write("</span>" & vbCrLf & vbTab)
                        End If
                    Else
                        __w.Write(vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                        __w.Write(Language.Phrase("NoPermission"))
                        __w.Write("</span>" & vbCrLf & vbTab)
                    End If
                End If
                __w.Write(vbCrLf & vbTab & vbTab & "</td>" & vbCrLf)
                ' The page-size selector appears only when there are records; it is part of the
                ' same pager form.
                If AgentsDictionary_list.TotalRecs > 0 Then
                    __w.Write(vbCrLf & vbTab & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & vbTab & "<td><table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td>")
                    __w.Write(Language.Phrase("RecordsPerPage"))
                    ' The hidden field t carries the table name with the form submission alongside
                    ' RecPerPage.
                    __w.Write("&nbsp;</td><td>" & vbCrLf & "<input type=""hidden"" id=""t"" name=""t"" value=""AgentsDictionary"" />" & vbCrLf & "<select name=""")
                    __w.Write("RecPerPage")
                    __w.Write(""" id=""")
                    __w.Write("RecPerPage")
                    ' Changing the selection submits the pager form at once, sending the chosen
                    ' RecPerPage value.
                    __w.Write(""" onchange=""this.form.submit();"" class=""aspnetmaker"">" & vbCrLf & "<option value=""20""")
                    ' An option is marked selected only when DisplayRecs is exactly 20, 50 or 100;
                    ' any other value, such as 45 from the show-all case, leaves none marked and
                    ' the browser shows the first option.
                    If AgentsDictionary_list.DisplayRecs = 20 Then __w.Write(" selected=""selected""")
                    __w.Write(">20</option>" & vbCrLf & "<option value=""50""")
                    If AgentsDictionary_list.DisplayRecs = 50 Then __w.Write(" selected=""selected""")
                    __w.Write(">50</option>" & vbCrLf & "<option value=""100""")
                    If AgentsDictionary_list.DisplayRecs = 100 Then __w.Write(" selected=""selected""")
                    __w.Write(">100</option>" & vbCrLf & "</select></td></tr></table>" & vbCrLf & vbTab & vbTab & "</td>" & vbCrLf)
                End If
                __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf & "</table>" & vbCrLf & "</form>" & vbCrLf)
            End If
            __w.Write(vbCrLf & "<div class=""aspnetmaker"">" & vbCrLf)
            ' The add link appears only when Security grants add rights; it points to AddUrl from
            ' the list object.
            If Security.CanAdd Then
                __w.Write(vbCrLf & "<a class=""ewGridLink"" href=""")
                __w.Write(AgentsDictionary_list.AddUrl)
                __w.Write(""">")
                __w.Write(Language.Phrase("AddLink"))
                __w.Write("</a>&nbsp;&nbsp;" & vbCrLf)
            End If
            __w.Write(vbCrLf & "</div>" & vbCrLf & "</div>" & vbCrLf)
        End If
        ' Grid form posted back to the page; it also carries the hidden table name, and encloses
        ' the data table and the list options rendered in each row.
        __w.Write(vbCrLf & "<form name=""fAgentsDictionarylist"" id=""fAgentsDictionarylist"" class=""ewForm"" method=""post"">" & vbCrLf & "<input type=""hidden"" name=""t"" id=""t"" value=""AgentsDictionary"" />" & vbCrLf & "<div id=""gmp_AgentsDictionary"" class=""ewGridMiddlePanel"">" & vbCrLf)
        ' Headers, body and row loop are written only when TotalRecs is above zero; otherwise the
        ' form holds an empty middle panel.
        If AgentsDictionary_list.TotalRecs > 0 Then
            __w.Write(vbCrLf & "<table cellspacing=""0"" data-rowhighlightclass=""ewTableHighlightRow"" data-rowselectclass=""ewTableSelectRow"" data-roweditclass=""ewTableEditRow"" class=""ewTable ewTableSeparate"">" & vbCrLf)
            ' Extra inner markup from the table object is inserted right after the opening table
            ' tag and before the header.
            __w.Write(AgentsDictionary.TableCustomInnerHtml)
            __w.Write(vbCrLf & "<thead><!-- Table header -->" & vbCrLf & vbTab & "<tr class=""ewTableHeader"">" & vbCrLf)
            ' List options are prepared before the header so the left and right option columns
            ' line up with the field columns written in between.
            AgentsDictionary_list.RenderListOptions()
            AgentsDictionary_list.ListOptions.Render("header", "left")
            ' Each visible field gets one header cell; an empty SortUrl means the column is not
            ' sortable and only the caption is written.
            If AgentsDictionary.AgentID.Visible Then
                If AgentsDictionary.SortUrl(AgentsDictionary.AgentID) = "" Then
                    __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                    __w.Write(AgentsDictionary.AgentID.FldCaption)
                    __w.Write("</td>" & vbCrLf & vbTab)
                Else
                    ' A sortable header calls the client ew_Sort handler on mouse down with the
                    ' field's sort URL.
                    __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                    __w.Write(AgentsDictionary.SortUrl(AgentsDictionary.AgentID))
                    __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                    __w.Write(AgentsDictionary.AgentID.FldCaption)
                    __w.Write("</td><td style=""width: 10px;"">")
                    ' The arrow image reflects the field's current Sort value; any value other
                    ' than "ASC" or "DESC" shows no arrow.
                    If AgentsDictionary.AgentID.Sort = "ASC" Then
                        __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                    ElseIf AgentsDictionary.AgentID.Sort = "DESC" Then
                        __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                    End If
                    __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                End If
            End If
            ' Same header pattern as AgentID: plain caption when SortUrl is empty, otherwise a
            ' sort button with the current direction arrow.
            If AgentsDictionary.LanguageID.Visible Then
                If AgentsDictionary.SortUrl(AgentsDictionary.LanguageID) = "" Then
                    __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                    __w.Write(AgentsDictionary.LanguageID.FldCaption)
                    __w.Write("</td>" & vbCrLf & vbTab)
                Else
                    __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                    __w.Write(AgentsDictionary.SortUrl(AgentsDictionary.LanguageID))
                    __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                    __w.Write(AgentsDictionary.LanguageID.FldCaption)
                    __w.Write("</td><td style=""width: 10px;"">")
                    If AgentsDictionary.LanguageID.Sort = "ASC" Then
                        __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                    ElseIf AgentsDictionary.LanguageID.Sort = "DESC" Then
                        __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                    End If
                    __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                End If
            End If
            ' Same header pattern; the order of these header blocks must match the order of the
            ' data cells in the row loop, or captions and values fall under the wrong columns.
            If AgentsDictionary.AgentName.Visible Then
                If AgentsDictionary.SortUrl(AgentsDictionary.AgentName) = "" Then
                    __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                    __w.Write(AgentsDictionary.AgentName.FldCaption)
                    __w.Write("</td>" & vbCrLf & vbTab)
                Else
                    __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                    __w.Write(AgentsDictionary.SortUrl(AgentsDictionary.AgentName))
                    __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                    __w.Write(AgentsDictionary.AgentName.FldCaption)
                    __w.Write("</td><td style=""width: 10px;"">")
                    If AgentsDictionary.AgentName.Sort = "ASC" Then
                        __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                    ElseIf AgentsDictionary.AgentName.Sort = "DESC" Then
                        __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                    End If
                    __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                End If
            End If
            ' Same header pattern, driven by the UserID_Add field's Visible, SortUrl and Sort.
            If AgentsDictionary.UserID_Add.Visible Then
                If AgentsDictionary.SortUrl(AgentsDictionary.UserID_Add) = "" Then
                    __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                    __w.Write(AgentsDictionary.UserID_Add.FldCaption)
                    __w.Write("</td>" & vbCrLf & vbTab)
                Else
                    __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                    __w.Write(AgentsDictionary.SortUrl(AgentsDictionary.UserID_Add))
                    __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                    __w.Write(AgentsDictionary.UserID_Add.FldCaption)
                    __w.Write("</td><td style=""width: 10px;"">")
                    If AgentsDictionary.UserID_Add.Sort = "ASC" Then
                        __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                    ElseIf AgentsDictionary.UserID_Add.Sort = "DESC" Then
                        __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                    End If
                    __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                End If
            End If
            ' Same header pattern, driven by the Date_Add field.
            If AgentsDictionary.Date_Add.Visible Then
                If AgentsDictionary.SortUrl(AgentsDictionary.Date_Add) = "" Then
                    __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                    __w.Write(AgentsDictionary.Date_Add.FldCaption)
                    __w.Write("</td>" & vbCrLf & vbTab)
                Else
                    __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                    __w.Write(AgentsDictionary.SortUrl(AgentsDictionary.Date_Add))
                    __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                    __w.Write(AgentsDictionary.Date_Add.FldCaption)
                    __w.Write("</td><td style=""width: 10px;"">")
                    If AgentsDictionary.Date_Add.Sort = "ASC" Then
                        __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                    ElseIf AgentsDictionary.Date_Add.Sort = "DESC" Then
                        __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                    End If
                    __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                End If
            End If
            ' Same header pattern, driven by the UserID_Edit field.
            If AgentsDictionary.UserID_Edit.Visible Then
                If AgentsDictionary.SortUrl(AgentsDictionary.UserID_Edit) = "" Then
                    __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                    __w.Write(AgentsDictionary.UserID_Edit.FldCaption)
                    __w.Write("</td>" & vbCrLf & vbTab)
                Else
                    __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                    __w.Write(AgentsDictionary.SortUrl(AgentsDictionary.UserID_Edit))
                    __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                    __w.Write(AgentsDictionary.UserID_Edit.FldCaption)
                    __w.Write("</td><td style=""width: 10px;"">")
                    If AgentsDictionary.UserID_Edit.Sort = "ASC" Then
                        __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                    ElseIf AgentsDictionary.UserID_Edit.Sort = "DESC" Then
                        __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                    End If
                    __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                End If
            End If
            ' Same header pattern, driven by the Date_Edit field; the right-hand list options
            ' follow.
            If AgentsDictionary.Date_Edit.Visible Then
                If AgentsDictionary.SortUrl(AgentsDictionary.Date_Edit) = "" Then
                    __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                    __w.Write(AgentsDictionary.Date_Edit.FldCaption)
                    __w.Write("</td>" & vbCrLf & vbTab)
                Else
                    __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                    __w.Write(AgentsDictionary.SortUrl(AgentsDictionary.Date_Edit))
                    __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                    __w.Write(AgentsDictionary.Date_Edit.FldCaption)
                    __w.Write("</td><td style=""width: 10px;"">")
                    If AgentsDictionary.Date_Edit.Sort = "ASC" Then
                        __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                    ElseIf AgentsDictionary.Date_Edit.Sort = "DESC" Then
                        __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                    End If
                    __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                End If
            End If
            AgentsDictionary_list.ListOptions.Render("header", "right")
            __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf & "</thead>" & vbCrLf & "<tbody><!-- Table body -->" & vbCrLf)
            ' StopRec is the last record number to output: all records for an export-all,
            ' otherwise the end of the current window capped at TotalRecs.
            If AgentsDictionary.ExportAll AndAlso AspNetMaker9_Travel_System_Centralized.ew_NotEmpty(AgentsDictionary.Export) Then
                AgentsDictionary_list.StopRec = AgentsDictionary_list.TotalRecs
            Else
                ' With TotalRecs 45, StartRec 21 and DisplayRecs 20 the window end is 40, and 45 >
                ' 40, so StopRec is 40; with StartRec 41 the end would be 60, not below 45, so
                ' StopRec is 45.
                If AgentsDictionary_list.TotalRecs > AgentsDictionary_list.StartRec + AgentsDictionary_list.DisplayRecs - 1 Then
                    AgentsDictionary_list.StopRec = AgentsDictionary_list.StartRec + AgentsDictionary_list.DisplayRecs - 1
                Else
                    AgentsDictionary_list.StopRec = AgentsDictionary_list.TotalRecs
                End If
            End If
            ' The reader is forward only, so records before StartRec are read and discarded here;
            ' RecCnt counts only successful reads, e.g. StartRec 21 skips 20 rows and, with enough
            ' data, leaves RecCnt at 20.
            If AgentsDictionary_list.Recordset IsNot Nothing AndAlso AgentsDictionary_list.Recordset.HasRows Then
                For i As Integer = 1 To AgentsDictionary_list.StartRec - 1
                    If AgentsDictionary_list.Recordset.Read() Then
                        AgentsDictionary_list.RecCnt += 1
                    End If
                Next
            ElseIf Not AgentsDictionary.AllowAddDeleteRow AndAlso AgentsDictionary_list.StopRec = 0 Then
                ' With no rows to read, no add/delete row support and a StopRec of 0, StopRec
                ' takes GridAddRowCount so the loop below still produces that many rows.
                AgentsDictionary_list.StopRec = AgentsDictionary.GridAddRowCount
            End If
            ' One render pass with the aggregate-init row type runs before any data row. Each data
            ' row below is then rendered as a view row.
            AgentsDictionary.RowType = EW_ROWTYPE_AGGREGATEINIT
            AgentsDictionary.ResetAttrs()
            AgentsDictionary_list.RenderRow()
            ' RowCnt numbers only the rows actually written on this page, starting at 1, and is
            ' used for row anchors; RecCnt, by contrast, tracks position in the whole record set.
            AgentsDictionary_list.RowCnt = 0
            Dim eof As Boolean = False
            ' Loops until RecCnt reaches StopRec; each pass advances RecCnt by one whether or not
            ' a row was read.
            While AgentsDictionary_list.RecCnt < AgentsDictionary_list.StopRec
                ' In gridadd mode nothing is read from the recordset; otherwise reads continue
                ' until Read returns false, after which eof stops further reads while the counter
                ' keeps advancing to StopRec.
                If AgentsDictionary.CurrentAction <> "gridadd" AndAlso Not eof Then
                    eof = Not AgentsDictionary_list.Recordset.Read()
                End If
                AgentsDictionary_list.RecCnt += 1
                ' Rows are written only from StartRec on; with skipping done above RecCnt is
                ' already at StartRec - 1, so the first pass here writes record StartRec.
                If AgentsDictionary_list.RecCnt >= AgentsDictionary_list.StartRec Then
                    AgentsDictionary_list.RowCnt += 1
                    ' KeyCount is set from the list object's RowIndex converted to an integer,
                    ' before the row's values are loaded and rendered.
                    AgentsDictionary_list.KeyCount = AspNetMaker9_Travel_System_Centralized.ew_ConvertToInt(AgentsDictionary_list.RowIndex)
                    ' Attributes and CSS class are cleared before each row so settings from the
                    ' previous row, including the aggregate-init pass, do not carry over.
                    AgentsDictionary.ResetAttrs()
                    AgentsDictionary.CssClass = ""
                    If AgentsDictionary.CurrentAction <> "gridadd" Then
                        ' Field values come from the current reader position, so this must follow
                        ' the Read above; in gridadd mode no values are loaded.
                        AgentsDictionary_list.LoadRowValues(AgentsDictionary_list.Recordset)
                    End If
                    AgentsDictionary.RowType = EW_ROWTYPE_VIEW
                    ' Client mouse-over, mouse-out and click handlers are attached to each data
                    ' row through the table's RowAttrs, which were just reset.
                    AspNetMaker9_Travel_System_Centralized.ew_SetAttr(AgentsDictionary.RowAttrs, New String(,) {{"onmouseover", "ew_MouseOver(event, this);"}, {"onmouseout", "ew_MouseOut(event, this);"}, {"onclick", "ew_Click(event, this);"}})
                    ' The row is rendered as a view row first, then the list options, so options
                    ' can reflect the row's loaded values before any cell markup is written.
                    AgentsDictionary_list.RenderRow()
                    AgentsDictionary_list.RenderListOptions()
                    __w.Write(vbCrLf & vbTab & "<tr")
                    __w.Write(AgentsDictionary.RowAttributes)
                    __w.Write(">" & vbCrLf)
                    AgentsDictionary_list.ListOptions.Render("body", "left")
                    If AgentsDictionary.AgentID.Visible Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td")
                        __w.Write(AgentsDictionary.AgentID.CellAttributes)
                        __w.Write(">" & vbCrLf & "<div")
                        __w.Write(AgentsDictionary.AgentID.ViewAttributes)
                        __w.Write(">")
                        __w.Write(AgentsDictionary.AgentID.ListViewValue)
                        __w.Write("</div>" & vbCrLf & "<a name=""")
                        ' Each written row gets an anchor named from PageObjName, "_row_" and
                        ' RowCnt, e.g. the third row on the page ends in "_row_3"; it is written
                        ' only when the AgentID column is visible.
                        __w.Write(AgentsDictionary_list.PageObjName & "_row_" & AgentsDictionary_list.RowCnt)
                        __w.Write(""" id=""")
                        __w.Write(AgentsDictionary_list.PageObjName & "_row_" & AgentsDictionary_list.RowCnt)
                        __w.Write("""></a></td>" & vbCrLf & vbTab)
                    End If
                    If AgentsDictionary.LanguageID.Visible Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td")
                        __w.Write(AgentsDictionary.LanguageID.CellAttributes)
                        __w.Write(">" & vbCrLf & "<div")
                        __w.Write(AgentsDictionary.LanguageID.ViewAttributes)
                        __w.Write(">")
                        ' Cells write the field's CellAttributes on the td, ViewAttributes on the
                        ' inner div, and ListViewValue as the shown value; the same pattern
                        ' repeats for each visible field below.
                        __w.Write(AgentsDictionary.LanguageID.ListViewValue)
                        __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab)
                    End If
                    If AgentsDictionary.AgentName.Visible Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td")
                        __w.Write(AgentsDictionary.AgentName.CellAttributes)
                        __w.Write(">" & vbCrLf & "<div")
                        __w.Write(AgentsDictionary.AgentName.ViewAttributes)
                        __w.Write(">")
                        __w.Write(AgentsDictionary.AgentName.ListViewValue)
                        __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab)
                    End If
                    If AgentsDictionary.UserID_Add.Visible Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td")
                        __w.Write(AgentsDictionary.UserID_Add.CellAttributes)
                        __w.Write(">" & vbCrLf & "<div")
                        __w.Write(AgentsDictionary.UserID_Add.ViewAttributes)
                        __w.Write(">")
                        __w.Write(AgentsDictionary.UserID_Add.ListViewValue)
                        __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab)
                    End If
                    If AgentsDictionary.Date_Add.Visible Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td")
                        __w.Write(AgentsDictionary.Date_Add.CellAttributes)
                        __w.Write(">" & vbCrLf & "<div")
                        __w.Write(AgentsDictionary.Date_Add.ViewAttributes)
                        __w.Write(">")
                        __w.Write(AgentsDictionary.Date_Add.ListViewValue)
                        __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab)
                    End If
                    If AgentsDictionary.UserID_Edit.Visible Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td")
                        __w.Write(AgentsDictionary.UserID_Edit.CellAttributes)
                        __w.Write(">" & vbCrLf & "<div")
                        __w.Write(AgentsDictionary.UserID_Edit.ViewAttributes)
                        __w.Write(">")
                        __w.Write(AgentsDictionary.UserID_Edit.ListViewValue)
                        __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab)
                    End If
                    If AgentsDictionary.Date_Edit.Visible Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td")
                        __w.Write(AgentsDictionary.Date_Edit.CellAttributes)
                        __w.Write(">" & vbCrLf & "<div")
                        __w.Write(AgentsDictionary.Date_Edit.ViewAttributes)
                        __w.Write(">")
                        __w.Write(AgentsDictionary.Date_Edit.ListViewValue)
                        __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab)
                    End If
                    ' Right-hand options close the row, matching the right-hand header options
                    ' written before the table body.
                    AgentsDictionary_list.ListOptions.Render("body", "right")
                    __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf)
                End If
            End While
            ' The table body and table close only inside the TotalRecs > 0 branch, matching where
            ' they were opened.
            __w.Write(vbCrLf & "</tbody>" & vbCrLf & "</table>" & vbCrLf)
        End If
        ' Closes the middle panel and the grid form in all cases, whether or not the table was
        ' written.
        __w.Write(vbCrLf & "</div>" & vbCrLf & "</form>" & vbCrLf)
        ' The recordset is closed and disposed here, before the lower pager, which uses only
        ' counts and the existing Pager object, not the reader.
        If AgentsDictionary_list.Recordset IsNot Nothing Then
            AgentsDictionary_list.Recordset.Close()
            AgentsDictionary_list.Recordset.Dispose()
        End If
        ' The lower panel mirrors the upper one but appears only when there are records and the
        ' view is not an export.
        If AgentsDictionary_list.TotalRecs > 0 Then
            If AspNetMaker9_Travel_System_Centralized.ew_Empty(AgentsDictionary.Export) Then
                __w.Write(vbCrLf & "<div class=""ewGridLowerPanel"">" & vbCrLf)
                If AgentsDictionary.CurrentAction <> "gridadd" AndAlso AgentsDictionary.CurrentAction <> "gridedit" Then
                    __w.Write(vbCrLf & "<form name=""ewpagerform"" id=""ewpagerform"" class=""ewForm"">" & vbCrLf & "<table border=""0"" cellspacing=""0"" cellpadding=""0"" class=""ewPager"">" & vbCrLf & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & "<td>" & vbCrLf)
                    ' Normally the pager from the upper panel already exists and is reused, so
                    ' both panels show the same page, buttons and record range.
                    If AgentsDictionary_list.Pager Is Nothing Then AgentsDictionary_list.Pager = New AspNetMaker9_Travel_System_Centralized.cPrevNextPager(AgentsDictionary_list.StartRec, AgentsDictionary_list.DisplayRecs, AgentsDictionary_list.TotalRecs)
                    If AgentsDictionary_list.Pager.RecordCount > 0 Then
                        __w.Write(vbCrLf & vbTab & "<table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td><span class=""aspnetmaker"">")
                        __w.Write(Language.Phrase("Page"))
                        __w.Write("&nbsp;</span></td>" & vbCrLf & "<!--first page button-->" & vbCrLf & vbTab)
                        ' Same first, previous, next and last button logic as the upper pager,
                        ' built from the same Pager button states and Start values.
                        If AgentsDictionary_list.Pager.FirstButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(AgentsDictionary_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(AgentsDictionary_list.Pager.FirstButton.Start)
                            __w.Write("""><img src=""aspximages/first.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerFirst"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/firstdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerFirst"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        __w.Write(vbCrLf & "<!--previous page button-->" & vbCrLf & vbTab)
                        If AgentsDictionary_list.Pager.PrevButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(AgentsDictionary_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(AgentsDictionary_list.Pager.PrevButton.Start)
                            __w.Write("""><img src=""aspximages/prev.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerPrevious"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/prevdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerPrevious"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        __w.Write(vbCrLf & "<!--current page number-->" & vbCrLf & vbTab & "<td><input type=""text"" name=""")
                        __w.Write("pageno")
                        __w.Write(""" id=""")
                        __w.Write("pageno")
                        __w.Write(""" value=""")
                        ' CurrentPage comes from the shared Pager, so the page number here always
                        ' equals the one in the upper pager.
                        __w.Write(AgentsDictionary_list.Pager.CurrentPage)
                        __w.Write(""" size=""4"" /></td>" & vbCrLf & "<!--next page button-->" & vbCrLf & vbTab)
                        If AgentsDictionary_list.Pager.NextButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(AgentsDictionary_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(AgentsDictionary_list.Pager.NextButton.Start)
                            __w.Write("""><img src=""aspximages/next.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerNext"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/nextdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerNext"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        __w.Write(vbCrLf & "<!--last page button-->" & vbCrLf & vbTab)
                        If AgentsDictionary_list.Pager.LastButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(AgentsDictionary_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(AgentsDictionary_list.Pager.LastButton.Start)
                            __w.Write("""><img src=""aspximages/last.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerLast"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbTab & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/lastdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerLast"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        __w.Write(vbCrLf & vbTab & "<td><span class=""aspnetmaker"">&nbsp;")
                        __w.Write(Language.Phrase("Of"))
                        __w.Write("&nbsp;")
                        __w.Write(AgentsDictionary_list.Pager.PageCount)
                        __w.Write("</span></td>" & vbCrLf & vbTab & "</tr></table>" & vbCrLf & vbTab & "</td>" & vbTab & vbCrLf & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & "<td>" & vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                        __w.Write(Language.Phrase("Record"))
                        __w.Write("&nbsp;")
                        __w.Write(AgentsDictionary_list.Pager.FromIndex)
                        __w.Write("&nbsp;")
                        __w.Write(Language.Phrase("To"))
                        __w.Write("&nbsp;")
                        __w.Write(AgentsDictionary_list.Pager.ToIndex)
                        __w.Write("&nbsp;")
                        __w.Write(Language.Phrase("Of"))
                        __w.Write("&nbsp;")
                        __w.Write(AgentsDictionary_list.Pager.RecordCount)
                        __w.Write("</span>" & vbCrLf)
                    Else
                        ' Same fallback messages as the upper pager when the Pager reports no
                        ' records.
                        If Security.CanList Then
                            If AgentsDictionary_list.SearchWhere = "0=101" Then
                                __w.Write(vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                                __w.Write(Language.Phrase("EnterSearchCriteria"))
                                __w.Write("</span>" & vbCrLf & vbTab)
                            Else
                                __w.Write(vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                                __w.Write(Language.Phrase("NoRecord"))
                                __w.Write("</span>" & vbCrLf & vbTab)
                            End If
                        Else
                            __w.Write(vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                            __w.Write(Language.Phrase("NoPermission"))
                            __w.Write("</span>" & vbCrLf & vbTab)
                        End If
                    End If
                    __w.Write(vbCrLf & vbTab & vbTab & "</td>" & vbCrLf)
                    ' Page-size selector repeated for the lower pager; it submits the lower
                    ' ewpagerform with its own RecPerPage value.
                    If AgentsDictionary_list.TotalRecs > 0 Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & vbTab & "<td><table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td>")
                        __w.Write(Language.Phrase("RecordsPerPage"))
                        __w.Write("&nbsp;</td><td>" & vbCrLf & "<input type=""hidden"" id=""t"" name=""t"" value=""AgentsDictionary"" />" & vbCrLf & "<select name=""")
                        __w.Write("RecPerPage")
                        __w.Write(""" id=""")
                        __w.Write("RecPerPage")
                        __w.Write(""" onchange=""this.form.submit();"" class=""aspnetmaker"">" & vbCrLf & "<option value=""20""")
                        If AgentsDictionary_list.DisplayRecs = 20 Then __w.Write(" selected=""selected""")
                        __w.Write(">20</option>" & vbCrLf & "<option value=""50""")
                        If AgentsDictionary_list.DisplayRecs = 50 Then __w.Write(" selected=""selected""")
                        __w.Write(">50</option>" & vbCrLf & "<option value=""100""")
                        If AgentsDictionary_list.DisplayRecs = 100 Then __w.Write(" selected=""selected""")
                        __w.Write(">100</option>" & vbCrLf & "</select></td></tr></table>" & vbCrLf & vbTab & vbTab & "</td>" & vbCrLf)
                    End If
                    __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf & "</table>" & vbCrLf & "</form>" & vbCrLf)
                End If
                __w.Write(vbCrLf & "<div class=""aspnetmaker"">" & vbCrLf)
                ' Add link repeated below the grid under the same add-rights check.
                If Security.CanAdd Then
                    __w.Write(vbCrLf & "<a class=""ewGridLink"" href=""")
                    __w.Write(AgentsDictionary_list.AddUrl)
                    __w.Write(""">")
                    __w.Write(Language.Phrase("AddLink"))
                    __w.Write("</a>&nbsp;&nbsp;" & vbCrLf)
                End If
                __w.Write(vbCrLf & "</div>" & vbCrLf & "</div>" & vbCrLf)
            End If
        End If
        ' Closes the outer ewGrid table opened before the upper panel, in both normal and export
        ' views.
        __w.Write(vbCrLf & "</td></tr></table>" & vbCrLf)
        ' Page footer is written after the grid, in both normal and export views.
        AgentsDictionary_list.ShowPageFooter()
        ' In the normal view a script block with no active statements is written at the end of the
        ' content.
        If AspNetMaker9_Travel_System_Centralized.ew_Empty(AgentsDictionary.Export) Then
            __w.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControlTree(__ctrl As AgentsDictionarylist)
        ' Sets the page's code page before the master page file is assigned and the content
        ' template is added.
        __ctrl.CodePage = 65001
        ' Assigning the master page here, during framework initialization, is early enough for the
        ' master to be applied when the page builds its controls.
        __ctrl.MasterPageFile = "masterpage.master"
        ' Culture is set up before the content template is registered, so language-dependent
        ' phrases used in rendering see the right culture.
        Me.InitializeCulture()
        ' Registers the "Content" template; its builder is __BuildControlContent, which in turn
        ' hooks __RenderContent as the render method.
        Me.AddContentTemplate("Content", New System.Web.UI.CompiledTemplateBuilder(AddressOf __BuildControlContent))
        Dim parser As System.Web.UI.IParserAccessor = __ctrl
        ' Adds a literal line break as a parsed child of the page itself.
        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf))
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' Points this instance at the shared string resource, starting at offset zero, so the
        ' resource writes in __RenderContent read from it.
        Me.SetStringResourcePointer(__stringResource, 0)
        __BuildControlTree(Me)
        ' Attaches the shared wrapped dependency list to this instance.
        Me.AddWrappedFileDependencies(__fileDependencies)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        Return 220844315
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub

End Class
End Namespace
