''' <summary>
''' Web Forms page that lists the AgentsDictionary records a page at a time. All work is delegated
''' to the nested cAgentsDictionary_list object created in Page_Load.
''' </summary>
Public Class AgentsDictionarylist
    Inherits AspNetMaker9_Travel_System_Centralized

    '
    ' Page Class
    '
    Public AgentsDictionary_list As cAgentsDictionary_list

    '
    ' Page class for table
    '
    Public Class cAgentsDictionary_list
        Inherits AspNetMakerPage
        Implements IDisposable

        ' Work variables
        Private drWrk As System.Data.Common.DbDataReader
        ''' <summary>
        ''' Work reader and SQL text shared by the lookups in RenderRow. drWrk is reassigned for
        ''' each lookup and released through Conn.CloseTempDataReader before the next one opens.
        ''' </summary>
        Private sSqlWrk As String

        ' URLs
        Public AddUrl As String = ""
        ''' <summary>
        ''' EditUrl, DeleteUrl and ViewUrl are per-row values, overwritten by RenderRow for every
        ''' row. RenderListOptions reads them, so RenderRow must run first for the same row.
        ''' </summary>
        Public EditUrl As String = ""
        Public DeleteUrl As String = ""
        Public ViewUrl As String = ""
        Public ExportPrintUrl As String = ""
        ''' <summary>
        ''' The export URLs are built once in the constructor by appending "export=&lt;format&gt;"
        ''' to PageUrl.
        ''' </summary>
        Public ExportHtmlUrl As String = ""
        Public ExportExcelUrl As String = ""
        Public ExportWordUrl As String = ""
        Public ExportXmlUrl As String = ""
        Public ExportCsvUrl As String = ""
        Public ExportPdfUrl As String = ""

        ' Page header and footer
        Public PageHeader As String = ""
        ''' <summary>
        ''' PageHeader and PageFooter pass through the Page_DataRendering and Page_DataRendered
        ''' hooks before being written. If they are empty after the hook, nothing is written.
        ''' </summary>
        Public PageFooter As String = ""

        ' Record counters
        Public DisplayRecs As Integer = 20
        Public StartRec As Integer
        Public StopRec As Integer
        ''' <summary>
        ''' TotalRecs is filled by LoadRecordset. The paging clamps in SetUpStartRec read it, so
        ''' LoadRecordset must run before SetUpStartRec.
        ''' </summary>
        Public TotalRecs As Integer
        Public RecCnt As Integer
        Public RowCnt As Integer
        Public RowIndex As Integer
        Public KeyCount As Integer
        ''' <summary>
        ''' RecKey is serialised into the email export link when SetupExportOptions runs.
        ''' </summary>
        Public RecKey As New Hashtable
        Public SearchWhere As String = ""
        Public Recordset As SqlClient.SqlDataReader
        Public ListOptions As cListOptions
        Public ExportOptions As cListOptions
        Public Pager As cPrevNextPager

#Region "Message Properties"

        ' Messages
        Public Property Message() As String
            Get
                ' The message text lives in the session, so it survives a redirect and can be set
                ' on one request and shown on the next. The getter returns Nothing when no message
                ' has been set.
                Return CType(ew_Session("Travel_System_Centralized_Message"), String)
            End Get
            Set(ByVal v As String)
                ' The setter does not replace the stored text. It passes it through ew_AddMessage
                ' with the new value and stores the result back. Convert.ToString turns a missing
                ' session entry into an empty string first.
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
                ' The failure message works the same way as Message, under its own session key.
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
                ' The success message also accumulates, under its own session key.
                Dim sMessage As String = System.Convert.ToString(ew_Session("Travel_System_Centralized_Success_Message"))
                ew_AddMessage(sMessage, v)
                ew_Session("Travel_System_Centralized_Success_Message") = sMessage
            End Set
        End Property

        ''' <summary>
        ''' Shows the three message kinds in a fixed order: plain, then success, then failure. Each
        ''' passes by reference through Message_Showing, which may rewrite it, before the emptiness
        ''' check.
        ''' </summary>
        Public Sub ShowMessage()
            Dim sHtml As String
            Dim sMessage As String = Message
            Message_Showing(sMessage, "")
            If ew_NotEmpty(sMessage) Then
                sHtml = "<p class=""ewMessage"">" + sMessage + "</p>"
                ew_Write(sHtml)
                ' Each session message is cleared only after it has been written. That shows it
                ' once; an empty message leaves its session entry untouched.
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
                ' The result always ends with "?" or "&", so callers can append "name=value"
                ' directly. For example, page "p.aspx" with the token on and TableVar "T" gives
                ' "p.aspx?t=T&", and ExportPrintUrl becomes "p.aspx?t=T&export=print".
                Dim sUrl As String = ew_CurrentPage() + "?"
                If AgentsDictionary.UseTokenInUrl Then sUrl += "t=" + AgentsDictionary.TableVar + "&" ' Add page token.
                Return sUrl
            End Get
        End Property

        ' Show Page Header
        Public Sub ShowPageHeader()
            Dim sHeader As String = PageHeader
            ' The hook gets the header by reference and may change or clear it before the
            ' emptiness check.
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
            ' When the table uses a URL token, the request is valid only if "t" equals TableVar. A
            ' non-empty "t" in the query string is checked after the form value and overrides it.
            ' With neither present, the result is False. Without the token every request is valid.
            If AgentsDictionary.UseTokenInUrl Then
                Dim bValidRequest As Boolean = False
                If (ObjForm IsNot Nothing) Then
                    bValidRequest = (AgentsDictionary.TableVar = ObjForm.GetValue("t"))
                End If
                If (ew_Get("t") <> "") Then
                    bValidRequest = (AgentsDictionary.TableVar = ew_Get("t"))
                End If
                Return bValidRequest
            Else
                Return True
            End If
        End Function

        Public Shadows ReadOnly Property AspNetPage() As AgentsDictionarylist
            Get
                ' Casts the parent page stored by the constructor back to this page type.
                Return CType(m_ParentPage, AgentsDictionarylist)
            End Get
        End Property

        ' Global page object name (required for low level functions in aspnetmaker*.vb)
        Public Shadows Property AgentsDictionary() As cAgentsDictionary
            Get
                ' The table object is stored on the parent page, not in this object, so every
                ' object reaching it through ParentPage sees the same instance.
                Return ParentPage.AgentsDictionary
            End Get
            Set(ByVal v As cAgentsDictionary)
                ParentPage.AgentsDictionary = v
            End Set
        End Property

#End Region

#Region "Page Class Constructor"

        '
        ' Page class constructor
        '
        Public Sub New(ByRef APage As AspNetMaker9_Travel_System_Centralized)
            ' The order matters. The table object must exist before the export URLs are built,
            ' because PageUrl reads its UseTokenInUrl and TableVar.
            m_ParentPage = APage
            m_Page = Me

            ' Page ID
            m_PageID = "list"

            ' Page object name
            m_PageObjName = "AgentsDictionary_list"
            m_PageObjTypeName = "cAgentsDictionary_list"

            ' Language object
            If Language Is Nothing Then
                ' Language and Conn are created only when still Nothing; an existing instance is
                ' reused.
                Language = New cLanguage(Me)
            End If

            ' Table object (AgentsDictionary)
            If AgentsDictionary Is Nothing Then AgentsDictionary = New cAgentsDictionary(Me)

            ' Table name
            m_TableName = "AgentsDictionary"

            ' Initialize table object
            m_Table = AgentsDictionary
            ' m_Table and CurrentTable both refer to the same AgentsDictionary object.
            CurrentTable = AgentsDictionary

            ' Export links
            ExportPrintUrl = PageUrl & "export=print"
            ExportHtmlUrl = PageUrl & "export=html"
            ExportExcelUrl = PageUrl & "export=excel"
            ExportWordUrl = PageUrl & "export=word"
            ExportXmlUrl = PageUrl & "export=xml"
            ExportCsvUrl = PageUrl & "export=csv"
            ExportPdfUrl = PageUrl & "export=pdf"
            If Conn Is Nothing Then
                Conn = New cConnection
            End If

            ' List options
            ListOptions = New cListOptions

            ' Export options
            ExportOptions = New cListOptions
            ' Export links render as span elements separated by two non-breaking spaces.
            ExportOptions.Tag = "span"
            ExportOptions.Separator = "&nbsp;&nbsp;"
        End Sub

#End Region

#Region "Page Class Functions"

        '
        ' Page_Init
        '
        Public Sub Page_Init()
            ' If the user is not logged in, auto-login is tried. If that also fails, the current
            ' URL is saved and Page_Terminate redirects to login.aspx. Response.Redirect(url) ends
            ' the response, so the steps below do not run for that request.
            Security = New cAdvancedSecurity(Me)

            ' Check security for current user
            If Not Security.IsLoggedIn Then
                Security.AutoLogin()
            End If
            If Not Security.IsLoggedIn Then
                Security.SaveLastUrl()
                Page_Terminate("login.aspx")
            End If
            ' The table rights are loaded between the Loading and Loaded hooks. The user ID is
            ' loaded only for a logged-in user.
            Security.TablePermission_Loading()
            ' Without the list right the page shows no rows and says so in the pager.
            Security.LoadCurrentUserLevel(TableName)
            Security.TablePermission_Loaded()
            Security.UserID_Loading()
            If Security.IsLoggedIn Then Security.LoadUserID()
            Security.UserID_Loaded()

            ' Get export parameters
            If ew_Get("export") <> "" Then
                AgentsDictionary.Export = ew_Get("export")
            ElseIf ew_Post("exporttype") <> "" Then
                AgentsDictionary.Export = ew_Post("exporttype")
            Else
                AgentsDictionary.ExportReturnUrl = ew_CurrentUrl()
            End If
            gsExport = AgentsDictionary.Export ' Get export parameter, used in header
            gsExportFile = AgentsDictionary.TableVar ' Get export file, used in header

            ' Setup list and export options
            SetupListOptions()
            SetupExportOptions()
            ParentPage.Page_Loading()

            ' Page Load event
            Page_Load()
        End Sub

        '
        ' Page_Terminate
        '
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Dispose terminates with an empty URL, which releases resources without redirecting.
            Page_Terminate("")
        End Sub
        ''' <summary>
        ''' Runs the unload hooks, then Page_Redirecting, which gets the URL by reference and may
        ''' change it. It then disposes the connection and the table object, and redirects only if
        ''' the URL is still non-empty.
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
            AgentsDictionary.Dispose()

            ' Go to URL if specified
            If ew_NotEmpty(url) Then
                ' Clearing the response drops any buffered output so that only the redirect is
                ' sent.
                System.Web.HttpContext.Current.Response.Clear()
                System.Web.HttpContext.Current.Response.Redirect(url)
            End If
        End Sub

        '
        ' Page main
        '
        Public Sub Page_Main()
            ' The RecPerPage and order parameters are honoured only for a valid request. Each one
            ' sends the list back to record 1, because the old start position may not fit the new
            ' page size or sort.
            If IsPageRequest() Then ' Validate request

                ' Set up records per page, back to the first page
                If ew_Get("RecPerPage") <> "" AndAlso IsNumeric(ew_Get("RecPerPage")) Then
                    ' For example, "RecPerPage=50" stores 50 as the page size and resets the start
                    ' record to 1. A non-numeric value is ignored.
                    AgentsDictionary.RecordsPerPage = ew_ConvertToInt(ew_Get("RecPerPage"))
                    AgentsDictionary.StartRecordNumber = 1
                End If

                ' Set up sort order, back to the first page
                If ew_Get("order") <> "" Then
                    AgentsDictionary.UpdateSort(ew_Get("order"))
                    AgentsDictionary.StartRecordNumber = 1
                End If
            End If

            ' Records per page kept in the session, else the default
            If AgentsDictionary.RecordsPerPage <> 0 Then DisplayRecs = AgentsDictionary.RecordsPerPage
            AddUrl = AgentsDictionary.AddUrl
        End Sub

        ' Set up starting record parameters
        Public Sub SetUpStartRec()
            ' Returning here when DisplayRecs is 0 keeps the integer division and Mod below from
            ' dividing by zero.
            If DisplayRecs = 0 Then
                Return
            End If
            If IsPageRequest() Then ' Validate request
                ' A numeric "start" takes precedence over "pageno"; at most one of them is
                ' applied.
                If ew_Get("start") <> "" AndAlso IsNumeric(ew_Get("start")) Then
                    StartRec = ew_ConvertToInt(ew_Get("start"))
                    AgentsDictionary.StartRecordNumber = StartRec
                ElseIf ew_Get("pageno") <> "" AndAlso IsNumeric(ew_Get("pageno")) Then
                    Dim nPageNo As Integer = ew_ConvertToInt(ew_Get("pageno"))
                    ' With DisplayRecs 20 and TotalRecs 45, the last page starts at (44 \ 20) * 20
                    ' + 1 = 41. pageno=3 gives 41. pageno=5 gives 81 and is clamped to 41.
                    ' pageno=0 gives -19 and becomes 1.
                    StartRec = (nPageNo - 1) * DisplayRecs + 1
                    If StartRec <= 0 Then
                        StartRec = 1
                    ElseIf StartRec >= ((TotalRecs - 1) \ DisplayRecs) * DisplayRecs + 1 Then
                        StartRec = ((TotalRecs - 1) \ DisplayRecs) * DisplayRecs + 1
                    End If
                    AgentsDictionary.StartRecordNumber = StartRec
                End If
            End If
            ' StartRec is always re-read from the table's StartRecordNumber. Without start or
            ' pageno, the previously kept position is used and then checked below.
            StartRec = AgentsDictionary.StartRecordNumber

            ' Check if correct start record counter
            If StartRec <= 0 Then ' Avoid invalid start record counter
                StartRec = 1 ' Reset start record counter
                AgentsDictionary.StartRecordNumber = StartRec
            ElseIf StartRec > TotalRecs Then ' Avoid starting record > total records
                StartRec = ((TotalRecs - 1) \ DisplayRecs) * DisplayRecs + 1 ' Point to last page first record
                AgentsDictionary.StartRecordNumber = StartRec
            ElseIf (StartRec - 1) Mod DisplayRecs <> 0 Then
                StartRec = ((StartRec - 1) \ DisplayRecs) * DisplayRecs + 1 ' Point to page boundary
                AgentsDictionary.StartRecordNumber = StartRec
            End If
        End Sub

        '
        ' Load recordset: the reader of the rows in the kept order, and their count
        '
        Public Function LoadRecordset() As SqlClient.SqlDataReader
            ' Without the list right the function returns Nothing and leaves TotalRecs unchanged.
            If Not Security.CanList Then Return Nothing
            ' The filter is cleared and the order comes from the table's SessionOrderBy, so the
            ' count and the rows cover the whole table in the kept order.
            AgentsDictionary.CurrentFilter = ""
            AgentsDictionary.SqlOrderBy = AgentsDictionary.SessionOrderBy
            ' The count is a separate query over SqlFrom only, and it runs before the row reader
            ' is opened.
            TotalRecs = ew_ConvertToInt(Conn.ExecuteScalar("SELECT COUNT(*) FROM " & AgentsDictionary.SqlFrom))
            Return Conn.GetDataReader(AgentsDictionary.SQL)
        End Function

        '
        ' Load row values from recordset
        '
        Public Sub LoadRowValues(ByRef dr As SqlClient.SqlDataReader)
            ' A Nothing reader is ignored. Otherwise the current row is copied and passed to
            ' Row_Selected, so the hook can change the values before they are assigned. The reader
            ' must contain every column named below.
            If dr Is Nothing Then Return
            Dim row As System.Collections.Specialized.OrderedDictionary = Conn.GetRow(dr)

            ' Call Row Selected event
            AgentsDictionary.Row_Selected(row)
            AgentsDictionary.AgentID.DbValue = row("AgentID")
            AgentsDictionary.LanguageID.DbValue = row("LanguageID")
            AgentsDictionary.AgentName.DbValue = row("AgentName")
            AgentsDictionary.UserID_Add.DbValue = row("UserID_Add")
            AgentsDictionary.Date_Add.DbValue = row("Date_Add")
            AgentsDictionary.UserID_Edit.DbValue = row("UserID_Edit")
            AgentsDictionary.Date_Edit.DbValue = row("Date_Edit")
        End Sub

        '
        ' Render row values based on field settings
        '
        Public Sub RenderRow()

            ' Initialize URLs
            ViewUrl = AgentsDictionary.ViewUrl
            EditUrl = AgentsDictionary.EditUrl
            DeleteUrl = AgentsDictionary.DeleteUrl

            ' Call Row_Rendering event
            AgentsDictionary.Row_Rendering()

            ' Only view rows get ViewValue filled. Other row types pass through the Row_Rendering
            ' and Row_Rendered hooks alone.
            If (AgentsDictionary.RowType = EW_ROWTYPE_VIEW) Then  ' View row

                ' AgentID
                AgentsDictionary.AgentID.ViewValue = AgentsDictionary.AgentID.CurrentValue
                AgentsDictionary.AgentID.ViewCustomAttributes = ""

                ' LanguageID
                If ew_NotEmpty(AgentsDictionary.LanguageID.CurrentValue) Then
                    ew_SqlParams("lkp_LanguageID") = AgentsDictionary.LanguageID.CurrentValue
                    sSqlWrk = "SELECT [LanguageName] FROM [dbo].[Language] WHERE [LanguageID] = @lkp_LanguageID"
                    ' The temporary reader must be closed before the next lookup opens one, so
                    ' each lookup closes it right after reading.
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    If drWrk.Read() Then
                        AgentsDictionary.LanguageID.ViewValue = drWrk("LanguageName")
                    Else
                        AgentsDictionary.LanguageID.ViewValue = AgentsDictionary.LanguageID.CurrentValue
                    End If
                    Conn.CloseTempDataReader()
                Else
                    AgentsDictionary.LanguageID.ViewValue = System.DBNull.Value
                End If
                AgentsDictionary.LanguageID.ViewCustomAttributes = ""

                ' AgentName
                AgentsDictionary.AgentName.ViewValue = AgentsDictionary.AgentName.CurrentValue
                AgentsDictionary.AgentName.ViewCustomAttributes = ""

                ' UserID_Add
                If ew_NotEmpty(AgentsDictionary.UserID_Add.CurrentValue) Then
                    ' Both user lookups reuse the "lkp_UserID" parameter name. Each one sets it
                    ' just before running its own query.
                    ew_SqlParams("lkp_UserID") = AgentsDictionary.UserID_Add.CurrentValue
                    sSqlWrk = "SELECT [FullName] FROM [dbo].[Users] WHERE [UserID] = @lkp_UserID"
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    If drWrk.Read() Then
                        AgentsDictionary.UserID_Add.ViewValue = drWrk("FullName")
                    Else
                        AgentsDictionary.UserID_Add.ViewValue = AgentsDictionary.UserID_Add.CurrentValue
                    End If
                    Conn.CloseTempDataReader()
                Else
                    AgentsDictionary.UserID_Add.ViewValue = System.DBNull.Value
                End If
                AgentsDictionary.UserID_Add.ViewCustomAttributes = ""

                ' Date_Add
                AgentsDictionary.Date_Add.ViewValue = ew_FormatDateTime(AgentsDictionary.Date_Add.CurrentValue, 11)
                AgentsDictionary.Date_Add.ViewCustomAttributes = ""

                ' UserID_Edit
                If ew_NotEmpty(AgentsDictionary.UserID_Edit.CurrentValue) Then
                    ew_SqlParams("lkp_UserID") = AgentsDictionary.UserID_Edit.CurrentValue
                    sSqlWrk = "SELECT [FullName] FROM [dbo].[Users] WHERE [UserID] = @lkp_UserID"
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    If drWrk.Read() Then
                        AgentsDictionary.UserID_Edit.ViewValue = drWrk("FullName")
                    Else
                        AgentsDictionary.UserID_Edit.ViewValue = AgentsDictionary.UserID_Edit.CurrentValue
                    End If
                    Conn.CloseTempDataReader()
                Else
                    AgentsDictionary.UserID_Edit.ViewValue = System.DBNull.Value
                End If
                AgentsDictionary.UserID_Edit.ViewCustomAttributes = ""

                ' Date_Edit
                AgentsDictionary.Date_Edit.ViewValue = ew_FormatDateTime(AgentsDictionary.Date_Edit.CurrentValue, 11)
                AgentsDictionary.Date_Edit.ViewCustomAttributes = ""
            End If

            ' Call Row Rendered event
            If (AgentsDictionary.RowType <> EW_ROWTYPE_AGGREGATEINIT) Then ' Not aggregate init
                AgentsDictionary.Row_Rendered()
            End If
        End Sub

        ' Set up list options: view, edit and delete links on the right, by the user's rights
        Public Sub SetupListOptions()
            ' Link visibility is fixed from the user's rights when this runs in Page_Init. It is
            ' not recomputed per row.
            Dim item As cListOption
            item = ListOptions.Add("view")
            item.Visible = Security.CanView
            item = ListOptions.Add("edit")
            item.Visible = Security.CanEdit
            item = ListOptions.Add("delete")
            item.Visible = Security.CanDelete

            ' Hide options for export
            If ew_NotEmpty(AgentsDictionary.Export) Then ListOptions.HideAllOptions()
        End Sub

        ' Render list options of the current row
        Public Sub RenderListOptions()
            ' The bodies use the URLs left by the most recent RenderRow. All three are set even
            ' when an item is hidden.
            ListOptions.GetItem("view").Body = "<a class=""ewRowLink"" href=""" & ViewUrl & """>" & Language.Phrase("ViewLink") & "</a>"
            ListOptions.GetItem("edit").Body = "<a class=""ewRowLink"" href=""" & EditUrl & """>" & Language.Phrase("EditLink") & "</a>"
            ListOptions.GetItem("delete").Body = "<a class=""ewRowLink"" href=""" & DeleteUrl & """>" & Language.Phrase("DeleteLink") & "</a>"
        End Sub

        ' Setup export options
        Public Sub SetupExportOptions()
            Dim item As cListOption

            ' Printer friendly
            item = ExportOptions.Add("print")
            item.Body = "<a href=""" & ExportPrintUrl & """>" & Language.Phrase("PrinterFriendly") & "</a>"
            ' Only the printer-friendly link is visible. The other export links are built but
            ' hidden.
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
            ' The email link opens a client dialog instead of navigating. It embeds RecKey as
            ' JSON, serialised at this point.
            item.Body = "<a name=""emf_AgentsDictionary"" id=""emf_AgentsDictionary"" href=""javascript:void(0)"" onclick=""ew_EmailDialogShow({lnk:'emf_AgentsDictionary',hdr:ewLanguage.Phrase('ExportToEmail'),key:" & ew_ArrayToJsonAttr(RecKey) & ",sel:false})"">" & Language.Phrase("ExportToEmail") & "</a>"
            item.Visible = False

            ' Hide options for export
            If ew_NotEmpty(AgentsDictionary.Export) Then
                ExportOptions.HideAllOptions()
            End If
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
        ' The page object is created and registered as CurrentPage before Page_Init, which may
        ' redirect to login. Buffering and headers are set before Page_Main reads the paging and
        ' sort parameters.
        AgentsDictionary_list = New cAgentsDictionary_list(Me)
        CurrentPage = AgentsDictionary_list
        AgentsDictionary_list.Page_Init()
        Response.Buffer = True

        ' Page Load
        ew_Header(False)
        AgentsDictionary_list.Page_Main()
    End Sub

    '
    ' Page Unload event
    '
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The guard covers requests on which Page_Load never created the page object. Dispose runs
        ' Page_Terminate with no URL, which closes the connection.
        If AgentsDictionary_list IsNot Nothing Then AgentsDictionary_list.Dispose()
    End Sub

#End Region

End Class
