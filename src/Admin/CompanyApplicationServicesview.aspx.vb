''' <summary>
''' Web Forms page that shows one CompanyApplicationServices record. All work is delegated to the nested
''' cCompanyApplicationServices_view object created in Page_Load.
''' </summary>
Public Class CompanyApplicationServicesview
    Inherits AspNetMaker9_Travel_System_Centralized

    '
    ' Page Class
    '
    Public CompanyApplicationServices_view As cCompanyApplicationServices_view

    '
    ' Page class for table
    '
    Public Class cCompanyApplicationServices_view
        Inherits AspNetMakerPage
        Implements IDisposable

        ' Work variables
        Private RsWrk As ArrayList
        ''' <summary>
        ''' drWrk, sSqlWrk, sWhereWrk and sFilterWrk are reused by every lookup query in RenderRow.
        ''' Each lookup overwrites them and closes the reader before the next one starts.
        ''' </summary>
        Private drWrk As System.Data.Common.DbDataReader
        Private sSqlWrk As String
        Private sWhereWrk As String
        Private sFilterWrk As String
        Private arwrk() As String
        Private alwrk As ArrayList
        Private odwrk As System.Collections.Specialized.OrderedDictionary
        Private armultiwrk() As String

        ' URLs
        Public AddUrl As String = ""
        ''' <summary>
        ''' Add, Edit, Copy, Delete and List URLs are copied from the table object in RenderRow, and
        ''' the export URLs are built in the constructor. The other URL fields keep their empty
        ''' default.
        ''' </summary>
        Public EditUrl As String = ""
        Public CopyUrl As String = ""
        Public DeleteUrl As String = ""
        Public ViewUrl As String = ""
        Public ListUrl As String = ""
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
        ''' Holds the ComAppServ_ID from the query string. It is used in the export URLs and turned
        ''' into JSON for the e-mail export link.
        ''' </summary>
        Public RecKey As New Hashtable
        Public SearchWhere As String = ""
        Public DbMasterFilter As String
        Public DbDetailFilter As String
        Public MasterRecordExists As Boolean
        ''' <summary>
        ''' Export links built by SetupExportOptions. The tag and separator set in the constructor
        ''' control how the visible links are joined.
        ''' </summary>
        Public ExportOptions As cListOptions
        Public Pager As Object

#Region "Message Properties"

        ' Messages
        Public Property Message() As String
            Get
                ' The session value is cast to String, so a missing entry comes back as Nothing.
                Return CType(ew_Session("Travel_System_Centralized_Message"), String)
            End Get
            Set(ByVal v As String)
                ' Passes the stored text and the new value to ew_AddMessage and writes the result
                ' back, so an assignment does not simply replace a pending message.
                Dim sMessage As String = System.Convert.ToString(ew_Session("Travel_System_Centralized_Message"))
                ew_AddMessage(sMessage, v)
                ew_Session("Travel_System_Centralized_Message") = sMessage
            End Set
        End Property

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
        ''' Shows the plain, success and failure messages in that order. Each one passes through
        ''' Message_Showing by reference and is cleared from the session only when something
        ''' non-empty was written.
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
                ' Gives the current page followed by "?", plus "t=<TableVar>&" when the table uses
                ' URL tokens. The result always ends ready for another parameter; for example,
                ' "export=print" can be appended directly.
                Dim sUrl As String = ew_CurrentPage() + "?"
                If CompanyApplicationServices.UseTokenInUrl Then sUrl += "t=" + CompanyApplicationServices.TableVar + "&" ' Add page token.
                Return sUrl
            End Get
        End Property

        ' Show Page Header
        Public Sub ShowPageHeader()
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
            ' With tokens on, the request is valid only if a "t" value matches TableVar. A request
            ' with no "t" at all is rejected, while with tokens off every request passes.
            If CompanyApplicationServices.UseTokenInUrl Then
                Dim bValidRequest As Boolean = False
                If (ObjForm IsNot Nothing) Then
                    bValidRequest = (CompanyApplicationServices.TableVar = ObjForm.GetValue("t"))
                End If
                ' The query string is checked after the form, so a non-empty query "t" decides the
                ' result even when a posted "t" matched.
                If (ew_Get("t") <> "") Then
                    bValidRequest = (CompanyApplicationServices.TableVar = ew_Get("t"))
                End If
                Return bValidRequest
            Else
                Return True
            End If
        End Function

        Public Shadows ReadOnly Property AspNetPage() As CompanyApplicationServicesview
            Get
                ' Casts the stored parent page to this page's concrete type. A parent of another
                ' type would throw here.
                Return CType(m_ParentPage, CompanyApplicationServicesview)
            End Get
        End Property

        ' Global page object name (required for low level functions in aspnetmaker*.vb)
        Public Shadows Property CompanyApplicationServices() As cCompanyApplicationServices
            Get
                ' This and the following table properties all read and write the parent page. The
                ' constructor's "create if Nothing" checks therefore reuse table objects the
                ' parent already holds.
                Return ParentPage.CompanyApplicationServices
            End Get
            Set(ByVal v As cCompanyApplicationServices)
                ParentPage.CompanyApplicationServices = v
            End Set
        End Property
        Public Shadows Property Company() As cCompany
            Get
                Return ParentPage.Company
            End Get
            Set(ByVal v As cCompany)
                ParentPage.Company = v
            End Set
        End Property
        Public Shadows Property Application() As cApplication
            Get
                Return ParentPage.Application
            End Get
            Set(ByVal v As cApplication)
                ParentPage.Application = v
            End Set
        End Property
        Public Shadows Property ApplicationService() As cApplicationService
            Get
                Return ParentPage.ApplicationService
            End Get
            Set(ByVal v As cApplicationService)
                ParentPage.ApplicationService = v
            End Set
        End Property
        Public Shadows Property Currency() As cCurrency
            Get
                Return ParentPage.Currency
            End Get
            Set(ByVal v As cCurrency)
                ParentPage.Currency = v
            End Set
        End Property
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

            ' Links to the parent page, creates any missing language, table and connection
            ' objects, and builds the export URLs from the key in the query string.
            m_ParentPage = APage
            m_Page = Me

            ' Page ID
            m_PageID = "view"

            ' Page object name
            m_PageObjName = "CompanyApplicationServices_view"
            m_PageObjTypeName = "cCompanyApplicationServices_view"

            ' Language object
            If Language Is Nothing Then
                Language = New cLanguage(Me)
            End If

            ' Table object (CompanyApplicationServices)
            If CompanyApplicationServices Is Nothing Then CompanyApplicationServices = New cCompanyApplicationServices(Me)

            ' Table object (Company)
            If Company Is Nothing Then Company = New cCompany(Me)

            ' Table object (Application)
            If Application Is Nothing Then Application = New cApplication(Me)

            ' Table object (ApplicationService)
            If ApplicationService Is Nothing Then ApplicationService = New cApplicationService(Me)

            ' Table object (Currency)
            If Currency Is Nothing Then Currency = New cCurrency(Me)

            ' Table object (Users)
            If Users Is Nothing Then Users = New cUsers(Me)

            ' Table name
            m_TableName = "CompanyApplicationServices"

            ' Initialize table object
            m_Table = CompanyApplicationServices
            ' CurrentTable must point at the main table before Page_Init loads permissions by
            ' TableName.
            CurrentTable = CompanyApplicationServices

            ' Initialize
            Dim sExport As String = ""

            ' Get export parameters
            If ew_NotEmpty(ew_Get("ComAppServ_ID")) Then
                RecKey("ComAppServ_ID") = ew_Get("ComAppServ_ID")
                ' The key is URL-encoded into a suffix. For key 42 the suffix is
                ' "&ComAppServ_ID=42", so ExportCsvUrl becomes PageUrl &
                ' "export=csv&ComAppServ_ID=42". Without a key, the export URLs carry only the
                ' export type.
                sExport = sExport & "&ComAppServ_ID=" & ew_UrlEncode(RecKey("ComAppServ_ID"))
            End If

            ' Export links
            ExportPrintUrl = PageUrl & "export=print" & sExport
            ExportHtmlUrl = PageUrl & "export=html" & sExport
            ExportExcelUrl = PageUrl & "export=excel" & sExport
            ExportWordUrl = PageUrl & "export=word" & sExport
            ExportXmlUrl = PageUrl & "export=xml" & sExport
            ExportCsvUrl = PageUrl & "export=csv" & sExport
            ExportPdfUrl = PageUrl & "export=pdf" & sExport
            If Conn Is Nothing Then
                Conn = New cConnection
            End If

            ' Export options
            ExportOptions = New cListOptions
            ' The export links are rendered inside span tags and separated by two non-breaking
            ' spaces.
            ExportOptions.Tag = "span"
            ExportOptions.Separator = "&nbsp;&nbsp;"

        End Sub

#End Region

#Region "Page Class Functions"

        '
        ' Page_Init
        '
        Public Sub Page_Init()
            ' Security order: try auto-login, redirect anonymous users to the login page, load
            ' this table's user level, then send users without view rights back to the list.
            Security = New cAdvancedSecurity(Me)

            ' Check security for current user
            If Not Security.IsLoggedIn Then
                Security.AutoLogin()
            End If
            If Not Security.IsLoggedIn Then
                Security.SaveLastUrl()
                Page_Terminate("login.aspx")
            End If
            Security.TablePermission_Loading()
            Security.LoadCurrentUserLevel(TableName)
            Security.TablePermission_Loaded()
            If Not Security.IsLoggedIn Then
                Security.SaveLastUrl()
                Page_Terminate("login.aspx")
            End If
            If Not Security.CanView Then
                Security.SaveLastUrl()
                Page_Terminate("CompanyApplicationServiceslist.aspx")
            End If
            Security.UserID_Loading()
            If Security.IsLoggedIn Then Security.LoadUserID()
            Security.UserID_Loaded()

            ' Get export parameters
            If ew_Get("export") <> "" Then
                ' The export type comes from the query string first and from the posted
                ' "exporttype" field second. Only when neither is present is the current URL kept
                ' as ExportReturnUrl.
                CompanyApplicationServices.Export = ew_Get("export")
            ElseIf ew_Post("exporttype") <> "" Then
                CompanyApplicationServices.Export = ew_Post("exporttype")
            Else
                CompanyApplicationServices.ExportReturnUrl = ew_CurrentUrl()
            End If
            ' The export type and file name are copied to globals because the page header reads
            ' them.
            gsExport = CompanyApplicationServices.Export ' Get export parameter, used in header
            gsExportFile = CompanyApplicationServices.TableVar ' Get export file, used in header
            If ew_Get("ComAppServ_ID") <> "" Then
                ' The underscore is added only when TableVar is not empty. For example, TableVar
                ' "T" with key "7" gives the file name "T_7".
                If gsExportFile <> "" Then gsExportFile &= "_"
                gsExportFile &= ew_Get("ComAppServ_ID")
            End If

            ' Setup export options
            SetupExportOptions()
            ' Export options are ready before the parent's Page_Loading hook and this page's
            ' Page_Load hook run.
            ParentPage.Page_Loading()

            ' Page Load event
            Page_Load()

        End Sub

        '
        ' Page_Terminate
        '
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Cleanup without a redirect, because the URL is empty.
            Page_Terminate("")
        End Sub
        ''' <summary>
        ''' Runs the unload hooks and lets Page_Redirecting change the URL. It then disposes the
        ''' connection and all six table objects before any redirect.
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
            CompanyApplicationServices.Dispose()
            Company.Dispose()
            Application.Dispose()
            ApplicationService.Dispose()
            Currency.Dispose()
            Users.Dispose()

            ' Go to URL if specified
            If ew_NotEmpty(url) Then
                ' Clears buffered output before redirecting. Response.Redirect with one argument
                ' ends the response, so later code in the caller does not run.
                System.Web.HttpContext.Current.Response.Clear()
                System.Web.HttpContext.Current.Response.Redirect(url)
            End If

        End Sub

        '
        ' Page main
        '
        Public Sub Page_Main()
            ' Every failure path only sets sReturnUrl, so there is a single redirect point after
            ' the Select Case.
            Dim sReturnUrl As String = ""
            If IsPageRequest() Then ' Validate request
                If ew_Get("ComAppServ_ID") <> "" Then
                    CompanyApplicationServices.ComAppServ_ID.QueryStringValue = ew_Get("ComAppServ_ID")
                    RecKey("ComAppServ_ID") = CompanyApplicationServices.ComAppServ_ID.QueryStringValue
                Else
                    ' With no key the row load below still runs, but sReturnUrl is already set, so
                    ' the redirect at the end happens whatever LoadRow returns.
                    sReturnUrl = "CompanyApplicationServiceslist.aspx" ' Return to list
                End If

                ' Load current record
                CompanyApplicationServices.CurrentAction = "I" ' Display form
                ' The action is always set to "I" just above, so the display branch is the only
                ' one that runs.
                Select Case CompanyApplicationServices.CurrentAction
                    Case "I" ' Get a record to display
                        If Not LoadRow() Then ' Load record based on key
                            ' A success or failure message already pending, such as the exception
                            ' text from LoadRow, is kept. "NoRecord" is added only when both are
                            ' empty.
                            If ew_Empty(SuccessMessage) AndAlso ew_Empty(FailureMessage) Then
                                FailureMessage = Language.Phrase("NoRecord") ' Set no record message
                            End If
                            sReturnUrl = "CompanyApplicationServiceslist.aspx" ' No matching record, return to list
                        End If
                End Select
            Else
                sReturnUrl = "CompanyApplicationServiceslist.aspx" ' Not page request, return to list
            End If
            ' Redirects to the list for a missing key, a missing row or a request whose token does
            ' not match. Otherwise the record is rendered.
            If sReturnUrl <> "" Then Page_Terminate(sReturnUrl)

            ' Render row
            CompanyApplicationServices.RowType = EW_ROWTYPE_VIEW ' View
            ' Resets attributes before RenderRow fills the view values.
            CompanyApplicationServices.ResetAttrs()
            RenderRow()

        End Sub

        '
        ' Load row based on key values
        '
        Public Function LoadRow() As Boolean
            ' Applies the key filter through Row_Selecting and runs the table SQL. It returns True
            ' only if a row was read, and the Finally block closes the reader on every path.
            Dim sFilter As String = CompanyApplicationServices.KeyFilter

            ' Call Row Selecting event
            CompanyApplicationServices.Row_Selecting(sFilter)

            ' Load SQL based on filter
            CompanyApplicationServices.CurrentFilter = sFilter
            Dim sSql As String = CompanyApplicationServices.SQL
            Dim res As Boolean = False
            Dim dr As SqlClient.SqlDataReader = Nothing
            Try
                dr = Conn.GetTempDataReader(sSql)
                If Not dr.Read() Then
                    res = False
                Else
                    LoadRowValues(dr) ' Load row values
                    res = True
                End If
            Catch ex As Exception
                ' An exception becomes the failure message and a False result, which Page_Main
                ' then leaves in place of "NoRecord".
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
            If dr Is Nothing Then Return
            ' The Row_Selected hook sees the full row before the values are copied into the
            ' fields.
            Dim row As System.Collections.Specialized.OrderedDictionary = Conn.GetRow(dr)

            ' Call Row Selected event
            CompanyApplicationServices.Row_Selected(row)
            CompanyApplicationServices.ComAppServ_ID.DbValue = row("ComAppServ_ID")
            CompanyApplicationServices.CompanyID.DbValue = row("CompanyID")
            CompanyApplicationServices.ApplicationID.DbValue = row("ApplicationID")
            CompanyApplicationServices.ApplicationServiceID.DbValue = row("ApplicationServiceID")
            CompanyApplicationServices.FromDate.DbValue = row("FromDate")
            CompanyApplicationServices.ToDate.DbValue = row("ToDate")
            ' IsActive and IsPaid are normalised to "1" or "0". RenderRow compares against "1"
            ' when it picks the Y/N caption.
            CompanyApplicationServices.IsActive.DbValue = IIf(ew_ConvertToBool(row("IsActive")), "1", "0")
            CompanyApplicationServices.Price.DbValue = row("Price")
            CompanyApplicationServices.CurrencyID.DbValue = row("CurrencyID")
            CompanyApplicationServices.IsPaid.DbValue = IIf(ew_ConvertToBool(row("IsPaid")), "1", "0")
            CompanyApplicationServices.PayDate.DbValue = row("PayDate")
            ' The field zEmail is filled from the column named "Email".
            CompanyApplicationServices.zEmail.DbValue = row("Email")
            CompanyApplicationServices.Notes.DbValue = row("Notes")
            CompanyApplicationServices.UserID_Add.DbValue = row("UserID_Add")
            CompanyApplicationServices.Date_Add.DbValue = row("Date_Add")
            CompanyApplicationServices.UserID_Edit.DbValue = row("UserID_Edit")
            CompanyApplicationServices.Date_Edit.DbValue = row("Date_Edit")
        End Sub

        '
        ' Render row values based on field settings
        '
        Public Sub RenderRow()

            ' Initialize URLs
            AddUrl = CompanyApplicationServices.AddUrl
            ' These URLs come from the table object and are stored on the page for the markup to
            ' use.
            EditUrl = CompanyApplicationServices.EditUrl
            CopyUrl = CompanyApplicationServices.CopyUrl
            DeleteUrl = CompanyApplicationServices.DeleteUrl
            ListUrl = CompanyApplicationServices.ListUrl

            ' Call Row_Rendering event
            CompanyApplicationServices.Row_Rendering()

            ' View values are filled only for view rows. Row_Rendered is still called for any row
            ' type except aggregate init.
            If (CompanyApplicationServices.RowType = EW_ROWTYPE_VIEW) Then  ' View row

                ' CompanyID
                If ew_NotEmpty(CompanyApplicationServices.CompanyID.CurrentValue) Then
                    ' The lookup finds the company name for the stored ID. The SQL built is SELECT
                    ' [CompanyName] FROM [dbo].[Company] WHERE ([CompanyID] = @CompanyID) ORDER BY
                    ' [CompanyName] Asc, and the ID goes into ew_SqlParams under the same name as
                    ' the placeholder.
                    sFilterWrk = "[CompanyID] = @CompanyID"
                    ew_SqlParams("CompanyID") = CompanyApplicationServices.CompanyID.CurrentValue
                    sSqlWrk = "SELECT [CompanyName] FROM [dbo].[Company]"
                    sWhereWrk = ""
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then sWhereWrk += " AND "
                        sWhereWrk += "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then sSqlWrk += " WHERE " & sWhereWrk
                    sSqlWrk += " ORDER BY [CompanyName] Asc"
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    ' The first matching name is shown. When no row matches, the raw ID is shown
                    ' instead.
                    If drWrk.Read() Then
                        CompanyApplicationServices.CompanyID.ViewValue = drWrk("CompanyName")
                    Else
                        CompanyApplicationServices.CompanyID.ViewValue = CompanyApplicationServices.CompanyID.CurrentValue
                    End If
                    ' The reader is closed before the next lookup opens another one on the same
                    ' connection.
                    Conn.CloseTempDataReader()
                Else
                    ' An empty ID is shown as DBNull rather than looked up.
                    CompanyApplicationServices.CompanyID.ViewValue = System.DBNull.Value
                End If
                CompanyApplicationServices.CompanyID.ViewCustomAttributes = ""

                ' ApplicationID
                If ew_NotEmpty(CompanyApplicationServices.ApplicationID.CurrentValue) Then
                    ' The same lookup pattern as for CompanyID, resolving the ID to
                    ' ApplicationName and falling back to the raw ID.
                    sFilterWrk = "[ApplicationID] = @ApplicationID"
                    ew_SqlParams("ApplicationID") = CompanyApplicationServices.ApplicationID.CurrentValue
                    sSqlWrk = "SELECT [ApplicationName] FROM [dbo].[Application]"
                    sWhereWrk = ""
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then sWhereWrk += " AND "
                        sWhereWrk += "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then sSqlWrk += " WHERE " & sWhereWrk
                    sSqlWrk += " ORDER BY [ApplicationName] Asc"
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    If drWrk.Read() Then
                        CompanyApplicationServices.ApplicationID.ViewValue = drWrk("ApplicationName")
                    Else
                        CompanyApplicationServices.ApplicationID.ViewValue = CompanyApplicationServices.ApplicationID.CurrentValue
                    End If
                    Conn.CloseTempDataReader()
                Else
                    CompanyApplicationServices.ApplicationID.ViewValue = System.DBNull.Value
                End If
                CompanyApplicationServices.ApplicationID.ViewCustomAttributes = ""

                ' ApplicationServiceID
                If ew_NotEmpty(CompanyApplicationServices.ApplicationServiceID.CurrentValue) Then
                    ' The same lookup pattern, resolving the ID to ApplicationServiceName.
                    sFilterWrk = "[ApplicationServiceID] = @ApplicationServiceID"
                    ew_SqlParams("ApplicationServiceID") = CompanyApplicationServices.ApplicationServiceID.CurrentValue
                    sSqlWrk = "SELECT [ApplicationServiceName] FROM [dbo].[ApplicationService]"
                    sWhereWrk = ""
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then sWhereWrk += " AND "
                        sWhereWrk += "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then sSqlWrk += " WHERE " & sWhereWrk
                    sSqlWrk += " ORDER BY [ApplicationServiceName] Asc"
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    If drWrk.Read() Then
                        CompanyApplicationServices.ApplicationServiceID.ViewValue = drWrk("ApplicationServiceName")
                    Else
                        CompanyApplicationServices.ApplicationServiceID.ViewValue = CompanyApplicationServices.ApplicationServiceID.CurrentValue
                    End If
                    Conn.CloseTempDataReader()
                Else
                    CompanyApplicationServices.ApplicationServiceID.ViewValue = System.DBNull.Value
                End If
                CompanyApplicationServices.ApplicationServiceID.ViewCustomAttributes = ""

                ' FromDate
                CompanyApplicationServices.FromDate.ViewValue = CompanyApplicationServices.FromDate.CurrentValue
                ' The date is formatted with ew_FormatDateTime using format code 7, the same code
                ' used for ToDate and PayDate. Date_Add and Date_Edit use code 11.
                CompanyApplicationServices.FromDate.ViewValue = ew_FormatDateTime(CompanyApplicationServices.FromDate.ViewValue, 7)
                CompanyApplicationServices.FromDate.ViewCustomAttributes = ""

                ' ToDate
                CompanyApplicationServices.ToDate.ViewValue = CompanyApplicationServices.ToDate.CurrentValue
                CompanyApplicationServices.ToDate.ViewValue = ew_FormatDateTime(CompanyApplicationServices.ToDate.ViewValue, 7)
                CompanyApplicationServices.ToDate.ViewCustomAttributes = ""

                ' IsActive
                If Convert.ToString(CompanyApplicationServices.IsActive.CurrentValue) = "1" Then
                    ' Only the string "1" counts as active. The tag caption 1 is shown, or "Y"
                    ' when that caption is empty. Any other value, including Nothing, shows
                    ' caption 2 or "N".
                    CompanyApplicationServices.IsActive.ViewValue = IIf(CompanyApplicationServices.IsActive.FldTagCaption(1) <> "", CompanyApplicationServices.IsActive.FldTagCaption(1), "Y")
                Else
                    CompanyApplicationServices.IsActive.ViewValue = IIf(CompanyApplicationServices.IsActive.FldTagCaption(2) <> "", CompanyApplicationServices.IsActive.FldTagCaption(2), "N")
                End If
                CompanyApplicationServices.IsActive.ViewCustomAttributes = ""

                ' Price
                CompanyApplicationServices.Price.ViewValue = CompanyApplicationServices.Price.CurrentValue
                CompanyApplicationServices.Price.ViewCustomAttributes = ""

                ' CurrencyID
                If ew_NotEmpty(CompanyApplicationServices.CurrencyID.CurrentValue) Then
                    ' The same lookup pattern, resolving the ID to CurrencyName.
                    sFilterWrk = "[CurrencyID] = @CurrencyID"
                    ew_SqlParams("CurrencyID") = CompanyApplicationServices.CurrencyID.CurrentValue
                    sSqlWrk = "SELECT [CurrencyName] FROM [dbo].[Currency]"
                    sWhereWrk = ""
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then sWhereWrk += " AND "
                        sWhereWrk += "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then sSqlWrk += " WHERE " & sWhereWrk
                    sSqlWrk += " ORDER BY [CurrencyName] Asc"
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    If drWrk.Read() Then
                        CompanyApplicationServices.CurrencyID.ViewValue = drWrk("CurrencyName")
                    Else
                        CompanyApplicationServices.CurrencyID.ViewValue = CompanyApplicationServices.CurrencyID.CurrentValue
                    End If
                    Conn.CloseTempDataReader()
                Else
                    CompanyApplicationServices.CurrencyID.ViewValue = System.DBNull.Value
                End If
                CompanyApplicationServices.CurrencyID.ViewCustomAttributes = ""

                ' IsPaid
                If Convert.ToString(CompanyApplicationServices.IsPaid.CurrentValue) = "1" Then
                    ' The same Y/N rule as for IsActive, using IsPaid's own tag captions.
                    CompanyApplicationServices.IsPaid.ViewValue = IIf(CompanyApplicationServices.IsPaid.FldTagCaption(1) <> "", CompanyApplicationServices.IsPaid.FldTagCaption(1), "Y")
                Else
                    CompanyApplicationServices.IsPaid.ViewValue = IIf(CompanyApplicationServices.IsPaid.FldTagCaption(2) <> "", CompanyApplicationServices.IsPaid.FldTagCaption(2), "N")
                End If
                CompanyApplicationServices.IsPaid.ViewCustomAttributes = ""

                ' PayDate
                CompanyApplicationServices.PayDate.ViewValue = CompanyApplicationServices.PayDate.CurrentValue
                CompanyApplicationServices.PayDate.ViewValue = ew_FormatDateTime(CompanyApplicationServices.PayDate.ViewValue, 7)
                CompanyApplicationServices.PayDate.ViewCustomAttributes = ""

                ' zEmail
                CompanyApplicationServices.zEmail.ViewValue = CompanyApplicationServices.zEmail.CurrentValue
                CompanyApplicationServices.zEmail.ViewCustomAttributes = ""

                ' Notes
                CompanyApplicationServices.Notes.ViewValue = CompanyApplicationServices.Notes.CurrentValue
                CompanyApplicationServices.Notes.ViewCustomAttributes = ""

                ' UserID_Add
                If ew_NotEmpty(CompanyApplicationServices.UserID_Add.CurrentValue) Then
                    ' Looks up the full name in Users by UserID. The parameter is named UserID_Add
                    ' so it cannot collide with the UserID_Edit parameter used below, and no ORDER
                    ' BY is added.
                    sFilterWrk = "[UserID] = @UserID_Add"
                    ew_SqlParams("UserID_Add") = CompanyApplicationServices.UserID_Add.CurrentValue
                    sSqlWrk = "SELECT [FullName] FROM [dbo].[Users]"
                    sWhereWrk = ""
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then sWhereWrk += " AND "
                        sWhereWrk += "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then sSqlWrk += " WHERE " & sWhereWrk
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    If drWrk.Read() Then
                        CompanyApplicationServices.UserID_Add.ViewValue = drWrk("FullName")
                    Else
                        CompanyApplicationServices.UserID_Add.ViewValue = CompanyApplicationServices.UserID_Add.CurrentValue
                    End If
                    Conn.CloseTempDataReader()
                Else
                    CompanyApplicationServices.UserID_Add.ViewValue = System.DBNull.Value
                End If
                CompanyApplicationServices.UserID_Add.ViewCustomAttributes = ""

                ' Date_Add
                CompanyApplicationServices.Date_Add.ViewValue = CompanyApplicationServices.Date_Add.CurrentValue
                ' Audit dates use format code 11 rather than the 7 used for the business dates.
                CompanyApplicationServices.Date_Add.ViewValue = ew_FormatDateTime(CompanyApplicationServices.Date_Add.ViewValue, 11)
                CompanyApplicationServices.Date_Add.ViewCustomAttributes = ""

                ' UserID_Edit
                If ew_NotEmpty(CompanyApplicationServices.UserID_Edit.CurrentValue) Then
                    ' The same Users lookup, with its own parameter name, for the user who last
                    ' edited the record.
                    sFilterWrk = "[UserID] = @UserID_Edit"
                    ew_SqlParams("UserID_Edit") = CompanyApplicationServices.UserID_Edit.CurrentValue
                    sSqlWrk = "SELECT [FullName] FROM [dbo].[Users]"
                    sWhereWrk = ""
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then sWhereWrk += " AND "
                        sWhereWrk += "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then sSqlWrk += " WHERE " & sWhereWrk
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    If drWrk.Read() Then
                        CompanyApplicationServices.UserID_Edit.ViewValue = drWrk("FullName")
                    Else
                        CompanyApplicationServices.UserID_Edit.ViewValue = CompanyApplicationServices.UserID_Edit.CurrentValue
                    End If
                    Conn.CloseTempDataReader()
                Else
                    CompanyApplicationServices.UserID_Edit.ViewValue = System.DBNull.Value
                End If
                CompanyApplicationServices.UserID_Edit.ViewCustomAttributes = ""

                ' Date_Edit
                CompanyApplicationServices.Date_Edit.ViewValue = CompanyApplicationServices.Date_Edit.CurrentValue
                CompanyApplicationServices.Date_Edit.ViewValue = ew_FormatDateTime(CompanyApplicationServices.Date_Edit.ViewValue, 11)
                CompanyApplicationServices.Date_Edit.ViewCustomAttributes = ""

                ' CompanyID
                CompanyApplicationServices.CompanyID.LinkCustomAttributes = ""
                ' Empty Href, tooltip and link attributes mean no field on this view renders as a
                ' link.
                CompanyApplicationServices.CompanyID.HrefValue = ""
                CompanyApplicationServices.CompanyID.TooltipValue = ""

                ' ApplicationID
                CompanyApplicationServices.ApplicationID.LinkCustomAttributes = ""
                CompanyApplicationServices.ApplicationID.HrefValue = ""
                CompanyApplicationServices.ApplicationID.TooltipValue = ""

                ' ApplicationServiceID
                CompanyApplicationServices.ApplicationServiceID.LinkCustomAttributes = ""
                CompanyApplicationServices.ApplicationServiceID.HrefValue = ""
                CompanyApplicationServices.ApplicationServiceID.TooltipValue = ""

                ' FromDate
                CompanyApplicationServices.FromDate.LinkCustomAttributes = ""
                CompanyApplicationServices.FromDate.HrefValue = ""
                CompanyApplicationServices.FromDate.TooltipValue = ""

                ' ToDate
                CompanyApplicationServices.ToDate.LinkCustomAttributes = ""
                CompanyApplicationServices.ToDate.HrefValue = ""
                CompanyApplicationServices.ToDate.TooltipValue = ""

                ' IsActive
                CompanyApplicationServices.IsActive.LinkCustomAttributes = ""
                CompanyApplicationServices.IsActive.HrefValue = ""
                CompanyApplicationServices.IsActive.TooltipValue = ""

                ' Price
                CompanyApplicationServices.Price.LinkCustomAttributes = ""
                CompanyApplicationServices.Price.HrefValue = ""
                CompanyApplicationServices.Price.TooltipValue = ""

                ' CurrencyID
                CompanyApplicationServices.CurrencyID.LinkCustomAttributes = ""
                CompanyApplicationServices.CurrencyID.HrefValue = ""
                CompanyApplicationServices.CurrencyID.TooltipValue = ""

                ' IsPaid
                CompanyApplicationServices.IsPaid.LinkCustomAttributes = ""
                CompanyApplicationServices.IsPaid.HrefValue = ""
                CompanyApplicationServices.IsPaid.TooltipValue = ""

                ' PayDate
                CompanyApplicationServices.PayDate.LinkCustomAttributes = ""
                CompanyApplicationServices.PayDate.HrefValue = ""
                CompanyApplicationServices.PayDate.TooltipValue = ""

                ' zEmail
                CompanyApplicationServices.zEmail.LinkCustomAttributes = ""
                CompanyApplicationServices.zEmail.HrefValue = ""
                CompanyApplicationServices.zEmail.TooltipValue = ""

                ' Notes
                CompanyApplicationServices.Notes.LinkCustomAttributes = ""
                CompanyApplicationServices.Notes.HrefValue = ""
                CompanyApplicationServices.Notes.TooltipValue = ""

                ' UserID_Add
                CompanyApplicationServices.UserID_Add.LinkCustomAttributes = ""
                CompanyApplicationServices.UserID_Add.HrefValue = ""
                CompanyApplicationServices.UserID_Add.TooltipValue = ""

                ' Date_Add
                CompanyApplicationServices.Date_Add.LinkCustomAttributes = ""
                CompanyApplicationServices.Date_Add.HrefValue = ""
                CompanyApplicationServices.Date_Add.TooltipValue = ""

                ' UserID_Edit
                CompanyApplicationServices.UserID_Edit.LinkCustomAttributes = ""
                CompanyApplicationServices.UserID_Edit.HrefValue = ""
                CompanyApplicationServices.UserID_Edit.TooltipValue = ""

                ' Date_Edit
                CompanyApplicationServices.Date_Edit.LinkCustomAttributes = ""
                CompanyApplicationServices.Date_Edit.HrefValue = ""
                CompanyApplicationServices.Date_Edit.TooltipValue = ""
            End If

            ' Call Row Rendered event
            If (CompanyApplicationServices.RowType <> EW_ROWTYPE_AGGREGATEINIT) Then ' Not aggregate init
                ' RowType was set to view in Page_Main, so Row_Rendered runs on this page.
                CompanyApplicationServices.Row_Rendered()
            End If
        End Sub

        ' Setup export options
        Public Sub SetupExportOptions()
            ' Adds eight export links in a fixed order. Only the printer-friendly link is visible,
            ' and during an export even that one is hidden.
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
            ' The e-mail link passes the record key from RecKey as a JSON attribute, so the dialog
            ' knows which record to send.
            item.Body = "<a name=""emf_CompanyApplicationServices"" id=""emf_CompanyApplicationServices"" href=""javascript:void(0)"" onclick=""ew_EmailDialogShow({lnk:'emf_CompanyApplicationServices',hdr:ewLanguage.Phrase('ExportToEmail'),key:" & ew_ArrayToJsonAttr(RecKey) & ",sel:false})"">" & Language.Phrase("ExportToEmail") & "</a>"
            item.Visible = False

            ' Hide options for export
            If ew_NotEmpty(CompanyApplicationServices.Export) Then
                ExportOptions.HideAllOptions()
            End If
        End Sub

        ' Export PDF
        Public Sub ExportPDF(ByVal html As String)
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
        ' Creates the page object and makes it CurrentPage. Page_Init runs the security and export
        ' setup, which may redirect, before the header is written and Page_Main loads the record.
        CompanyApplicationServices_view = New cCompanyApplicationServices_view(Me)
        CurrentPage = CompanyApplicationServices_view
        CompanyApplicationServices_view.Page_Init()
        Response.Buffer = True

        ' Page Load
        ew_Header(False)
        CompanyApplicationServices_view.Page_Main()
    End Sub

    '
    ' Page Unload event
    '
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Page_Load may not have created the page object, so it is checked before Dispose.
        If CompanyApplicationServices_view IsNot Nothing Then CompanyApplicationServices_view.Dispose()
    End Sub

#End Region

End Class
