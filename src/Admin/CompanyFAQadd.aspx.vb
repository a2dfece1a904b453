Partial Public Class CompanyFAQadd
    Inherits AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' Created fresh in each Page_Load and disposed in Page_Unload; holds the add logic, while the
    ''' CompanyFAQ table object itself lives on this outer page.
    ''' </summary>
    Public CompanyFAQ_add As cCompanyFAQ_add

    ' Work variables of the page's markup
    Protected emptywrk As Boolean
    ''' <summary>
    ''' Work variables for the markup; the nested page class declares its own private alwrk and
    ''' odwrk, which are separate fields.
    ''' </summary>
    Protected alwrk As ArrayList
    Protected odwrk As System.Collections.Specialized.OrderedDictionary
    Protected selwrk As String
    Protected armultiwrk As String()

    '
    ' Page class
    '
    Public Class cCompanyFAQ_add
        Inherits AspNetMakerPage
        Implements IDisposable

        ''' <summary>
        ''' Filled in RenderRow with the CompanyID lookup list before it is handed to the field as
        ''' its edit value.
        ''' </summary>
        Private alwrk As ArrayList
        Private odwrk As System.Collections.Specialized.OrderedDictionary
        Public PageHeader As String = ""
        Public PageFooter As String = ""

        ' Message
        Public Property Message() As String
            Get
                ' Returns whatever text is in session; nothing is cleared here, only in
                ' ShowMessage.
                Return ew_Session("Travel_System_Centralized_Message")
            End Get
            Set(ByVal value As String)
                ' The setter appends instead of replacing: Convert.ToString turns a missing
                ' session entry into an empty string, ew_AddMessage adds the new value to that
                ' text, and the result is stored back, so several assignments in one request build
                ' up.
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
                ' Same append-and-store rule as Message, kept under its own session key.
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
                ' Same append-and-store rule as Message, kept under its own session key.
                Dim msg As String = Convert.ToString(ew_Session("Travel_System_Centralized_Success_Message"))
                ew_AddMessage(msg, value)
                ew_Session("Travel_System_Centralized_Success_Message") = msg
            End Set
        End Property

        ' Show message
        Public Sub ShowMessage()
            ' Each message is written once and then emptied in session, so a message set before a
            ' redirect shows on the next rendered page and then disappears; order is general,
            ' success, failure.
            If ew_NotEmpty(Message) Then ' Message in Session, display
                ew_Write("<p class=""ewMessage"">" & Message & "</p>")
                ew_Session("Travel_System_Centralized_Message") = "" ' Clear message in Session
            End If

            ' Success message
            If ew_NotEmpty(SuccessMessage) Then ' Message in Session, display
                ew_Write("<p class=""ewSuccessMessage"">" & SuccessMessage & "</p>")
                ew_Session("Travel_System_Centralized_Success_Message") = "" ' Clear message in Session
            End If

            ' Failure message
            If ew_NotEmpty(FailureMessage) Then ' Message in Session, display
                ew_Write("<p class=""ewErrorMessage"">" & FailureMessage & "</p>")
                ew_Session("Travel_System_Centralized_Failure_Message") = "" ' Clear message in Session
            End If
        End Sub

        ' Show page header
        Public Sub ShowPageHeader()
            ' Nothing is written while PageHeader is empty.
            If ew_NotEmpty(PageHeader) Then ew_Write("<p class=""aspnetmaker"">" & PageHeader & "</p>")
        End Sub

        ' Show page footer
        Public Sub ShowPageFooter()
            If ew_NotEmpty(PageFooter) Then ew_Write("<p class=""aspnetmaker"">" & PageFooter & "</p>")
        End Sub

        ' CompanyFAQ
        Public Property CompanyFAQ() As cCompanyFAQ
            Get
                ' Delegates to the outer page so the nested class and the markup share one table
                ' object.
                Return ParentPage.CompanyFAQ
            End Get
            Set(ByVal v As cCompanyFAQ)
                ParentPage.CompanyFAQ = v
            End Set
        End Property

#Region "Page class constructor"

        ''' <summary>
        ''' Language, the table object and the connection are created only when not already present,
        ''' so existing instances are reused.
        ''' </summary>
        Public Sub New(ByRef APage As AspNetMaker9_Travel_System_Centralized)
            ' Initialize page object when first instantiated
            m_ParentPage = APage
            m_Page = Me
            m_PageID = "add"
            m_PageObjName = "CompanyFAQ_add"
            m_PageObjTypeName = "cCompanyFAQ_add"

            ' Initialize language object
            If Language Is Nothing Then Language = New cLanguage(Me)

            ' Initialize table object
            If CompanyFAQ Is Nothing Then CompanyFAQ = New cCompanyFAQ(Me)

            ' Table name (for backward compatibility)
            m_TableName = "CompanyFAQ"
            ' Initialize table object
            m_Table = CompanyFAQ
            ' Initialize table object (for backward compatibility)
            CurrentTable = CompanyFAQ
            ' Open connection to the database
            If Conn Is Nothing Then Conn = New cConnection
        End Sub

#End Region

#Region "Standard Page Methods"

        '
        '  Page_Init
        '
        Public Sub Page_Init()

            ' Security
            Security = New cAdvancedSecurity(Me)
            ' Auto login is tried only when no user is logged in; if that still fails, the current
            ' URL is saved and the request is sent to login.aspx.
            If (Not Security.IsLoggedIn()) Then
                Security.AutoLogin()
            End If
            If Not Security.IsLoggedIn() Then
                Security.SaveLastUrl()
                ' Page_Terminate calls Response.Redirect with one argument, which ends the
                ' response, so the permission checks below are not reached.
                Page_Terminate("login.aspx")
            End If
            ' The user level for table "CompanyFAQ" is loaded between the Loading and Loaded
            ' hooks, and CanAdd is read from it.
            Security.TablePermission_Loading()
            Security.LoadCurrentUserLevel(Me.TableName)
            Security.TablePermission_Loaded()
            ' Users without add rights are sent back to the list page, with the current URL saved
            ' first.
            If (Not Security.CanAdd) Then
                Security.SaveLastUrl()
                Page_Terminate("CompanyFAQlist.aspx") ' No add permission, return to list
            End If
            Security.UserID_Loading()
            If Security.IsLoggedIn Then Security.LoadUserID()
            Security.UserID_Loaded()

            ' Runs only after all security checks have passed.
            ParentPage.Page_Loading()
        End Sub

        '
        '  Page_Terminate
        '
        Sub Dispose() Implements IDisposable.Dispose
            ' An empty URL means cleanup happens without any redirect.
            Page_Terminate("")
        End Sub

        ''' <summary>
        ''' Calls the unload hook, then disposes connection and table; a redirect follows only when
        ''' url is non-empty.
        ''' </summary>
        Public Sub Page_Terminate(ByVal url As String)
            ParentPage.Page_Unloaded()

            ' Cleanup
            Conn.Dispose()
            CompanyFAQ.Dispose()
            If ew_NotEmpty(url) Then
                HttpContext.Current.Response.Clear()
                HttpContext.Current.Response.Redirect(url)
            End If
        End Sub

        '
        '  Page main processing
        '
        Sub Page_Main()

            ' The form has no action field: a post is told by its submit button
            If ew_NotEmpty(ObjForm.GetValue("btnAction")) Then
                ' Action "A" is set before validation so that a valid post reaches the insert
                ' branch below.
                CompanyFAQ.CurrentAction = "A" ' Add record
                LoadFormValues() ' Load form values

                ' Validate form; the posted values stay on the form
                If Not ValidateForm() Then
                    ' Resetting to "I" makes the Select Case skip AddRow while the form is still
                    ' rendered.
                    CompanyFAQ.CurrentAction = "I" ' Form error, reset action
                    CompanyFAQ.EventCancelled = True
                    ' gsFormError holds every message collected by ValidateForm.
                    FailureMessage = gsFormError
                End If
            Else
                ' A request without btnAction shows the form filled with defaults.
                CompanyFAQ.CurrentAction = "I" ' Display blank record
                LoadDefaultValues() ' Load default values
            End If

            ' Perform action based on action code
            Select Case CompanyFAQ.CurrentAction
                Case "I" ' Blank record, no action required
                Case "A" ' Add new record
                    ' The success message lives in session, so it survives the redirect to
                    ' ReturnUrl and is shown by ShowMessage on the next page.
                    If AddRow() Then ' Add success
                        SuccessMessage = Language.Phrase("AddSuccess") ' Set up success message
                        Page_Terminate(CompanyFAQ.ReturnUrl) ' Clean up and return
                    Else
                        ' No redirect on failure: execution falls through to rendering, and the
                        ' form is shown again with the FailureMessage set by AddRow.
                        CompanyFAQ.EventCancelled = True  ' Event cancelled
                    End If
            End Select

            ' Render row
            CompanyFAQ.RowType = EW_ROWTYPE_ADD  ' Render add type
            ' Reached for the blank form, for validation errors and for failed inserts; a
            ' successful insert has already redirected.
            CompanyFAQ.ResetAttrs()
            RenderRow()

        End Sub

        '
        '  Load default values
        '
        Sub LoadDefaultValues()
            ' CompanyID, FAQName_Unused and ApplicationIDs start as DBNull, while Sort and Show
            ' start at 1.
            CompanyFAQ.CompanyID.CurrentValue = DBNull.Value
            CompanyFAQ.FAQName_Unused.CurrentValue = DBNull.Value
            CompanyFAQ.Sort.CurrentValue = 1
            CompanyFAQ.Show.CurrentValue = 1
            CompanyFAQ.ApplicationIDs.CurrentValue = DBNull.Value
        End Sub

        ' Load form values; the checked applications come as one comma-separated value
        Sub LoadFormValues()
            ' Form keys are "x_" plus FldVar, e.g. a field whose FldVar is Sort reads "x_Sort";
            ' fields marked as detail key keep their value.
            For Each fld As cField In New cField() {CompanyFAQ.CompanyID, CompanyFAQ.FAQName_Unused, CompanyFAQ.Sort, CompanyFAQ.Show, CompanyFAQ.ApplicationIDs}
                If Not fld.FldIsDetailKey Then fld.FormValue = ObjForm.GetValue("x_" & fld.FldVar)
            Next
        End Sub

        ' Rows of a lookup, each with the value first and the display text second
        Function LookupRows(ByVal sql As String) As ArrayList
            ' An empty result gives an empty list; the temporary reader is closed in Finally even
            ' when reading throws.
            Dim rows As New ArrayList
            Try
                ' Each row keeps the column order of the query, so the value comes first and the
                ' display text second.
                Dim dr As SqlClient.SqlDataReader = Conn.GetTempDataReader(sql)
                While dr.Read()
                    rows.Add(Conn.GetRow(dr))
                End While
            Finally
                Conn.CloseTempDataReader()
            End Try
            Return rows
        End Function

        '
        ' Render row
        '
        Sub RenderRow()

            ' Call Row_Rendering event
            CompanyFAQ.Row_Rendering()

            '
            '  Add row
            '
            If CompanyFAQ.RowType = EW_ROWTYPE_ADD Then
                ' CompanyID
                CompanyFAQ.CompanyID.EditCustomAttributes = ""
                ' Companies are listed by name, then a prompt row is inserted at index 0 whose
                ' value is "" and whose text is the PleaseSelect phrase, so it appears first.
                alwrk = LookupRows("SELECT [CompanyID], [CompanyName] FROM [dbo].[Company] ORDER BY [CompanyName]")
                odwrk = New System.Collections.Specialized.OrderedDictionary
                odwrk.Add("0", "")
                odwrk.Add("1", Language.Phrase("PleaseSelect"))
                alwrk.Insert(0, odwrk)
                CompanyFAQ.CompanyID.EditValue = alwrk

                ' FAQName_Unused
                CompanyFAQ.FAQName_Unused.EditCustomAttributes = ""
                ' Encoded so the stored text can go straight into the markup.
                CompanyFAQ.FAQName_Unused.EditValue = ew_HtmlEncode(CompanyFAQ.FAQName_Unused.CurrentValue)

                ' Sort
                CompanyFAQ.Sort.EditCustomAttributes = ""
                CompanyFAQ.Sort.EditValue = ew_HtmlEncode(CompanyFAQ.Sort.CurrentValue)

                ' Show
                CompanyFAQ.Show.EditCustomAttributes = ""

                ' ApplicationIDs
                CompanyFAQ.ApplicationIDs.EditCustomAttributes = ""
                ' Unlike CompanyID, the application list gets no prompt row.
                CompanyFAQ.ApplicationIDs.EditValue = LookupRows("SELECT [ApplicationID], [ApplicationName] FROM [dbo].[Application] ORDER BY [ApplicationName]")

                ' Field titles are set only for the add row type.
                CompanyFAQ.SetupFieldTitles()
            End If

            ' Call Row Rendered event
            CompanyFAQ.Row_Rendered()
        End Sub

        '
        ' Validate form
        '
        Function ValidateForm() As Boolean
            ' Initialize form error message
            gsFormError = ""

            ' Every field except Show is required; each empty one adds "EnterRequiredField -
            ' caption" to gsFormError.
            For Each fld As cField In New cField() {CompanyFAQ.CompanyID, CompanyFAQ.FAQName_Unused, CompanyFAQ.Sort, CompanyFAQ.ApplicationIDs}
                If ew_Empty(fld.FormValue) Then
                    ew_AddMessage(gsFormError, Language.Phrase("EnterRequiredField") & " - " & fld.FldCaption)
                End If
            Next
            ' Sort must also be an integer, so "abc" adds the field's error message and validation
            ' fails.
            If Not ew_CheckInteger(CompanyFAQ.Sort.FormValue) Then
                ew_AddMessage(gsFormError, CompanyFAQ.Sort.FldErrMsg())
            End If

            ' Return validate result
            Return ew_Empty(gsFormError)
        End Function

        '
        ' Add record
        '
        Function AddRow() As Boolean
            ' Stays False unless Row_Inserting allows the insert and Insert returns without
            ' throwing.
            Dim bInsertRow As Boolean = False
            Dim rsnew As New System.Collections.Specialized.OrderedDictionary
            ' The new record is built from each field's CurrentValue, with DBNull.Value passed as
            ' the default.
            CompanyFAQ.CompanyID.SetDbValue(rsnew, CompanyFAQ.CompanyID.CurrentValue, DBNull.Value, False)
            CompanyFAQ.FAQName_Unused.SetDbValue(rsnew, CompanyFAQ.FAQName_Unused.CurrentValue, DBNull.Value, False)
            CompanyFAQ.Sort.SetDbValue(rsnew, CompanyFAQ.Sort.CurrentValue, DBNull.Value, False)
            ' Show is converted to a Boolean before it is stored.
            CompanyFAQ.Show.SetDbValue(rsnew, ew_ConvertToBool(CompanyFAQ.Show.CurrentValue), DBNull.Value, False)
            CompanyFAQ.ApplicationIDs.SetDbValue(rsnew, CompanyFAQ.ApplicationIDs.CurrentValue, DBNull.Value, False)

            ' Call Row Inserting event
            If CompanyFAQ.Row_Inserting(Nothing, rsnew) Then

                ' Insert record
                Try
                    ' An exception raised here is caught below and its text becomes the failure
                    ' message.
                    CompanyFAQ.Insert(rsnew)
                    bInsertRow = True
                Catch ex As Exception
                    FailureMessage = ex.Message
                End Try
            Else
                ' A veto from Row_Inserting uses its CancelMessage or the InsertCancelled phrase;
                ' CancelMessage is then cleared so it cannot carry over.
                FailureMessage = If(CompanyFAQ.CancelMessage <> "", CompanyFAQ.CancelMessage, Language.Phrase("InsertCancelled"))
                CompanyFAQ.CancelMessage = ""
            End If
            If bInsertRow Then
                ' The new key is read from the connection and added to rsnew, so Row_Inserted sees
                ' the FAQID.
                CompanyFAQ.FAQID.DbValue = Conn.GetLastInsertId()
                rsnew("FAQID") = CompanyFAQ.FAQID.DbValue
                CompanyFAQ.Row_Inserted(Nothing, rsnew)
            End If
            Return bInsertRow
        End Function

#End Region

    End Class

#Region "Page Control Events"

    '
    '  Page main
    '
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Order matters: construct, register as CurrentPage, run the security checks in Page_Init
        ' (which may redirect), then buffer, send headers and run Page_Main.
        CompanyFAQ_add = New cCompanyFAQ_add(Me)

        ' Page init
        CurrentPage = CompanyFAQ_add

        CompanyFAQ_add.Page_Init()

        ' Buffering lets Page_Terminate clear output already written before it redirects.
        Response.Buffer = True

        ew_Header(False)

        CompanyFAQ_add.Page_Main()

    End Sub

    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The guard covers requests where the page object was never created.
        If (Not CompanyFAQ_add Is Nothing) Then
            CompanyFAQ_add.Dispose()
        End If

    End Sub

#End Region

End Class
