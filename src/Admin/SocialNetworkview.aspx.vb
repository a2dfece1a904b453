''' <summary>
''' Web Forms page that shows one SocialNetwork record. All work is delegated to the nested
''' cSocialNetwork_view object created in Page_Load.
''' </summary>
Public Class SocialNetworkview
    Inherits AspNetMaker9_Travel_System_Centralized

    '
    ' Page Class
    '
    Public SocialNetwork_view As cSocialNetwork_view

    '
    ' Page class for table
    '
    Public Class cSocialNetwork_view
        Inherits AspNetMakerPage
        Implements IDisposable

        ' Work variables
        Private RsWrk As ArrayList
        ''' <summary>
        ''' Scratch state for the user-name lookups in RenderRow. The query text, its WHERE parts
        ''' and the temporary reader are rebuilt for each lookup, so no value from one field's
        ''' lookup is used by the next.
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
        ''' Link targets copied from the table object each time RenderRow runs.
        ''' </summary>
        Public EditUrl As String = ""
        Public CopyUrl As String = ""
        Public DeleteUrl As String = ""
        Public ViewUrl As String = ""
        Public ListUrl As String = ""
        ''' <summary>
        ''' Built once in the constructor as PageUrl plus an export=... argument plus the record
        ''' key, for example PageUrl &amp; "export=csv&amp;SocialNetworkID=12".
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
        ''' Key of the shown record, stored by field name. It is set from the query string in the
        ''' constructor and again in Page_Main, and written as JSON into the e-mail export link.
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
                ' Returns whatever text is queued in the session under this key. It is Nothing
                ' when no message has been set.
                Return CType(ew_Session("Travel_System_Centralized_Message"), String)
            End Get
            Set(ByVal v As String)
                ' The setter appends through ew_AddMessage to the text already in the session
                ' instead of replacing it, so several messages set in one request all reach
                ' ShowMessage.
                Dim sMessage As String = System.Convert.ToString(ew_Session("Travel_System_Centralized_Message"))
                ew_AddMessage(sMessage, v)
                ew_Session("Travel_System_Centralized_Message") = sMessage
            End Set
        End Property

        ''' <summary>
        ''' Same append-to-session behaviour as Message, under the failure key. LoadRow stores
        ''' exception text here, and Page_Main checks it before adding the NoRecord phrase.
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
        ''' Same append-to-session behaviour as Message, under the success key.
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
        ''' Writes the plain, success and failure messages in that order, each in its own paragraph
        ''' class. A session key is cleared only after its text was written, so a shown message is
        ''' not repeated on the next page.
        ''' </summary>
        Public Sub ShowMessage()
            Dim sHtml As String
            Dim sMessage As String = Message
            ' Message_Showing receives the text by reference and may change or blank it. A blanked
            ' message is neither written nor cleared from the session.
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
                ' Always ends in ? or &, so callers append name=value pairs directly. With the
                ' token on, the result is the current page, then ?t=, the TableVar, then &.
                Dim sUrl As String = ew_CurrentPage() + "?"
                If SocialNetwork.UseTokenInUrl Then sUrl += "t=" + SocialNetwork.TableVar + "&" ' Add page token.
                Return sUrl
            End Get
        End Property

        ' Show Page Header
        Public Sub ShowPageHeader()
            Dim sHeader As String = PageHeader
            ' The Page_DataRendering hook receives the header by reference and may replace it.
            ' Only a non-empty result is written.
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
            ' With the token on, the request is valid only when t equals TableVar. A query-string
            ' t overrides the posted form value, and when neither is present the result is False.
            If SocialNetwork.UseTokenInUrl Then
                Dim bValidRequest As Boolean = False
                If (ObjForm IsNot Nothing) Then
                    bValidRequest = (SocialNetwork.TableVar = ObjForm.GetValue("t"))
                End If
                If (ew_Get("t") <> "") Then
                    bValidRequest = (SocialNetwork.TableVar = ew_Get("t"))
                End If
                Return bValidRequest
            Else
                Return True
            End If
        End Function

        ''' <summary>
        ''' Typed access to the hosting Web Forms page passed to the constructor.
        ''' </summary>
        Public Shadows ReadOnly Property AspNetPage() As SocialNetworkview
            Get
                Return CType(m_ParentPage, SocialNetworkview)
            End Get
        End Property

        ' Global page object name (required for low level functions in aspnetmaker*.vb)
        Public Shadows Property SocialNetwork() As cSocialNetwork
            Get
                ' Table objects are held on the parent page, so this object and the parent share
                ' one instance. The constructor creates one only when the parent has none.
                Return ParentPage.SocialNetwork
            End Get
            Set(ByVal v As cSocialNetwork)
                ParentPage.SocialNetwork = v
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

            ' The parent is set first because the SocialNetwork and Users properties used below
            ' read and write through ParentPage.
            m_ParentPage = APage
            m_Page = Me

            ' Page ID
            m_PageID = "view"

            ' Page object name
            m_PageObjName = "SocialNetwork_view"
            m_PageObjTypeName = "cSocialNetwork_view"

            ' Language object
            If Language Is Nothing Then
                ' A language object is created only when none exists yet, so one already made for
                ' the request is reused.
                Language = New cLanguage(Me)
            End If

            ' Table object (SocialNetwork)
            If SocialNetwork Is Nothing Then SocialNetwork = New cSocialNetwork(Me)

            ' Table object (Users)
            If Users Is Nothing Then Users = New cUsers(Me)

            ' Table name
            m_TableName = "SocialNetwork"

            ' Initialize table object
            m_Table = SocialNetwork
            CurrentTable = SocialNetwork

            ' Initialize
            Dim sExport As String = ""

            ' Get export parameters
            If ew_NotEmpty(ew_Get("SocialNetworkID")) Then
                ' The record key is taken from the query string here so the export links and the
                ' e-mail export link carry it. For SocialNetworkID=12, sExport becomes
                ' &SocialNetworkID=12 after URL encoding.
                RecKey("SocialNetworkID") = ew_Get("SocialNetworkID")
                sExport = sExport & "&SocialNetworkID=" & ew_UrlEncode(RecKey("SocialNetworkID"))
            End If

            ' Export links
            ExportPrintUrl = PageUrl & "export=print" & sExport
            ExportHtmlUrl = PageUrl & "export=html" & sExport
            ExportExcelUrl = PageUrl & "export=excel" & sExport
            ExportWordUrl = PageUrl & "export=word" & sExport
            ExportXmlUrl = PageUrl & "export=xml" & sExport
            ExportCsvUrl = PageUrl & "export=csv" & sExport
            ExportPdfUrl = PageUrl & "export=pdf" & sExport
            ' A connection is created only if none exists yet. Page_Terminate disposes it.
            If Conn Is Nothing Then
                Conn = New cConnection
            End If

            ' Export options
            ExportOptions = New cListOptions
            ' Export links are written inside span elements and separated by two non-breaking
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
            ' Order matters here. Login is checked, with an auto-login attempt, before the user
            ' level for this table is loaded, and the view right is tested only after that level
            ' is loaded.
            Security = New cAdvancedSecurity(Me)

            ' Check security for current user
            If Not Security.IsLoggedIn Then
                Security.AutoLogin()
            End If
            If Not Security.IsLoggedIn Then
                Security.SaveLastUrl()
                ' With a URL, Page_Terminate calls Response.Redirect(url), which ends the
                ' response. So the steps below run only for a logged-in user.
                Page_Terminate("login.aspx")
            End If
            Security.TablePermission_Loading()
            Security.LoadCurrentUserLevel(TableName)
            Security.TablePermission_Loaded()
            If Not Security.IsLoggedIn Then
                Security.SaveLastUrl()
                Page_Terminate("login.aspx")
            End If
            ' A user without the view right is sent to the list page, after SaveLastUrl stores the
            ' current URL.
            If Not Security.CanView Then
                Security.SaveLastUrl()
                Page_Terminate("SocialNetworklist.aspx")
            End If
            Security.UserID_Loading()
            If Security.IsLoggedIn Then Security.LoadUserID()
            Security.UserID_Loaded()

            ' Get export parameters
            If ew_Get("export") <> "" Then
                SocialNetwork.Export = ew_Get("export")
            ElseIf ew_Post("exporttype") <> "" Then
                SocialNetwork.Export = ew_Post("exporttype")
            Else
                SocialNetwork.ExportReturnUrl = ew_CurrentUrl()
            End If
            gsExport = SocialNetwork.Export ' Get export parameter, used in header
            gsExportFile = SocialNetwork.TableVar ' Get export file, used in header
            ' The record key is appended to the export file name. For example, a TableVar of
            ' SocialNetwork with SocialNetworkID=7 gives SocialNetwork_7, and an empty TableVar
            ' gives just 7.
            If ew_Get("SocialNetworkID") <> "" Then
                If gsExportFile <> "" Then gsExportFile &= "_"
                gsExportFile &= ew_Get("SocialNetworkID")
            End If

            ' Setup export options
            SetupExportOptions()
            ' Export options are set up only after Export is known, because they are all hidden
            ' during an export. The parent's Page_Loading hook then runs before this page's own
            ' Page_Load hook.
            ParentPage.Page_Loading()

            ' Page Load event
            Page_Load()

        End Sub

        '
        ' Page_Terminate
        '
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Ends the page without redirecting, since an empty URL skips the redirect step in
            ' Page_Terminate.
            Page_Terminate("")
        End Sub
        ''' <summary>
        ''' Runs the unload hooks and lets Page_Redirecting change the target, since it takes url by
        ''' reference. It then releases the connection and the two table objects, and redirects only
        ''' if a non-empty URL remains.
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
            SocialNetwork.Dispose()
            Users.Dispose()

            ' Go to URL if specified
            If ew_NotEmpty(url) Then
                System.Web.HttpContext.Current.Response.Clear()
                ' The buffered response is cleared first, so no page output is sent ahead of the
                ' redirect.
                System.Web.HttpContext.Current.Response.Redirect(url)
            End If

        End Sub

        '
        ' Page main
        '
        Public Sub Page_Main()
            ' A non-empty sReturnUrl at the end sends the user to the list page. This happens for
            ' a missing key, a record that cannot be loaded, or a request whose token does not
            ' match.
            Dim sReturnUrl As String = ""
            If IsPageRequest() Then ' Validate request
                If ew_Get("SocialNetworkID") <> "" Then
                    ' The key is stored on the field and in RecKey. LoadRow then filters by
                    ' SocialNetwork.KeyFilter.
                    SocialNetwork.SocialNetworkID.QueryStringValue = ew_Get("SocialNetworkID")
                    RecKey("SocialNetworkID") = SocialNetwork.SocialNetworkID.QueryStringValue
                Else
                    sReturnUrl = "SocialNetworklist.aspx" ' Return to list
                End If

                ' Load current record
                SocialNetwork.CurrentAction = "I" ' Display form
                ' CurrentAction is always set to "I" just above, so this Select always takes the
                ' load branch.
                Select Case SocialNetwork.CurrentAction
                    Case "I" ' Get a record to display
                        If Not LoadRow() Then ' Load record based on key
                            ' A message already queued is kept, such as the exception text LoadRow
                            ' puts in FailureMessage. NoRecord is added only when both the success
                            ' and failure queues are empty.
                            If ew_Empty(SuccessMessage) AndAlso ew_Empty(FailureMessage) Then
                                FailureMessage = Language.Phrase("NoRecord") ' Set no record message
                            End If
                            sReturnUrl = "SocialNetworklist.aspx" ' No matching record, return to list
                        End If
                End Select
            Else
                sReturnUrl = "SocialNetworklist.aspx" ' Not page request, return to list
            End If
            ' Response.Redirect ends the response, so the rendering below runs only when no return
            ' URL was set.
            If sReturnUrl <> "" Then Page_Terminate(sReturnUrl)

            ' Render row
            SocialNetwork.RowType = EW_ROWTYPE_VIEW ' View
            ' Attributes are reset before RenderRow fills the view values of the single view row.
            SocialNetwork.ResetAttrs()
            RenderRow()

        End Sub

        '
        ' Load row based on key values
        '
        Public Function LoadRow() As Boolean
            ' Gives the Row_Selecting event the key filter before applying it as CurrentFilter. It
            ' returns True only when the query yields a row. No row or an exception gives False,
            ' and an exception's message becomes the failure message.
            Dim sFilter As String = SocialNetwork.KeyFilter

            ' Call Row Selecting event
            SocialNetwork.Row_Selecting(sFilter)

            ' Load SQL based on filter
            SocialNetwork.CurrentFilter = sFilter
            Dim sSql As String = SocialNetwork.SQL
            Dim res As Boolean = False
            Dim dr As SqlClient.SqlDataReader = Nothing
            Try
                ' Only the first row is read; any further rows are ignored.
                dr = Conn.GetTempDataReader(sSql)
                If Not dr.Read() Then
                    res = False
                Else
                    LoadRowValues(dr) ' Load row values
                    res = True
                End If
            Catch ex As Exception
                FailureMessage = ex.Message
                res = False
            Finally
                ' The Finally block closes the temporary reader on every path, including after an
                ' exception.
                Conn.CloseTempDataReader()
            End Try
            Return res
        End Function

        '
        ' Load row values from recordset
        '
        Public Sub LoadRowValues(ByRef dr As SqlClient.SqlDataReader)
            ' A Nothing reader leaves every field value as it was.
            If dr Is Nothing Then Return
            Dim row As System.Collections.Specialized.OrderedDictionary = Conn.GetRow(dr)

            ' Call Row Selected event
            SocialNetwork.Row_Selected(row)
            ' Row_Selected sees the raw row dictionary before any value is copied. The icon's
            ' stored value goes to its Upload object, which RenderRow reads for both the view
            ' value and the link.
            SocialNetwork.SocialNetworkID.DbValue = row("SocialNetworkID")
            SocialNetwork.SocialNetworkName.DbValue = row("SocialNetworkName")
            SocialNetwork.SocialNetworkIcon.Upload.DbValue = row("SocialNetworkIcon")
            SocialNetwork.UserID_Add.DbValue = row("UserID_Add")
            SocialNetwork.Date_Add.DbValue = row("Date_Add")
            SocialNetwork.UserID_Edit.DbValue = row("UserID_Edit")
            SocialNetwork.Date_Edit.DbValue = row("Date_Edit")
        End Sub

        '
        ' Render row values based on field settings
        '
        Public Sub RenderRow()

            ' Initialize URLs
            AddUrl = SocialNetwork.AddUrl
            EditUrl = SocialNetwork.EditUrl
            CopyUrl = SocialNetwork.CopyUrl
            DeleteUrl = SocialNetwork.DeleteUrl
            ListUrl = SocialNetwork.ListUrl

            ' Call Row_Rendering event
            SocialNetwork.Row_Rendering()

            ' Only a view row gets values and links. Other row types still get the URLs and the
            ' Row_Rendering hook.
            If (SocialNetwork.RowType = EW_ROWTYPE_VIEW) Then  ' View row

                ' SocialNetworkName
                SocialNetwork.SocialNetworkName.ViewValue = SocialNetwork.SocialNetworkName.CurrentValue
                SocialNetwork.SocialNetworkName.ViewCustomAttributes = ""

                ' SocialNetworkIcon
                If Not IsDBNull(SocialNetwork.SocialNetworkIcon.Upload.DbValue) Then
                    ' The icon's view value is the stored value itself; DBNull gives an empty
                    ' string.
                    SocialNetwork.SocialNetworkIcon.ViewValue = SocialNetwork.SocialNetworkIcon.Upload.DbValue
                Else
                    SocialNetwork.SocialNetworkIcon.ViewValue = ""
                End If
                SocialNetwork.SocialNetworkIcon.ViewCustomAttributes = ""

                ' UserID_Add
                If ew_NotEmpty(SocialNetwork.UserID_Add.CurrentValue) Then
                    ' Looks up the user's full name. For UserID_Add = 3 the query is SELECT
                    ' [FullName] FROM [dbo].[Users] WHERE ([UserID] = @UserID_Add) with parameter
                    ' 3. When no user row matches, the raw ID is shown; an empty ID gives DBNull.
                    sFilterWrk = "[UserID] = @UserID_Add"
                    ew_SqlParams("UserID_Add") = SocialNetwork.UserID_Add.CurrentValue
                    sSqlWrk = "SELECT [FullName] FROM [dbo].[Users]"
                    sWhereWrk = ""
                    ' With a single filter the AND branch is not taken; the filter is only wrapped
                    ' in parentheses.
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then sWhereWrk += " AND "
                        sWhereWrk += "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then sSqlWrk += " WHERE " & sWhereWrk
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    If drWrk.Read() Then
                        SocialNetwork.UserID_Add.ViewValue = drWrk("FullName")
                    Else
                        SocialNetwork.UserID_Add.ViewValue = SocialNetwork.UserID_Add.CurrentValue
                    End If
                    ' The temporary reader is closed here, before the UserID_Edit lookup below
                    ' opens its own.
                    Conn.CloseTempDataReader()
                Else
                    SocialNetwork.UserID_Add.ViewValue = System.DBNull.Value
                End If
                SocialNetwork.UserID_Add.ViewCustomAttributes = ""

                ' Date_Add
                SocialNetwork.Date_Add.ViewValue = SocialNetwork.Date_Add.CurrentValue
                ' The copied value is formatted by ew_FormatDateTime with format code 11, the same
                ' code used for Date_Edit.
                SocialNetwork.Date_Add.ViewValue = ew_FormatDateTime(SocialNetwork.Date_Add.ViewValue, 11)
                SocialNetwork.Date_Add.ViewCustomAttributes = ""

                ' UserID_Edit
                If ew_NotEmpty(SocialNetwork.UserID_Edit.CurrentValue) Then
                    ' Same lookup as for UserID_Add, but under its own parameter name, so the two
                    ' values stay apart in ew_SqlParams.
                    sFilterWrk = "[UserID] = @UserID_Edit"
                    ew_SqlParams("UserID_Edit") = SocialNetwork.UserID_Edit.CurrentValue
                    sSqlWrk = "SELECT [FullName] FROM [dbo].[Users]"
                    sWhereWrk = ""
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then sWhereWrk += " AND "
                        sWhereWrk += "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then sSqlWrk += " WHERE " & sWhereWrk
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    If drWrk.Read() Then
                        SocialNetwork.UserID_Edit.ViewValue = drWrk("FullName")
                    Else
                        SocialNetwork.UserID_Edit.ViewValue = SocialNetwork.UserID_Edit.CurrentValue
                    End If
                    Conn.CloseTempDataReader()
                Else
                    SocialNetwork.UserID_Edit.ViewValue = System.DBNull.Value
                End If
                SocialNetwork.UserID_Edit.ViewCustomAttributes = ""

                ' Date_Edit
                SocialNetwork.Date_Edit.ViewValue = SocialNetwork.Date_Edit.CurrentValue
                SocialNetwork.Date_Edit.ViewValue = ew_FormatDateTime(SocialNetwork.Date_Edit.ViewValue, 11)
                SocialNetwork.Date_Edit.ViewCustomAttributes = ""

                ' SocialNetworkName
                SocialNetwork.SocialNetworkName.LinkCustomAttributes = ""
                ' Plain text fields get no link and no tooltip.
                SocialNetwork.SocialNetworkName.HrefValue = ""
                SocialNetwork.SocialNetworkName.TooltipValue = ""

                ' SocialNetworkIcon
                SocialNetwork.SocialNetworkIcon.LinkCustomAttributes = ""
                If Not IsDBNull(SocialNetwork.SocialNetworkIcon.Upload.DbValue) Then
                    ' The link is the upload folder followed by the view value, or by the current
                    ' value when the view value is empty. For example, a folder of images/ and a
                    ' view value of fb.png give images/fb.png, opened in a new window.
                    SocialNetwork.SocialNetworkIcon.HrefValue = ew_UploadPathEx(False, SocialNetwork.SocialNetworkIcon.UploadPath) & IIf(ew_NotEmpty(SocialNetwork.SocialNetworkIcon.ViewValue), Convert.ToString(SocialNetwork.SocialNetworkIcon.ViewValue), Convert.ToString(SocialNetwork.SocialNetworkIcon.CurrentValue))
                    SocialNetwork.SocialNetworkIcon.LinkAttrs("target") = "_blank"
                    ' During an export the link is made absolute by ew_ConvertFullUrl, so it still
                    ' resolves outside the site.
                    If SocialNetwork.Export <> "" Then SocialNetwork.SocialNetworkIcon.HrefValue = ew_ConvertFullUrl(Convert.ToString(SocialNetwork.SocialNetworkIcon.HrefValue))
                Else
                    SocialNetwork.SocialNetworkIcon.HrefValue = ""
                End If
                SocialNetwork.SocialNetworkIcon.TooltipValue = ""

                ' UserID_Add
                SocialNetwork.UserID_Add.LinkCustomAttributes = ""
                SocialNetwork.UserID_Add.HrefValue = ""
                SocialNetwork.UserID_Add.TooltipValue = ""

                ' Date_Add
                SocialNetwork.Date_Add.LinkCustomAttributes = ""
                SocialNetwork.Date_Add.HrefValue = ""
                SocialNetwork.Date_Add.TooltipValue = ""

                ' UserID_Edit
                SocialNetwork.UserID_Edit.LinkCustomAttributes = ""
                SocialNetwork.UserID_Edit.HrefValue = ""
                SocialNetwork.UserID_Edit.TooltipValue = ""

                ' Date_Edit
                SocialNetwork.Date_Edit.LinkCustomAttributes = ""
                SocialNetwork.Date_Edit.HrefValue = ""
                SocialNetwork.Date_Edit.TooltipValue = ""
            End If

            ' Call Row Rendered event
            If (SocialNetwork.RowType <> EW_ROWTYPE_AGGREGATEINIT) Then ' Not aggregate init
                ' Row_Rendered is skipped only for aggregate-init rows.
                SocialNetwork.Row_Rendered()
            End If
        End Sub

        ' Setup export options
        Public Sub SetupExportOptions()
            ' Of the eight export links, only the printer-friendly one is made visible. The e-mail
            ' link embeds RecKey as JSON, so it depends on the constructor having already filled
            ' RecKey.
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
            item.Body = "<a name=""emf_SocialNetwork"" id=""emf_SocialNetwork"" href=""javascript:void(0)"" onclick=""ew_EmailDialogShow({lnk:'emf_SocialNetwork',hdr:ewLanguage.Phrase('ExportToEmail'),key:" & ew_ArrayToJsonAttr(RecKey) & ",sel:false})"">" & Language.Phrase("ExportToEmail") & "</a>"
            item.Visible = False

            ' Hide options for export
            If ew_NotEmpty(SocialNetwork.Export) Then
                ' While the page is itself being exported, every export link is hidden.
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
        ' Creates the page object, registers it as the current page and runs Page_Init. Page_Init
        ' may redirect to the login or list page before Page_Main is reached.
        SocialNetwork_view = New cSocialNetwork_view(Me)
        CurrentPage = SocialNetwork_view
        SocialNetwork_view.Page_Init()
        ' Output is buffered from here on, so later writes can still be cleared before a redirect.
        Response.Buffer = True

        ' Page Load
        ew_Header(False)
        SocialNetwork_view.Page_Main()
    End Sub

    '
    ' Page Unload event
    '
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Dispose calls Page_Terminate with no URL, which closes the connection and table objects
        ' without redirecting.
        If SocialNetwork_view IsNot Nothing Then SocialNetwork_view.Dispose()
    End Sub

#End Region

End Class
