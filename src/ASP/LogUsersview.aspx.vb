' Renders a read-only detail view of one LogUsers record inside the "Content" region of
' masterpage.master. The constructor fills the shared string resource and dependency list once,
' guarded by __initialized. FrameworkInitialize then binds that resource, builds the control tree
' and registers the dependencies. Building the tree attaches __RenderContent as the render
' delegate for the content template, so all markup is written there at render time. When
' LogUsers.Export has a value, the script blocks and navigation links are left out, leaving only
' the title, export options, messages and field table.
Imports System.Data.SqlClient

Namespace ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class LogUsersview
    Inherits Global.LogUsersview

    ''' <summary>
    ''' Shared by every instance in the process, and set only after __stringResource and
    ''' __fileDependencies are filled, so later constructions reuse both instead of reading them
    ''' again.
    ''' </summary>
    Private Shared __initialized As Boolean
    Private Shared __stringResource As Object
    Private Shared __fileDependencies As Object

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/Admin/LogUsersview.aspx"
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            ' In Visual Basic the bound is the upper index, so this array has six slots, 0 through
            ' 5, one for each file below.
            Dim dependencies(5) As String
            dependencies(0) = "~/Admin/LogUsersview.aspx"
            dependencies(1) = "~/Admin/ewmenu.ascx"
            dependencies(2) = "~/Admin/ewmenu.ascx.vb"
            dependencies(3) = "~/Admin/masterpage.master"
            dependencies(4) = "~/Admin/masterpage.master.vb"
            dependencies(5) = "~/Admin/LogUsersview.aspx.vb"
            ' Changing any listed file, the page itself, the menu control, the master page or the
            ' code-behind, invalidates this page, and these paths are the ones registered in
            ' FrameworkInitialize.
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        ' ScriptTimeout is in seconds, so 30,000,000 allows a request to run for about 347 days;
        ' it is set again on every construction, not only the first.
        Me.Server.ScriptTimeout = 30000000
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControlContent(ByVal __ctrl As System.Web.UI.Control)
        ' The container will render by calling __RenderContent with its writer rather than
        ' rendering child controls, so everything inside the content region comes from that
        ' method.
        __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf __RenderContent))
    End Sub

    ''' <summary>
    ''' Writes the page body straight to __w in a fixed order: title and export options, then action
    ''' links, header and message, the field table, and finally the footer. The layout depends on
    ''' this order.
    ''' </summary>
    Private Sub __RenderContent(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
        __w.Write(vbCrLf)
        If ew_Empty(LogUsers.Export) Then
            ' Writes a slice of the shared UTF-8 string resource, chosen by offset and length, so
            ' these numbers must match the resource that SetStringResourcePointer binds.
            Me.WriteUTF8ResourceString(__w, 7036, 523, True)
            ' Sets a flag on the client-side LogUsers_view object, and it is written between the
            ' two resource slices, so it lands inside the script they surround.
            __w.Write(vbCrLf & "LogUsers_view.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
            Me.WriteUTF8ResourceString(__w, 7559, 336, True)
        End If
        __w.Write(vbCrLf & "<p class=""aspnetmaker ewTitle"">")
        __w.Write(Language.Phrase("View"))
        __w.Write("&nbsp;")
        __w.Write(Language.Phrase("TblTypeTABLE"))
        __w.Write(LogUsers.TableCaption)
        __w.Write(vbCrLf & "&nbsp;&nbsp;")
        ' Rendered between the title text and the closing paragraph tag, with "body" passed as the
        ' place argument.
        LogUsers_view.ExportOptions.Render("body")
        __w.Write(vbCrLf & "</p>" & vbCrLf)
        ' The Back link always appears when Export is empty, and each further link needs its own
        ' permission. For example, with CanAdd and CanDelete true but CanEdit false, the output is
        ' Back, Add and Delete.
        If ew_Empty(LogUsers.Export) Then
            __w.Write(vbCrLf & "<p class=""aspnetmaker"">" & vbCrLf & "<a href=""")
            __w.Write(LogUsers_view.ListUrl)
            __w.Write(""">")
            __w.Write(Language.Phrase("BackToList"))
            __w.Write("</a>&nbsp;" & vbCrLf)
            If Security.CanAdd Then
                __w.Write(vbCrLf & "<a href=""")
                __w.Write(LogUsers_view.AddUrl)
                __w.Write(""">")
                __w.Write(Language.Phrase("ViewPageAddLink"))
                __w.Write("</a>&nbsp;" & vbCrLf)
            End If
            If Security.CanEdit Then
                __w.Write(vbCrLf & "<a href=""")
                __w.Write(LogUsers_view.EditUrl)
                __w.Write(""">")
                __w.Write(Language.Phrase("ViewPageEditLink"))
                __w.Write("</a>&nbsp;" & vbCrLf)
            End If
            If Security.CanDelete Then
                __w.Write(vbCrLf & "<a href=""")
                __w.Write(LogUsers_view.DeleteUrl)
                __w.Write(""">")
                __w.Write(Language.Phrase("ViewPageDeleteLink"))
                __w.Write("</a>&nbsp;" & vbCrLf)
            End If
        End If
        ' Closes the paragraph whether or not the links were written, because the opening tag at
        ' the start of the block is inside the If, so this can emit an unmatched closing tag in
        ' export output.
        __w.Write(vbCrLf & "</p>" & vbCrLf)
        LogUsers_view.ShowPageHeader()
        LogUsers_view.ShowMessage()
        ' Opens two nested tables and a div, all of which are closed in one write after the last
        ' field row; adding or removing a wrapper here means changing that closing string too.
        __w.Write(vbCrLf & "<p />" & vbCrLf & "<table cellspacing=""0"" class=""ewGrid""><tr><td class=""ewGridContent"">" & vbCrLf & "<div class=""ewGridMiddlePanel"">" & vbCrLf & "<table cellspacing=""0"" class=""ewTable"">" & vbCrLf)
        ' Every field row follows the same pattern. The row id is "r_" plus the field name, the
        ' shared RowAttributes go on each row, and each field supplies its own caption, cell
        ' attributes, view attributes and ViewValue, which is written unchanged. A field whose
        ' Visible is false produces no row at all, not an empty one.
        If LogUsers.Id.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_Id""")
            __w.Write(LogUsers.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(LogUsers.Id.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(LogUsers.Id.CellAttributes)
            __w.Write(">" & vbCrLf & "<div")
            __w.Write(LogUsers.Id.ViewAttributes)
            __w.Write(">")
            __w.Write(LogUsers.Id.ViewValue)
            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If LogUsers.DateTime.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_DateTime""")
            __w.Write(LogUsers.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(LogUsers.DateTime.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(LogUsers.DateTime.CellAttributes)
            __w.Write(">" & vbCrLf & "<div")
            __w.Write(LogUsers.DateTime.ViewAttributes)
            __w.Write(">")
            __w.Write(LogUsers.DateTime.ViewValue)
            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If LogUsers.Script.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_Script""")
            __w.Write(LogUsers.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(LogUsers.Script.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(LogUsers.Script.CellAttributes)
            __w.Write(">" & vbCrLf & "<div")
            __w.Write(LogUsers.Script.ViewAttributes)
            __w.Write(">")
            __w.Write(LogUsers.Script.ViewValue)
            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If LogUsers.User.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_User""")
            __w.Write(LogUsers.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(LogUsers.User.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(LogUsers.User.CellAttributes)
            __w.Write(">" & vbCrLf & "<div")
            __w.Write(LogUsers.User.ViewAttributes)
            __w.Write(">")
            __w.Write(LogUsers.User.ViewValue)
            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If LogUsers.Action.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_Action""")
            __w.Write(LogUsers.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(LogUsers.Action.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(LogUsers.Action.CellAttributes)
            __w.Write(">" & vbCrLf & "<div")
            __w.Write(LogUsers.Action.ViewAttributes)
            __w.Write(">")
            __w.Write(LogUsers.Action.ViewValue)
            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        ' zTable and zField follow the same row pattern, and their row ids keep those names,
        ' "r_zTable" and "r_zField".
        If LogUsers.zTable.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_zTable""")
            __w.Write(LogUsers.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(LogUsers.zTable.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(LogUsers.zTable.CellAttributes)
            __w.Write(">" & vbCrLf & "<div")
            __w.Write(LogUsers.zTable.ViewAttributes)
            __w.Write(">")
            __w.Write(LogUsers.zTable.ViewValue)
            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If LogUsers.zField.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_zField""")
            __w.Write(LogUsers.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(LogUsers.zField.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(LogUsers.zField.CellAttributes)
            __w.Write(">" & vbCrLf & "<div")
            __w.Write(LogUsers.zField.ViewAttributes)
            __w.Write(">")
            __w.Write(LogUsers.zField.ViewValue)
            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If LogUsers.KeyValue.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_KeyValue""")
            __w.Write(LogUsers.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(LogUsers.KeyValue.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(LogUsers.KeyValue.CellAttributes)
            __w.Write(">" & vbCrLf & "<div")
            __w.Write(LogUsers.KeyValue.ViewAttributes)
            __w.Write(">")
            __w.Write(LogUsers.KeyValue.ViewValue)
            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If LogUsers.OldValue.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_OldValue""")
            __w.Write(LogUsers.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(LogUsers.OldValue.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(LogUsers.OldValue.CellAttributes)
            __w.Write(">" & vbCrLf & "<div")
            __w.Write(LogUsers.OldValue.ViewAttributes)
            __w.Write(">")
            __w.Write(LogUsers.OldValue.ViewValue)
            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If LogUsers.NewValue.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_NewValue""")
            __w.Write(LogUsers.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(LogUsers.NewValue.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(LogUsers.NewValue.CellAttributes)
            __w.Write(">" & vbCrLf & "<div")
            __w.Write(LogUsers.NewValue.ViewAttributes)
            __w.Write(">")
            __w.Write(LogUsers.NewValue.ViewValue)
            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        ' Closes the inner table, the div and the outer table opened before the first field row,
        ' in reverse order.
        __w.Write(vbCrLf & "</table>" & vbCrLf & "</div>" & vbCrLf & "</td></tr></table>" & vbCrLf & "<p />" & vbCrLf)
        LogUsers_view.ShowPageFooter()
        ' Like the opening script, this trailing script block is written only when Export is
        ' empty.
        If ew_Empty(LogUsers.Export) Then __w.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal __ctrl As LogUsersview)
        ' Code page 65001 is UTF-8, which matches the UTF-8 resource slices written during
        ' rendering.
        __ctrl.CodePage = 65001
        __ctrl.MasterPageFile = "masterpage.master"
        Me.InitializeCulture()
        ' Registers the builder under the name "Content", which must match the content placeholder
        ' ID in the master page; at build time it installs the render delegate.
        Me.AddContentTemplate("Content", New System.Web.UI.CompiledTemplateBuilder(New System.Web.UI.BuildTemplateMethod(AddressOf __BuildControlContent)))
        Dim parser As System.Web.UI.IParserAccessor = __ctrl
        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf))
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' The resource pointer must be bound before rendering, because each
        ' WriteUTF8ResourceString call reads offsets into it; offset 0 means the whole shared
        ' resource.
        Me.SetStringResourcePointer(__stringResource, 0)
        __BuildControlTree(Me)
        ' Uses the wrapped list built once in the constructor, so every instance registers the
        ' same six files.
        Me.AddWrappedFileDependencies(__fileDependencies)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        Return -1110849984
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
