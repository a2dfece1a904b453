' Renders the edit form for one client contact type record inside a master page. The constructor
' sets the page's virtual path and, only on the first construction, fills shared fields with the
' string resource and the wrapped list of files the page depends on. FrameworkInitialize then
' points the page at that resource, builds the control tree and attaches the dependencies. The
' control tree sets UTF-8 output, the master page and a "Content" template whose render delegate
' is RenderContent. RenderContent mixes slices of the resource with values from the
' ClientContactType field objects to write validation script, one table row per visible field, a
' hidden key input and the submit button.
Imports System.Runtime.CompilerServices
Imports System.Web.UI

Namespace ASP
    <CompilerGlobalScope()>
    Public Class ClientContactTypeedit
        Inherits Global.ClientContactTypeedit

        ''' <summary>
        ''' Shared across all instances, so the resource and dependency list are loaded once and
        ''' reused by every later page object.
        ''' </summary>
        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/Admin/ClientContactTypeedit.aspx"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' New String(5) allocates six slots, indexes 0 through 5, one for each file listed
                ' below.
                Dim dependencies As String() = New String(5) {}
                dependencies(0) = "~/Admin/ClientContactTypeedit.aspx"
                dependencies(1) = "~/Admin/ewmenu.ascx"
                dependencies(2) = "~/Admin/ewmenu.ascx.vb"
                dependencies(3) = "~/Admin/masterpage.master"
                dependencies(4) = "~/Admin/masterpage.master.vb"
                dependencies(5) = "~/Admin/ClientContactTypeedit.aspx.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' ScriptTimeout is measured in seconds.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildControlContent(ctrl As Control)
            ' Swaps normal child rendering for RenderContent, so the template's output comes
            ' entirely from that method.
            ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf RenderContent))
        End Sub

        Private Sub RenderContent(writer As HtmlTextWriter, parameterContainer As Control)
            ' Each call writes a slice of the string resource given by offset and length, here 869
            ' bytes from offset 7895. The caption is JavaScript-encoded because it lands inside a
            ' script string literal.
            Me.WriteUTF8ResourceString(writer, 7895, 869, True)
            writer.Write(AspNetMaker9_Travel_System_Centralized.ew_JsEncode2(ClientContactType.TypeName.FldCaption))
            ' Closes that literal and adds the integer check for Sort, which is skipped when the
            ' field is hidden.
            writer.Write(""");" & vbCrLf & vbTab & vbTab & "elm = fobj.elements[""x"" + infix + ""_Sort""];" & vbCrLf & vbTab & vbTab & "if (elm && elm.type != ""hidden"" && !ew_CheckInteger(elm.value)) // skip hidden field" & vbCrLf & vbTab & vbTab & vbTab & "return ew_OnError(this, elm, """)
            writer.Write(AspNetMaker9_Travel_System_Centralized.ew_JsEncode2(ClientContactType.Sort.FldErrMsg))
            ' The slices run back to back: 7895 + 869 = 8764, 8764 + 1118 = 9882, 9882 + 469 =
            ' 10351.
            Me.WriteUTF8ResourceString(writer, 8764, 1118, True)
            writer.Write(vbCrLf & "ClientContactType_edit.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
            Me.WriteUTF8ResourceString(writer, 9882, 469, True)
            writer.Write(Language.Phrase("Edit"))
            writer.Write("&nbsp;")
            writer.Write(Language.Phrase("TblTypeTABLE"))
            writer.Write(ClientContactType.TableCaption)
            writer.Write("</p>" & vbCrLf & "<p class=""aspnetmaker""><a href=""")
            writer.Write(ClientContactType.ReturnUrl)
            writer.Write(""">")
            writer.Write(Language.Phrase("GoBack"))
            writer.Write("</a></p>" & vbCrLf)
            ' Called between the back link and the table markup that follows.
            ClientContactType_edit.ShowPageHeader()
            ClientContactType_edit.ShowMessage()
            Me.WriteUTF8ResourceString(writer, 10351, 464, True)
            ' A row is written only when its field is Visible; all rows reuse the table-level
            ' RowAttributes.
            If ClientContactType.TypeName.Visible Then
                writer.Write(vbCrLf & vbTab & "<tr id=""r_TypeName""")
                writer.Write(ClientContactType.RowAttributes)
                writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                writer.Write(ClientContactType.TypeName.FldCaption)
                ' Only TypeName shows the required indicator, matching the script above, which
                ' checks its caption.
                writer.Write(Language.Phrase("FieldRequiredIndicator"))
                writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                writer.Write(ClientContactType.TypeName.CellAttributes)
                ' maxlength of 50 limits how much the browser lets the user type.
                writer.Write("><span id=""el_TypeName"">" & vbCrLf & "<input type=""text"" name=""x_TypeName"" id=""x_TypeName"" size=""80"" maxlength=""50"" value=""")
                writer.Write(ClientContactType.TypeName.EditValue)
                writer.Write("""")
                writer.Write(ClientContactType.TypeName.EditAttributes)
                writer.Write(" />" & vbCrLf & "</span>")
                writer.Write(ClientContactType.TypeName.CustomMsg)
                writer.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            If ClientContactType.Sort.Visible Then
                writer.Write(vbCrLf & vbTab & "<tr id=""r_Sort""")
                writer.Write(ClientContactType.RowAttributes)
                writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                writer.Write(ClientContactType.Sort.FldCaption)
                writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                writer.Write(ClientContactType.Sort.CellAttributes)
                writer.Write("><span id=""el_Sort"">" & vbCrLf & "<input type=""text"" name=""x_Sort"" id=""x_Sort"" size=""30"" value=""")
                writer.Write(ClientContactType.Sort.EditValue)
                writer.Write("""")
                writer.Write(ClientContactType.Sort.EditAttributes)
                writer.Write(" />" & vbCrLf & "</span>")
                writer.Write(ClientContactType.Sort.CustomMsg)
                writer.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            If ClientContactType.Show.Visible Then
                writer.Write(vbCrLf & vbTab & "<tr id=""r_Show""")
                writer.Write(ClientContactType.RowAttributes)
                writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                writer.Write(ClientContactType.Show.FldCaption)
                writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                writer.Write(ClientContactType.Show.CellAttributes)
                writer.Write("><span id=""el_Show"">" & vbCrLf)
                ' The box is pre-checked only when the current value compares equal to "1";
                ' otherwise selwrk is empty and no attribute is added.
                If AspNetMaker9_Travel_System_Centralized.ew_SameStr(ClientContactType.Show.CurrentValue, "1") Then
                    selwrk = " checked=""checked"""
                Else
                    selwrk = ""
                End If
                ' An unchecked checkbox sends nothing on submit, so only the value "1" can arrive
                ' for x_Show.
                writer.Write(vbCrLf & "<input type=""checkbox"" name=""x_Show"" id=""x_Show"" value=""1""")
                writer.Write(selwrk)
                writer.Write(ClientContactType.Show.EditAttributes)
                writer.Write(" />" & vbCrLf & "</span>")
                writer.Write(ClientContactType.Show.CustomMsg)
                writer.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            ' The hidden field posts the record key back with the form, so the edit applies to the
            ' same record.
            writer.Write(vbCrLf & "</table>" & vbCrLf & "</div>" & vbCrLf & "</td></tr></table>" & vbCrLf & "<input type=""hidden"" name=""x_ClientContactTypeID"" id=""x_ClientContactTypeID"" value=""")
            ' HTML-encoding keeps quotes in the key from ending the value attribute early.
            writer.Write(AspNetMaker9_Travel_System_Centralized.ew_HtmlEncode(ClientContactType.ClientContactTypeID.CurrentValue))
            writer.Write(""" />" & vbCrLf & "<p />" & vbCrLf & "<input type=""submit"" name=""btnAction"" id=""btnAction"" value=""")
            writer.Write(AspNetMaker9_Travel_System_Centralized.ew_BtnCaption(Language.Phrase("EditBtn")))
            writer.Write(""" />" & vbCrLf & "</form>" & vbCrLf)
            ' Footer output follows the closed form.
            ClientContactType_edit.ShowPageFooter()
            writer.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildControlTree(ctrl As ClientContactTypeedit)
            ' Code page 65001 is UTF-8, matching the UTF-8 resource slices written during
            ' rendering.
            ctrl.CodePage = 65001
            ctrl.MasterPageFile = "masterpage.master"
            ' Culture is set before the content template is added, so phrases and captions resolve
            ' in the request's culture.
            Me.InitializeCulture()
            Me.AddContentTemplate("Content", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildControlContent)))
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' Must run before rendering, because RenderContent reads its slices through this
            ' pointer.
            Me.SetStringResourcePointer(__stringResource, 0)
            BuildControlTree(Me)
            ' Attaching the dependencies lets a change to any listed file invalidate this page.
            Me.AddWrappedFileDependencies(__fileDependencies)
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 245301490
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
