' Shows one LogUsers record read-only, chosen by the Id in the query string. Page_Load builds a
' cLogUsers_view and makes it the current page. It then runs Page_Init, which checks security and
' sets up export links, and Page_Main, which loads the row through LoadRow and LoadRowValues and
' turns its values into view values in RenderRow. When no Id is given, no row matches or the page
' token does not match, Page_Main calls Page_Terminate with the list page, which raises the unload
' events, disposes the connection and table objects and redirects. Page_Unload disposes the page
' object, which runs Page_Terminate with an empty URL, so no redirect happens.
Partial Public Class LogUsersview
    Inherits AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' It is Nothing until Page_Load assigns it, which is why Page_Unload checks it before
    ''' disposing.
    ''' </summary>
    Public LogUsers_view As cLogUsers_view

    '
    ' Page_Load
    '
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Create page object
        LogUsers_view = New cLogUsers_view(Me)

        ' Page init
        CurrentPage = LogUsers_view
        ' CurrentPage is assigned before Page_Init runs, so this object is already the current
        ' page while security and export setup execute.
        LogUsers_view.Page_Init()

        ' Buffer Response
        Response.Buffer = True

        ' Page main
        Call ew_Header(False)
        ' Response.Redirect(url) ends the response, so when Page_Init redirects to the login or
        ' list page, Page_Main does not run.
        LogUsers_view.Page_Main()
    End Sub

    '
    ' Page_Unload
    '
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Dispose runs Page_Terminate with an empty URL, so the unload events fire and resources
        ' are released without a redirect.
        If LogUsers_view IsNot Nothing Then
            LogUsers_view.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' The page object for the view. It holds the export URLs and paging fields, reads messages
    ''' from session, and reaches LogUsers and Users through the parent page, so all page objects of
    ''' one request share one instance of each table object.
    ''' </summary>
    Public Class cLogUsers_view
        Inherits AspNetMaker9_Travel_System_Centralized.AspNetMakerPage
        Implements IDisposable

        ' Message
         Public Property Message As String
            Get
                ' Messages live in session, so a message set before a redirect is still pending
                ' when the next page calls ShowMessage.
                Return ew_Session("Travel_System_Centralized_Message")
            End Get
            Set(ByVal v As String)
                ' The setter does not store v itself; it hands v and the current session value to
                ' ew_AddMessage.
                Call ew_AddMessage(ew_Session("Travel_System_Centralized_Message"), v)
            End Set
        End Property

        ' Failure Message
         Public Property FailureMessage As String
            Get
                ' This uses the same session pattern as Message but under its own key, so failure
                ' text is written with its own CSS class.
                Return ew_Session("Travel_System_Centralized_Failure_Message")
            End Get
            Set(ByVal v As String)
                Call ew_AddMessage(ew_Session("Travel_System_Centralized_Failure_Message"), v)
            End Set
        End Property

        ' Success Message
         Public Property SuccessMessage As String
            Get
                Return ew_Session("Travel_System_Centralized_Success_Message")
            End Get
            Set(ByVal v As String)
                Call ew_AddMessage(ew_Session("Travel_System_Centralized_Success_Message"), v)
            End Set
        End Property

        ' Show message
        Public Sub ShowMessage()
            ' Each of the three messages passes through Message_Showing with a type of "",
            ' "success" or "failure". It is written only when non-empty, and its session key is
            ' then cleared so it shows once.
            Dim sMessage As String, sSuccessMessage As String, sFailureMessage As String
            sMessage = Message
            Message_Showing(sMessage, "")
            If ew_NotEmpty(sMessage) Then
                ew_Write("<p class=""ewMessage"">" & sMessage & "</p>")
                ' Clearing writes to session directly rather than through the property, because
                ' the setter hands the value to ew_AddMessage instead of storing it.
                ew_Session("Travel_System_Centralized_Message") = "" ' Clear message
            End If
            sSuccessMessage = SuccessMessage
            Message_Showing(sSuccessMessage, "success")
            If ew_NotEmpty(sSuccessMessage) Then
                ew_Write("<p class=""ewSuccessMessage"">" & sSuccessMessage & "</p>")
                ew_Session("Travel_System_Centralized_Success_Message") = "" ' Clear message
            End If
            sFailureMessage = FailureMessage
            Message_Showing(sFailureMessage, "failure")
            If ew_NotEmpty(sFailureMessage) Then
                ew_Write("<p class=""ewErrorMessage"">" & sFailureMessage & "</p>")
                ew_Session("Travel_System_Centralized_Failure_Message") = "" ' Clear message
            End If

        End Sub

        ' Page URL
        Public ReadOnly Property PageUrl As String
            Get
                ' The result always ends in "?" or "&", so callers append a parameter directly.
                ' With a token it is the current page, "?t=", TableVar and "&". The constructor
                ' then adds, for example, "export=print".
                Dim sUrl As String = ew_CurrentPage() & "?"
                If LogUsers.UseTokenInUrl Then sUrl = sUrl & "t=" & LogUsers.TableVar & "&" ' Add page token
                Return sUrl
            End Get
        End Property

        ' Show Page Header
        Public Sub ShowPageHeader()
            Dim sHeader As String
            ' Page_DataRendering receives the header by reference and may change it; a paragraph
            ' is written only if the result is non-empty.
            sHeader = PageHeader
            Page_DataRendering(sHeader)
            If ew_NotEmpty(sHeader) Then ' Header exists, display
                ew_Write("<p class=""aspnetmaker"">" & sHeader & "</p>")
            End If

        End Sub

        ' Show Page Footer
        Public Sub ShowPageFooter()
            Dim sFooter As String
            sFooter = PageFooter
            ' Same flow as the header, with the footer passed to Page_DataRendered.
            Page_DataRendered(sFooter)
            If ew_NotEmpty(sFooter) Then ' Footer exists, display
                ew_Write("<p class=""aspnetmaker"">" & sFooter & "</p>")
            End If
        End Sub

        ' Validate page request
        Public Function IsPageRequest() As Boolean
            ' Without a URL token every request counts as this page's. With tokens, a query-string
            ' "t" is checked last and so overrides the posted form value. If ObjForm is Nothing
            ' and the query string has no "t", the result is False.
            If LogUsers.UseTokenInUrl Then
                Dim bPageRequest As Boolean = False
                If (ObjForm IsNot Nothing) Then
                    bPageRequest = (LogUsers.TableVar = ObjForm.GetValue("t"))
                End If
                If ew_Get("t") <> "" Then
                    bPageRequest = (LogUsers.TableVar = ew_Get("t"))
                End If
                Return bPageRequest
            Else
                Return True
            End If
        End Function

        ' Current page
        Public ReadOnly Property AspNetPage As LogUsersview
            Get
                ' m_ParentPage is the page passed to the constructor, so this cast holds only when
                ' that page is a LogUsersview.
                Return CType(m_ParentPage, LogUsersview)
            End Get
        End Property

        ' LogUsers
         Public Property LogUsers As AspNetMaker9_Travel_System_Centralized.cLogUsers
            Get
                ' The table object is kept on the parent page, not here, so the constructor's
                ' Nothing check reuses an instance the parent already has.
                Return Me.ParentPage.LogUsers
            End Get
            Set(value As AspNetMaker9_Travel_System_Centralized.cLogUsers)
                Me.ParentPage.LogUsers = value
            End Set
        End Property

        ' Users
        Public Property Users As AspNetMaker9_Travel_System_Centralized.cUsers
            Get
                Return Me.ParentPage.Users
            End Get
            Set(value As AspNetMaker9_Travel_System_Centralized.cUsers)
                Me.ParentPage.Users = value
            End Set
        End Property

        ' Page class constructor
        Sub New(ByRef APage As AspNetMaker9_Travel_System_Centralized)
            ' m_ParentPage is assigned before the table objects are checked, since the LogUsers
            ' and Users properties read and write through ParentPage.
            m_ParentPage = APage
            m_Page = Me
            m_PageID = "view"
            m_PageObjName = "LogUsers_view"
            m_PageObjTypeName = "cLogUsers_view"

            ' Initialize Language object
            If Language Is Nothing Then
                Language = New AspNetMaker9_Travel_System_Centralized.cLanguage(Me)
            End If

            ' Initialize table object
            If LogUsers Is Nothing Then
                LogUsers = New AspNetMaker9_Travel_System_Centralized.cLogUsers(Me)
            End If

            ' Initialize table object
            If Users Is Nothing Then
                Users = New AspNetMaker9_Travel_System_Centralized.cUsers(Me)
            End If

            ' Table name
            m_TableName = "LogUsers"

            ' Table object
            m_Table = LogUsers
            ' LogUsers becomes both m_Table and the global CurrentTable, so code working on the
            ' current table acts on this log table.
            CurrentTable = LogUsers
            Dim sExport As String

            ' Export URLs
            sExport = ""
            ' The Id is stored in RecKey and URL-encoded into every export link. For example,
            ' Id=42 with no token makes ExportPrintUrl the current page plus
            ' "?export=print&Id=42". With no Id, sExport stays empty and the links carry only the
            ' export type.
            If ew_NotEmpty(ew_Get("Id")) Then
                 RecKey("Id") = ew_Get("Id")
                 sExport &= "&Id=" & ew_UrlEncode(RecKey("Id"))
            End If
            ExportPrintUrl = PageUrl & "export=print" & sExport
            ExportHtmlUrl = PageUrl & "export=html" & sExport
            ExportExcelUrl = PageUrl & "export=excel" & sExport
            ExportWordUrl = PageUrl & "export=word" & sExport
            ExportXmlUrl = PageUrl & "export=xml" & sExport
            ExportCsvUrl = PageUrl & "export=csv" & sExport
            ExportPdfUrl = PageUrl & "export=pdf" & sExport

            ' Open connection to the database
            If Conn Is Nothing Then
                ' A connection is created only when none exists yet; Page_Terminate disposes it.
                Conn = New cConnection()
            End If

            ' Export options
            ExportOptions = New cListOptions
            ' Tag and Separator set how the export links are wrapped and spaced when the options
            ' are rendered.
            ExportOptions.Tag = "span"
            ExportOptions.Separator = "&nbsp;&nbsp;"

        End Sub
        '
        '  Page_Init
        ' 
        Sub Page_Init()

            ' Security
            Security = New cAdvancedSecurity(Me)
            ' An anonymous user gets one AutoLogin attempt. If still not logged in, the requested
            ' URL is saved and the user is sent to login.aspx.
            If Not Security.IsLoggedIn() Then
                Call Security.AutoLogin()
            End If
            If Not Security.IsLoggedIn() Then
                Call Security.SaveLastUrl()
                Call Page_Terminate("login.aspx")
            End If
            ' The user level for this table loads between the TablePermission_Loading and
            ' TablePermission_Loaded hooks, and login is checked again afterwards.
            Security.TablePermission_Loading()
            Security.LoadCurrentUserLevel(Me.TableName)
            Security.TablePermission_Loaded()
            If Not Security.IsLoggedIn() Then
                Call Security.SaveLastUrl()
                Call Page_Terminate("login.aspx")
            End If
            ' A logged-in user without view rights is sent to the list page rather than the login
            ' page.
            If Not Security.CanView Then
                Call Security.SaveLastUrl()
                Call Page_Terminate("LogUserslist.aspx")
            End If

            Security.UserID_Loading()
            ' The user ID is loaded only for a logged-in user, between its two hook calls.
            If Security.IsLoggedIn() Then Call Security.LoadUserID()
            Security.UserID_Loaded()

			' Get export parameters
            If ew_Get("export") <> "" Then
                ' A query-string export takes precedence over a posted exporttype. When neither is
                ' given, the current URL is kept as the export return target.
                LogUsers.Export = ew_Get("export")
            ElseIf ew_Post("exporttype") <> "" Then
                LogUsers.Export = ew_Post("exporttype")
            Else
                LogUsers.ExportReturnUrl = ew_CurrentUrl()
            End If
            gsExport = LogUsers.Export ' Get export parameter, used in header
            gsExportFile = LogUsers.TableVar ' Get export file, used in header

			' Get custom export parameters
            If ew_Get("Id") <> "" Then
                ' The export file name is TableVar, then "_", then the Id; for example, Id 42
                ' appends "_42". The underscore is added only when a name is already present.
                If gsExportFile <> "" Then gsExportFile &= "_"
                gsExportFile &= ew_Get("Id")
            End If

			' Setup export options
            Call SetupExportOptions()

            ' SetupExportOptions has already run after LogUsers.Export was set, which it needs to
            ' hide the links in export mode. The global loading hook and then the page's own
            ' Page_Load run last.
            ParentPage.Page_Loading()

            ' Page Load event
            Call Page_Load()
        End Sub

        '
        '  Page class destructor
        '
        Public Sub Dispose() Implements IDisposable.Dispose
            ' A dispose and a redirect both go through Page_Terminate, so the release steps are
            ' the same on either path.
            Call Page_Terminate("")
        End Sub

        '
        '  Page_Terminate
        ' 
        Sub Page_Terminate(ByVal url As String)
            ' Page Unload event
            Call Page_Unload()

            ' Global page unloaded event
            ParentPage.Page_Unloaded()

            ' Page Redirecting event
            Call Page_Redirecting(url)

            ' Close connection
            Conn.Dispose()
            ' Conn, LogUsers and Users are disposed only after the events, so Page_Unload and
            ' Page_Redirecting can still use them.
            LogUsers.Dispose()
            Users.Dispose()

            ' Go to url if defined
            If ew_NotEmpty(url) Then
                ' url is passed ByRef to Page_Redirecting, so that hook can change or blank the
                ' target before this check. An empty url means no redirect. The buffered output is
                ' cleared first, so no page content precedes the redirect.
                HttpContext.Current.Response.Clear()
                HttpContext.Current.Response.Redirect(url)
            End If
        End Sub
        ' Private variables
		Private RsWrk As ArrayList
		Private drWrk As System.Data.Common.DbDataReader
		Private sSqlWrk As String
		Private sWhereWrk As String
		Private sFilterWrk As String
		Private arwrk As String()
		Private alwrk As ArrayList
		Private odwrk As System.Collections.Specialized.OrderedDictionary

        ' Multi column values
		Private armultiwrk As String()
        ''' <summary>
        ''' These URLs start empty. RenderRow fills AddUrl, EditUrl, CopyUrl, DeleteUrl and ListUrl
        ''' from the table object, and the constructor fills the export URLs.
        ''' </summary>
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
        ''' <summary>
        ''' Both start empty and are written only if Page_DataRendering or Page_DataRendered fills
        ''' them.
        ''' </summary>
        Public PageHeader As String = ""
        Public PageFooter As String = ""
        ''' <summary>
        ''' Paging fields read by SetUpStartRec; a DisplayRecs of zero makes it return without
        ''' computing anything.
        ''' </summary>
        Public DisplayRecs As Integer
        Public StartRec As Integer
        Public StopRec As Integer
        Public TotalRecs As Integer
        Public RecRange As Integer
        Public RecCnt As Integer
        ''' <summary>
        ''' RecKey maps key field names to values. The constructor and Page_Main store Id in it, and
        ''' the email export option serializes it to JSON.
        ''' </summary>
        Public RecKey As Hashtable = New Hashtable
        Public SearchWhere As String = "" ' Search WHERE clause
        Public DbMasterFilter As String ' Master filter
        Public DbDetailFilter As String ' Detail filter
        Public MasterRecordExists As Boolean
        Public ExportOptions As cListOptions ' Export options
        Public Pager As Object

        '
        '  Page Main
        ' 
        Sub Page_Main()
            ' sReturnUrl stays empty only when the request is this page's, an Id is given and its
            ' row loads. Every other path ends in a redirect to the list page.
            Dim sReturnUrl As String = ""

            ' Load current record
            If IsPageRequest() Then ' Load by query string parameters

                ' Get the key from Query String
                If ew_Get("Id") <> "" Then
                   ' RecKey receives the field's QueryStringValue read back from the field, not
                   ' the raw query text.
                   LogUsers.Id.QueryStringValue = ew_Get("Id")
                    RecKey("Id") = LogUsers.Id.QueryStringValue
                Else
                    ' Without an Id the row load below still runs, and the redirect to the list
                    ' follows afterwards.
                    sReturnUrl = "LogUserslist.aspx" ' Return to list

                End If
                ' The action is set to "I" just before the Select, so the display branch is the
                ' one taken.
                LogUsers.CurrentAction = "I" ' Display form
                Select Case LogUsers.CurrentAction
                    Case "I" ' Get a record to display

                        If Not LoadRow() Then ' Load record based on key

                            ' Set no record message
                            If ew_Empty(SuccessMessage) AndAlso ew_Empty(FailureMessage) Then
                                ' The no-record text is set only when nothing else is pending, so
                                ' a query error message left by LoadRow is kept.
                                FailureMessage = Language.Phrase("NoRecord")
                            End If
                            sReturnUrl = "LogUserslist.aspx" ' No matching record, return to list
                        End If

                End Select

            Else
                sReturnUrl = "LogUserslist.aspx" ' Return to list

            End If

            ' Return to caller
            If sReturnUrl <> "" Then
                Call Page_Terminate(sReturnUrl)
            End If

            ' Render row
            LogUsers.RowType = EW_ROWTYPE_VIEW
            ' The row type is set to view and attributes are reset before RenderRow, which fills
            ' view values only for EW_ROWTYPE_VIEW.
            LogUsers.ResetAttrs()
            Call RenderRow()
        End Sub

        ' Set up starting record parameters
        Sub SetUpStartRec()
            ' Returning at zero also keeps the integer divisions below from dividing by zero.
            If DisplayRecs = 0 Then
                Return
            End If
			If IsPageRequest() Then
				If ew_Get("start") <> "" AndAlso IsNumeric(ew_Get("start")) Then
					StartRec = ew_ConvertToInt(ew_Get("start"))
					LogUsers.StartRecordNumber = StartRec
				ElseIf ew_Get("pageno") <> "" AndAlso IsNumeric(ew_Get("pageno")) Then
					Dim pageNo As Integer = ew_ConvertToInt(ew_Get("pageno"))
					' A page number becomes that page's first record, clamped to the first record
					' of the last page. For example, DisplayRecs 10, TotalRecs 25 and pageno 5
					' give 41, clamped to ((25-1)\10)*10+1 = 21.
					StartRec = (pageNo-1)*DisplayRecs+1
					If StartRec <= 0 Then
						StartRec = 1
					ElseIf StartRec >= ((TotalRecs-1) \ DisplayRecs) * DisplayRecs + 1 Then
						StartRec = ((TotalRecs-1) \ DisplayRecs) * DisplayRecs + 1
					End If
					LogUsers.StartRecordNumber = StartRec
				End If
			End If
	        ' StartRec is always re-read from LogUsers.StartRecordNumber, whether or not the query
	        ' string set it above.
	        StartRec = LogUsers.StartRecordNumber

			' Check if correct start record counter
			If StartRec <= 0 Then ' Avoid invalid start record counter
				StartRec = 1 ' Reset start record counter
				LogUsers.StartRecordNumber = StartRec
			ElseIf StartRec > TotalRecs Then ' Avoid starting record > total records
				' Past the end, for example TotalRecs 25, DisplayRecs 10 and StartRec 30, it moves
				' to 21, the last page's first record.
				StartRec = ((TotalRecs-1) \ DisplayRecs) * DisplayRecs+1 ' Point to last page first record
				LogUsers.StartRecordNumber = StartRec
			ElseIf ((StartRec-1) Mod DisplayRecs <> 0) Then
				' A start inside a page snaps back to that page's first record. For example,
				' DisplayRecs 10 and StartRec 17 give ((17-1)\10)*10+1 = 11.
				StartRec = ((StartRec-1) \ DisplayRecs) * DisplayRecs+1 ' Point to page boundary
				LogUsers.StartRecordNumber = StartRec
			End If
        End Sub

        ' Load row based on key values
        Function LoadRow() As Boolean
			Dim dr As SqlClient.SqlDataReader = Nothing
			' The filter comes from the key fields. Row_Selecting is called with it before it
			' becomes CurrentFilter, and the SQL is then built from CurrentFilter.
			Dim sFilter As String = LogUsers.KeyFilter

			' Call Row Selecting event
			LogUsers.Row_Selecting(sFilter)

			' Load SQL based on filter
			LogUsers.CurrentFilter = sFilter
			Dim sSql As String = LogUsers.SQL
			Try
				' The temp reader is closed in Finally on every path. An exception returns False
				' with its text as the failure message, so a query error is not taken for a missing row.
				dr = Conn.GetTempDataReader(sSql)
				' Only the first row read is loaded; no row gives False, which Page_Main turns
				' into the no-record message and a return to the list.
				If Not dr.Read() Then
					Return False
				Else

					LoadRowValues(dr) ' Load row values
					Return True
				End If
			Catch ex As Exception
				FailureMessage = ex.Message
				Return False
			Finally
				Conn.CloseTempDataReader()
			End Try
        End Function

        ' Load row values from recordset
		Sub LoadRowValues(ByRef dr As SqlClient.SqlDataReader)
			' A Nothing reader returns at once and leaves every field as it was.
			If dr Is Nothing Then Return
			' The row is taken as an OrderedDictionary keyed by column name. The columns Table and
			' Field are stored in the zTable and zField members.
			Dim row As System.Collections.Specialized.OrderedDictionary = Conn.GetRow(dr)
            ' Call Row Selected event: it runs before any field values are copied.
            LogUsers.Row_Selected(row)
            LogUsers.Id.DbValue = row("Id")
            LogUsers.DateTime.DbValue = row("DateTime")
            LogUsers.Script.DbValue = row("Script")
            LogUsers.User.DbValue = row("User")
            LogUsers.Action.DbValue = row("Action")
            LogUsers.zTable.DbValue = row("Table")
            LogUsers.zField.DbValue = row("Field")
            LogUsers.KeyValue.DbValue = row("KeyValue")
            LogUsers.OldValue.DbValue = row("OldValue")
            LogUsers.NewValue.DbValue = row("NewValue")
		End Sub

        ' Render row values based on field settings
        Sub RenderRow()
            ' The action URLs are copied from the table object on each render, before the
            ' Row_Rendering hook runs.
            AddUrl = LogUsers.AddUrl
            EditUrl = LogUsers.EditUrl
            CopyUrl = LogUsers.CopyUrl
            DeleteUrl = LogUsers.DeleteUrl
            ListUrl = LogUsers.ListUrl

            ' Call Row_Rendering event
            LogUsers.Row_Rendering()

            If LogUsers.RowType = EW_ROWTYPE_VIEW Then ' View row

                ' Id
                LogUsers.Id.ViewValue = LogUsers.Id.CurrentValue
                LogUsers.Id.ViewCustomAttributes = ""

                ' DateTime
                LogUsers.DateTime.ViewValue = LogUsers.DateTime.CurrentValue
                LogUsers.DateTime.ViewCustomAttributes = ""

                ' Script
                LogUsers.Script.ViewValue = LogUsers.Script.CurrentValue
                LogUsers.Script.ViewCustomAttributes = ""

                ' User
                LogUsers.User.ViewValue = LogUsers.User.CurrentValue
                LogUsers.User.ViewCustomAttributes = ""

                ' Action
                LogUsers.Action.ViewValue = LogUsers.Action.CurrentValue
                LogUsers.Action.ViewCustomAttributes = ""

                ' Table
                LogUsers.zTable.ViewValue = LogUsers.zTable.CurrentValue
                LogUsers.zTable.ViewCustomAttributes = ""

                ' Field
                LogUsers.zField.ViewValue = LogUsers.zField.CurrentValue
                LogUsers.zField.ViewCustomAttributes = ""

                ' KeyValue
                LogUsers.KeyValue.ViewValue = LogUsers.KeyValue.CurrentValue
                LogUsers.KeyValue.ViewCustomAttributes = ""

                ' OldValue
                LogUsers.OldValue.ViewValue = LogUsers.OldValue.CurrentValue
                LogUsers.OldValue.ViewCustomAttributes = ""

                ' NewValue
                LogUsers.NewValue.ViewValue = LogUsers.NewValue.CurrentValue
                LogUsers.NewValue.ViewCustomAttributes = ""

                ' Id
                LogUsers.Id.LinkCustomAttributes = ""
                LogUsers.Id.HrefValue = ""
                LogUsers.Id.TooltipValue = ""

                ' DateTime
                LogUsers.DateTime.LinkCustomAttributes = ""
                LogUsers.DateTime.HrefValue = ""
                LogUsers.DateTime.TooltipValue = ""

                ' Script
                LogUsers.Script.LinkCustomAttributes = ""
                LogUsers.Script.HrefValue = ""
                LogUsers.Script.TooltipValue = ""

                ' User
                LogUsers.User.LinkCustomAttributes = ""
                LogUsers.User.HrefValue = ""
                LogUsers.User.TooltipValue = ""

                ' Action
                LogUsers.Action.LinkCustomAttributes = ""
                LogUsers.Action.HrefValue = ""
                LogUsers.Action.TooltipValue = ""

                ' Table
                LogUsers.zTable.LinkCustomAttributes = ""
                LogUsers.zTable.HrefValue = ""
                LogUsers.zTable.TooltipValue = ""

                ' Field
                LogUsers.zField.LinkCustomAttributes = ""
                LogUsers.zField.HrefValue = ""
                LogUsers.zField.TooltipValue = ""

                ' KeyValue
                LogUsers.KeyValue.LinkCustomAttributes = ""
                LogUsers.KeyValue.HrefValue = ""
                LogUsers.KeyValue.TooltipValue = ""

                ' OldValue
                LogUsers.OldValue.LinkCustomAttributes = ""
                LogUsers.OldValue.HrefValue = ""
                LogUsers.OldValue.TooltipValue = ""

                ' NewValue
                LogUsers.NewValue.LinkCustomAttributes = ""
                LogUsers.NewValue.HrefValue = ""
                LogUsers.NewValue.TooltipValue = ""

            End If

            ' Call Row_Rendered event
            If LogUsers.RowType <> EW_ROWTYPE_AGGREGATEINIT Then
                ' Row_Rendered runs for every row type except EW_ROWTYPE_AGGREGATEINIT.
                LogUsers.Row_Rendered()
            End If
        End Sub

        ' Set up export options
        '
        Sub SetupExportOptions()
            Dim oListOpt As cListOption

            ' Export to Printer
            oListOpt = ExportOptions.Add("print")
            ' Only the print link is added as visible; every other format is added with Visible
            ' set to False.
            oListOpt.Body = "<a href=""" & ExportPrintUrl & """>" & Language.Phrase("PrinterFriendly") & "</a>"
            oListOpt.Visible = True

            ' Export to Excel file
            oListOpt = ExportOptions.Add("excel")
            oListOpt.Body = "<a href=""" & ExportExcelUrl & """>" & Language.Phrase("ExportToExcel") & "</a>"
            oListOpt.Visible = False

            ' Export to Word file
            oListOpt = ExportOptions.Add("word")
            oListOpt.Body = "<a href=""" & ExportWordUrl & """>" & Language.Phrase("ExportToWord") & "</a>"
            oListOpt.Visible = False

            ' Export to HTML file
            oListOpt = ExportOptions.Add("html")
            oListOpt.Body = "<a href=""" & ExportHtmlUrl & """>" & Language.Phrase("ExportToHtml") & "</a>"
            oListOpt.Visible = False

            ' Export to XML file
            oListOpt = ExportOptions.Add("xml")
            oListOpt.Body = "<a href=""" & ExportXmlUrl & """>" & Language.Phrase("ExportToXml") & "</a>"
            oListOpt.Visible = False

            ' Export to CSV file
            oListOpt = ExportOptions.Add("csv")
            oListOpt.Body = "<a href=""" & ExportCsvUrl & """>" & Language.Phrase("ExportToCsv") & "</a>"
            oListOpt.Visible = False

            ' Export to PDF file
            oListOpt = ExportOptions.Add("pdf")
            oListOpt.Body = "<a href=""" & ExportPdfUrl & """>" & Language.Phrase("ExportToPDF") & "</a>"
            oListOpt.Visible = False

            ' Export to Email file
            oListOpt = ExportOptions.Add("email")
            ' The email option is a script link rather than a URL. It passes RecKey as JSON under
            ' key, with sel set to false.
            oListOpt.Body = "<a name=""emf_LogUsers"" id=""emf_LogUsers"" href=""javascript:void(0)"" onclick=""ew_EmailDialogShow({lnk:'emf_LogUsers',hdr:ewLanguage.Phrase('ExportToEmail'),key:" & ew_ArrayToJsonAttr(RecKey) & ",sel:false})"">" & Language.Phrase("ExportToEmail") & "</a>"
            oListOpt.Visible = False

            ' Hide options for export/action
            If ew_NotEmpty(LogUsers.Export) Then
                ' When any export mode is set, every option is hidden, the print link included.
                ExportOptions.HideAllOptions()
            End If
        End Sub


        ' Export PDF
        Sub ExportPDF(html As String)
            Call ew_DeleteTmpImages() ' Delete temp images
			Call ew_Write("Missing PDF Export extension.")
            Call ew_End()
        End Sub
        ' Page Load event
        Sub Page_Load()
        End Sub

        ' Page Unload event
        Sub Page_Unload()
        End Sub

        ' Page Redirecting event
        Sub Page_Redirecting(ByRef url As String)
        End Sub

        ' Message Showing event
        Sub Message_Showing(ByRef msg As String, ByVal type As String)
        End Sub

        ' Page Data Rendering event
        Sub Page_DataRendering(ByRef header As String)
        End Sub

        ' Page Data Rendered event
        Sub Page_DataRendered(ByRef footer As String)
        End Sub

    End Class
End Class
