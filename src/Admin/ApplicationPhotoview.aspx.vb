''' <summary>
''' Serves a page that shows one ApplicationPhoto record, chosen by the PhotoID query-string value,
''' with its related names looked up for display. The outer Page_Load builds the inner
''' cApplicationPhoto_view object and then calls Page_Init and Page_Main. Page_Init checks login and
''' view permission, reads the export parameters and builds the export links. Page_Main loads the
''' row through LoadRow and LoadRowValues and then fills display values in RenderRow, which runs
''' extra queries for the application name and user full names. Info, success and failure messages
''' live in session keys until ShowMessage writes and clears them. Page_Terminate, reached by a
''' redirect or by Dispose from the outer Page_Unload, closes the connection, disposes the table
''' objects and redirects when it is given a URL.
''' </summary>
Public Class ApplicationPhotoview
    Inherits AspNetMaker9_Travel_System_Centralized

    '
    ' Page Class
    '
    Public ApplicationPhoto_view As cApplicationPhoto_view

    '
    ' Page class for table
    '
    Public Class cApplicationPhoto_view
        Inherits AspNetMakerPage
        Implements IDisposable

        ' Work variables
        Private RsWrk As ArrayList
        ''' <summary>
        ''' Reader for the lookup queries in RenderRow; each one is opened through
        ''' Conn.GetTempDataReader and closed with Conn.CloseTempDataReader before the next lookup
        ''' begins.
        ''' </summary>
        Private drWrk As System.Data.Common.DbDataReader
        ''' <summary>
        ''' SQL text for the current RenderRow lookup, rebuilt from scratch for each looked-up
        ''' field.
        ''' </summary>
        Private sSqlWrk As String
        ''' <summary>
        ''' WHERE clause assembled from sFilterWrk; it is reset to empty before each lookup so one
        ''' field's condition is never carried into the next query.
        ''' </summary>
        Private sWhereWrk As String
        ''' <summary>
        ''' Single-field condition for a lookup, such as the ApplicationID or UserID match built in
        ''' RenderRow.
        ''' </summary>
        Private sFilterWrk As String
        Private arwrk() As String
        Private alwrk As ArrayList
        Private odwrk As System.Collections.Specialized.OrderedDictionary
        Private armultiwrk() As String

        ' URLs
        Public AddUrl As String = ""
        ''' <summary>
        ''' Edit, copy, delete, add and list URLs are copied from the table object at the start of
        ''' RenderRow.
        ''' </summary>
        Public EditUrl As String = ""
        Public CopyUrl As String = ""
        Public DeleteUrl As String = ""
        Public ViewUrl As String = ""
        Public ListUrl As String = ""
        ''' <summary>
        ''' The export URLs are built in the constructor from PageUrl plus an export type and the
        ''' PhotoID key, and SetupExportOptions places them in its link markup.
        ''' </summary>
        Public ExportPrintUrl As String = ""
        Public ExportHtmlUrl As String = ""
        Public ExportExcelUrl As String = ""
        Public ExportWordUrl As String = ""
        Public ExportXmlUrl As String = ""
        Public ExportCsvUrl As String = ""
        Public ExportPdfUrl As String = ""
        Public InlineAddUrl As String = ""
        Public InlineCopyUrl As String = ""
        Public InlineEditUrl As String = ""
        Public GridAddUrl As String = ""
        Public GridEditUrl As String = ""
        Public MultiDeleteUrl As String = ""
        Public MultiUpdateUrl As String = ""

        ' Page header and footer
        Public PageHeader As String = ""
        Public PageFooter As String = ""

        ' Record counters
        Public DisplayRecs As Integer
        Public StartRec As Integer
        Public StopRec As Integer
        Public TotalRecs As Integer
        Public RecRange As Integer
        Public RecCnt As Integer
        ''' <summary>
        ''' Holds the PhotoID from the query string. It is used for the export URLs and, as JSON, in
        ''' the email export link.
        ''' </summary>
        Public RecKey As New Hashtable
        Public SearchWhere As String = ""
        Public DbMasterFilter As String
        Public DbDetailFilter As String
        Public MasterRecordExists As Boolean
        Public ExportOptions As cListOptions
        Public Pager As Object

#Region "Message Properties"

        ' Messages
        Public Property Message() As String
            Get
                ' Reads the pending info message straight from session, so a message set on an
                ' earlier request that redirected here is still available.
                Return CType(ew_Session("Travel_System_Centralized_Message"), String)
            End Get
            Set(ByVal v As String)
                ' The setter hands the current session text and the new value to ew_AddMessage and
                ' then stores sMessage back, so the helper builds the stored text rather than the
                ' new value simply replacing it.
                Dim sMessage As String = System.Convert.ToString(ew_Session("Travel_System_Centralized_Message"))
                ew_AddMessage(sMessage, v)
                ew_Session("Travel_System_Centralized_Message") = sMessage
            End Set
        End Property

        ''' <summary>
        ''' Failure text is kept under its own session key, and LoadRow fills it when a query
        ''' throws.
        ''' </summary>
        Public Property FailureMessage() As String
            Get
                Return CType(ew_Session("Travel_System_Centralized_Failure_Message"), String)
            End Get
            Set(ByVal v As String)
                Dim sMessage As String = System.Convert.ToString(ew_Session("Travel_System_Centralized_Failure_Message"))
                ew_AddMessage(sMessage, v)
                ew_Session("Travel_System_Centralized_Failure_Message") = sMessage
            End Set
        End Property

        ''' <summary>
        ''' Success text follows the same session pattern as Message, under a separate key.
        ''' </summary>
        Public Property SuccessMessage() As String
            Get
                Return CType(ew_Session("Travel_System_Centralized_Success_Message"), String)
            End Get
            Set(ByVal v As String)
                Dim sMessage As String = System.Convert.ToString(ew_Session("Travel_System_Centralized_Success_Message"))
                ew_AddMessage(sMessage, v)
                ew_Session("Travel_System_Centralized_Success_Message") = sMessage
            End Set
        End Property

        ''' <summary>
        ''' Writes the info, success and failure messages in that order. Each one passes through the
        ''' Message_Showing hook, which may rewrite it, and its session key is cleared only after it
        ''' is written, so each message appears once.
        ''' </summary>
        Public Sub ShowMessage()
            Dim sHtml As String
            Dim sMessage As String = Message
            Message_Showing(sMessage, "")
            If ew_NotEmpty(sMessage) Then
                sHtml = "<p class=""ewMessage"">" + sMessage + "</p>"
                ew_Write(sHtml)
                ew_Session("Travel_System_Centralized_Message") = "" ' Clear message
            End If
            Dim sSuccessMessage As String = SuccessMessage
            Message_Showing(sSuccessMessage, "success")
            If ew_NotEmpty(sSuccessMessage) Then
                sHtml = "<p class=""ewSuccessMessage"">" + sSuccessMessage + "</p>"
                ew_Write(sHtml)
                ew_Session("Travel_System_Centralized_Success_Message") = "" ' Clear message
            End If
            Dim sErrorMessage As String = FailureMessage
            Message_Showing(sErrorMessage, "failure")
            If ew_NotEmpty(sErrorMessage) Then
                sHtml = "<p class=""ewErrorMessage"">" + sErrorMessage + "</p>"
                ew_Write(sHtml)
                ew_Session("Travel_System_Centralized_Failure_Message") = "" ' Clear message
            End If
        End Sub

#End Region

#Region "Request Page Processing"

        ' Page Url
        Public ReadOnly Property PageUrl() As String
            Get
                ' The result always ends in "?" or "&", so callers append "name=value" directly.
                ' With tokens on it becomes the current page followed by "?t=", the TableVar and
                ' "&".
                Dim sUrl As String = ew_CurrentPage() + "?"
                If ApplicationPhoto.UseTokenInUrl Then sUrl += "t=" + ApplicationPhoto.TableVar + "&" ' Add page token.
                Return sUrl
            End Get
        End Property

        ' Show Page Header
        Public Sub ShowPageHeader()
            ' Page_DataRendering takes the header by reference and can change it or blank it
            ' before the empty check decides whether anything is written.
            Dim sHeader As String = PageHeader
            Page_DataRendering(sHeader)
            If ew_NotEmpty(sHeader) Then ' Header exists, display
                ew_Write("<p class=""aspnetmaker"">" + sHeader + "</p>")
            End If
        End Sub

        ' Show Page Footer
        Public Sub ShowPageFooter()
            Dim sFooter As String = PageFooter
            Page_DataRendered(sFooter)
            If ew_NotEmpty(sFooter) Then ' Footer exists, display
                ew_Write("<p class=""aspnetmaker"">" + sFooter + "</p>")
            End If
        End Sub

        ' Validate page request
        Public Function IsPageRequest() As Boolean
            ' With tokens on, a "t" value in the query string overrides the posted form value.
            ' When neither is present the request counts as invalid, and Page_Main then returns to
            ' the list.
            If ApplicationPhoto.UseTokenInUrl Then
                Dim bValidRequest As Boolean = False
                If (ObjForm IsNot Nothing) Then
                    bValidRequest = (ApplicationPhoto.TableVar = ObjForm.GetValue("t"))
                End If
                If (ew_Get("t") <> "") Then
                    bValidRequest = (ApplicationPhoto.TableVar = ew_Get("t"))
                End If
                Return bValidRequest
            Else
                ' Without token use, every request counts as valid.
                Return True
            End If
        End Function

        ''' <summary>
        ''' Gives typed access to the hosting page by casting the stored parent reference.
        ''' </summary>
        Public Shadows ReadOnly Property AspNetPage() As ApplicationPhotoview
            Get
                Return CType(m_ParentPage, ApplicationPhotoview)
            End Get
        End Property

        ' Global page object name (required for low level functions in aspnetmaker*.vb)
        Public Shadows Property ApplicationPhoto() As cApplicationPhoto
            Get
                ' The table object is stored on the parent page, not here, so the constructor's Is
                ' Nothing check reuses any instance that is already there.
                Return ParentPage.ApplicationPhoto
            End Get
            Set(ByVal v As cApplicationPhoto)
                ParentPage.ApplicationPhoto = v
            End Set
        End Property
        ''' <summary>
        ''' Related table object, also held on the parent page; Page_Terminate disposes it along
        ''' with the others.
        ''' </summary>
        Public Shadows Property Application() As cApplication
            Get
                Return ParentPage.Application
            End Get
            Set(ByVal v As cApplication)
                ParentPage.Application = v
            End Set
        End Property
        ''' <summary>
        ''' Related table object, also held on the parent page and disposed in Page_Terminate.
        ''' </summary>
        Public Shadows Property Users() As cUsers
            Get
                Return ParentPage.Users
            End Get
            Set(ByVal v As cUsers)
                ParentPage.Users = v
            End Set
        End Property

#End Region

#Region "Page Class Constructor"

        '
        ' Page class constructor
        '
        Public Sub New(ByRef APage As AspNetMaker9_Travel_System_Centralized)

            ' The parent reference must be set first, because the ApplicationPhoto, Application
            ' and Users properties read and write through ParentPage.
            m_ParentPage = APage
            m_Page = Me

            ' Page ID
            m_PageID = "view"

            ' Page object name
            m_PageObjName = "ApplicationPhoto_view"
            m_PageObjTypeName = "cApplicationPhoto_view"

            ' Language object
            If Language Is Nothing Then
                ' A language object is created only when none exists yet. Language.Phrase later
                ' supplies the link captions and the no-record message.
                Language = New cLanguage(Me)
            End If

            ' Table object (ApplicationPhoto)
            If ApplicationPhoto Is Nothing Then ApplicationPhoto = New cApplicationPhoto(Me)

            ' Table object (Application)
            If Application Is Nothing Then Application = New cApplication(Me)

            ' Table object (Users)
            If Users Is Nothing Then Users = New cUsers(Me)

            ' Table name
            m_TableName = "ApplicationPhoto"

            ' Initialize table object
            m_Table = ApplicationPhoto
            ' Both the page's own table slot and the shared CurrentTable point at the same
            ' ApplicationPhoto object.
            CurrentTable = ApplicationPhoto

            ' Initialize
            Dim sExport As String = ""

            ' Get export parameters
            If ew_NotEmpty(ew_Get("PhotoID")) Then
                ' The key is kept raw in RecKey but URL-encoded for the link suffix, for example
                ' "&PhotoID=7" when PhotoID is 7.
                RecKey("PhotoID") = ew_Get("PhotoID")
                sExport = sExport & "&PhotoID=" & ew_UrlEncode(RecKey("PhotoID"))
            End If

            ' Export links
            ExportPrintUrl = PageUrl & "export=print" & sExport
            ' Each export link is PageUrl, then "export=" and the type, then the key suffix.
            ' Without tokens and with PhotoID 7 this gives the current page followed by
            ' "?export=html&PhotoID=7".
            ExportHtmlUrl = PageUrl & "export=html" & sExport
            ExportExcelUrl = PageUrl & "export=excel" & sExport
            ExportWordUrl = PageUrl & "export=word" & sExport
            ExportXmlUrl = PageUrl & "export=xml" & sExport
            ExportCsvUrl = PageUrl & "export=csv" & sExport
            ExportPdfUrl = PageUrl & "export=pdf" & sExport
            ' A connection is created only when none exists. Page_Terminate disposes whichever
            ' connection is present.
            If Conn Is Nothing Then
                Conn = New cConnection
            End If

            ' Export options
            ExportOptions = New cListOptions
            ' Export links are written inside span tags and separated by two non-breaking spaces.
            ExportOptions.Tag = "span"
            ExportOptions.Separator = "&nbsp;&nbsp;"

        End Sub

#End Region

#Region "Page Class Functions"

        '
        ' Page_Init
        '
        Public Sub Page_Init()
            ' The steps run in order. A failed auto-login sends the user to login.aspx.
            ' Permissions for this table are then loaded and the login is checked again. A user
            ' without view permission goes to the list page, and the user ID is loaded only for a
            ' logged-in user.
            Security = New cAdvancedSecurity(Me)

            ' Check security for current user
            If Not Security.IsLoggedIn Then
                Security.AutoLogin()
            End If
            If Not Security.IsLoggedIn Then
                Security.SaveLastUrl()
                ' Page_Terminate with a URL cleans up and calls Response.Redirect. In its
                ' single-argument form, Response.Redirect ends the current response.
                Page_Terminate("login.aspx")
            End If
            Security.TablePermission_Loading()
            ' Permissions are loaded for this page's table name, which the constructor set to
            ' ApplicationPhoto.
            Security.LoadCurrentUserLevel(TableName)
            Security.TablePermission_Loaded()
            If Not Security.IsLoggedIn Then
                Security.SaveLastUrl()
                Page_Terminate("login.aspx")
            End If
            If Not Security.CanView Then
                Security.SaveLastUrl()
                Page_Terminate("ApplicationPhotolist.aspx")
            End If
            Security.UserID_Loading()
            ' The user ID is loaded only for a logged-in user, while the Loading and Loaded hooks
            ' around it always run.
            If Security.IsLoggedIn Then Security.LoadUserID()
            Security.UserID_Loaded()

            ' Get export parameters
            If ew_Get("export") <> "" Then
                ' An export type in the query string takes precedence over a posted exporttype.
                ' Only when neither is present is the current URL saved as the place to return to.
                ApplicationPhoto.Export = ew_Get("export")
            ElseIf ew_Post("exporttype") <> "" Then
                ApplicationPhoto.Export = ew_Post("exporttype")
            Else
                ApplicationPhoto.ExportReturnUrl = ew_CurrentUrl()
            End If
            ' These globals carry the export type and file name to the page header output.
            gsExport = ApplicationPhoto.Export ' Get export parameter, used in header
            gsExportFile = ApplicationPhoto.TableVar ' Get export file, used in header
            If ew_Get("PhotoID") <> "" Then
                ' The underscore is added only when a table name is present. For example, a
                ' TableVar of ApplicationPhoto with PhotoID 7 gives ApplicationPhoto_7.
                If gsExportFile <> "" Then gsExportFile &= "_"
                gsExportFile &= ew_Get("PhotoID")
            End If

            ' Setup export options
            SetupExportOptions()
            ' The parent page's loading hook runs after export options are set up and before this
            ' page's own Page_Load hook.
            ParentPage.Page_Loading()

            ' Page Load event
            Page_Load()

        End Sub

        '
        ' Page_Terminate
        '
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Dispose runs the same cleanup with an empty URL, so no redirect follows.
            Page_Terminate("")
        End Sub
        ''' <summary>
        ''' The unload hooks run first and then Page_Redirecting. That hook takes the URL by
        ''' reference, so it can change the redirect target, or blank it to cancel the redirect,
        ''' before the connection and table objects are disposed.
        ''' </summary>
        Public Sub Page_Terminate(ByVal url As String)

            ' Page Unload event
            Page_Unload()
            ParentPage.Page_Unloaded()

            ' Page Redirecting event
            Page_Redirecting(url)

            ' Close connection
            Conn.Dispose()

            ' Cleanup (for backward compatibility only)
            ApplicationPhoto.Dispose()
            Application.Dispose()
            Users.Dispose()

            ' Go to URL if specified
            If ew_NotEmpty(url) Then
                ' Output buffered so far is discarded before the redirect, so no partial page body
                ' goes out with it.
                System.Web.HttpContext.Current.Response.Clear()
                System.Web.HttpContext.Current.Response.Redirect(url)
            End If

        End Sub

        '
        ' Page main
        '
        Public Sub Page_Main()
            ' An empty return URL means the record is shown. Any path that sets one ends in
            ' Page_Terminate and a redirect.
            Dim sReturnUrl As String = ""
            If IsPageRequest() Then ' Validate request
                If ew_Get("PhotoID") <> "" Then
                    ' The query-string key goes into the field, and LoadRow builds its filter from
                    ' ApplicationPhoto.KeyFilter.
                    ApplicationPhoto.PhotoID.QueryStringValue = ew_Get("PhotoID")
                    RecKey("PhotoID") = ApplicationPhoto.PhotoID.QueryStringValue
                Else
                    sReturnUrl = "ApplicationPhotolist.aspx" ' Return to list
                End If

                ' Load current record
                ApplicationPhoto.CurrentAction = "I" ' Display form
                Select Case ApplicationPhoto.CurrentAction
                    Case "I" ' Get a record to display
                        If Not LoadRow() Then ' Load record based on key
                            ' The no-record text is added only when no other message is pending. A
                            ' database error that LoadRow already stored as FailureMessage stays
                            ' as the only failure shown.
                            If ew_Empty(SuccessMessage) AndAlso ew_Empty(FailureMessage) Then
                                FailureMessage = Language.Phrase("NoRecord") ' Set no record message
                            End If
                            sReturnUrl = "ApplicationPhotolist.aspx" ' No matching record, return to list
                        End If
                End Select
            Else
                sReturnUrl = "ApplicationPhotolist.aspx" ' Not page request, return to list
            End If
            ' Any return URL set above, from a missing key, a missing record or an invalid
            ' request, redirects to the list page.
            If sReturnUrl <> "" Then Page_Terminate(sReturnUrl)

            ' Render row
            ApplicationPhoto.RowType = EW_ROWTYPE_VIEW ' View
            ' The view row type is the case that RenderRow fills in.
            ApplicationPhoto.ResetAttrs()
            ' RenderRow fills the display values because RowType was set to view just above and
            ' attributes were reset first.
            RenderRow()

        End Sub

        ' Set up starting record parameters
        Public Sub SetUpStartRec()
            ' The page never sets DisplayRecs, so unless outside code sets it this method returns
            ' here.
            If DisplayRecs = 0 Then
                Return
            End If
            If IsPageRequest() Then ' Validate request
                ' A numeric "start" parameter takes precedence over "pageno", and either one is
                ' stored on the table object.
                If ew_Get("start") <> "" AndAlso IsNumeric(ew_Get("start")) Then
                    StartRec = ew_ConvertToInt(ew_Get("start"))
                    ApplicationPhoto.StartRecordNumber = StartRec
                ElseIf ew_Get("pageno") <> "" AndAlso IsNumeric(ew_Get("pageno")) Then
                    Dim nPageNo As Integer = ew_ConvertToInt(ew_Get("pageno"))
                    ' With DisplayRecs 10, TotalRecs 95 and pageno 12 this gives 111. That value
                    ' is clamped to the last page start, (94 \ 10) * 10 + 1 = 91.
                    StartRec = (nPageNo - 1) * DisplayRecs + 1
                    ' A page number of zero or less gives a start at or below zero, which becomes
                    ' 1. Starts past the last page move back to that page's first record.
                    If StartRec <= 0 Then
                        StartRec = 1
                    ElseIf StartRec >= ((TotalRecs - 1) \ DisplayRecs) * DisplayRecs + 1 Then
                        StartRec = ((TotalRecs - 1) \ DisplayRecs) * DisplayRecs + 1
                    End If
                    ApplicationPhoto.StartRecordNumber = StartRec
                End If
            End If
            ' The stored value is re-read, so a start saved on an earlier request applies when no
            ' parameter is given.
            StartRec = ApplicationPhoto.StartRecordNumber

            ' Check if correct start record counter
            If StartRec <= 0 Then ' Avoid invalid start record counter
                ' With TotalRecs 0 the next branch would give ((0 - 1) \ 10) * 10 + 1 = 1, since
                ' VB integer division truncates toward zero.
                StartRec = 1 ' Reset start record counter
                ApplicationPhoto.StartRecordNumber = StartRec
            ElseIf StartRec > TotalRecs Then ' Avoid starting record > total records
                ' With DisplayRecs 10, TotalRecs 95 and StartRec 120, this gives (94 \ 10) * 10 +
                ' 1 = 91.
                StartRec = ((TotalRecs - 1) \ DisplayRecs) * DisplayRecs + 1 ' Point to last page first record
                ApplicationPhoto.StartRecordNumber = StartRec
            ElseIf (StartRec - 1) Mod DisplayRecs <> 0 Then
                ' A start inside a page snaps back to that page's first record. For example,
                ' StartRec 15 with DisplayRecs 10 gives (14 \ 10) * 10 + 1 = 11.
                StartRec = ((StartRec - 1) \ DisplayRecs) * DisplayRecs + 1 ' Point to page boundary
                ApplicationPhoto.StartRecordNumber = StartRec
            End If
        End Sub

        '
        ' Load row based on key values
        '
        Public Function LoadRow() As Boolean
            ' The key filter goes to the Row_Selecting hook before it becomes the table's current
            ' filter, and the SQL is then read from the table object.
            Dim sFilter As String = ApplicationPhoto.KeyFilter

            ' Call Row Selecting event
            ApplicationPhoto.Row_Selecting(sFilter)

            ' Load SQL based on filter
            ApplicationPhoto.CurrentFilter = sFilter
            Dim sSql As String = ApplicationPhoto.SQL
            Dim res As Boolean = False
            Dim dr As SqlClient.SqlDataReader = Nothing
            Try
                ' Only the first row is read. A missing row gives False, and Finally closes the
                ' temporary reader whether the read succeeds or throws.
                dr = Conn.GetTempDataReader(sSql)
                If Not dr.Read() Then
                    res = False
                Else
                    LoadRowValues(dr) ' Load row values
                    res = True
                End If
            Catch ex As Exception
                ' The exception text becomes the failure message and the method returns False, so
                ' Page_Main redirects to the list, where that message can be shown.
                FailureMessage = ex.Message
                res = False
            Finally
                Conn.CloseTempDataReader()
            End Try
            Return res
        End Function

        '
        ' Load row values from recordset
        '
        Public Sub LoadRowValues(ByRef dr As SqlClient.SqlDataReader)
            ' A Nothing reader leaves every field value unchanged.
            If dr Is Nothing Then Return
            ' The current reader row is copied into an ordered dictionary keyed by column name,
            ' and Row_Selected sees it before any field is assigned.
            Dim row As System.Collections.Specialized.OrderedDictionary = Conn.GetRow(dr)

            ' Call Row Selected event
            ApplicationPhoto.Row_Selected(row)
            ApplicationPhoto.PhotoID.DbValue = row("PhotoID")
            ApplicationPhoto.ApplicationID.DbValue = row("ApplicationID")
            ApplicationPhoto.Name_AR.DbValue = row("Name_AR")
            ApplicationPhoto.Name_EN.DbValue = row("Name_EN")
            ' The photo column goes into the upload part of the field, and RenderRow reads it from
            ' there for both the view value and the link.
            ApplicationPhoto.Photo.Upload.DbValue = row("Photo")
            ApplicationPhoto.Sort.DbValue = row("Sort")
            ' Show is stored as "1" or "0" text, which is the form RenderRow compares against.
            ApplicationPhoto.Show.DbValue = IIf(ew_ConvertToBool(row("Show")), "1", "0")
            ApplicationPhoto.UserID_Add.DbValue = row("UserID_Add")
            ApplicationPhoto.Date_Add.DbValue = row("Date_Add")
            ApplicationPhoto.UserID_Edit.DbValue = row("UserID_Edit")
            ApplicationPhoto.Date_Edit.DbValue = row("Date_Edit")
        End Sub

        '
        ' Render row values based on field settings
        '
        Public Sub RenderRow()

            ' Initialize URLs
            AddUrl = ApplicationPhoto.AddUrl
            ' The URLs are refreshed from the table object on every render, before the
            ' Row_Rendering hook runs.
            EditUrl = ApplicationPhoto.EditUrl
            CopyUrl = ApplicationPhoto.CopyUrl
            DeleteUrl = ApplicationPhoto.DeleteUrl
            ListUrl = ApplicationPhoto.ListUrl

            ' Call Row_Rendering event
            ApplicationPhoto.Row_Rendering()

            ' Only the view row type fills values. For any other type only the hooks around this
            ' block run.
            If (ApplicationPhoto.RowType = EW_ROWTYPE_VIEW) Then  ' View row

                ' ApplicationID
                If ew_NotEmpty(ApplicationPhoto.ApplicationID.CurrentValue) Then
                    ' For ApplicationID 5 the query becomes SELECT [ApplicationName] FROM
                    ' [dbo].[Application] WHERE ([ApplicationID] = 5) ORDER BY [ApplicationName]
                    ' Asc.
                    sFilterWrk = "[ApplicationID] = " & ew_AdjustSql(ApplicationPhoto.ApplicationID.CurrentValue) & ""
                    sSqlWrk = "SELECT [ApplicationName] FROM [dbo].[Application]"
                    sWhereWrk = ""
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then sWhereWrk += " AND "
                        sWhereWrk += "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then sSqlWrk += " WHERE " & sWhereWrk
                    sSqlWrk += " ORDER BY [ApplicationName] Asc"
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    ' The first matching name is shown. When nothing matches, the raw
                    ' ApplicationID is shown instead.
                    If drWrk.Read() Then
                        ApplicationPhoto.ApplicationID.ViewValue = drWrk("ApplicationName")
                    Else
                        ApplicationPhoto.ApplicationID.ViewValue = ApplicationPhoto.ApplicationID.CurrentValue
                    End If
                    ' The temporary reader is closed before the next lookup opens another one
                    ' through the same connection.
                    Conn.CloseTempDataReader()
                Else
                    ' An empty ApplicationID shows as DBNull and runs no query.
                    ApplicationPhoto.ApplicationID.ViewValue = System.DBNull.Value
                End If
                ApplicationPhoto.ApplicationID.ViewCustomAttributes = ""

                ' Name_AR
                ApplicationPhoto.Name_AR.ViewValue = ApplicationPhoto.Name_AR.CurrentValue
                ApplicationPhoto.Name_AR.ViewCustomAttributes = ""

                ' Name_EN
                ApplicationPhoto.Name_EN.ViewValue = ApplicationPhoto.Name_EN.CurrentValue
                ApplicationPhoto.Name_EN.ViewCustomAttributes = ""

                ' Photo
                If Not IsDBNull(ApplicationPhoto.Photo.Upload.DbValue) Then
                    ' The stored photo value becomes the view value and later also forms the link
                    ' target. A DBNull photo shows as empty text.
                    ApplicationPhoto.Photo.ViewValue = ApplicationPhoto.Photo.Upload.DbValue
                Else
                    ApplicationPhoto.Photo.ViewValue = ""
                End If
                ApplicationPhoto.Photo.ViewCustomAttributes = ""

                ' Sort
                ApplicationPhoto.Sort.ViewValue = ApplicationPhoto.Sort.CurrentValue
                ApplicationPhoto.Sort.ViewCustomAttributes = ""

                ' Show
                If Convert.ToString(ApplicationPhoto.Show.CurrentValue) = "1" Then
                    ' A value of "1" shows the first tag caption and anything else shows the
                    ' second. When a caption is empty, "Y" or "N" is used instead.
                    ApplicationPhoto.Show.ViewValue = IIf(ApplicationPhoto.Show.FldTagCaption(1) <> "", ApplicationPhoto.Show.FldTagCaption(1), "Y")
                Else
                    ApplicationPhoto.Show.ViewValue = IIf(ApplicationPhoto.Show.FldTagCaption(2) <> "", ApplicationPhoto.Show.FldTagCaption(2), "N")
                End If
                ApplicationPhoto.Show.ViewCustomAttributes = ""

                ' UserID_Add
                If ew_NotEmpty(ApplicationPhoto.UserID_Add.CurrentValue) Then
                    ' Looks up the adding user's full name with the same pattern as the
                    ' ApplicationID lookup, but with no ORDER BY, and falls back to the raw UserID
                    ' when there is no match.
                    sFilterWrk = "[UserID] = " & ew_AdjustSql(ApplicationPhoto.UserID_Add.CurrentValue) & ""
                    sSqlWrk = "SELECT [FullName] FROM [dbo].[Users]"
                    sWhereWrk = ""
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then sWhereWrk += " AND "
                        sWhereWrk += "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then sSqlWrk += " WHERE " & sWhereWrk
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    If drWrk.Read() Then
                        ApplicationPhoto.UserID_Add.ViewValue = drWrk("FullName")
                    Else
                        ApplicationPhoto.UserID_Add.ViewValue = ApplicationPhoto.UserID_Add.CurrentValue
                    End If
                    Conn.CloseTempDataReader()
                Else
                    ApplicationPhoto.UserID_Add.ViewValue = System.DBNull.Value
                End If
                ApplicationPhoto.UserID_Add.ViewCustomAttributes = ""

                ' Date_Add
                ApplicationPhoto.Date_Add.ViewValue = ApplicationPhoto.Date_Add.CurrentValue
                ' The raw value copied on the previous line is replaced with its output from
                ' ew_FormatDateTime.
                ApplicationPhoto.Date_Add.ViewValue = ew_FormatDateTime(ApplicationPhoto.Date_Add.ViewValue, 11)
                ApplicationPhoto.Date_Add.ViewCustomAttributes = ""

                ' UserID_Edit
                If ew_NotEmpty(ApplicationPhoto.UserID_Edit.CurrentValue) Then
                    ' Looks up the editing user's full name the same way as the adding user.
                    sFilterWrk = "[UserID] = " & ew_AdjustSql(ApplicationPhoto.UserID_Edit.CurrentValue) & ""
                    sSqlWrk = "SELECT [FullName] FROM [dbo].[Users]"
                    sWhereWrk = ""
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then sWhereWrk += " AND "
                        sWhereWrk += "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then sSqlWrk += " WHERE " & sWhereWrk
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    If drWrk.Read() Then
                        ApplicationPhoto.UserID_Edit.ViewValue = drWrk("FullName")
                    Else
                        ApplicationPhoto.UserID_Edit.ViewValue = ApplicationPhoto.UserID_Edit.CurrentValue
                    End If
                    Conn.CloseTempDataReader()
                Else
                    ApplicationPhoto.UserID_Edit.ViewValue = System.DBNull.Value
                End If
                ApplicationPhoto.UserID_Edit.ViewCustomAttributes = ""

                ' Date_Edit
                ApplicationPhoto.Date_Edit.ViewValue = ApplicationPhoto.Date_Edit.CurrentValue
                ' Formatted with the same ew_FormatDateTime call as Date_Add.
                ApplicationPhoto.Date_Edit.ViewValue = ew_FormatDateTime(ApplicationPhoto.Date_Edit.ViewValue, 11)
                ApplicationPhoto.Date_Edit.ViewCustomAttributes = ""

                ' ApplicationID
                ApplicationPhoto.ApplicationID.LinkCustomAttributes = ""
                ApplicationPhoto.ApplicationID.HrefValue = ""
                ApplicationPhoto.ApplicationID.TooltipValue = ""

                ' Name_AR
                ApplicationPhoto.Name_AR.LinkCustomAttributes = ""
                ApplicationPhoto.Name_AR.HrefValue = ""
                ApplicationPhoto.Name_AR.TooltipValue = ""

                ' Name_EN
                ApplicationPhoto.Name_EN.LinkCustomAttributes = ""
                ApplicationPhoto.Name_EN.HrefValue = ""
                ApplicationPhoto.Name_EN.TooltipValue = ""

                ' Photo
                ApplicationPhoto.Photo.LinkCustomAttributes = ""
                If Not IsDBNull(ApplicationPhoto.Photo.Upload.DbValue) Then
                    ' The link is the upload path followed by the view value, or by the current
                    ' value when the view value is empty. A photo value of a.jpg under an upload
                    ' path of photos/ gives photos/a.jpg.
                    ApplicationPhoto.Photo.HrefValue = ew_UploadPathEx(False, ApplicationPhoto.Photo.UploadPath) & IIf(ew_NotEmpty(ApplicationPhoto.Photo.ViewValue), Convert.ToString(ApplicationPhoto.Photo.ViewValue), Convert.ToString(ApplicationPhoto.Photo.CurrentValue))
                    ApplicationPhoto.Photo.LinkAttrs("target") = "_blank"
                    ' During an export the link is passed through ew_ConvertFullUrl before output.
                    If ApplicationPhoto.Export <> "" Then ApplicationPhoto.Photo.HrefValue = ew_ConvertFullUrl(Convert.ToString(ApplicationPhoto.Photo.HrefValue))
                Else
                    ApplicationPhoto.Photo.HrefValue = ""
                End If
                ApplicationPhoto.Photo.TooltipValue = ""

                ' Sort
                ApplicationPhoto.Sort.LinkCustomAttributes = ""
                ApplicationPhoto.Sort.HrefValue = ""
                ApplicationPhoto.Sort.TooltipValue = ""

                ' Show
                ApplicationPhoto.Show.LinkCustomAttributes = ""
                ApplicationPhoto.Show.HrefValue = ""
                ApplicationPhoto.Show.TooltipValue = ""

                ' UserID_Add
                ApplicationPhoto.UserID_Add.LinkCustomAttributes = ""
                ApplicationPhoto.UserID_Add.HrefValue = ""
                ApplicationPhoto.UserID_Add.TooltipValue = ""

                ' Date_Add
                ApplicationPhoto.Date_Add.LinkCustomAttributes = ""
                ApplicationPhoto.Date_Add.HrefValue = ""
                ApplicationPhoto.Date_Add.TooltipValue = ""

                ' UserID_Edit
                ApplicationPhoto.UserID_Edit.LinkCustomAttributes = ""
                ApplicationPhoto.UserID_Edit.HrefValue = ""
                ApplicationPhoto.UserID_Edit.TooltipValue = ""

                ' Date_Edit
                ApplicationPhoto.Date_Edit.LinkCustomAttributes = ""
                ApplicationPhoto.Date_Edit.HrefValue = ""
                ApplicationPhoto.Date_Edit.TooltipValue = ""
            End If

            ' Call Row Rendered event
            If (ApplicationPhoto.RowType <> EW_ROWTYPE_AGGREGATEINIT) Then ' Not aggregate init
                ' Row_Rendered runs for every row type except aggregate init, which this page
                ' never sets.
                ApplicationPhoto.Row_Rendered()
            End If
        End Sub

        ' Setup export options
        Public Sub SetupExportOptions()
            ' Eight export options are added in a fixed order, but only the print link is made
            ' visible. During an export every option is hidden.
            Dim item As cListOption

            ' Printer friendly
            item = ExportOptions.Add("print")
            item.Body = "<a href=""" & ExportPrintUrl & """>" & Language.Phrase("PrinterFriendly") & "</a>"
            item.Visible = True

            ' Export to Excel
            item = ExportOptions.Add("excel")
            item.Body = "<a href=""" & ExportExcelUrl & """>" & Language.Phrase("ExportToExcel") & "</a>"
            item.Visible = False

            ' Export to Word
            item = ExportOptions.Add("word")
            item.Body = "<a href=""" & ExportWordUrl & """>" & Language.Phrase("ExportToWord") & "</a>"
            item.Visible = False

            ' Export to Html
            item = ExportOptions.Add("html")
            item.Body = "<a href=""" & ExportHtmlUrl & """>" & Language.Phrase("ExportToHtml") & "</a>"
            item.Visible = False

            ' Export to Xml
            item = ExportOptions.Add("xml")
            item.Body = "<a href=""" & ExportXmlUrl & """>" & Language.Phrase("ExportToXml") & "</a>"
            item.Visible = False

            ' Export to Csv
            item = ExportOptions.Add("csv")
            item.Body = "<a href=""" & ExportCsvUrl & """>" & Language.Phrase("ExportToCsv") & "</a>"
            item.Visible = False

            ' Export to Pdf
            item = ExportOptions.Add("pdf")
            item.Body = "<a href=""" & ExportPdfUrl & """>" & Language.Phrase("ExportToPDF") & "</a>"
            item.Visible = False

            ' Export to Email
            item = ExportOptions.Add("email")
            ' The email link calls a client-side dialog and passes RecKey as JSON, so the current
            ' PhotoID travels with the request.
            item.Body = "<a name=""emf_ApplicationPhoto"" id=""emf_ApplicationPhoto"" href=""javascript:void(0)"" onclick=""ew_EmailDialogShow({lnk:'emf_ApplicationPhoto',hdr:ewLanguage.Phrase('ExportToEmail'),key:" & ew_ArrayToJsonAttr(RecKey) & ",sel:false})"">" & Language.Phrase("ExportToEmail") & "</a>"
            item.Visible = False

            ' Hide options for export
            If ew_NotEmpty(ApplicationPhoto.Export) Then
                ' Links are hidden while an export is being produced, which keeps them out of the
                ' exported output.
                ExportOptions.HideAllOptions()
            End If
        End Sub

        ' Export PDF
        Public Sub ExportPDF(ByVal html As String)
            ' Temporary images are deleted, and then a fixed notice is written and the response
            ' ends, so no PDF is produced.
            ew_DeleteTmpImages() ' Delete temp images
            ew_Write("Missing PDF Export extension.")
            ew_End()
        End Sub

#End Region

#Region "Page Class Event Functions"

        ' Page Load event
        Public Sub Page_Load()

            ' Page_Load (begin)


            ' Page_Load (end)
        End Sub

        ' Page Unload event
        Public Sub Page_Unload()

            ' Page_Unload (begin)

            ' Page_Unload (end)
        End Sub

        ' Page Redirecting event
        Public Sub Page_Redirecting(ByRef url As String)

            ' Page_Redirecting (begin)


            ' Page_Redirecting (end)
        End Sub

        ' Message Showing event
        ' type = ""|"success"|"failure"
        Public Sub Message_Showing(ByRef msg As String, ByVal type As String)

            ' Message_Showing (begin)


            ' Message_Showing (end)
        End Sub

        ' Page Data Rendering event
        Public Sub Page_DataRendering(ByRef header As String)

            ' Page_DataRendering (begin)


            ' Page_DataRendering (end)
        End Sub

        ' Page Data Rendered event
        Public Sub Page_DataRendered(ByRef footer As String)

            ' Page_DataRendered (begin)


            ' Page_DataRendered (end)
        End Sub

#End Region

    End Class

#Region "Page Control Events"

    '
    ' Page Load event
    '
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The page object must be built before Page_Init, because the constructor creates the
        ' table objects, connection and export URLs that Page_Init uses.
        ApplicationPhoto_view = New cApplicationPhoto_view(Me)
        CurrentPage = ApplicationPhoto_view
        ApplicationPhoto_view.Page_Init()
        ' Output is buffered from this point, so a redirect from Page_Main can still clear
        ' anything already written.
        Response.Buffer = True

        ' Page Load
        ew_Header(False)
        ' Page_Main runs only after security and export setup in Page_Init and after the header
        ' call.
        ApplicationPhoto_view.Page_Main()
    End Sub

    '
    ' Page Unload event
    '
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The page object may be Nothing if Page_Load never created it. When it exists, Dispose
        ' runs Page_Terminate with no redirect.
        If ApplicationPhoto_view IsNot Nothing Then ApplicationPhoto_view.Dispose()
    End Sub

#End Region

End Class
