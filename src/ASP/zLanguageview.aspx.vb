Option Strict On
Option Explicit On

Imports System.Web.UI

Namespace ASP
''' <summary>
''' Read-only view page for one zLanguage record. It builds its own control tree and hands the whole
''' visible body to a render delegate, so it parses no child controls.
''' </summary>
Public Class zLanguageview
    Inherits Global.zLanguageview

    Public Sub New()
        ' Sets where the page sits in the application. Relative paths, such as the master page
        ' file set in BuildControlTree, are resolved against this location.
        Me.AppRelativeVirtualPath = "~/Admin/zLanguageview.aspx"
    End Sub

    Private Sub BuildControlContent(ctrl As Control)
        ' Registers RenderContent as the render method of the Content template's container.
        ' Nothing for the body is added to the control tree; the markup is written straight to the
        ' HtmlTextWriter when that container renders.
        ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf RenderContent))
    End Sub

    ''' <summary>
    ''' Writes the title, navigation links, messages and one table row per visible field. When
    ''' zLanguage.Export is non-empty, the client script, navigation links and startup script are
    ''' left out, while the title, field table and footer are still written. parameterContainer is
    ''' not used.
    ''' </summary>
    Private Sub RenderContent(writer As HtmlTextWriter, parameterContainer As Control)
        writer.Write(vbCrLf)
        ' The client form object and its validation hook are emitted only when no export format is
        ' set on the table object.
        If ew_Empty(zLanguage.Export) Then
            ' Defines the page id and a global form object. Form_CustomValidate always returns
            ' true, so this page adds no client checks of its own beyond what the form object
            ' itself does.
            writer.Write("<script type=""text/javascript"">" & vbCrLf & _
                vbCrLf & _
                "var EW_PAGE_ID = 'view';" & vbCrLf & _
                vbCrLf & _
                "// Form object" & vbCrLf & _
                "var CurrentForm = fzLanguageview = new ew_Form(""fzLanguageview"");" & vbCrLf & _
                vbCrLf & _
                "// Form_CustomValidate event" & vbCrLf & _
                "fzLanguageview.Form_CustomValidate =" & vbCrLf & _
                "function(fobj) { // DO NOT CHANGE THIS LINE!" & vbCrLf & _
                vbTab & "// Your custom validation code here, return false if invalid. " & vbCrLf & _
                vbTab & "return true;" & vbCrLf & _
                "}" & vbCrLf & _
                vbCrLf & _
                "// Use JavaScript validation or not" & vbCrLf)
            writer.Write(vbCrLf & "fzLanguageview.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
            writer.Write(vbCrLf & _
                "// Dynamic selection lists" & vbCrLf & _
                "</script>" & vbCrLf)
        End If
        ' The title is the "View" phrase, a non-breaking space, the "TblTypeVIEW" phrase and the
        ' table caption. No separator is written between the last two.
        writer.Write(vbCrLf & "<p class=""aspnetmaker ewTitle"">")
        writer.Write(Language.Phrase("View"))
        writer.Write("&nbsp;")
        writer.Write(Language.Phrase("TblTypeVIEW"))
        writer.Write(zLanguage.TableCaption)
        writer.Write(vbCrLf & "&nbsp;&nbsp;")
        ' Export links such as printer friendly are placed inline in the title paragraph, right
        ' after the caption.
        zLanguage_view.ExportOptions.Render("body")
        writer.Write(vbCrLf & "</p>" & vbCrLf)
        ' Navigation links appear only in normal view. "Back to list" is always present there; the
        ' others depend on the user's rights below.
        If ew_Empty(zLanguage.Export) Then
            writer.Write(vbCrLf & "<p class=""aspnetmaker"">" & vbCrLf & "<a href=""")
            writer.Write(zLanguage_view.ListUrl)
            writer.Write(""">")
            writer.Write(Language.Phrase("BackToList"))
            writer.Write("</a>&nbsp;" & vbCrLf)
            ' Each of the add, edit and delete links is written only when the current user holds
            ' that right. A user without any of the three sees only the back link.
            If Security.CanAdd Then
                writer.Write(vbCrLf & "<a href=""")
                writer.Write(zLanguage_view.AddUrl)
                writer.Write(""">")
                writer.Write(Language.Phrase("ViewPageAddLink"))
                writer.Write("</a>&nbsp;" & vbCrLf)
            End If
            If Security.CanEdit Then
                writer.Write(vbCrLf & "<a href=""")
                writer.Write(zLanguage_view.EditUrl)
                writer.Write(""">")
                writer.Write(Language.Phrase("ViewPageEditLink"))
                writer.Write("</a>&nbsp;" & vbCrLf)
            End If
            If Security.CanDelete Then
                writer.Write(vbCrLf & "<a href=""")
                writer.Write(zLanguage_view.DeleteUrl)
                writer.Write(""">")
                writer.Write(Language.Phrase("ViewPageDeleteLink"))
                writer.Write("</a>&nbsp;" & vbCrLf)
            End If
        End If
        writer.Write(vbCrLf & "</p>" & vbCrLf)
        ' The page header is written before any pending messages, and both come before the field
        ' table.
        zLanguage_view.ShowPageHeader()
        zLanguage_view.ShowMessage()
        ' Opens the outer grid frame and the inner two-column table. Each field row is a caption
        ' cell and a value cell.
        writer.Write(vbCrLf & "<p />" & vbCrLf & "<table cellspacing=""0"" class=""ewGrid""><tr><td class=""ewGridContent"">" & vbCrLf & "<div class=""ewGridMiddlePanel"">" & vbCrLf & "<table cellspacing=""0"" class=""ewTable"">" & vbCrLf)
        ' Every field block follows this pattern. The row is emitted only when the field's Visible
        ' flag is set, and it gets id "r_" plus the field name. It carries the table-wide
        ' RowAttributes, then FldCaption and the field's own cell and view attributes. ViewValue
        ' is written as is, so any lookup text or formatting must already be in it.
        If zLanguage.LanguageID.Visible Then ' LanguageID
            writer.Write(vbCrLf & vbTab & "<tr id=""r_LanguageID""")
            writer.Write(zLanguage.RowAttributes)
            writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            writer.Write(zLanguage.LanguageID.FldCaption)
            writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            writer.Write(zLanguage.LanguageID.CellAttributes)
            writer.Write(">" & vbCrLf & "<div")
            writer.Write(zLanguage.LanguageID.ViewAttributes)
            writer.Write(">")
            writer.Write(zLanguage.LanguageID.ViewValue)
            writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If zLanguage.LanguageName.Visible Then ' LanguageName
            writer.Write(vbCrLf & vbTab & "<tr id=""r_LanguageName""")
            writer.Write(zLanguage.RowAttributes)
            writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            writer.Write(zLanguage.LanguageName.FldCaption)
            writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            writer.Write(zLanguage.LanguageName.CellAttributes)
            writer.Write(">" & vbCrLf & "<div")
            writer.Write(zLanguage.LanguageName.ViewAttributes)
            writer.Write(">")
            writer.Write(zLanguage.LanguageName.ViewValue)
            writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If zLanguage.LanguageCode.Visible Then ' LanguageCode
            writer.Write(vbCrLf & vbTab & "<tr id=""r_LanguageCode""")
            writer.Write(zLanguage.RowAttributes)
            writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            writer.Write(zLanguage.LanguageCode.FldCaption)
            writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            writer.Write(zLanguage.LanguageCode.CellAttributes)
            writer.Write(">" & vbCrLf & "<div")
            writer.Write(zLanguage.LanguageCode.ViewAttributes)
            writer.Write(">")
            writer.Write(zLanguage.LanguageCode.ViewValue)
            writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If zLanguage.Description.Visible Then ' Description
            writer.Write(vbCrLf & vbTab & "<tr id=""r_Description""")
            writer.Write(zLanguage.RowAttributes)
            writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            writer.Write(zLanguage.Description.FldCaption)
            writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            writer.Write(zLanguage.Description.CellAttributes)
            writer.Write(">" & vbCrLf & "<div")
            writer.Write(zLanguage.Description.ViewAttributes)
            writer.Write(">")
            writer.Write(zLanguage.Description.ViewValue)
            writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If zLanguage.LanguageIcon.Visible Then ' LanguageIcon
            writer.Write(vbCrLf & vbTab & "<tr id=""r_LanguageIcon""")
            writer.Write(zLanguage.RowAttributes)
            writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            writer.Write(zLanguage.LanguageIcon.FldCaption)
            writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            writer.Write(zLanguage.LanguageIcon.CellAttributes)
            writer.Write(">" & vbCrLf & "<div")
            writer.Write(zLanguage.LanguageIcon.ViewAttributes)
            writer.Write(">")
            writer.Write(zLanguage.LanguageIcon.ViewValue)
            writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        ' The four audit fields (UserID_Add, Date_Add, UserID_Edit, Date_Edit) are shown with the
        ' same row pattern as the data fields above.
        If zLanguage.UserID_Add.Visible Then ' UserID_Add
            writer.Write(vbCrLf & vbTab & "<tr id=""r_UserID_Add""")
            writer.Write(zLanguage.RowAttributes)
            writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            writer.Write(zLanguage.UserID_Add.FldCaption)
            writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            writer.Write(zLanguage.UserID_Add.CellAttributes)
            writer.Write(">" & vbCrLf & "<div")
            writer.Write(zLanguage.UserID_Add.ViewAttributes)
            writer.Write(">")
            writer.Write(zLanguage.UserID_Add.ViewValue)
            writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If zLanguage.Date_Add.Visible Then ' Date_Add
            writer.Write(vbCrLf & vbTab & "<tr id=""r_Date_Add""")
            writer.Write(zLanguage.RowAttributes)
            writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            writer.Write(zLanguage.Date_Add.FldCaption)
            writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            writer.Write(zLanguage.Date_Add.CellAttributes)
            writer.Write(">" & vbCrLf & "<div")
            writer.Write(zLanguage.Date_Add.ViewAttributes)
            writer.Write(">")
            writer.Write(zLanguage.Date_Add.ViewValue)
            writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If zLanguage.UserID_Edit.Visible Then ' UserID_Edit
            writer.Write(vbCrLf & vbTab & "<tr id=""r_UserID_Edit""")
            writer.Write(zLanguage.RowAttributes)
            writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            writer.Write(zLanguage.UserID_Edit.FldCaption)
            writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            writer.Write(zLanguage.UserID_Edit.CellAttributes)
            writer.Write(">" & vbCrLf & "<div")
            writer.Write(zLanguage.UserID_Edit.ViewAttributes)
            writer.Write(">")
            writer.Write(zLanguage.UserID_Edit.ViewValue)
            writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If zLanguage.Date_Edit.Visible Then ' Date_Edit
            writer.Write(vbCrLf & vbTab & "<tr id=""r_Date_Edit""")
            writer.Write(zLanguage.RowAttributes)
            writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            writer.Write(zLanguage.Date_Edit.FldCaption)
            writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            writer.Write(zLanguage.Date_Edit.CellAttributes)
            writer.Write(">" & vbCrLf & "<div")
            writer.Write(zLanguage.Date_Edit.ViewAttributes)
            writer.Write(">")
            writer.Write(zLanguage.Date_Edit.ViewValue)
            writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        writer.Write(vbCrLf & "</table>" & vbCrLf & "</div>" & vbCrLf & "</td></tr></table>" & vbCrLf & "<p />" & vbCrLf)
        ' The footer follows the field table in both normal and export output.
        zLanguage_view.ShowPageFooter()
        ' The table-specific startup script block is emitted only in normal view, matching the
        ' script block at the top.
        If ew_Empty(zLanguage.Export) Then writer.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
    End Sub

    ''' <summary>
    ''' Sets up the page before its lifecycle runs: encoding, master page, culture and the single
    ''' Content template.
    ''' </summary>
    Private Sub BuildControlTree(ctrl As zLanguageview)
        ctrl.CodePage = 65001
        ' With a master page, only markup inside Content templates is shown. The "Content" name
        ' given to AddContentTemplate below must match a ContentPlaceHolder ID in this master
        ' page.
        ctrl.MasterPageFile = "masterpage.master"
        ' Culture is initialised while the tree is built, so Language phrases and formatted values
        ' use it during rendering.
        Me.InitializeCulture()
        Me.AddContentTemplate("Content", New CompiledTemplateBuilder(AddressOf BuildControlContent))
        ' The page's only direct parsed child is a line-break literal; all visible markup comes
        ' through the Content template.
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf))
    End Sub

    ''' <summary>
    ''' The runtime calls this before PreInit. MasterPageFile can still be assigned in
    ''' BuildControlTree here, whereas it can no longer be changed after PreInit.
    ''' </summary>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        BuildControlTree(Me)
    End Sub

End Class
End Namespace
