''' <summary>
''' Web Forms page that shows one Language record. All work is delegated to the nested
''' czLanguage_view object created in Page_Load.
''' </summary>
Public Class zLanguageview
    Inherits AspNetMaker9_Travel_System_Centralized

    '
    ' Page Class
    '
    Public zLanguage_view As czLanguage_view

    '
    ' Page class for table
    '
    Public Class czLanguage_view
        Inherits AspNetMakerPage
        Implements IDisposable

        ' Work variables
        Private RsWrk As ArrayList
        ''' <summary>
        ''' Reader reused by both user-name lookups in RenderRow; each lookup opens it through
        ''' Conn.GetTempDataReader and closes it before the next one.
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
        ''' Key of the record being viewed, filled from the LanguageID query value; used in the
        ''' export links and passed as JSON to the e-mail export dialog.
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
                Return CType(ew_Session("Travel_System_Centralized_Message"), String)
            End Get
            Set(ByVal v As String)
                ' Appends to the text already in session rather than replacing it, so messages
                ' queued by earlier requests or steps are kept until ShowMessage writes them.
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

        Public Sub ShowMessage()
            Dim sHtml As String
            Dim sMessage As String = Message
            ' Message_Showing takes the text by reference and may change or blank it before the
            ' empty test decides whether anything is written.
            Message_Showing(sMessage, "")
            If ew_NotEmpty(sMessage) Then
                sHtml = "<p class=""ewMessage"">" + sMessage + "</p>"
                ew_Write(sHtml)
                ' Each of the three message kinds is cleared from session only after it has been
                ' written, so a message appears on exactly one rendered page.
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
                Dim sUrl As String = ew_CurrentPage() + "?"
                ' With tokens on, the page URL carries t=TableVar so IsPageRequest can check that
                ' later requests target this table.
                If zLanguage.UseTokenInUrl Then sUrl += "t=" + zLanguage.TableVar + "&" ' Add page token.
                Return sUrl
            End Get
        End Property

        ' Show Page Header
        Public Sub ShowPageHeader()
            Dim sHeader As String = PageHeader
            ' Page_DataRendering may change the header by reference; an empty result writes
            ' nothing.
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
            ' With tokens on, a request is valid only if a t value matches TableVar; a
            ' query-string t is checked after the form value and overrides it, and with neither
            ' present the request is rejected.
            If zLanguage.UseTokenInUrl Then
                Dim bValidRequest As Boolean = False
                If (ObjForm IsNot Nothing) Then
                    bValidRequest = (zLanguage.TableVar = ObjForm.GetValue("t"))
                End If
                If (ew_Get("t") <> "") Then
                    bValidRequest = (zLanguage.TableVar = ew_Get("t"))
                End If
                Return bValidRequest
            Else
                Return True
            End If
        End Function

        Public Shadows ReadOnly Property AspNetPage() As zLanguageview
            Get
                Return CType(m_ParentPage, zLanguageview)
            End Get
        End Property

        ' Global page object name (required for low level functions in aspnetmaker*.vb)
        Public Shadows Property zLanguage() As czLanguage
            Get
                ' Table objects are stored on the parent page, so this page object and the parent
                ' share one instance.
                Return ParentPage.zLanguage
            End Get
            Set(ByVal v As czLanguage)
                ParentPage.zLanguage = v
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

            ' Parent page and self are registered first because the Language, table and Users
            ' properties below read and write through ParentPage.
            m_ParentPage = APage
            m_Page = Me

            ' Page ID
            m_PageID = "view"

            ' Page object name
            m_PageObjName = "zLanguage_view"
            m_PageObjTypeName = "czLanguage_view"

            ' Language object
            If Language Is Nothing Then
                ' Created only when the parent page holds none yet, so an existing language object
                ' is reused.
                Language = New cLanguage(Me)
            End If

            ' Table object (zLanguage)
            If zLanguage Is Nothing Then zLanguage = New czLanguage(Me)

            ' Table object (Users)
            If Users Is Nothing Then Users = New cUsers(Me)

            ' Table name
            m_TableName = "Language"

            ' Initialize table object
            m_Table = zLanguage
            ' Registers the Language table as the current table for the shared library code.
            CurrentTable = zLanguage

            ' Initialize
            Dim sExport As String = ""

            ' Get export parameters
            If ew_NotEmpty(ew_Get("LanguageID")) Then
                RecKey("LanguageID") = ew_Get("LanguageID")
                ' Example: LanguageID 7 gives sExport "&LanguageID=7", so with PageUrl
                ' "view.aspx?" the print link is "view.aspx?export=print&LanguageID=7"; without a
                ' key the links carry only the export type.
                sExport = sExport & "&LanguageID=" & ew_UrlEncode(RecKey("LanguageID"))
            End If

            ' Export links
            ExportPrintUrl = PageUrl & "export=print" & sExport
            ExportHtmlUrl = PageUrl & "export=html" & sExport
            ExportExcelUrl = PageUrl & "export=excel" & sExport
            ExportWordUrl = PageUrl & "export=word" & sExport
            ExportXmlUrl = PageUrl & "export=xml" & sExport
            ExportCsvUrl = PageUrl & "export=csv" & sExport
            ExportPdfUrl = PageUrl & "export=pdf" & sExport
            ' Opened here and closed in Page_Terminate.
            If Conn Is Nothing Then
                Conn = New cConnection
            End If

            ' Export options
            ExportOptions = New cListOptions
            ' Export links are rendered as span items separated by two non-breaking spaces.
            ExportOptions.Tag = "span"
            ExportOptions.Separator = "&nbsp;&nbsp;"

        End Sub

#End Region

#Region "Page Class Functions"

        '
        ' Page_Init
        '
        Public Sub Page_Init()
            ' Security checks run in order: sign-in, user level for this table, view permission,
            ' then user ID; each failed check saves the current URL and redirects, which ends the
            ' request, so later steps run only for permitted users.
            Security = New cAdvancedSecurity(Me)

            ' Check security for current user
            If Not Security.IsLoggedIn Then
                ' AutoLogin is tried once before sending the user to the login page.
                Security.AutoLogin()
            End If
            If Not Security.IsLoggedIn Then
                ' The saved URL is what login.aspx returns to after a successful sign-in.
                Security.SaveLastUrl()
                Page_Terminate("login.aspx")
            End If
            ' The table permission events wrap the load of the current user's level for the
            ' Language table, so CanView below reflects that level.
            Security.TablePermission_Loading()
            Security.LoadCurrentUserLevel(TableName)
            Security.TablePermission_Loaded()
            If Not Security.IsLoggedIn Then
                Security.SaveLastUrl()
                Page_Terminate("login.aspx")
            End If
            ' A signed-in user without view permission is sent to the list page, not the login
            ' page.
            If Not Security.CanView Then
                Security.SaveLastUrl()
                Page_Terminate("zLanguagelist.aspx")
            End If
            ' The user ID is loaded only for a signed-in user; the events around it run either
            ' way.
            Security.UserID_Loading()
            If Security.IsLoggedIn Then Security.LoadUserID()
            Security.UserID_Loaded()

            ' Get export parameters
            If ew_Get("export") <> "" Then
                ' A query-string export type wins over a posted one; with neither, the current URL
                ' is kept so an export can return to this page.
                zLanguage.Export = ew_Get("export")
            ElseIf ew_Post("exporttype") <> "" Then
                zLanguage.Export = ew_Post("exporttype")
            Else
                zLanguage.ExportReturnUrl = ew_CurrentUrl()
            End If
            ' These globals are read by the page header, set before ew_Header is called in the
            ' outer Page_Load.
            gsExport = zLanguage.Export ' Get export parameter, used in header
            gsExportFile = zLanguage.TableVar ' Get export file, used in header
            If ew_Get("LanguageID") <> "" Then
                ' Export file name is TableVar, then "_" and the LanguageID when one is given, for
                ' example TableVar_7.
                If gsExportFile <> "" Then gsExportFile &= "_"
                gsExportFile &= ew_Get("LanguageID")
            End If

            ' Setup export options
            SetupExportOptions()
            ' Export options are built after the export type is known, since SetupExportOptions
            ' hides them all during an export.
            ParentPage.Page_Loading()

            ' Page Load event
            Page_Load()

        End Sub

        '
        ' Page_Terminate
        '
        Public Sub Dispose() Implements IDisposable.Dispose
            Page_Terminate("")
        End Sub
        ''' <summary>
        ''' Runs the unload, unloaded and redirecting events, closes the connection and disposes
        ''' both table objects before any redirect; Dispose calls it with "" so only cleanup
        ''' happens.
        ''' </summary>
        Public Sub Page_Terminate(ByVal url As String)

            ' Page Unload event
            Page_Unload()
            ' Page_Redirecting gets the url by reference, but the redirect below uses this
            ' method's own copy.
            ParentPage.Page_Unloaded()

            ' Page Redirecting event
            Page_Redirecting(url)

            ' Close connection
            Conn.Dispose()

            ' Cleanup (for backward compatibility only)
            zLanguage.Dispose()
            Users.Dispose()

            ' Go to URL if specified
            If ew_NotEmpty(url) Then
                ' The response is cleared so buffered output is not sent with the redirect.
                System.Web.HttpContext.Current.Response.Clear()
                System.Web.HttpContext.Current.Response.Redirect(url)
            End If

        End Sub

        '
        ' Page main
        '
        Public Sub Page_Main()
            Dim sReturnUrl As String = ""
            ' A request failing the table token check goes back to the list page.
            If IsPageRequest() Then ' Validate request
                ' A LanguageID in the query string becomes the key used by zLanguage.KeyFilter in
                ' LoadRow and is kept in RecKey.
                If ew_Get("LanguageID") <> "" Then
                    zLanguage.LanguageID.QueryStringValue = ew_Get("LanguageID")
                    RecKey("LanguageID") = zLanguage.LanguageID.QueryStringValue
                Else
                    ' Without a key the page cannot show a record, so the return URL is set; the
                    ' redirect happens after the load attempt.
                    sReturnUrl = "zLanguagelist.aspx" ' Return to list
                End If

                ' Load current record
                zLanguage.CurrentAction = "I" ' Display form
                ' CurrentAction is set to "I" just above, so the display branch is the one that
                ' runs.
                Select Case zLanguage.CurrentAction
                    Case "I" ' Get a record to display
                        If Not LoadRow() Then ' Load record based on key
                            ' "NoRecord" is added only when no other message is queued; if LoadRow
                            ' failed with a database error, that error text is shown alone.
                            If ew_Empty(SuccessMessage) AndAlso ew_Empty(FailureMessage) Then
                                FailureMessage = Language.Phrase("NoRecord") ' Set no record message
                            End If
                            ' Missing record or failed query both send the user back to the list
                            ' page.
                            sReturnUrl = "zLanguagelist.aspx" ' No matching record, return to list
                        End If
                End Select
            Else
                sReturnUrl = "zLanguagelist.aspx" ' Not page request, return to list
            End If
            ' Any return URL set above redirects here, and the redirect ends the request, so
            ' RenderRow runs only for a loaded record.
            If sReturnUrl <> "" Then Page_Terminate(sReturnUrl)

            ' Render row
            zLanguage.RowType = EW_ROWTYPE_VIEW ' View
            ' Attributes are reset before rendering so values left from earlier rendering do not
            ' carry over.
            zLanguage.ResetAttrs()
            RenderRow()

        End Sub

        '
        ' Load row based on key values
        '
        Public Function LoadRow() As Boolean
            ' Filter comes from the key values set in Page_Main; Row_Selecting may change it by
            ' reference before it is used.
            Dim sFilter As String = zLanguage.KeyFilter

            ' Call Row Selecting event
            zLanguage.Row_Selecting(sFilter)

            ' Load SQL based on filter
            zLanguage.CurrentFilter = sFilter
            ' zLanguage.SQL is built from CurrentFilter set just above, so the order of these two
            ' steps matters.
            Dim sSql As String = zLanguage.SQL
            Dim res As Boolean = False
            Dim dr As SqlClient.SqlDataReader = Nothing
            Try
                dr = Conn.GetTempDataReader(sSql)
                ' Only the first row is read; no row returns False without a message, leaving
                ' Page_Main to add one.
                If Not dr.Read() Then
                    res = False
                Else
                    LoadRowValues(dr) ' Load row values
                    res = True
                End If
            Catch ex As Exception
                ' A database error is turned into a failure message and a False result instead of
                ' an exception.
                FailureMessage = ex.Message
                res = False
            Finally
                ' The temporary reader is closed on every path, including after an error.
                Conn.CloseTempDataReader()
            End Try
            Return res
        End Function

        '
        ' Load row values from recordset
        '
        Public Sub LoadRowValues(ByRef dr As SqlClient.SqlDataReader)
            ' A null reader leaves the field values unchanged.
            If dr Is Nothing Then Return
            ' Row_Selected may change the row dictionary before its columns are copied into the
            ' field objects.
            Dim row As System.Collections.Specialized.OrderedDictionary = Conn.GetRow(dr)

            ' Call Row Selected event
            zLanguage.Row_Selected(row)
            ' Each column is copied into the field of the same name; the view values are built
            ' from these in RenderRow.
            zLanguage.LanguageID.DbValue = row("LanguageID")
            zLanguage.LanguageName.DbValue = row("LanguageName")
            zLanguage.LanguageCode.DbValue = row("LanguageCode")
            zLanguage.Description.DbValue = row("Description")
            zLanguage.LanguageIcon.DbValue = row("LanguageIcon")
            zLanguage.UserID_Add.DbValue = row("UserID_Add")
            zLanguage.Date_Add.DbValue = row("Date_Add")
            zLanguage.UserID_Edit.DbValue = row("UserID_Edit")
            zLanguage.Date_Edit.DbValue = row("Date_Edit")
        End Sub

        '
        ' Render row values based on field settings
        '
        Public Sub RenderRow()

            ' Initialize URLs
            AddUrl = zLanguage.AddUrl
            ' Action URLs are taken from the table object on every render so the page's links
            ' match the loaded record.
            EditUrl = zLanguage.EditUrl
            CopyUrl = zLanguage.CopyUrl
            DeleteUrl = zLanguage.DeleteUrl
            ListUrl = zLanguage.ListUrl

            ' Call Row_Rendering event
            zLanguage.Row_Rendering()

            ' Only the view row type is handled; Page_Main sets it just before calling this
            ' method.
            If (zLanguage.RowType = EW_ROWTYPE_VIEW) Then  ' View row

                ' LanguageID
                zLanguage.LanguageID.ViewValue = zLanguage.LanguageID.CurrentValue
                zLanguage.LanguageID.ViewCustomAttributes = ""

                ' LanguageName
                zLanguage.LanguageName.ViewValue = zLanguage.LanguageName.CurrentValue
                zLanguage.LanguageName.ViewCustomAttributes = ""

                ' LanguageCode
                zLanguage.LanguageCode.ViewValue = zLanguage.LanguageCode.CurrentValue
                zLanguage.LanguageCode.ViewCustomAttributes = ""

                ' Description
                zLanguage.Description.ViewValue = zLanguage.Description.CurrentValue
                zLanguage.Description.ViewCustomAttributes = ""

                ' LanguageIcon
                zLanguage.LanguageIcon.ViewValue = zLanguage.LanguageIcon.CurrentValue
                zLanguage.LanguageIcon.ViewCustomAttributes = ""

                ' UserID_Add
                If ew_NotEmpty(zLanguage.UserID_Add.CurrentValue) Then
                    ' The stored user ID is shown as the user's FullName; the ID is passed as the
                    ' parameter @UserID_Add through ew_SqlParams rather than placed in the SQL
                    ' text.
                    sFilterWrk = "[UserID] = @UserID_Add"
                    ew_SqlParams("UserID_Add") = zLanguage.UserID_Add.CurrentValue
                    sSqlWrk = "SELECT [FullName] FROM [dbo].[Users]"
                    sWhereWrk = ""
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then sWhereWrk += " AND "
                        sWhereWrk += "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then sSqlWrk += " WHERE " & sWhereWrk
                    ' The query built is SELECT [FullName] FROM [dbo].[Users] WHERE ([UserID] =
                    ' @UserID_Add).
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    ' If no user matches, the raw ID is shown instead of a name.
                    If drWrk.Read() Then
                        zLanguage.UserID_Add.ViewValue = drWrk("FullName")
                    Else
                        zLanguage.UserID_Add.ViewValue = zLanguage.UserID_Add.CurrentValue
                    End If
                    ' The shared temporary reader is closed before the UserID_Edit lookup opens it
                    ' again.
                    Conn.CloseTempDataReader()
                Else
                    ' An empty user ID is shown as DBNull with no lookup.
                    zLanguage.UserID_Add.ViewValue = System.DBNull.Value
                End If
                zLanguage.UserID_Add.ViewCustomAttributes = ""

                ' Date_Add
                zLanguage.Date_Add.ViewValue = zLanguage.Date_Add.CurrentValue
                ' The raw date is copied first, then replaced by its formatted form from
                ' ew_FormatDateTime with format code 11.
                zLanguage.Date_Add.ViewValue = ew_FormatDateTime(zLanguage.Date_Add.ViewValue, 11)
                zLanguage.Date_Add.ViewCustomAttributes = ""

                ' UserID_Edit
                If ew_NotEmpty(zLanguage.UserID_Edit.CurrentValue) Then
                    ' Same lookup as UserID_Add, with its own parameter name so both values can
                    ' sit in ew_SqlParams.
                    sFilterWrk = "[UserID] = @UserID_Edit"
                    ew_SqlParams("UserID_Edit") = zLanguage.UserID_Edit.CurrentValue
                    sSqlWrk = "SELECT [FullName] FROM [dbo].[Users]"
                    sWhereWrk = ""
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then sWhereWrk += " AND "
                        sWhereWrk += "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then sSqlWrk += " WHERE " & sWhereWrk
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    If drWrk.Read() Then
                        zLanguage.UserID_Edit.ViewValue = drWrk("FullName")
                    Else
                        zLanguage.UserID_Edit.ViewValue = zLanguage.UserID_Edit.CurrentValue
                    End If
                    Conn.CloseTempDataReader()
                Else
                    zLanguage.UserID_Edit.ViewValue = System.DBNull.Value
                End If
                zLanguage.UserID_Edit.ViewCustomAttributes = ""

                ' Date_Edit
                zLanguage.Date_Edit.ViewValue = zLanguage.Date_Edit.CurrentValue
                zLanguage.Date_Edit.ViewValue = ew_FormatDateTime(zLanguage.Date_Edit.ViewValue, 11)
                zLanguage.Date_Edit.ViewCustomAttributes = ""

                ' LanguageID
                zLanguage.LanguageID.LinkCustomAttributes = ""
                ' No field gets a link or tooltip; all are cleared so values from earlier
                ' rendering are not reused.
                zLanguage.LanguageID.HrefValue = ""
                zLanguage.LanguageID.TooltipValue = ""

                ' LanguageName
                zLanguage.LanguageName.LinkCustomAttributes = ""
                zLanguage.LanguageName.HrefValue = ""
                zLanguage.LanguageName.TooltipValue = ""

                ' LanguageCode
                zLanguage.LanguageCode.LinkCustomAttributes = ""
                zLanguage.LanguageCode.HrefValue = ""
                zLanguage.LanguageCode.TooltipValue = ""

                ' Description
                zLanguage.Description.LinkCustomAttributes = ""
                zLanguage.Description.HrefValue = ""
                zLanguage.Description.TooltipValue = ""

                ' LanguageIcon
                zLanguage.LanguageIcon.LinkCustomAttributes = ""
                zLanguage.LanguageIcon.HrefValue = ""
                zLanguage.LanguageIcon.TooltipValue = ""

                ' UserID_Add
                zLanguage.UserID_Add.LinkCustomAttributes = ""
                zLanguage.UserID_Add.HrefValue = ""
                zLanguage.UserID_Add.TooltipValue = ""

                ' Date_Add
                zLanguage.Date_Add.LinkCustomAttributes = ""
                zLanguage.Date_Add.HrefValue = ""
                zLanguage.Date_Add.TooltipValue = ""

                ' UserID_Edit
                zLanguage.UserID_Edit.LinkCustomAttributes = ""
                zLanguage.UserID_Edit.HrefValue = ""
                zLanguage.UserID_Edit.TooltipValue = ""

                ' Date_Edit
                zLanguage.Date_Edit.LinkCustomAttributes = ""
                zLanguage.Date_Edit.HrefValue = ""
                zLanguage.Date_Edit.TooltipValue = ""
            End If

            ' Call Row Rendered event
            If (zLanguage.RowType <> EW_ROWTYPE_AGGREGATEINIT) Then ' Not aggregate init
                ' Row_Rendered is skipped only for the aggregate-init row type.
                zLanguage.Row_Rendered()
            End If
        End Sub

        ' Setup export options
        Public Sub SetupExportOptions()
            ' Every export type gets an item, but only printer-friendly is made visible below.
            Dim item As cListOption

            ' Printer friendly
            item = ExportOptions.Add("print")
            ' Each link uses an export URL built in the constructor, so the record key travels
            ' with the export.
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
            ' The e-mail item opens a client-side dialog and passes RecKey as JSON, so the mailed
            ' export covers the same record.
            item.Body = "<a name=""emf_zLanguage"" id=""emf_zLanguage"" href=""javascript:void(0)"" onclick=""ew_EmailDialogShow({lnk:'emf_zLanguage',hdr:ewLanguage.Phrase('ExportToEmail'),key:" & ew_ArrayToJsonAttr(RecKey) & ",sel:false})"">" & Language.Phrase("ExportToEmail") & "</a>"
            item.Visible = False

            ' Hide options for export
            If ew_NotEmpty(zLanguage.Export) Then
                ' During an export every option is hidden so the links do not appear in the
                ' exported output.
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
        ' Order matters: the page object is built and registered as CurrentPage, Page_Init runs
        ' security checks and may redirect, then buffering and the header, then Page_Main loads
        ' and renders the record.
        zLanguage_view = New czLanguage_view(Me)
        CurrentPage = zLanguage_view
        zLanguage_view.Page_Init()
        ' Buffered output lets Page_Terminate clear the response before a redirect issued from
        ' Page_Main.
        Response.Buffer = True

        ' Page Load
        ew_Header(False)
        zLanguage_view.Page_Main()
    End Sub

    '
    ' Page Unload event
    '
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Dispose calls Page_Terminate with no URL, which only closes the connection and table
        ' objects.
        If zLanguage_view IsNot Nothing Then zLanguage_view.Dispose()
    End Sub

#End Region

End Class
