' Adds one ClientContactType record through a form: a first request shows either a blank form with
' defaults or a copy of an existing record named by the ClientContactTypeID query string, and a
' post back validates the posted values and inserts them. The outer page's Page_Load builds the
' nested cClientContactType_add and calls Page_Init, which checks login and add permission, and
' then Page_Main. Page_Main picks an action code ("I" blank, "C" copy, "A" add) and always ends by
' rendering the row for the add form. Messages are kept in three session entries, build up through
' the property setters, and are cleared only when ShowMessage writes them. Page_Terminate releases
' the connection and table objects and redirects when it is given a URL; Page_Unload calls it
' again through Dispose with an empty URL.
Option Strict Off
Option Explicit On
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Collections.Specialized
Imports System.Web


Partial Public Class ClientContactTypeadd
    Inherits AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' Created fresh in Page_Load on every request and disposed in Page_Unload.
    ''' </summary>
    Public ClientContactType_add As cClientContactType_add
    Protected selwrk As String

    '
    ' Page class
    '
    Public Class cClientContactType_add
        Inherits AspNetMakerPage
        Implements IDisposable

        Private RsWrk As ArrayList
        Private drWrk As DbDataReader
        Private sSqlWrk As String
        Private sWhereWrk As String
        Private sFilterWrk As String
        Private arwrk As String()
        ''' <summary>
        ''' alwrk and odwrk are reused by RenderRow to build the option list for the Show field.
        ''' </summary>
        Private alwrk As ArrayList
        Private odwrk As OrderedDictionary
        Private armultiwrk As String()
        Public PageHeader As String = ""
        Public PageFooter As String = ""
        Public DbMasterFilter As String
        Public DbDetailFilter As String
        Public Priv As Integer
        ''' <summary>
        ''' Set by LoadOldRecord to the reader on the row named by the stored key, or to Nothing
        ''' when there is no key; Page_Main turns it into the RsOld dictionary passed to AddRow.
        ''' </summary>
        Public OldRecordset As SqlDataReader = Nothing
        ''' <summary>
        ''' On a post back this holds LoadOldRecord's result; on a first request it is True only
        ''' when a ClientContactTypeID query parameter was given.
        ''' </summary>
        Public CopyRecord As Boolean

        ' Message
        Public Property Message() As String
            Get
                ' Returns the accumulated text as stored in session, which may be empty or Nothing
                ' before anything is set.
                Return ew_Session("Travel_System_Centralized_Message")
            End Get
            Set(ByVal value As String)
                ' The setter appends rather than replaces: it reads the current session text, lets
                ' ew_AddMessage merge the new value into it, and writes the merged text back.
                ' Setting it twice keeps both parts until ShowMessage clears the entry.
                Dim msg As String = Convert.ToString(ew_Session("Travel_System_Centralized_Message"))
                ew_AddMessage(msg, value)
                ew_Session("Travel_System_Centralized_Message") = msg
            End Set
        End Property

        ' Failure message
        Public Property FailureMessage() As String
            Get
                Return ew_Session("Travel_System_Centralized_Failure_Message")
            End Get
            Set(ByVal value As String)
                ' Same accumulate-in-session pattern as Message; Page_Main relies on this when it
                ' tests ew_Empty(FailureMessage) to see whether LoadRow has already stored an
                ' error.
                Dim msg As String = Convert.ToString(ew_Session("Travel_System_Centralized_Failure_Message"))
                ew_AddMessage(msg, value)
                ew_Session("Travel_System_Centralized_Failure_Message") = msg
            End Set
        End Property

        ' Success message
        Public Property SuccessMessage() As String
            Get
                Return ew_Session("Travel_System_Centralized_Success_Message")
            End Get
            Set(ByVal value As String)
                Dim msg As String = Convert.ToString(ew_Session("Travel_System_Centralized_Success_Message"))
                ew_AddMessage(msg, value)
                ew_Session("Travel_System_Centralized_Success_Message") = msg
            End Set
        End Property

        ' Show message
        Public Sub ShowMessage()
            Dim sErrorMessage As String
            ' Each of the three message kinds passes through the Message_Showing hook, which may
            ' change it, is written in its own paragraph class, and then has its session entry
            ' emptied so it is shown only once. The text is written without HTML encoding.
            Dim sMessage As String = Message
            Message_Showing(sMessage, "")
            If ew_NotEmpty(sMessage) Then ' Message in Session, display
                ew_Write("<p class=""ewMessage"">" & sMessage & "</p>")
                ew_Session("Travel_System_Centralized_Message") = "" ' Clear message in Session
            End If

            ' Success message
            Dim sSuccessMessage As String = SuccessMessage
            Message_Showing(sSuccessMessage, "success")
            If ew_NotEmpty(sSuccessMessage) Then ' Message in Session, display
                ew_Write("<p class=""ewSuccessMessage"">" & sSuccessMessage & "</p>")
                ew_Session("Travel_System_Centralized_Success_Message") = "" ' Clear message in Session
            End If

            ' Failure message
            sErrorMessage = FailureMessage
            Message_Showing(sErrorMessage, "failure")
            If ew_NotEmpty(sErrorMessage) Then ' Message in Session, display
                ew_Write("<p class=""ewErrorMessage"">" & sErrorMessage & "</p>")
                ew_Session("Travel_System_Centralized_Failure_Message") = "" ' Clear message in Session
            End If
        End Sub

        ' Page URL
        Public ReadOnly Property PageUrl() As String
            Get
                ' Ends with "?" or "&" so that a caller can append name=value pairs directly; the
                ' t token is added only when the table uses tokens in URLs.
                Dim sUrl As String = ew_CurrentPage() & "?"
                If ClientContactType.UseTokenInUrl Then sUrl = sUrl & "t=" & ClientContactType.TableVar & "&" ' Add page token
                Return sUrl
            End Get
        End Property

        ' Show page header
        Public Sub ShowPageHeader()
            ' The Page_DataRendering hook may replace the header text; nothing is written when the
            ' result is empty.
            Dim sHeader As String = PageHeader
            Page_DataRendering(sHeader)
            If ew_NotEmpty(sHeader) Then ew_Write("<p class=""aspnetmaker"">" & sHeader & "</p>")
        End Sub

        ' Show page footer
        Public Sub ShowPageFooter()
            Dim sFooter As String = PageFooter
            Page_DataRendered(sFooter)
            If ew_NotEmpty(sFooter) Then ew_Write("<p class=""aspnetmaker"">" & sFooter & "</p>")
        End Sub

        ' Validate page request
        Public Function IsPageRequest() As Boolean
            ' In token mode the posted "t" is checked first and a non-empty query string "t"
            ' overrides it; a request carrying neither gives False. Without token mode every
            ' request is accepted.
            If ClientContactType.UseTokenInUrl Then
                Dim result As Boolean = False
                If ObjForm IsNot Nothing Then result = (ClientContactType.TableVar = ObjForm.GetValue("t"))
                If ew_Get("t") <> "" Then result = (ClientContactType.TableVar = ew_Get("t"))
                Return result
            Else
                Return True
            End If
        End Function

        ' ASP.NET page object
        Public ReadOnly Property AspNetPage() As ClientContactTypeadd
            Get
                ' m_ParentPage holds the outer page passed to the constructor, so this cast gives
                ' back the ClientContactTypeadd instance.
                Return CType(m_ParentPage, ClientContactTypeadd)
            End Get
        End Property

        ' ClientContactType
        Public Property ClientContactType() As cClientContactType
            Get
                ' Reads and writes go through the parent page, so the nested page and the outer
                ' page share one table object.
                Return ParentPage.ClientContactType
            End Get
            Set(ByVal v As cClientContactType)
                ParentPage.ClientContactType = v
            End Set
        End Property

        ' Users
        Public Property Users() As cUsers
            Get
                Return ParentPage.Users
            End Get
            Set(ByVal v As cUsers)
                ParentPage.Users = v
            End Set
        End Property

#Region "Page class constructor"

        ''' <summary>
        ''' Must run before Page_Init, which uses TableName and the table objects set here. The
        ''' language, table and connection objects are created only when none exists yet, so
        ''' existing ones on the parent are reused.
        ''' </summary>
        Public Sub New(ByRef APage As AspNetMaker9_Travel_System_Centralized)
            ' Initialize page object when first instantiated
            m_ParentPage = APage
            m_Page = Me
            m_PageID = "add"
            m_PageObjName = "ClientContactType_add"
            m_PageObjTypeName = "cClientContactType_add"

            ' Initialize language object
            If Language Is Nothing Then Language = New cLanguage(Me)

            ' Initialize table object
            If ClientContactType Is Nothing Then ClientContactType = New cClientContactType(Me)
            If Users Is Nothing Then Users = New cUsers(Me)

            ' Table name (for backward compatibility)
            m_TableName = "ClientContactType"
            ' Initialize table object
            m_Table = ClientContactType
            ' Initialize table object (for backward compatibility)
            CurrentTable = ClientContactType
            ' Open connection to the database
            If Conn Is Nothing Then
                Conn = New cConnection
            End If
        End Sub

#End Region

#Region "Standard Page Methods"

        '
        '  Page_Init
        '
        Public Sub Page_Init()

            ' Security
            Security = New cAdvancedSecurity(Me)
            ' An automatic login is tried first; only if the user is still not logged in is the
            ' current URL saved and a redirect to the login page started.
            If (Not Security.IsLoggedIn()) Then
                Security.AutoLogin()
            End If
            If Not Security.IsLoggedIn() Then
                Security.SaveLastUrl()
                Page_Terminate("login.aspx")
            End If
            ' The user level for this table is loaded between the permission hooks, then login is
            ' checked again and add rights are checked. Response.Redirect with a single argument
            ' ends the response, so the later steps do not run after a redirect.
            Security.TablePermission_Loading()
            Security.LoadCurrentUserLevel(Me.TableName)
            Security.TablePermission_Loaded()
            If Not Security.IsLoggedIn() Then
                Security.SaveLastUrl()
                Page_Terminate("login.aspx")
            End If
            If (Not Security.CanAdd) Then
                Security.SaveLastUrl()
                Page_Terminate("ClientContactTypelist.aspx") ' No add permission, return to list
            End If
            Security.UserID_Loading()
            If Security.IsLoggedIn Then Security.LoadUserID()
            Security.UserID_Loaded()

            ' Create form object
            ObjForm = New cFormObj

            ParentPage.Page_Loading()

            Page_Load()
        End Sub

        '
        '  Page_Terminate
        '
        Sub Dispose() Implements IDisposable.Dispose
            ' Cleanup only: the empty URL means Page_Terminate releases resources without
            ' redirecting.
            Page_Terminate("")
        End Sub

        ''' <summary>
        ''' Order matters: the unload hooks run first, then Page_Redirecting may change or empty the
        ''' target, and the connection and table objects are disposed before any redirect is issued.
        ''' </summary>
        Public Sub Page_Terminate(ByVal url As String)
            Page_Unload()

            ParentPage.Page_Unloaded()

            ' Page Redirecting event
            ' Page_Redirecting can change the target or clear it; an empty URL means cleanup only,
            ' with no redirect.
            Page_Redirecting(url)

            ' Cleanup
            Conn.Dispose()
            ClientContactType.Dispose()
            Users.Dispose()
            ' Response.Clear drops the output already buffered (Page_Load turns buffering on) so
            ' that only the redirect is sent.
            If ew_NotEmpty(url) Then
                HttpContext.Current.Response.Clear()
                HttpContext.Current.Response.Redirect(url)
            End If
        End Sub

        '
        '  Page main processing
        '
        Sub Page_Main()

            ' Process form if post back
            If ew_NotEmpty(ObjForm.GetValue("a_add")) Then
                ' The posted a_add value becomes the action. The old record is reloaded from the
                ' stored key before the posted values are read, and a validation failure switches
                ' the action to "I" so the Select below does nothing but redisplay the form with
                ' the error.
                ClientContactType.CurrentAction = ObjForm.GetValue("a_add")  ' Get form action
                CopyRecord = LoadOldRecord() ' Load old recordset
                LoadFormValues()             ' Load form values
                ' Validate form
                If Not ValidateForm() Then
                    ClientContactType.CurrentAction = "I" ' Form error, reset action
                    ClientContactType.EventCancelled = True
                    RestoreFormValues() ' Restore form values
                    FailureMessage = gsFormError
                End If
            Else
                ' First request. For example, ?ClientContactTypeID=5 stores key 5 and sets action
                ' "C", so LoadRow fills the form from record 5; with no parameter the key is
                ' cleared, CopyRecord becomes False and defaults are loaded.
                CopyRecord = True ' Load default values

                ' Check for QueryString parameters
                If Not String.IsNullOrEmpty(ew_Get("ClientContactTypeID")) Then
                    ClientContactType.ClientContactTypeID.QueryStringValue = ew_Get("ClientContactTypeID")
                    ClientContactType.SetKey("ClientContactTypeID", ClientContactType.ClientContactTypeID.CurrentValue) ' Set up key
                Else
                    ' Clearing the key also makes LoadOldRecord on the next post back find no key,
                    ' so a plain add has no old record.
                    ClientContactType.SetKey("ClientContactTypeID", "") ' Clear key
                    CopyRecord = False
                End If
                If CopyRecord Then
                    ClientContactType.CurrentAction = "C" ' Copy record
                Else
                    ClientContactType.CurrentAction = "I" ' Display blank record
                    LoadDefaultValues() ' Load default values
                End If
            End If

            ' Perform action based on action code
            Select Case ClientContactType.CurrentAction
                Case "I" ' Blank record, no action required
                Case "C" ' Copy an existing record
                    ' LoadRow returns False both when no row matches and when the query throws; in
                    ' the second case FailureMessage already holds the exception text, which is
                    ' kept.
                    If Not LoadRow() Then ' Load record based on key
                        If ew_Empty(FailureMessage) Then FailureMessage = Language.Phrase("NoRecord") ' No record found, unless the query failed
                        Page_Terminate("ClientContactTypelist.aspx") ' No matching record, return to list
                    End If
                Case "A" ' Add new record
                    ClientContactType.SendEmail = True ' Send email on add success
                    ' The old row, the copy source if there is one, is passed as a dictionary so
                    ' that Row_Inserting and Row_Inserted can compare it with the new values.
                    If AddRow(Conn.GetRow(OldRecordset)) Then ' Add success
                        SuccessMessage = Language.Phrase("AddSuccess") ' Set up success message
                        Dim sReturnUrl As String = ClientContactType.ReturnUrl
                        ' ViewUrl is read after AddRow has stored the new identity in
                        ' ClientContactTypeID.
                        If ew_GetPageName(sReturnUrl) = "ClientContactTypeview.aspx" Then sReturnUrl = ClientContactType.ViewUrl ' View page, return to view page with keyurl directly
                        Page_Terminate(sReturnUrl) ' Clean up and return
                    Else
                        ' AddRow has already set FailureMessage; the posted values are put back so
                        ' the form shows what the user entered.
                        ClientContactType.EventCancelled = True  ' Event cancelled
                        RestoreFormValues() ' Add failed, restore form values
                    End If
            End Select

            ' Render row
            ClientContactType.RowType = EW_ROWTYPE_ADD  ' Render add type
            ' Reached on every path that did not end in a redirect, so the form is rendered for
            ' blank, copy, failed-validation and failed-insert cases alike.
            ClientContactType.ResetAttrs()
            RenderRow()

        End Sub

        '
        ' Get upload files
        '
        Public Sub GetUploadFiles()
            ' The form index is saved, set to 0 to read a_confirm, and restored, so later reads
            ' through ObjForm still see the index they expect.
            Dim bPostBack As Boolean
            ' Get upload data
            Dim index As Integer = ObjForm.Index
            ObjForm.Index = 0
            bPostBack = ew_NotEmpty(ObjForm.GetValue("a_confirm"))
            ObjForm.Index = index
        End Sub

        '
        '  Load default values
        '
        Sub LoadDefaultValues()
            ' TypeName starts as DBNull with a matching old value; Sort starts at 1 and Show at 1,
            ' the value of the first Show option built in RenderRow.
            ClientContactType.TypeName.CurrentValue = DBNull.Value ' Clear field value
            ClientContactType.TypeName.OldValue = ClientContactType.TypeName.CurrentValue ' Set old value
            ClientContactType.Sort.CurrentValue = 1
            ClientContactType.Show.CurrentValue = 1
        End Sub

        ' Load form values
        Sub LoadFormValues()

            ' Get upload data
            If Not ClientContactType.TypeName.FldIsDetailKey Then
                ' A field marked as a detail key keeps its value and is not overwritten from the
                ' posted x_ field.
                ClientContactType.TypeName.FormValue = ObjForm.GetValue("x_TypeName")
            End If
            If Not ClientContactType.Sort.FldIsDetailKey Then
                ClientContactType.Sort.FormValue = ObjForm.GetValue("x_Sort")
            End If
            If Not ClientContactType.Show.FldIsDetailKey Then
                ClientContactType.Show.FormValue = ObjForm.GetValue("x_Show")
            End If

        End Sub

        ' Restore form values
        Sub RestoreFormValues()
            ' LoadOldRecord runs first because LoadRowValues overwrites the field values; the
            ' posted FormValues are then copied over them so that what the user typed wins.
            LoadOldRecord()
            ClientContactType.TypeName.CurrentValue = ClientContactType.TypeName.FormValue
            ClientContactType.Sort.CurrentValue = ClientContactType.Sort.FormValue
            ClientContactType.Show.CurrentValue = ClientContactType.Show.FormValue
            ClientContactType.ClientContactTypeID.CurrentValue = ClientContactType.ClientContactTypeID.FormValue
        End Sub

        '
        '  Load row based on key values
        '
        Function LoadRow() As Boolean
            ' The filter comes from the key set in Page_Main, and the Row_Selecting hook may
            ' change it before it becomes the current filter for the SQL.
            Dim sFilter As String = ClientContactType.KeyFilter

            ' Call Row Selecting event
            ClientContactType.Row_Selecting(sFilter)

            ' Load sql based on filter
            ClientContactType.CurrentFilter = sFilter
            Dim sSql As String = ClientContactType.SQL
            Dim dr As SqlDataReader = Nothing
            Try
                dr = Conn.GetTempDataReader(sSql)
                ' An exception while reading is reported as a failure with its text, and the Finally
                ' block closes the temporary reader on every path.
                If dr.Read() Then
                    LoadRowValues(dr)
                Else
                    Return False ' Return false if no record found
                End If
                Return True
            Catch ex As Exception
                FailureMessage = ex.Message
                Return False
            Finally
                Conn.CloseTempDataReader()
            End Try
        End Function

        '
        '  Load row values from recordset
        '
        Sub LoadRowValues(ByRef dr As SqlDataReader)
            ' The reader's current row is turned into a dictionary, which is handed to the
            ' Row_Selected hook before its values are copied into each field's DbValue.
            If dr Is Nothing Then Return
            ' Call Row Selected event
            Dim row As OrderedDictionary = Conn.GetRow(dr)
            ClientContactType.Row_Selected(row)
            ClientContactType.ClientContactTypeID.DbValue = row("ClientContactTypeID")
            ClientContactType.TypeName.DbValue = row("TypeName")
            ClientContactType.Sort.DbValue = row("Sort")
            ' Show is normalized to the strings "1" or "0" whatever the database type, to match
            ' the "1" test in RenderRow and the option values there.
            ClientContactType.Show.DbValue = IIf(ew_ConvertToBool(row("Show")), "1", "0")
        End Sub

        ' Load old record
        Function LoadOldRecord() As Boolean
            ' Load old record
            Dim bValidKey As Boolean = True
            ' The key comes from what SetKey stored. A key with a matching row returns True after
            ' loading it; a key with no matching row also returns True (for example key 7 with no
            ' record gives Read False and then bValidKey, which is True); no key returns False.
            If ew_NotEmpty(ClientContactType.GetKey("ClientContactTypeID")) Then
                ClientContactType.ClientContactTypeID.CurrentValue = ClientContactType.GetKey("ClientContactTypeID") ' ClientContactTypeID
            Else
                bValidKey = False
            End If
            If bValidKey Then
                ClientContactType.CurrentFilter = ClientContactType.KeyFilter
                Dim sSql As String = ClientContactType.SQL
                OldRecordset = Conn.GetTempDataReader(sSql)
                If Not (OldRecordset Is Nothing) AndAlso OldRecordset.Read Then
                    LoadRowValues(OldRecordset) ' Load row values
                    Return True
                End If
            Else
                ' Setting Nothing here means no earlier reader is kept when there is no key.
                OldRecordset = Nothing
            End If
            Return bValidKey
        End Function

        '
        ' Render row
        '
        Sub RenderRow()

            ' Call Row_Rendering event
            ClientContactType.Row_Rendering()

            '
            '  View  row
            '
            If ClientContactType.RowType = EW_ROWTYPE_VIEW Then

                ' In view mode Show displays caption 1, or "Y", when its value converts to "1",
                ' and caption 2, or "N", for anything else.
                ClientContactType.TypeName.ViewValue = ClientContactType.TypeName.CurrentValue
                ClientContactType.TypeName.ViewCustomAttributes = ""

                ClientContactType.Sort.ViewValue = ClientContactType.Sort.CurrentValue
                ClientContactType.Sort.ViewCustomAttributes = ""

                If Convert.ToString(ClientContactType.Show.CurrentValue) = "1" Then
                    ClientContactType.Show.ViewValue = IIf(ClientContactType.Show.FldTagCaption(1) <> "", ClientContactType.Show.FldTagCaption(1), "Y")
                Else
                    ClientContactType.Show.ViewValue = IIf(ClientContactType.Show.FldTagCaption(2) <> "", ClientContactType.Show.FldTagCaption(2), "N")
                End If
                ClientContactType.Show.ViewCustomAttributes = ""

                '  TypeName
                ClientContactType.TypeName.LinkCustomAttributes = ""
                ClientContactType.TypeName.HrefValue = ""
                ClientContactType.TypeName.TooltipValue = ""

                '  Sort
                ClientContactType.Sort.LinkCustomAttributes = ""
                ClientContactType.Sort.HrefValue = ""
                ClientContactType.Sort.TooltipValue = ""

                '  Show
                ClientContactType.Show.LinkCustomAttributes = ""
                ClientContactType.Show.HrefValue = ""
                ClientContactType.Show.TooltipValue = ""

                '
                '  Add row
                '
            ElseIf ClientContactType.RowType = EW_ROWTYPE_ADD Then
                ' TypeName
                ClientContactType.TypeName.EditCustomAttributes = ""
                ' Edit values are HTML encoded because they are placed inside the form inputs.
                ClientContactType.TypeName.EditValue = ew_HtmlEncode(ClientContactType.TypeName.CurrentValue)

                ' Sort
                ClientContactType.Sort.EditCustomAttributes = ""
                ClientContactType.Sort.EditValue = ew_HtmlEncode(ClientContactType.Sort.CurrentValue)

                ' Show
                ClientContactType.Show.EditCustomAttributes = ""
                ' Each Show option is an OrderedDictionary whose entry "0" is the stored value and
                ' entry "1" is the display text: "1" shows caption 1 or "Yes", and "0" shows
                ' caption 2 or "No".
                alwrk = New ArrayList
                odwrk = New OrderedDictionary
                odwrk.Add("0", "1")
                odwrk.Add("1", IIf(ew_NotEmpty(ClientContactType.Show.FldTagCaption(1)), ClientContactType.Show.FldTagCaption(1), "Yes"))
                alwrk.Add(odwrk)
                odwrk = New OrderedDictionary
                odwrk.Add("0", "0")
                odwrk.Add("1", IIf(ew_NotEmpty(ClientContactType.Show.FldTagCaption(2)), ClientContactType.Show.FldTagCaption(2), "No"))
                alwrk.Add(odwrk)
                ClientContactType.Show.EditValue = alwrk

                ' Edit refer script
                ' TypeName

                ClientContactType.TypeName.HrefValue = ""

                ' Sort
                ClientContactType.Sort.HrefValue = ""

                ' Show
                ClientContactType.Show.HrefValue = ""

            End If
            ' Field titles are set up only for input rows (add, edit or search), never for view
            ' rows.
            If ClientContactType.RowType = EW_ROWTYPE_ADD OrElse ClientContactType.RowType = EW_ROWTYPE_EDIT OrElse ClientContactType.RowType = EW_ROWTYPE_SEARCH Then ' Add / Edit / Search row
                ClientContactType.SetupFieldTitles()
            End If

            ' Call Row Rendered event
            If ClientContactType.RowType <> EW_ROWTYPE_AGGREGATEINIT Then
                ClientContactType.Row_Rendered()
            End If
        End Sub

        '
        ' Validate form
        '
        Function ValidateForm() As Boolean
            ' Initialize form error message
            gsFormError = ""

            ' TypeName must not be empty and Sort must pass ew_CheckInteger; both errors can build
            ' up in gsFormError, which Page_Main copies into FailureMessage.
            If ew_Empty(ClientContactType.TypeName.FormValue) Then
                ew_AddMessage(gsFormError, Language.Phrase("EnterRequiredField") & " - " & ClientContactType.TypeName.FldCaption)
            End If
            If Not ew_CheckInteger(ClientContactType.Sort.FormValue) Then
                ew_AddMessage(gsFormError, ClientContactType.Sort.FldErrMsg())
            End If

            ' Return validate result
            Dim bValidateForm As Boolean = ew_Empty(gsFormError)

            ' Call Form Custom Validate event
            Dim sFormCustomError As String = ""
            ' Because of AndAlso the custom check runs only when the built-in checks passed; its
            ' error text is still appended, which adds nothing when it did not run.
            bValidateForm = bValidateForm AndAlso Form_CustomValidate(sFormCustomError)
            ew_AddMessage(gsFormError, sFormCustomError)
            Return bValidateForm
        End Function

        '
        ' Add record
        '
        Function AddRow(ByVal RsOld As OrderedDictionary) As Boolean
            ' The new row is built from each field's CurrentValue with DBNull as the default, and
            ' Show is converted to a Boolean before it is stored. An exception while building
            ' gives False with the exception text as the failure message.
            Dim bInsertRow As Boolean = False

            ' Load db values from rsold
            Dim rsnew As OrderedDictionary = New OrderedDictionary
            Try
                ' TypeName
                ClientContactType.TypeName.SetDbValue(rsnew, ClientContactType.TypeName.CurrentValue, DBNull.Value, False)

                ' Sort
                ClientContactType.Sort.SetDbValue(rsnew, ClientContactType.Sort.CurrentValue, DBNull.Value, False)

                ' Show
                ClientContactType.Show.SetDbValue(rsnew, ew_ConvertToBool(ClientContactType.Show.CurrentValue), DBNull.Value, False)

            Catch ex As Exception
                FailureMessage = ex.Message
                Return False
            End Try

            ' Call Row Inserting event
            If ClientContactType.Row_Inserting(RsOld, rsnew) Then

                ' Insert record
                Try
                    ClientContactType.Insert(rsnew)
                    bInsertRow = True
                Catch ex As Exception
                    FailureMessage = ex.Message
                    bInsertRow = False
                End Try
            Else
                ' Row_Inserting refused the insert: its own cancel message is used and then
                ' cleared so it does not carry over, otherwise a generic phrase is used.
                If ClientContactType.CancelMessage <> "" Then
                    FailureMessage = ClientContactType.CancelMessage
                    ClientContactType.CancelMessage = ""
                Else
                    FailureMessage = Language.Phrase("InsertCancelled")
                End If
                bInsertRow = False
            End If
            If bInsertRow Then
                ' The new identity is read from the connection right after the insert and written
                ' both to the field and to rsnew, so Row_Inserted and the view URL see it.
                ClientContactType.ClientContactTypeID.DbValue = Conn.GetLastInsertId()
                rsnew("ClientContactTypeID") = ClientContactType.ClientContactTypeID.DbValue
            End If

            ' Call Row Inserted event
            If bInsertRow Then
                ' Runs only after a successful insert, with the old and new row dictionaries.
                ClientContactType.Row_Inserted(RsOld, rsnew)
            End If
            Return bInsertRow
        End Function

        '
        ' Page Load event
        '
        Sub Page_Load()
        End Sub

        '
        ' Page Unload event
        '
        Sub Page_Unload()
        End Sub

        '
        '  Page Redirecting event
        '
        Sub Page_Redirecting(ByRef url As String)
        End Sub

        '
        ' Message Showing event
        ' type = ''|'success'|'failure'
        Sub Message_Showing(ByRef msg As String, ByVal type As String)
        End Sub

        '
        ' Page Data Rendering event
        '
        Sub Page_DataRendering(ByRef header As String)
        End Sub

        '
        ' Page Data Rendered event
        '
        Sub Page_DataRendered(ByRef footer As String)
        End Sub

        '
        ' Form Custom Validate event
        '
        Function Form_CustomValidate(ByRef CustomError As String) As Boolean
            ' Return error message in CustomError
            Return True
        End Function

#End Region

    End Class

#Region "Page Control Events"

    '
    '  Page main
    '
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Order matters: the page object is created and made current, Page_Init checks login and
        ' permissions (and may redirect), output buffering is turned on, headers are written, and
        ' then Page_Main does the work.
        ClientContactType_add = New cClientContactType_add(Me)

        ' Page init
        CurrentPage = ClientContactType_add

        ClientContactType_add.Page_Init()

        ' Buffering lets Page_Terminate clear any output before it redirects.
        Response.Buffer = True

        ew_Header(False)

        ClientContactType_add.Page_Main()

    End Sub

    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Dispose calls Page_Terminate with an empty URL, so resources are released at the end of
        ' every request without another redirect.
        If (Not ClientContactType_add Is Nothing) Then
            ClientContactType_add.Dispose()
        End If

    End Sub

#End Region

End Class
