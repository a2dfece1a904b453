Option Strict On
Option Explicit On

Namespace ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class SocialNetworkview
    Inherits Global.SocialNetworkview

    ''' <summary>
    ''' Shared across all instances, so the string resource and the dependency list are built only
    ''' by the first instance constructed, and later instances reuse the shared fields below.
    ''' </summary>
    Private Shared __initialized As Boolean
    ''' <summary>
    ''' The page's string resource, read once in the constructor and handed to each instance in
    ''' FrameworkInitialize so that WriteUTF8ResourceString can copy slices of it into the output.
    ''' </summary>
    Private Shared __stringResource As Object
    ''' <summary>
    ''' Wrapped form of the six dependency paths, built once and attached to every instance in
    ''' FrameworkInitialize.
    ''' </summary>
    Private Shared __fileDependencies As Object

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        ' Set on every instance, before the once-only block, because the base class uses this path
        ' when it resolves relative URLs such as the master page file.
        Me.AppRelativeVirtualPath = "~/Admin/SocialNetworkview.aspx"
        ' Only the first construction fills the shared fields and then sets the flag, so later
        ' constructions skip the resource read and the dependency build.
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            ' A Visual Basic array bound of 5 gives six slots, 0 through 5, one for each path
            ' assigned below.
            Dim dependencies(5) As String
            dependencies(0) = "~/Admin/SocialNetworkview.aspx"
            dependencies(1) = "~/Admin/ewmenu.ascx"
            dependencies(2) = "~/Admin/ewmenu.ascx.vb"
            dependencies(3) = "~/Admin/masterpage.master"
            dependencies(4) = "~/Admin/masterpage.master.vb"
            dependencies(5) = "~/Admin/SocialNetworkview.aspx.vb"
            ' When any listed file changes (the page, the menu control, the master page or their
            ' code-behind), ASP.NET invalidates the page.
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        ' ScriptTimeout is measured in seconds. It is assigned on every construction, outside the
        ' once-only block, so it applies to each request.
        Me.Server.ScriptTimeout = 30000000
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControlContent(ByVal __ctrl As System.Web.UI.Control)
        ' The Content placeholder gets no child controls. Instead, its rendering is routed to
        ' __RenderContent, which writes the markup straight to the writer.
        __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf __RenderContent))
    End Sub

    ''' <summary>
    ''' Builds the record view by direct writes. An empty Export value means interactive viewing and
    ''' adds scripts and navigation links. In every mode, each field row is emitted only when that
    ''' field is Visible.
    ''' </summary>
    Private Sub __RenderContent(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
        __w.Write(vbCrLf)
        ' Script blocks and the validation flag are emitted only in interactive mode, not when the
        ' page is being exported.
        If AspNetMaker9_Travel_System_Centralized.ew_Empty(SocialNetwork.Export) Then
            ' Copies 558 bytes starting at offset 13610 of the shared string resource. The last
            ' argument marks the slice as ASCII-only.
            Me.WriteUTF8ResourceString(__w, 13610, 558, True)
            __w.Write(vbCrLf & "SocialNetwork_view.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
            Me.WriteUTF8ResourceString(__w, 14168, 346, True)
        End If
        __w.Write(vbCrLf & "<p class=""aspnetmaker ewTitle"">")
        __w.Write(Language.Phrase("View"))
        __w.Write("&nbsp;")
        __w.Write(Language.Phrase("TblTypeTABLE"))
        __w.Write(SocialNetwork.TableCaption)
        __w.Write(vbCrLf & "&nbsp;&nbsp;")
        SocialNetwork_view.ExportOptions.Render("body")
        __w.Write(vbCrLf & "</p>" & vbCrLf)
        ' Navigation appears only when not exporting. Back-to-list is always shown there, while
        ' Add, Edit and Delete are each gated by their own permission check, so any subset can
        ' appear.
        If AspNetMaker9_Travel_System_Centralized.ew_Empty(SocialNetwork.Export) Then
            __w.Write(vbCrLf & "<p class=""aspnetmaker"">" & vbCrLf & "<a href=""")
            __w.Write(SocialNetwork_view.ListUrl)
            __w.Write(""">")
            __w.Write(Language.Phrase("BackToList"))
            __w.Write("</a>&nbsp;" & vbCrLf)
            If Security.CanAdd Then
                __w.Write(vbCrLf & "<a href=""")
                __w.Write(SocialNetwork_view.AddUrl)
                __w.Write(""">")
                __w.Write(Language.Phrase("ViewPageAddLink"))
                __w.Write("</a>&nbsp;" & vbCrLf)
            End If
            If Security.CanEdit Then
                __w.Write(vbCrLf & "<a href=""")
                __w.Write(SocialNetwork_view.EditUrl)
                __w.Write(""">")
                __w.Write(Language.Phrase("ViewPageEditLink"))
                __w.Write("</a>&nbsp;" & vbCrLf)
            End If
            If Security.CanDelete Then
                __w.Write(vbCrLf & "<a href=""")
                __w.Write(SocialNetwork_view.DeleteUrl)
                __w.Write(""">")
                __w.Write(Language.Phrase("ViewPageDeleteLink"))
                __w.Write("</a>&nbsp;" & vbCrLf)
            End If
        End If
        __w.Write(vbCrLf & "</p>" & vbCrLf)
        ' The page header and any pending message are written before the grid opens, so they
        ' appear above the record.
        SocialNetwork_view.ShowPageHeader()
        SocialNetwork_view.ShowMessage()
        ' Opens three nested containers: the outer grid table, the middle panel div, and the inner
        ' field table. They are closed in reverse order after the last field row.
        __w.Write(vbCrLf & "<p />" & vbCrLf & "<table cellspacing=""0"" class=""ewGrid""><tr><td class=""ewGridContent"">" & vbCrLf & "<div class=""ewGridMiddlePanel"">" & vbCrLf & "<table cellspacing=""0"" class=""ewTable"">" & vbCrLf)
        ' Every field row follows one pattern: a row id of r_ plus the field name, the shared
        ' RowAttributes, a caption header cell, then a value cell with the field's own attributes.
        If SocialNetwork.SocialNetworkName.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_SocialNetworkName""")
            __w.Write(SocialNetwork.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(SocialNetwork.SocialNetworkName.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(SocialNetwork.SocialNetworkName.CellAttributes)
            __w.Write(">" & vbCrLf & "<div")
            __w.Write(SocialNetwork.SocialNetworkName.ViewAttributes)
            __w.Write(">" & vbCrLf)
            ' If the field has link attributes, the view value is wrapped in an anchor carrying
            ' them. Otherwise the value is written bare.
            If AspNetMaker9_Travel_System_Centralized.ew_NotEmpty(SocialNetwork.SocialNetworkName.LinkAttributes) Then
                __w.Write(vbCrLf & "<a")
                __w.Write(SocialNetwork.SocialNetworkName.LinkAttributes)
                __w.Write(">")
                __w.Write(SocialNetwork.SocialNetworkName.ViewValue)
                __w.Write("</a>" & vbCrLf)
            Else
                __w.Write(SocialNetwork.SocialNetworkName.ViewValue)
                __w.Write(vbCrLf)
            End If
            __w.Write(vbCrLf & "</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        ' Unlike the other rows, the icon cell has no inner div with ViewAttributes. The value
        ' goes directly inside the td.
        If SocialNetwork.SocialNetworkIcon.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_SocialNetworkIcon""")
            __w.Write(SocialNetwork.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(SocialNetwork.SocialNetworkIcon.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(SocialNetwork.SocialNetworkIcon.CellAttributes)
            __w.Write(">" & vbCrLf)
            If AspNetMaker9_Travel_System_Centralized.ew_NotEmpty(SocialNetwork.SocialNetworkIcon.LinkAttributes) Then
                ' In both branches, the value is written only when the upload's DbValue is not
                ' DBNull. A null icon leaves the cell empty rather than showing a placeholder.
                If Not IsDBNull(SocialNetwork.SocialNetworkIcon.Upload.DbValue) Then
                    __w.Write(vbCrLf & "<a")
                    __w.Write(SocialNetwork.SocialNetworkIcon.LinkAttributes)
                    __w.Write(">")
                    __w.Write(SocialNetwork.SocialNetworkIcon.ViewValue)
                    __w.Write("</a>" & vbCrLf)
                End If
            Else
                If Not IsDBNull(SocialNetwork.SocialNetworkIcon.Upload.DbValue) Then
                    __w.Write(SocialNetwork.SocialNetworkIcon.ViewValue)
                    __w.Write(vbCrLf)
                End If
            End If
            __w.Write(vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        ' The add and edit user and date rows are display-only. They write ViewValue inside a div
        ' and have no link branch.
        If SocialNetwork.UserID_Add.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_UserID_Add""")
            __w.Write(SocialNetwork.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(SocialNetwork.UserID_Add.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(SocialNetwork.UserID_Add.CellAttributes)
            __w.Write(">" & vbCrLf & "<div")
            __w.Write(SocialNetwork.UserID_Add.ViewAttributes)
            __w.Write(">")
            __w.Write(SocialNetwork.UserID_Add.ViewValue)
            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If SocialNetwork.Date_Add.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_Date_Add""")
            __w.Write(SocialNetwork.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(SocialNetwork.Date_Add.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(SocialNetwork.Date_Add.CellAttributes)
            __w.Write(">" & vbCrLf & "<div")
            __w.Write(SocialNetwork.Date_Add.ViewAttributes)
            __w.Write(">")
            __w.Write(SocialNetwork.Date_Add.ViewValue)
            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If SocialNetwork.UserID_Edit.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_UserID_Edit""")
            __w.Write(SocialNetwork.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(SocialNetwork.UserID_Edit.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(SocialNetwork.UserID_Edit.CellAttributes)
            __w.Write(">" & vbCrLf & "<div")
            __w.Write(SocialNetwork.UserID_Edit.ViewAttributes)
            __w.Write(">")
            __w.Write(SocialNetwork.UserID_Edit.ViewValue)
            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If SocialNetwork.Date_Edit.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_Date_Edit""")
            __w.Write(SocialNetwork.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(SocialNetwork.Date_Edit.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(SocialNetwork.Date_Edit.CellAttributes)
            __w.Write(">" & vbCrLf & "<div")
            __w.Write(SocialNetwork.Date_Edit.ViewAttributes)
            __w.Write(">")
            __w.Write(SocialNetwork.Date_Edit.ViewValue)
            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        ' Closes the inner table, the panel div and the outer grid table in the reverse of the
        ' order they were opened.
        __w.Write(vbCrLf & "</table>" & vbCrLf & "</div>" & vbCrLf & "</td></tr></table>" & vbCrLf & "<p />" & vbCrLf)
        ' The footer is written after the grid in every mode, matching the header written before
        ' it.
        SocialNetwork_view.ShowPageFooter()
        ' The startup-script placeholder is emitted only in interactive mode, so exported output
        ' contains no script.
        If AspNetMaker9_Travel_System_Centralized.ew_Empty(SocialNetwork.Export) Then __w.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal __ctrl As SocialNetworkview)
        ' 65001 is the UTF-8 code page, which matches the UTF-8 resource slices written during
        ' rendering.
        __ctrl.CodePage = 65001
        __ctrl.MasterPageFile = "masterpage.master"
        ' Culture is initialized before the content template is registered, so later phrase
        ' lookups see the request's culture.
        Me.InitializeCulture()
        ' Registers a template for the master page's Content placeholder. When ASP.NET
        ' instantiates it, __BuildControlContent runs and installs the render delegate.
        Me.AddContentTemplate("Content", New System.Web.UI.CompiledTemplateBuilder(New System.Web.UI.BuildTemplateMethod(AddressOf __BuildControlContent)))
        Dim parser As System.Web.UI.IParserAccessor = __ctrl
        ' Adds a trailing line break as a literal child of the page itself, outside the Content
        ' template.
        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf))
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' Points this instance at the shared resource from offset 0. The offsets passed to
        ' WriteUTF8ResourceString during rendering are relative to this pointer.
        Me.SetStringResourcePointer(__stringResource, 0)
        __BuildControlTree(Me)
        ' Attaches the shared dependency list built in the constructor to this instance.
        Me.AddWrappedFileDependencies(__fileDependencies)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        ' Returns the same fixed value for every instance of this page type.
        Return 366839723
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        ' Passes the request unchanged to the base page processing, which runs initialization, the
        ' control tree build and rendering.
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
