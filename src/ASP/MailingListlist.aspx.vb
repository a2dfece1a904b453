' Renders the admin list page for mailing-list records as a paged, sortable HTML grid inside the
' master page's "Content" placeholder, using the MailingList table object and the MailingList_list
' page object inherited from Global.MailingListlist. The constructor fills three shared fields the
' first time an instance is built. FrameworkInitialize then attaches those fields to each instance
' and builds the control tree. The control tree registers __BuildControlContent as the content
' template, and that method hands all output to the __RenderContent delegate. __RenderContent
' loads the recordset, works out the first and last record to show, and writes an upper pager
' panel, the grid header, one row per record and a lower pager panel, closing the recordset
' partway through. When MailingList.Export is non-empty, the pager panels, the add link and the
' script blocks are left out.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Namespace ASP
''' <summary>
''' Extends Global.MailingListlist, which supplies MailingList, MailingList_list, Security and
''' Language; this class adds construction, control-tree setup and the HTML written into the content
''' area.
''' </summary>
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class MailingListlist
    Inherits Global.MailingListlist

    ''' <summary>
    ''' Shared by every instance in the application domain; once True, later constructions skip
    ''' re-reading the string resource and rebuilding the dependency list.
    ''' </summary>
    Private Shared __initialized As Boolean
    ''' <summary>
    ''' String resource read once and handed to each instance through SetStringResourcePointer, so
    ''' that WriteUTF8ResourceString can copy spans of stored markup from it.
    ''' </summary>
    Private Shared __stringResource As Object
    ''' <summary>
    ''' Wrapped form of the six file paths below; each instance registers it in FrameworkInitialize
    ''' so ASP.NET tracks changes to any of those files.
    ''' </summary>
    Private Shared __fileDependencies As Object

    ''' <summary>
    ''' Sets the app-relative path on each instance and fills the shared fields on the first
    ''' instance. The resource must be read here, before FrameworkInitialize passes it to
    ''' SetStringResourcePointer, or the resource writes in the render method would have no source.
    ''' </summary>
    <DebuggerNonUserCode()>
    Public Sub New()
        ' The app-relative path ties this instance to its URL under ~/Admin, which is how the
        ' relative MasterPageFile set in the control tree resolves.
        Me.AppRelativeVirtualPath = "~/Admin/MailingListlist.aspx"
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            ' In VB the bound is the upper index, so dependencies(5) holds six slots, 0 through 5,
            ' one for each assignment below.
            Dim dependencies(5) As String
            dependencies(0) = "~/Admin/MailingListlist.aspx"
            dependencies(1) = "~/Admin/ewmenu.ascx"
            dependencies(2) = "~/Admin/ewmenu.ascx.vb"
            dependencies(3) = "~/Admin/masterpage.master"
            dependencies(4) = "~/Admin/masterpage.master.vb"
            dependencies(5) = "~/Admin/MailingListlist.aspx.vb"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            ' Set only after both shared fields are assigned, so any instance that sees True finds
            ' them populated.
            __initialized = True
        End If
        ' ScriptTimeout is in seconds. It sits outside the one-time block, so every constructed
        ' instance applies it, not only the first.
        Me.Server.ScriptTimeout = 30000000
    End Sub

    ''' <summary>
    ''' Callback for the "Content" template. It adds no child controls; instead it makes the
    ''' container render through __RenderContent, so all of the content area's markup comes from
    ''' that one method.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControlContent(ByVal __ctrl As Control)
        __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __RenderContent))
    End Sub

    ''' <summary>
    ''' Writes the whole content area in one pass. It loads the recordset, fixes StartRec, creates
    ''' the pager on first use and renders the upper panel. It then works out StopRec, reads forward
    ''' to StartRec, renders rows up to StopRec, and closes the recordset before the lower panel,
    ''' which relies only on the pager and the counts. The exported view (Export non-empty) gets the
    ''' grid only.
    ''' </summary>
    Private Sub __RenderContent(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        __w.Write(vbCrLf)
        ' An empty Export means the normal browser view, so client validation script is emitted
        ' only then and never in an exported page.
        If AspNetMaker9_Travel_System_Centralized.ew_Empty(MailingList.Export) Then
            ' Writes a span of the string resource at offset 14514 with length 544. 14514 + 544 =
            ' 15058, the offset of the next span, so the two spans are contiguous and the
            ' ValidateRequired line is written between them.
            Me.WriteUTF8ResourceString(__w, 14514, 544, True)
            __w.Write(vbCrLf & "MailingList_list.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
            Me.WriteUTF8ResourceString(__w, 15058, 760, True)
        End If
        ' The recordset is read forward only with Read further on, so rows before StartRec have to
        ' be skipped by reading them, not by seeking.
        MailingList_list.Recordset = MailingList_list.LoadRecordset()
        ' Reset to 1 first so SetUpStartRec, when it runs, starts from a known value. When it is
        ' skipped (export-all), rendering begins at the first record.
        MailingList_list.StartRec = 1
        ' A DisplayRecs of zero or less means "all on one page": with TotalRecs 37 it becomes 37,
        ' so the StopRec computation below yields 37.
        If MailingList_list.DisplayRecs <= 0 Then MailingList_list.DisplayRecs = MailingList_list.TotalRecs
        ' SetUpStartRec is skipped only when ExportAll is True and Export is non-empty, that is,
        ' when every record is being exported. Every other case lets it adjust StartRec.
        If Not MailingList.ExportAll OrElse Not AspNetMaker9_Travel_System_Centralized.ew_NotEmpty(MailingList.Export) Then MailingList_list.SetUpStartRec()
        __w.Write(vbCrLf & "<p class=""aspnetmaker ewTitle"" style=""white-space: nowrap;"">")
        __w.Write(Language.Phrase("TblTypeTABLE"))
        __w.Write(MailingList.TableCaption)
        __w.Write(vbCrLf & "&nbsp;&nbsp;")
        ' The export options are rendered by their own object, placed after the table caption and
        ' before the closing paragraph tag.
        MailingList_list.ExportOptions.Render("body")
        __w.Write(vbCrLf & "</p>" & vbCrLf)
        ' The page header and any pending message go between the title and the grid.
        MailingList_list.ShowPageHeader()
        MailingList_list.ShowMessage()
        ' Opens the outer grid table that wraps the upper panel, the record form and the lower
        ' panel. It is closed just before the page footer.
        __w.Write(vbCrLf & "<br />" & vbCrLf & "<table cellspacing=""0"" class=""ewGrid""><tr><td class=""ewGridContent"">" & vbCrLf)
        If AspNetMaker9_Travel_System_Centralized.ew_Empty(MailingList.Export) Then
            __w.Write(vbCrLf & "<div class=""ewGridUpperPanel"">" & vbCrLf)
            ' The pager form is hidden during grid add or grid edit, so navigation cannot leave a
            ' half-edited grid.
            If MailingList.CurrentAction <> "gridadd" AndAlso MailingList.CurrentAction <> "gridedit" Then
                ' The form has no method attribute, so HTML's default GET applies, and the
                ' RecPerPage select further down submits this form, not the record form.
                __w.Write(vbCrLf & "<form name=""ewpagerform"" id=""ewpagerform"" class=""ewForm"">" & vbCrLf & "<table border=""0"" cellspacing=""0"" cellpadding=""0"" class=""ewPager"">" & vbCrLf & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & "<td>" & vbCrLf)
                ' The pager is built only if none exists yet, from StartRec, DisplayRecs and
                ' TotalRecs as they stand now. The lower panel reuses the same instance.
                If MailingList_list.Pager Is Nothing Then MailingList_list.Pager = New AspNetMaker9_Travel_System_Centralized.cPrevNextPager(MailingList_list.StartRec, MailingList_list.DisplayRecs, MailingList_list.TotalRecs)
                ' With records, the navigation strip is shown. Otherwise a message is chosen: no
                ' permission, search prompt or no records.
                If MailingList_list.Pager.RecordCount > 0 Then
                    __w.Write(vbCrLf & vbTab & "<table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td><span class=""aspnetmaker"">")
                    __w.Write(Language.Phrase("Page"))
                    __w.Write("&nbsp;</span></td>" & vbCrLf & "<!--first page button-->" & vbCrLf & vbTab)
                    ' Each of the four buttons follows one pattern: when enabled it links to
                    ' PageUrl followed directly by "start=" and the button's Start, and when
                    ' disabled it shows a greyed image with no link. PageUrl therefore has to end
                    ' with a query separator already.
                    If MailingList_list.Pager.FirstButton.Enabled Then
                        __w.Write(vbCrLf & vbTab & "<td><a href=""")
                        __w.Write(MailingList_list.PageUrl)
                        __w.Write("start=")
                        __w.Write(MailingList_list.Pager.FirstButton.Start)
                        __w.Write("""><img src=""aspximages/first.gif"" alt=""")
                        __w.Write(Language.Phrase("PagerFirst"))
                        __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/firstdisab.gif"" alt=""")
                        __w.Write(Language.Phrase("PagerFirst"))
                        __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                    End If
                    __w.Write(vbCrLf & "<!--previous page button-->" & vbCrLf & vbTab)
                    If MailingList_list.Pager.PrevButton.Enabled Then
                        __w.Write(vbCrLf & vbTab & "<td><a href=""")
                        __w.Write(MailingList_list.PageUrl)
                        __w.Write("start=")
                        __w.Write(MailingList_list.Pager.PrevButton.Start)
                        __w.Write("""><img src=""aspximages/prev.gif"" alt=""")
                        __w.Write(Language.Phrase("PagerPrevious"))
                        __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/prevdisab.gif"" alt=""")
                        __w.Write(Language.Phrase("PagerPrevious"))
                        __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                    End If
                    ' The current-page box is named pageno and shows Pager.CurrentPage. It is a
                    ' plain text input inside the pager form.
                    __w.Write(vbCrLf & "<!--current page number-->" & vbCrLf & vbTab & "<td><input type=""text"" name=""")
                    __w.Write("pageno")
                    __w.Write(""" id=""")
                    __w.Write("pageno")
                    __w.Write(""" value=""")
                    __w.Write(MailingList_list.Pager.CurrentPage)
                    __w.Write(""" size=""4"" /></td>" & vbCrLf & "<!--next page button-->" & vbCrLf & vbTab)
                    If MailingList_list.Pager.NextButton.Enabled Then
                        __w.Write(vbCrLf & vbTab & "<td><a href=""")
                        __w.Write(MailingList_list.PageUrl)
                        __w.Write("start=")
                        __w.Write(MailingList_list.Pager.NextButton.Start)
                        __w.Write("""><img src=""aspximages/next.gif"" alt=""")
                        __w.Write(Language.Phrase("PagerNext"))
                        __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/nextdisab.gif"" alt=""")
                        __w.Write(Language.Phrase("PagerNext"))
                        __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                    End If
                    __w.Write(vbCrLf & "<!--last page button-->" & vbCrLf & vbTab)
                    If MailingList_list.Pager.LastButton.Enabled Then
                        __w.Write(vbCrLf & vbTab & "<td><a href=""")
                        __w.Write(MailingList_list.PageUrl)
                        __w.Write("start=")
                        __w.Write(MailingList_list.Pager.LastButton.Start)
                        __w.Write("""><img src=""aspximages/last.gif"" alt=""")
                        __w.Write(Language.Phrase("PagerLast"))
                        __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbTab & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/lastdisab.gif"" alt=""")
                        __w.Write(Language.Phrase("PagerLast"))
                        __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                    End If
                    ' Completes "Page [n] of PageCount", then opens the "Record From To Of
                    ' RecordCount" summary cell, taking all values from the pager.
                    __w.Write(vbCrLf & vbTab & "<td><span class=""aspnetmaker"">&nbsp;")
                    __w.Write(Language.Phrase("Of"))
                    __w.Write("&nbsp;")
                    __w.Write(MailingList_list.Pager.PageCount)
                    __w.Write("</span></td>" & vbCrLf & vbTab & "</tr></table>" & vbCrLf & vbTab & "</td>" & vbTab & vbCrLf & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & "<td>" & vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                    __w.Write(Language.Phrase("Record"))
                    __w.Write("&nbsp;")
                    __w.Write(MailingList_list.Pager.FromIndex)
                    __w.Write("&nbsp;")
                    __w.Write(Language.Phrase("To"))
                    __w.Write("&nbsp;")
                    __w.Write(MailingList_list.Pager.ToIndex)
                    __w.Write("&nbsp;")
                    __w.Write(Language.Phrase("Of"))
                    __w.Write("&nbsp;")
                    __w.Write(MailingList_list.Pager.RecordCount)
                    __w.Write("</span>" & vbCrLf)
                Else
                    ' Without list permission the NoPermission phrase is shown, whatever the
                    ' search state.
                    If Security.CanList Then
                        ' A SearchWhere equal to the sentinel "0=101" makes the page prompt for
                        ' search criteria; any other value with no records shows NoRecord.
                        If MailingList_list.SearchWhere = "0=101" Then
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
                ' The records-per-page selector appears only when TotalRecs is positive.
                If MailingList_list.TotalRecs > 0 Then
                    __w.Write(vbCrLf & vbTab & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & vbTab & "<td><table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td>")
                    __w.Write(Language.Phrase("RecordsPerPage"))
                    ' The hidden t=MailingList field travels with the page-size submission so the
                    ' request names the table.
                    __w.Write("&nbsp;</td><td>" & vbCrLf & "<input type=""hidden"" id=""t"" name=""t"" value=""MailingList"" />" & vbCrLf & "<select name=""")
                    __w.Write("RecPerPage")
                    __w.Write(""" id=""")
                    __w.Write("RecPerPage")
                    ' Changing the selection submits the enclosing pager form at once.
                    __w.Write(""" onchange=""this.form.submit();"" class=""aspnetmaker"">" & vbCrLf & "<option value=""20""")
                    ' Only 20, 50 and 100 are offered. If DisplayRecs is anything else, such as 37
                    ' after the show-all rule above, no option is marked, and the browser shows
                    ' the first one, 20.
                    If MailingList_list.DisplayRecs = 20 Then __w.Write(" selected=""selected""")
                    __w.Write(">20</option>" & vbCrLf & "<option value=""50""")
                    If MailingList_list.DisplayRecs = 50 Then __w.Write(" selected=""selected""")
                    __w.Write(">50</option>" & vbCrLf & "<option value=""100""")
                    If MailingList_list.DisplayRecs = 100 Then __w.Write(" selected=""selected""")
                    __w.Write(">100</option>" & vbCrLf & "</select></td></tr></table>" & vbCrLf & vbTab & vbTab & "</td>" & vbCrLf)
                End If
                __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf & "</table>" & vbCrLf & "</form>" & vbCrLf)
            End If
            __w.Write(vbCrLf & "<div class=""aspnetmaker"">" & vbCrLf)
            ' The add link is written only for users with add permission; AddUrl supplies its
            ' target.
            If Security.CanAdd Then
                __w.Write(vbCrLf & "<a class=""ewGridLink"" href=""")
                __w.Write(MailingList_list.AddUrl)
                __w.Write(""">")
                __w.Write(Language.Phrase("AddLink"))
                __w.Write("</a>&nbsp;&nbsp;" & vbCrLf)
            End If
            __w.Write(vbCrLf & "</div>" & vbCrLf & "</div>" & vbCrLf)
        End If
        ' The record grid sits in its own POST form, separate from the GET pager form, with its
        ' own hidden t field.
        __w.Write(vbCrLf & "<form name=""fMailingListlist"" id=""fMailingListlist"" class=""ewForm"" method=""post"">" & vbCrLf & "<input type=""hidden"" name=""t"" id=""t"" value=""MailingList"" />" & vbCrLf & "<div id=""gmp_MailingList"" class=""ewGridMiddlePanel"">" & vbCrLf)
        ' With no records, the form is written with an empty middle panel and no table at all.
        If MailingList_list.TotalRecs > 0 Then
            __w.Write(vbCrLf & "<table cellspacing=""0"" data-rowhighlightclass=""ewTableHighlightRow"" data-rowselectclass=""ewTableSelectRow"" data-roweditclass=""ewTableEditRow"" class=""ewTable ewTableSeparate"">" & vbCrLf)
            ' TableCustomInnerHtml is written as is, right after the opening table tag.
            __w.Write(MailingList.TableCustomInnerHtml)
            __w.Write(vbCrLf & "<thead><!-- Table header -->" & vbCrLf & vbTab & "<tr class=""ewTableHeader"">" & vbCrLf)
            ' List options are prepared for the header before their left cells are written. They
            ' are prepared again for each body row below.
            MailingList_list.RenderListOptions()
            MailingList_list.ListOptions.Render("header", "left")
            ' Each field column follows one pattern. It is written only when the field is Visible.
            ' An empty SortUrl gives a plain caption; otherwise the caption becomes a clickable
            ' block calling ew_Sort with that URL, with an up arrow for "ASC", a down arrow for
            ' "DESC" and no arrow for any other value.
            If MailingList.RegisterDate.Visible Then
                If MailingList.SortUrl(MailingList.RegisterDate) = "" Then
                    __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                    __w.Write(MailingList.RegisterDate.FldCaption)
                    __w.Write("</td>" & vbCrLf & vbTab)
                Else
                    __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                    __w.Write(MailingList.SortUrl(MailingList.RegisterDate))
                    __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                    __w.Write(MailingList.RegisterDate.FldCaption)
                    __w.Write("</td><td style=""width: 10px;"">")
                    If MailingList.RegisterDate.Sort = "ASC" Then
                        __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                    ElseIf MailingList.RegisterDate.Sort = "DESC" Then
                        __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                    End If
                    __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                End If
            End If
            ' The header columns must keep the same order and the same Visible tests as the body
            ' cells below, or values would land under the wrong captions.
            If MailingList.zName.Visible Then
                If MailingList.SortUrl(MailingList.zName) = "" Then
                    __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                    __w.Write(MailingList.zName.FldCaption)
                    __w.Write("</td>" & vbCrLf & vbTab)
                Else
                    __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                    __w.Write(MailingList.SortUrl(MailingList.zName))
                    __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                    __w.Write(MailingList.zName.FldCaption)
                    __w.Write("</td><td style=""width: 10px;"">")
                    If MailingList.zName.Sort = "ASC" Then
                        __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                    ElseIf MailingList.zName.Sort = "DESC" Then
                        __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                    End If
                    __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                End If
            End If
            If MailingList.CompanyName.Visible Then
                If MailingList.SortUrl(MailingList.CompanyName) = "" Then
                    __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                    __w.Write(MailingList.CompanyName.FldCaption)
                    __w.Write("</td>" & vbCrLf & vbTab)
                Else
                    __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                    __w.Write(MailingList.SortUrl(MailingList.CompanyName))
                    __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                    __w.Write(MailingList.CompanyName.FldCaption)
                    __w.Write("</td><td style=""width: 10px;"">")
                    If MailingList.CompanyName.Sort = "ASC" Then
                        __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                    ElseIf MailingList.CompanyName.Sort = "DESC" Then
                        __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                    End If
                    __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                End If
            End If
            If MailingList.MobileNo.Visible Then
                If MailingList.SortUrl(MailingList.MobileNo) = "" Then
                    __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                    __w.Write(MailingList.MobileNo.FldCaption)
                    __w.Write("</td>" & vbCrLf & vbTab)
                Else
                    __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                    __w.Write(MailingList.SortUrl(MailingList.MobileNo))
                    __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                    __w.Write(MailingList.MobileNo.FldCaption)
                    __w.Write("</td><td style=""width: 10px;"">")
                    If MailingList.MobileNo.Sort = "ASC" Then
                        __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                    ElseIf MailingList.MobileNo.Sort = "DESC" Then
                        __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                    End If
                    __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                End If
            End If
            If MailingList.zEmail.Visible Then
                If MailingList.SortUrl(MailingList.zEmail) = "" Then
                    __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                    __w.Write(MailingList.zEmail.FldCaption)
                    __w.Write("</td>" & vbCrLf & vbTab)
                Else
                    __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                    __w.Write(MailingList.SortUrl(MailingList.zEmail))
                    __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                    __w.Write(MailingList.zEmail.FldCaption)
                    __w.Write("</td><td style=""width: 10px;"">")
                    If MailingList.zEmail.Sort = "ASC" Then
                        __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                    ElseIf MailingList.zEmail.Sort = "DESC" Then
                        __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                    End If
                    __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                End If
            End If
            If MailingList.Active.Visible Then
                If MailingList.SortUrl(MailingList.Active) = "" Then
                    __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                    __w.Write(MailingList.Active.FldCaption)
                    __w.Write("</td>" & vbCrLf & vbTab)
                Else
                    __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                    __w.Write(MailingList.SortUrl(MailingList.Active))
                    __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                    __w.Write(MailingList.Active.FldCaption)
                    __w.Write("</td><td style=""width: 10px;"">")
                    If MailingList.Active.Sort = "ASC" Then
                        __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                    ElseIf MailingList.Active.Sort = "DESC" Then
                        __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                    End If
                    __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                End If
            End If
            If MailingList.Remove.Visible Then
                If MailingList.SortUrl(MailingList.Remove) = "" Then
                    __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                    __w.Write(MailingList.Remove.FldCaption)
                    __w.Write("</td>" & vbCrLf & vbTab)
                Else
                    __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                    __w.Write(MailingList.SortUrl(MailingList.Remove))
                    __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                    __w.Write(MailingList.Remove.FldCaption)
                    __w.Write("</td><td style=""width: 10px;"">")
                    If MailingList.Remove.Sort = "ASC" Then
                        __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                    ElseIf MailingList.Remove.Sort = "DESC" Then
                        __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                    End If
                    __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                End If
            End If
            ' Right-hand option cells close the header row, mirroring the left-hand ones written
            ' before the field columns.
            MailingList_list.ListOptions.Render("header", "right")
            __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf & "</thead>" & vbCrLf & "<tbody><!-- Table body -->" & vbCrLf)
            ' StopRec is the last record number to render. When exporting all, it is TotalRecs.
            ' Otherwise it is the smaller of StartRec+DisplayRecs-1 and TotalRecs: StartRec 21,
            ' DisplayRecs 20, TotalRecs 45 gives 40, while StartRec 41 gives 60, which is capped
            ' to 45.
            If MailingList.ExportAll AndAlso AspNetMaker9_Travel_System_Centralized.ew_NotEmpty(MailingList.Export) Then
                MailingList_list.StopRec = MailingList_list.TotalRecs
            Else
                If MailingList_list.TotalRecs > MailingList_list.StartRec + MailingList_list.DisplayRecs - 1 Then
                    MailingList_list.StopRec = MailingList_list.StartRec + MailingList_list.DisplayRecs - 1
                Else
                    MailingList_list.StopRec = MailingList_list.TotalRecs
                End If
            End If
            Dim endOfData As Boolean
            ' Reads StartRec-1 rows to position the reader, adding one to RecCnt per successful
            ' read. StartRec 21 means 20 reads, and with StartRec 1 the loop does not run.
            If MailingList_list.Recordset IsNot Nothing AndAlso MailingList_list.Recordset.HasRows Then
                For i As Integer = 1 To MailingList_list.StartRec - 1
                    If MailingList_list.Recordset.Read() Then
                        MailingList_list.RecCnt += 1
                    End If
                Next
            ElseIf Not MailingList.AllowAddDeleteRow AndAlso MailingList_list.StopRec = 0 Then
                MailingList_list.StopRec = MailingList.GridAddRowCount
            End If
            ' An aggregate-init render runs once before any data row, with attributes reset first
            ' so that no earlier state leaks into it.
            MailingList.RowType = EW_ROWTYPE_AGGREGATEINIT
            MailingList.ResetAttrs()
            MailingList_list.RenderRow()
            ' RowCnt counts rendered rows only and feeds the per-row anchor names. RecCnt counts
            ' records read or stepped past.
            MailingList_list.RowCnt = 0
            endOfData = False
            Do While MailingList_list.RecCnt < MailingList_list.StopRec
                ' Reading is skipped in grid add. Once Read returns False, endOfData stays True
                ' and no further reads happen, but the loop still advances RecCnt until it reaches
                ' StopRec.
                If MailingList.CurrentAction <> "gridadd" AndAlso Not endOfData Then endOfData = Not MailingList_list.Recordset.Read()
                MailingList_list.RecCnt += 1
                ' This test matters only if the skip loop fell short: if it read 18 of the 20 rows
                ' it needed, RecCnt starts at 18, and the first two iterations produce no output.
                If MailingList_list.RecCnt >= MailingList_list.StartRec Then
                    MailingList_list.RowCnt += 1
                    ' KeyCount takes RowIndex converted with ew_ConvertToInt, and is set before
                    ' the row is rendered.
                    MailingList_list.KeyCount = AspNetMaker9_Travel_System_Centralized.ew_ConvertToInt(MailingList_list.RowIndex)
                    MailingList.ResetAttrs()
                    ' Attributes and the CSS class are cleared per row so that nothing set for the
                    ' previous row carries over.
                    MailingList.CssClass = ""
                    If MailingList.CurrentAction <> "gridadd" Then
                        ' In grid add no record is loaded, so the row renders with whatever values
                        ' the table object holds.
                        MailingList_list.LoadRowValues(MailingList_list.Recordset)
                    End If
                    MailingList.RowType = EW_ROWTYPE_VIEW
                    ' The row gets mouse-over, mouse-out and click handlers, added to RowAttrs
                    ' before RenderRow builds RowAttributes.
                    AspNetMaker9_Travel_System_Centralized.ew_SetAttr(MailingList.RowAttrs, New String(,) {{"onmouseover", "ew_MouseOver(event, this);"}, {"onmouseout", "ew_MouseOut(event, this);"}, {"onclick", "ew_Click(event, this);"}})
                    ' RenderRow must run before the cells are written, because CellAttributes,
                    ' ViewAttributes and ListViewValue are read from its result. The list options
                    ' are then prepared for this row.
                    MailingList_list.RenderRow()
                    MailingList_list.RenderListOptions()
                    __w.Write(vbCrLf & vbTab & "<tr")
                    __w.Write(MailingList.RowAttributes)
                    __w.Write(">" & vbCrLf)
                    MailingList_list.ListOptions.Render("body", "left")
                    If MailingList.RegisterDate.Visible Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td")
                        __w.Write(MailingList.RegisterDate.CellAttributes)
                        __w.Write(">" & vbCrLf & "<div")
                        __w.Write(MailingList.RegisterDate.ViewAttributes)
                        __w.Write(">")
                        __w.Write(MailingList.RegisterDate.ListViewValue)
                        __w.Write("</div>" & vbCrLf & "<a name=""")
                        ' The anchor name joins PageObjName, "_row_" and RowCnt, so the third
                        ' rendered row gets PageObjName followed by "_row_3". It is emitted only
                        ' when RegisterDate is visible.
                        __w.Write(MailingList_list.PageObjName & "_row_" & MailingList_list.RowCnt)
                        __w.Write(""" id=""")
                        __w.Write(MailingList_list.PageObjName & "_row_" & MailingList_list.RowCnt)
                        __w.Write("""></a></td>" & vbCrLf & vbTab)
                    End If
                    If MailingList.zName.Visible Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td")
                        __w.Write(MailingList.zName.CellAttributes)
                        __w.Write(">" & vbCrLf & "<div")
                        __w.Write(MailingList.zName.ViewAttributes)
                        __w.Write(">")
                        __w.Write(MailingList.zName.ListViewValue)
                        __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab)
                    End If
                    If MailingList.CompanyName.Visible Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td")
                        __w.Write(MailingList.CompanyName.CellAttributes)
                        __w.Write(">" & vbCrLf & "<div")
                        __w.Write(MailingList.CompanyName.ViewAttributes)
                        __w.Write(">")
                        __w.Write(MailingList.CompanyName.ListViewValue)
                        __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab)
                    End If
                    If MailingList.MobileNo.Visible Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td")
                        __w.Write(MailingList.MobileNo.CellAttributes)
                        __w.Write(">" & vbCrLf & "<div")
                        __w.Write(MailingList.MobileNo.ViewAttributes)
                        __w.Write(">")
                        __w.Write(MailingList.MobileNo.ListViewValue)
                        __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab)
                    End If
                    If MailingList.zEmail.Visible Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td")
                        __w.Write(MailingList.zEmail.CellAttributes)
                        __w.Write(">" & vbCrLf & "<div")
                        __w.Write(MailingList.zEmail.ViewAttributes)
                        __w.Write(">" & vbCrLf)
                        ' The email value is wrapped in a link only when LinkAttributes is
                        ' non-empty; otherwise it is written as plain text.
                        If AspNetMaker9_Travel_System_Centralized.ew_NotEmpty(MailingList.zEmail.LinkAttributes) Then
                            __w.Write(vbCrLf & "<a")
                            __w.Write(MailingList.zEmail.LinkAttributes)
                            __w.Write(">")
                            __w.Write(MailingList.zEmail.ListViewValue)
                            __w.Write("</a>" & vbCrLf)
                        Else
                            __w.Write(MailingList.zEmail.ListViewValue)
                            __w.Write(vbCrLf)
                        End If
                        __w.Write(vbCrLf & "</div>" & vbCrLf & "</td>" & vbCrLf & vbTab)
                    End If
                    If MailingList.Active.Visible Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td")
                        __w.Write(MailingList.Active.CellAttributes)
                        __w.Write(">" & vbCrLf)
                        ' The box is checked only when CurrentValue converts to the string "1". It
                        ' is disabled, and its onclick resets the form, so it only displays the
                        ' value.
                        If Convert.ToString(MailingList.Active.CurrentValue) = "1" Then
                            __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                            __w.Write(MailingList.Active.ListViewValue)
                            __w.Write(""" checked onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
                        Else
                            __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                            __w.Write(MailingList.Active.ListViewValue)
                            __w.Write(""" onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
                        End If
                        __w.Write(vbCrLf & "</td>" & vbCrLf & vbTab)
                    End If
                    If MailingList.Remove.Visible Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td")
                        __w.Write(MailingList.Remove.CellAttributes)
                        __w.Write(">" & vbCrLf)
                        ' Same read-only checkbox rule as Active, keyed on Remove's CurrentValue
                        ' being "1".
                        If Convert.ToString(MailingList.Remove.CurrentValue) = "1" Then
                            __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                            __w.Write(MailingList.Remove.ListViewValue)
                            __w.Write(""" checked onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
                        Else
                            __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                            __w.Write(MailingList.Remove.ListViewValue)
                            __w.Write(""" onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
                        End If
                        __w.Write(vbCrLf & "</td>" & vbCrLf & vbTab)
                    End If
                    MailingList_list.ListOptions.Render("body", "right")
                    __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf)
                End If
            Loop
            ' Closes the body and table opened in the TotalRecs > 0 branch.
            __w.Write(vbCrLf & "</tbody>" & vbCrLf & "</table>" & vbCrLf)
        End If
        __w.Write(vbCrLf & "</div>" & vbCrLf & "</form>" & vbCrLf)
        ' The recordset is closed and disposed once the rows are written. Nothing after this point
        ' reads it; the lower panel uses only the pager and the counts.
        If MailingList_list.Recordset IsNot Nothing Then
            MailingList_list.Recordset.Close()
            MailingList_list.Recordset.Dispose()
        End If
        ' The lower panel repeats the upper panel but needs TotalRecs > 0 as well as the normal
        ' view, so the inner TotalRecs test below is always true here.
        If MailingList_list.TotalRecs > 0 Then
            If AspNetMaker9_Travel_System_Centralized.ew_Empty(MailingList.Export) Then
                __w.Write(vbCrLf & "<div class=""ewGridLowerPanel"">" & vbCrLf)
                If MailingList.CurrentAction <> "gridadd" AndAlso MailingList.CurrentAction <> "gridedit" Then
                    __w.Write(vbCrLf & "<form name=""ewpagerform"" id=""ewpagerform"" class=""ewForm"">" & vbCrLf & "<table border=""0"" cellspacing=""0"" cellpadding=""0"" class=""ewPager"">" & vbCrLf & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & "<td>" & vbCrLf)
                    ' Normally the upper panel has already created the pager, so this builds one
                    ' only if that panel did not.
                    If MailingList_list.Pager Is Nothing Then MailingList_list.Pager = New AspNetMaker9_Travel_System_Centralized.cPrevNextPager(MailingList_list.StartRec, MailingList_list.DisplayRecs, MailingList_list.TotalRecs)
                    If MailingList_list.Pager.RecordCount > 0 Then
                        __w.Write(vbCrLf & vbTab & "<table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td><span class=""aspnetmaker"">")
                        __w.Write(Language.Phrase("Page"))
                        __w.Write("&nbsp;</span></td>" & vbCrLf & "<!--first page button-->" & vbCrLf & vbTab)
                        If MailingList_list.Pager.FirstButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(MailingList_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(MailingList_list.Pager.FirstButton.Start)
                            __w.Write("""><img src=""aspximages/first.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerFirst"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/firstdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerFirst"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        __w.Write(vbCrLf & "<!--previous page button-->" & vbCrLf & vbTab)
                        If MailingList_list.Pager.PrevButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(MailingList_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(MailingList_list.Pager.PrevButton.Start)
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
                        __w.Write(MailingList_list.Pager.CurrentPage)
                        __w.Write(""" size=""4"" /></td>" & vbCrLf & "<!--next page button-->" & vbCrLf & vbTab)
                        If MailingList_list.Pager.NextButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(MailingList_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(MailingList_list.Pager.NextButton.Start)
                            __w.Write("""><img src=""aspximages/next.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerNext"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/nextdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerNext"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        __w.Write(vbCrLf & "<!--last page button-->" & vbCrLf & vbTab)
                        If MailingList_list.Pager.LastButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(MailingList_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(MailingList_list.Pager.LastButton.Start)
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
                        __w.Write(MailingList_list.Pager.PageCount)
                        __w.Write("</span></td>" & vbCrLf & vbTab & "</tr></table>" & vbCrLf & vbTab & "</td>" & vbTab & vbCrLf & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & "<td>" & vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                        __w.Write(Language.Phrase("Record"))
                        __w.Write("&nbsp;")
                        __w.Write(MailingList_list.Pager.FromIndex)
                        __w.Write("&nbsp;")
                        __w.Write(Language.Phrase("To"))
                        __w.Write("&nbsp;")
                        __w.Write(MailingList_list.Pager.ToIndex)
                        __w.Write("&nbsp;")
                        __w.Write(Language.Phrase("Of"))
                        __w.Write("&nbsp;")
                        __w.Write(MailingList_list.Pager.RecordCount)
                        __w.Write("</span>" & vbCrLf)
                    Else
                        If Security.CanList Then
                            If MailingList_list.SearchWhere = "0=101" Then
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
                    If MailingList_list.TotalRecs > 0 Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & vbTab & "<td><table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td>")
                        __w.Write(Language.Phrase("RecordsPerPage"))
                        __w.Write("&nbsp;</td><td>" & vbCrLf & "<input type=""hidden"" id=""t"" name=""t"" value=""MailingList"" />" & vbCrLf & "<select name=""")
                        __w.Write("RecPerPage")
                        __w.Write(""" id=""")
                        __w.Write("RecPerPage")
                        __w.Write(""" onchange=""this.form.submit();"" class=""aspnetmaker"">" & vbCrLf & "<option value=""20""")
                        If MailingList_list.DisplayRecs = 20 Then __w.Write(" selected=""selected""")
                        __w.Write(">20</option>" & vbCrLf & "<option value=""50""")
                        If MailingList_list.DisplayRecs = 50 Then __w.Write(" selected=""selected""")
                        __w.Write(">50</option>" & vbCrLf & "<option value=""100""")
                        If MailingList_list.DisplayRecs = 100 Then __w.Write(" selected=""selected""")
                        __w.Write(">100</option>" & vbCrLf & "</select></td></tr></table>" & vbCrLf & vbTab & vbTab & "</td>" & vbCrLf)
                    End If
                    __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf & "</table>" & vbCrLf & "</form>" & vbCrLf)
                End If
                __w.Write(vbCrLf & "<div class=""aspnetmaker"">" & vbCrLf)
                If Security.CanAdd Then
                    __w.Write(vbCrLf & "<a class=""ewGridLink"" href=""")
                    __w.Write(MailingList_list.AddUrl)
                    __w.Write(""">")
                    __w.Write(Language.Phrase("AddLink"))
                    __w.Write("</a>&nbsp;&nbsp;" & vbCrLf)
                End If
                __w.Write(vbCrLf & "</div>" & vbCrLf & "</div>" & vbCrLf)
            End If
        End If
        ' Closes the outer grid table opened before the upper panel.
        __w.Write(vbCrLf & "</td></tr></table>" & vbCrLf)
        MailingList_list.ShowPageFooter()
        ' The placeholder startup script block is emitted only in the normal view, like the
        ' validation script at the top.
        If AspNetMaker9_Travel_System_Centralized.ew_Empty(MailingList.Export) Then __w.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
    End Sub

    ''' <summary>
    ''' Sets page-level properties before any content is built. The master page, the culture and
    ''' then the "Content" template are set in that order, and a newline literal is added as the
    ''' page's own parsed child.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal __ctrl As MailingListlist)
        __ctrl.CodePage = 65001
        ' The relative name resolves against the ~/Admin path set in the constructor.
        __ctrl.MasterPageFile = "masterpage.master"
        Me.InitializeCulture()
        ' "Content" has to match a content placeholder ID in the master page for the template to
        ' be placed.
        Me.AddContentTemplate("Content", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent)))
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf))
    End Sub

    ''' <summary>
    ''' The string resource pointer must be set before the control tree is built and rendered, since
    ''' the render method writes resource spans. File dependencies are added last, from the shared
    ''' list.
    ''' </summary>
    <DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.SetStringResourcePointer(__stringResource, 0)
        __BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
    End Sub

    ''' <summary>
    ''' Returns a fixed constant rather than a value computed at runtime.
    ''' </summary>
    <DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        Return -543477989
    End Function

    ''' <summary>
    ''' Hands the request unchanged to the base page's processing.
    ''' </summary>
    <DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
