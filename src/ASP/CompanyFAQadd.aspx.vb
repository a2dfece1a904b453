' Renders the add-record page for the CompanyFAQ table: a client-side validation script, an HTML
' form with one row per visible field, an optional embedded detail grid for CompanyFAQDictionary,
' and a submit button. FrameworkInitialize calls BuildControlTree, which attaches the master page
' and registers BuildControlContent as the template for the "Content" placeholder.
' BuildControlContent then installs RenderContent as the render delegate, so all the markup is
' written at render time rather than built from child controls. RenderContent reads captions, edit
' values, attributes and messages from the inherited CompanyFAQ, CompanyFAQ_add and
' CompanyFAQDictionary members, and the form posts back to this same page.
Imports System.Collections.Specialized
Imports System.Web
Imports System.Web.SessionState
Imports System.Web.UI
Imports AspNetMaker9_Travel_System_Centralized

Namespace ASP
Public Class CompanyFAQadd
    Inherits Global.CompanyFAQadd

    ''' <summary>
    ''' Sets the app-relative path so relative URLs, such as the form action CompanyFAQadd.aspx,
    ''' resolve against ~/Admin/. Server.ScriptTimeout is measured in seconds, so 30000000 is
    ''' roughly 347 days.
    ''' </summary>
    Public Sub New()
        AppRelativeVirtualPath = "~/Admin/CompanyFAQadd.aspx"
        Server.ScriptTimeout = 30000000
    End Sub

    ''' <summary>
    ''' Runs when the content template is instantiated; it adds no child controls and instead
    ''' replaces the container's rendering with RenderContent.
    ''' </summary>
    Private Sub BuildControlContent(ctrl As Control)
        ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf RenderContent))
    End Sub

    ''' <summary>
    ''' Writes the markup in a fixed order: validation script, the flag that enables it, form
    ''' opening, caption and back link, header and messages, field table, optional detail grid,
    ''' submit button, footer and startup script. The parameterContainer argument is not used.
    ''' </summary>
    Private Sub RenderContent(writer As HtmlTextWriter, parameterContainer As Control)
        ' The generated Validate function returns through ew_OnError at the first failing check,
        ' so only the first empty field is reported. Because infix is empty, it looks up names
        ' like x_CompanyID, which match the name attributes written for the inputs below.
        writer.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf &
            "<!--" & vbCrLf &
            "var CompanyFAQ_add = new ew_Form(""CompanyFAQ_add"");" & vbCrLf &
            "// Validate form" & vbCrLf &
            "CompanyFAQ_add.Validate = function(fobj) {" & vbCrLf &
            vbTab & "if (!this.ValidateRequired)" & vbCrLf &
            vbTab & vbTab & "return true; // ignore validation" & vbCrLf &
            vbTab & "var infix = """";" & vbCrLf &
            vbTab & "var elm, aelm, felm, focused = false;" & vbCrLf &
            vbTab & "var addcnt = 0;" & vbCrLf &
            vbTab & vbTab & "elm = fobj.elements[""x"" + infix + ""_CompanyID""];" & vbCrLf &
            vbTab & vbTab & "if (elm && !ew_HasValue(elm))" & vbCrLf &
            vbTab & vbTab & vbTab & "return ew_OnError(this, elm, ewLanguage.Phrase(""EnterRequiredField"") + "" - ")
        ' Each caption is passed through ew_JsEncode2 because it lands inside a JavaScript
        ' double-quoted string that the previous write opens and the next write closes.
        writer.Write(ew_JsEncode2(CompanyFAQ.CompanyID.FldCaption))
        writer.Write(""");" & vbCrLf & vbTab & vbTab & "elm = fobj.elements[""x"" + infix + ""_FAQName_Unused""];" & vbCrLf & vbTab & vbTab & "if (elm && !ew_HasValue(elm))" & vbCrLf & vbTab & vbTab & vbTab & "return ew_OnError(this, elm, ewLanguage.Phrase(""EnterRequiredField"") + "" - ")
        writer.Write(ew_JsEncode2(CompanyFAQ.FAQName_Unused.FldCaption))
        writer.Write(""");" & vbCrLf & vbTab & vbTab & "elm = fobj.elements[""x"" + infix + ""_Sort""];" & vbCrLf & vbTab & vbTab & "if (elm && !ew_HasValue(elm))" & vbCrLf & vbTab & vbTab & vbTab & "return ew_OnError(this, elm, ewLanguage.Phrase(""EnterRequiredField"") + "" - ")
        writer.Write(ew_JsEncode2(CompanyFAQ.Sort.FldCaption))
        ' Sort is checked twice, first for presence and then for integer format. The integer test
        ' is skipped for hidden inputs, and its message comes from Sort.FldErrMsg rather than from
        ' the caption.
        writer.Write(""");" & vbCrLf & vbTab & vbTab & "elm = fobj.elements[""x"" + infix + ""_Sort""];" & vbCrLf & vbTab & vbTab & "if (elm && elm.type != ""hidden"" && !ew_CheckInteger(elm.value)) // skip hidden field" & vbCrLf & vbTab & vbTab & vbTab & "return ew_OnError(this, elm, """)
        writer.Write(ew_JsEncode2(CompanyFAQ.Sort.FldErrMsg))
        writer.Write(""");" & vbCrLf & vbTab & vbTab & "elm = fobj.elements[""x"" + infix + ""_ApplicationIDs""];" & vbCrLf & vbTab & vbTab & "if (elm && !ew_HasValue(elm))" & vbCrLf & vbTab & vbTab & vbTab & "return ew_OnError(this, elm, ewLanguage.Phrase(""EnterRequiredField"") + "" - ")
        writer.Write(ew_JsEncode2(CompanyFAQ.ApplicationIDs.FldCaption))
        ' Show gets no client-side check, and its row below also gets no required indicator.
        writer.Write(""");" & vbCrLf &
            vbTab & "return true;" & vbCrLf &
            "}" & vbCrLf &
            "//-->" & vbCrLf &
            "</script>" & vbCrLf &
            "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf &
            "<!--")
        ' With ValidateRequired set to true, Validate performs its checks; if it were false,
        ' Validate would return true at once.
        writer.Write(vbCrLf & "CompanyFAQ_add.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
        ' onsubmit returns the result of Validate, so a false result stops the browser from
        ' posting the form.
        writer.Write("//-->" & vbCrLf &
            "</script>" & vbCrLf &
            "<form name=""fCompanyFAQadd"" id=""fCompanyFAQadd"" action=""CompanyFAQadd.aspx"" method=""post"" onsubmit=""return CompanyFAQ_add.Validate(this);"">" & vbCrLf &
            "<p><span id=""ewPageCaption"">")
        writer.Write(Language.Phrase("Add"))
        writer.Write("&nbsp;")
        writer.Write(Language.Phrase("TblTypeTABLE"))
        writer.Write(CompanyFAQ.TableCaption)
        writer.Write("</p>" & vbCrLf & "<p class=""aspnetmaker""><a href=""")
        writer.Write(CompanyFAQ.ReturnUrl)
        writer.Write(""">")
        writer.Write(Language.Phrase("GoBack"))
        writer.Write("</a></p>" & vbCrLf)
        CompanyFAQ_add.ShowPageHeader()
        CompanyFAQ_add.ShowMessage()
        writer.Write(vbCrLf & "<div class=""ewGrid""><table class=""ewBox""><tr><td>" & vbCrLf &
            "<table id=""tbl_CompanyFAQadd"" class=""ewTable"">" & vbCrLf)
        ' Each field row is wrapped in its Visible check, so a hidden field produces neither a row
        ' nor an input, and nothing is posted for it.
        If CompanyFAQ.CompanyID.Visible Then ' CompanyID
            writer.Write(vbCrLf & vbTab & "<tr id=""r_CompanyID""")
            writer.Write(CompanyFAQ.RowAttributes)
            writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            writer.Write(CompanyFAQ.CompanyID.FldCaption)
            writer.Write(Language.Phrase("FieldRequiredIndicator"))
            writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            writer.Write(CompanyFAQ.CompanyID.CellAttributes)
            writer.Write("><span id=""el_CompanyID"">" & vbCrLf & "<select id=""x_CompanyID"" name=""x_CompanyID""")
            writer.Write(CompanyFAQ.CompanyID.EditAttributes)
            writer.Write(">" & vbCrLf)
            emptywrk = True
            ' EditValue is expected to be an ArrayList of OrderedDictionary rows, where index 0
            ' holds the stored value and index 1 the display text. If it is not an ArrayList, the
            ' select is rendered with no options. For example, with CurrentValue 5 and rows
            ' (3,"A") and (5,"B"), only the second option gets selected="selected".
            If ew_IsArrayList(CompanyFAQ.CompanyID.EditValue) Then
                alwrk = CompanyFAQ.CompanyID.EditValue
                For rowcntwrk As Integer = 0 To alwrk.Count - 1
                    odwrk = CType(alwrk(rowcntwrk), OrderedDictionary)
                    If ew_SameStr(odwrk(0), CompanyFAQ.CompanyID.CurrentValue) Then
                        selwrk = " selected=""selected"""
                        emptywrk = False
                    Else
                        selwrk = ""
                    End If
                    writer.Write(vbCrLf & "<option value=""")
                    writer.Write(ew_HtmlEncode(odwrk(0)))
                    writer.Write("""")
                    writer.Write(selwrk)
                    writer.Write(">" & vbCrLf)
                    writer.Write(odwrk(1))
                    writer.Write(vbCrLf & "</option>" & vbCrLf)
                Next
            End If
            writer.Write(vbCrLf & "</select>" & vbCrLf & "</span>")
            writer.Write(CompanyFAQ.CompanyID.CustomMsg)
            writer.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If CompanyFAQ.FAQName_Unused.Visible Then ' FAQName_Unused
            writer.Write(vbCrLf & vbTab & "<tr id=""r_FAQName_Unused""")
            writer.Write(CompanyFAQ.RowAttributes)
            writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            writer.Write(CompanyFAQ.FAQName_Unused.FldCaption)
            writer.Write(Language.Phrase("FieldRequiredIndicator"))
            writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            writer.Write(CompanyFAQ.FAQName_Unused.CellAttributes)
            ' The maxlength of 100 limits only what the browser accepts; the check in Validate
            ' covers only presence.
            writer.Write("><span id=""el_FAQName_Unused"">" & vbCrLf & "<input type=""text"" name=""x_FAQName_Unused"" id=""x_FAQName_Unused"" size=""30"" maxlength=""100"" value=""")
            writer.Write(CompanyFAQ.FAQName_Unused.EditValue)
            writer.Write("""")
            writer.Write(CompanyFAQ.FAQName_Unused.EditAttributes)
            writer.Write(" />" & vbCrLf & "</span>")
            writer.Write(CompanyFAQ.FAQName_Unused.CustomMsg)
            writer.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If CompanyFAQ.Sort.Visible Then ' Sort
            writer.Write(vbCrLf & vbTab & "<tr id=""r_Sort""")
            writer.Write(CompanyFAQ.RowAttributes)
            writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            writer.Write(CompanyFAQ.Sort.FldCaption)
            writer.Write(Language.Phrase("FieldRequiredIndicator"))
            writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            writer.Write(CompanyFAQ.Sort.CellAttributes)
            writer.Write("><span id=""el_Sort"">" & vbCrLf & "<input type=""text"" name=""x_Sort"" id=""x_Sort"" size=""30"" value=""")
            writer.Write(CompanyFAQ.Sort.EditValue)
            writer.Write("""")
            writer.Write(CompanyFAQ.Sort.EditAttributes)
            writer.Write(" />" & vbCrLf & "</span>")
            writer.Write(CompanyFAQ.Sort.CustomMsg)
            writer.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If CompanyFAQ.Show.Visible Then ' Show
            writer.Write(vbCrLf & vbTab & "<tr id=""r_Show""")
            writer.Write(CompanyFAQ.RowAttributes)
            writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            writer.Write(CompanyFAQ.Show.FldCaption)
            writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            writer.Write(CompanyFAQ.Show.CellAttributes)
            writer.Write("><span id=""el_Show"">" & vbCrLf)
            ' The box is pre-checked only when CurrentValue compares equal to "1". A cleared
            ' checkbox posts no x_Show value at all.
            If ew_SameStr(CompanyFAQ.Show.CurrentValue, "1") Then
                selwrk = " checked=""checked"""
            Else
                selwrk = ""
            End If
            writer.Write(vbCrLf & "<input type=""checkbox"" name=""x_Show"" id=""x_Show"" value=""1""")
            writer.Write(selwrk)
            writer.Write(CompanyFAQ.Show.EditAttributes)
            writer.Write(" />" & vbCrLf & "</span>")
            writer.Write(CompanyFAQ.Show.CustomMsg)
            writer.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If CompanyFAQ.ApplicationIDs.Visible Then ' ApplicationIDs
            writer.Write(vbCrLf & vbTab & "<tr id=""r_ApplicationIDs""")
            writer.Write(CompanyFAQ.RowAttributes)
            writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            writer.Write(CompanyFAQ.ApplicationIDs.FldCaption)
            writer.Write(Language.Phrase("FieldRequiredIndicator"))
            writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            writer.Write(CompanyFAQ.ApplicationIDs.CellAttributes)
            ' A template div holds a single checkbox whose value is the literal placeholder
            ' {value}; the real options are written into the dsl_x_ApplicationIDs list after it.
            writer.Write("><span id=""el_ApplicationIDs"">" & vbCrLf & "<div id=""tp_x_ApplicationIDs"" class=""")
            writer.Write("ewTemplate")
            writer.Write("""><input type=""checkbox"" name=""x_ApplicationIDs"" id=""x_ApplicationIDs"" value=""{value}""")
            writer.Write(CompanyFAQ.ApplicationIDs.EditAttributes)
            writer.Write(" /></div>" & vbCrLf & "<div id=""dsl_x_ApplicationIDs"" data-repeatcolumn=""8"" class=""ewItemList"">" & vbCrLf)
            emptywrk = True
            If ew_IsArrayList(CompanyFAQ.ApplicationIDs.EditValue) Then
                alwrk = CompanyFAQ.ApplicationIDs.EditValue
                ' The current value is treated as a comma-separated list: "2,7" checks the options
                ' whose key equals "2" or "7". Parts are not trimmed, so "2, 7" yields " 7". A
                ' null value becomes an empty string, which splits into a single empty element.
                armultiwrk = Convert.ToString(CompanyFAQ.ApplicationIDs.CurrentValue).Split(",")
                For rowcntwrk As Integer = 0 To alwrk.Count - 1
                    odwrk = CType(alwrk(rowcntwrk), OrderedDictionary)
                    selwrk = ""
                    ' The inner loop exits at the first match, so each option is marked checked at
                    ' most once.
                    For selcntwrk As Integer = 0 To armultiwrk.GetUpperBound(0)
                        If ew_SameStr(odwrk(0), armultiwrk(selcntwrk)) Then
                            selwrk = " checked=""checked"""
                            emptywrk = False
                            Exit For
                        End If
                    Next
                    ' ew_RepeatColumnTable is called with the last index, the current index and a
                    ' column count of 8, matching data-repeatcolumn. Part 1 is written before each
                    ' label and part 2 after it, so the checkboxes are laid out 8 per row.
                    writer.Write(ew_RepeatColumnTable(alwrk.Count - 1, rowcntwrk, 8, 1))
                    ' Every option's checkbox uses the same name, so the browser posts all the
                    ' checked values under x_ApplicationIDs.
                    writer.Write(vbCrLf & "<label><input type=""checkbox"" name=""x_ApplicationIDs"" id=""x_ApplicationIDs"" value=""")
                    writer.Write(ew_HtmlEncode(odwrk(0)))
                    writer.Write("""")
                    writer.Write(selwrk)
                    writer.Write(CompanyFAQ.ApplicationIDs.EditAttributes)
                    writer.Write(" />")
                    writer.Write(odwrk(1))
                    writer.Write("</label>" & vbCrLf)
                    writer.Write(ew_RepeatColumnTable(alwrk.Count - 1, rowcntwrk, 8, 2))
                    writer.Write(vbCrLf)
                Next
            End If
            writer.Write(vbCrLf & "</div>" & vbCrLf & "</span>")
            writer.Write(CompanyFAQ.ApplicationIDs.CustomMsg)
            writer.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        writer.Write(vbCrLf & "</table>" & vbCrLf & "</div>" & vbCrLf & "</td></tr></table>" & vbCrLf & "<p />" & vbCrLf)
        ' Set up detail parameters
        If CompanyFAQ.CurrentDetailTable = "CompanyFAQDictionary" AndAlso CompanyFAQDictionary.DetailAdd Then
            writer.Write(vbCrLf & "<br />" & vbCrLf)
            Dim sDetailParms As String
            sDetailParms = CompanyFAQDictionary.DetailParms
            ' The grid's query string combines DetailParms with the URL-encoded FAQID current
            ' value, plus the master's cancel state written as 1 or 0.
            sDetailParms &= "&FAQID=" & ew_UrlEncode(CompanyFAQDictionary.FAQID.CurrentValue)
            sDetailParms &= "&mastereventcancelled=" & IIf(CompanyFAQ.EventCancelled, "1", "0")
            ' Runs the detail grid page within the current request, passing its parameters only
            ' through the query string built above.
            Server.Execute("CompanyFAQDictionarygrid.aspx?" & sDetailParms)
            writer.Write(vbCrLf & "<br />" & vbCrLf)
        End If
        writer.Write(vbCrLf & "<input type=""submit"" name=""btnAction"" id=""btnAction"" value=""")
        ' The button is named btnAction, so its caption is posted along with the field values when
        ' the form is submitted.
        writer.Write(ew_BtnCaption(Language.Phrase("AddBtn")))
        writer.Write(""" />" & vbCrLf & "</form>" & vbCrLf)
        ' The footer is output after the form has been closed, so anything it adds lies outside
        ' the posted form.
        CompanyFAQ_add.ShowPageFooter()
        writer.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
    End Sub

    ''' <summary>
    ''' Code page 65001 is UTF-8. The "Content" template fills the placeholder of that ID in
    ''' masterpage.master, and the trailing literal line break is added as the page's only parsed
    ''' child.
    ''' </summary>
    Private Sub BuildControlTree(ctrl As CompanyFAQadd)
        ctrl.CodePage = 65001
        ctrl.MasterPageFile = "masterpage.master"
        InitializeCulture()
        AddContentTemplate("Content", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildControlContent)))
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf))
    End Sub

    ''' <summary>
    ''' The base initialization runs first, so the control tree is built on an initialized page
    ''' before the request lifecycle continues.
    ''' </summary>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        BuildControlTree(Me)
    End Sub

    ''' <summary>
    ''' Returns a constant, so every instance of this page type reports the same hash.
    ''' </summary>
    Public Overrides Function GetTypeHashCode() As Integer
        Return -1336952861
    End Function

    ''' <summary>
    ''' Delegates straight to the base page, which runs the normal request lifecycle, including the
    ''' rendering set up above.
    ''' </summary>
    Public Overrides Sub ProcessRequest(context As HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
