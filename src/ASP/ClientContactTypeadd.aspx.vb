' Renders the add form for a client contact type record inside the master page's content area. The
' constructor loads the shared string resource and file dependency list once for all instances.
' FrameworkInitialize then points the page at that resource, builds the control tree and registers
' the dependencies. The control tree installs a content template whose render delegate writes the
' page: client-side validation script, heading and back link, one table row per visible field, and
' the submit button. Captions, values and attributes come from the inherited ClientContactType,
' ClientContactType_add and Language members.
Imports AspNetMaker9_Travel_System_Centralized

Namespace ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class ClientContactTypeadd
	Inherits Global.ClientContactTypeadd

	''' <summary>
	''' Shared by every instance; once the first constructor has read the resource and dependencies,
	''' later instances skip that work and reuse the shared fields.
	''' </summary>
	Private Shared __initialized As Boolean
	Private Shared __stringResource As Object
	Private Shared __fileDependencies As Object

	<System.Diagnostics.DebuggerNonUserCode()>
	Public Sub New()
		Me.AppRelativeVirtualPath = "~/Admin/ClientContactTypeadd.aspx"
		If Not __initialized Then
			__stringResource = Me.ReadStringResource()
			' Declared with upper bound 5, so it holds the six paths assigned below.
			Dim dependencies(5) As String
			dependencies(0) = "~/Admin/ClientContactTypeadd.aspx"
			dependencies(1) = "~/Admin/ewmenu.ascx"
			dependencies(2) = "~/Admin/ewmenu.ascx.vb"
			dependencies(3) = "~/Admin/masterpage.master"
			dependencies(4) = "~/Admin/masterpage.master.vb"
			dependencies(5) = "~/Admin/ClientContactTypeadd.aspx.vb"
			__fileDependencies = Me.GetWrappedFileDependencies(dependencies)
			__initialized = True
		End If
		' ScriptTimeout is in seconds and is set on each new instance, not only the first.
		Me.Server.ScriptTimeout = 30000000
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()>
	Private Sub __BuildControlContent(__ctrl As System.Web.UI.Control)
		' Instead of adding child controls, the container's rendering is handed to
		' __RenderContent, which writes all markup straight to the writer.
		__ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf __RenderContent))
	End Sub

	Private Sub __RenderContent(__w As System.Web.UI.HtmlTextWriter, parameterContainer As System.Web.UI.Control)
		' Writes 861 bytes starting at offset 4144 of the shared string resource; these offsets
		' only hold while they match the resource read in the constructor.
		Me.WriteUTF8ResourceString(__w, 4144, 861, True)
		' The caption is JavaScript-encoded because it lands inside a string literal of the
		' validation script, which the next write closes.
		__w.Write(AspNetMaker9_Travel_System_Centralized.ew_JsEncode2(ClientContactType.TypeName.FldCaption))
		' The Sort input is checked as an integer unless it is a hidden field.
		__w.Write(""");" & vbCrLf & vbTab & vbTab & "elm = fobj.elements[""x"" + infix + ""_Sort""];" & vbCrLf & vbTab & vbTab & "if (elm && elm.type != ""hidden"" && !ew_CheckInteger(elm.value)) // skip hidden field" & vbCrLf & vbTab & vbTab & vbTab & "return ew_OnError(this, elm, """)
		__w.Write(AspNetMaker9_Travel_System_Centralized.ew_JsEncode2(ClientContactType.Sort.FldErrMsg))
		Me.WriteUTF8ResourceString(__w, 5005, 1117, True)
		__w.Write(vbCrLf & "ClientContactType_add.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
		Me.WriteUTF8ResourceString(__w, 6122, 467, True)
		__w.Write(Language.Phrase("Add"))
		__w.Write("&nbsp;")
		__w.Write(Language.Phrase("TblTypeTABLE"))
		__w.Write(ClientContactType.TableCaption)
		__w.Write("</p>" & vbCrLf & "<p class=""aspnetmaker""><a href=""")
		__w.Write(ClientContactType.ReturnUrl)
		__w.Write(""">")
		__w.Write(Language.Phrase("GoBack"))
		__w.Write("</a></p>" & vbCrLf)
		ClientContactType_add.ShowPageHeader()
		ClientContactType_add.ShowMessage()
		Me.WriteUTF8ResourceString(__w, 6589, 447, True)
		' Each field row is written only when that field is Visible; only TypeName carries the
		' required-field indicator.
		If ClientContactType.TypeName.Visible Then
			__w.Write(vbCrLf & vbTab & "<tr id=""r_TypeName""")
			__w.Write(ClientContactType.RowAttributes)
			__w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
			__w.Write(ClientContactType.TypeName.FldCaption)
			__w.Write(Language.Phrase("FieldRequiredIndicator"))
			__w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
			__w.Write(ClientContactType.TypeName.CellAttributes)
			' maxlength 50 limits entry in the browser only; the value is echoed from EditValue so
			' a redisplayed form keeps what was typed.
			__w.Write("><span id=""el_TypeName"">" & vbCrLf & "<input type=""text"" name=""x_TypeName"" id=""x_TypeName"" size=""80"" maxlength=""50"" value=""")
			__w.Write(ClientContactType.TypeName.EditValue)
			__w.Write("""")
			__w.Write(ClientContactType.TypeName.EditAttributes)
			__w.Write(" />" & vbCrLf & "</span>")
			__w.Write(ClientContactType.TypeName.CustomMsg)
			__w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
		End If
		If ClientContactType.Sort.Visible Then
			__w.Write(vbCrLf & vbTab & "<tr id=""r_Sort""")
			__w.Write(ClientContactType.RowAttributes)
			__w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
			__w.Write(ClientContactType.Sort.FldCaption)
			__w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
			__w.Write(ClientContactType.Sort.CellAttributes)
			__w.Write("><span id=""el_Sort"">" & vbCrLf & "<input type=""text"" name=""x_Sort"" id=""x_Sort"" size=""30"" value=""")
			__w.Write(ClientContactType.Sort.EditValue)
			__w.Write("""")
			__w.Write(ClientContactType.Sort.EditAttributes)
			__w.Write(" />" & vbCrLf & "</span>")
			__w.Write(ClientContactType.Sort.CustomMsg)
			__w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
		End If
		If ClientContactType.Show.Visible Then
			__w.Write(vbCrLf & vbTab & "<tr id=""r_Show""")
			__w.Write(ClientContactType.RowAttributes)
			__w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
			__w.Write(ClientContactType.Show.FldCaption)
			__w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
			__w.Write(ClientContactType.Show.CellAttributes)
			__w.Write("><span id=""el_Show"">" & vbCrLf)
			' The box is checked only when the current value matches "1"; for example "0" or an
			' empty value leaves it unchecked, and an unchecked box is not posted by the browser
			' at all.
			If AspNetMaker9_Travel_System_Centralized.ew_SameStr(ClientContactType.Show.CurrentValue, "1") Then
				selwrk = " checked=""checked"""
			Else
				selwrk = ""
			End If
			__w.Write(vbCrLf & "<input type=""checkbox"" name=""x_Show"" id=""x_Show"" value=""1""")
			__w.Write(selwrk)
			__w.Write(ClientContactType.Show.EditAttributes)
			__w.Write(" />" & vbCrLf & "</span>")
			__w.Write(ClientContactType.Show.CustomMsg)
			__w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
		End If
		' Closes the field table and the surrounding layout before the submit button, so the
		' button sits outside the table but inside the form.
		__w.Write(vbCrLf & "</table>" & vbCrLf & "</div>" & vbCrLf & "</td></tr></table>" & vbCrLf & "<p />" & vbCrLf & "<input type=""submit"" name=""btnAction"" id=""btnAction"" value=""")
		__w.Write(AspNetMaker9_Travel_System_Centralized.ew_BtnCaption(Language.Phrase("AddBtn")))
		__w.Write(""" />" & vbCrLf & "</form>" & vbCrLf)
		ClientContactType_add.ShowPageFooter()
		__w.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()>
	Private Sub __BuildControlTree(__ctrl As ClientContactTypeadd)
		__ctrl.CodePage = 65001
		' The "Content" template added below is placed in the master page's content placeholder of
		' that ID.
		__ctrl.MasterPageFile = "masterpage.master"
		Me.InitializeCulture()
		Me.AddContentTemplate("Content", New System.Web.UI.CompiledTemplateBuilder(New System.Web.UI.BuildTemplateMethod(AddressOf __BuildControlContent)))
		Dim parser As System.Web.UI.IParserAccessor = __ctrl
		parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf))
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overrides Sub FrameworkInitialize()
		MyBase.FrameworkInitialize()
		' Offset 0 is the base against which every WriteUTF8ResourceString offset in
		' __RenderContent is measured.
		Me.SetStringResourcePointer(__stringResource, 0)
		' Runs after the base initialization so the master page and content template are set
		' before the page's controls are created.
		__BuildControlTree(Me)
		Me.AddWrappedFileDependencies(__fileDependencies)
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()>
	Public Overrides Function GetTypeHashCode() As Integer
		Return 1757450867
	End Function

	<System.Diagnostics.DebuggerNonUserCode()>
	Public Overrides Sub ProcessRequest(context As System.Web.HttpContext)
		MyBase.ProcessRequest(context)
	End Sub
End Class
End Namespace
