Partial Public Class ClientContactTypeedit
    Inherits AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' Page object for this request: Page_Load creates it and runs its Page_Init and Page_Main, and
    ''' Page_Unload disposes it, so all of the edit logic runs through this instance.
    ''' </summary>
    Public ClientContactType_edit As cClientContactType_edit
    Protected selwrk As String

    '
    ' Page class
    '
    Public Class cClientContactType_edit
        Inherits AspNetMakerPage
        Implements IDisposable

        ''' <summary>
        ''' PageHeader and PageFooter are written by ShowPageHeader and ShowPageFooter only when
        ''' they are not empty after the rendering hooks have had a chance to change them.
        ''' </summary>
        Public PageHeader As String = ""
        Public PageFooter As String = ""

        ' Message
        Public Property Message() As String
            Get
                ' The value is read straight from session state, so a message set on an earlier
                ' request and not yet shown is still returned here.
                Return ew_Session("Travel_System_Centralized_Message")
            End Get
            Set(ByVal value As String)
                ' The setter does not overwrite the stored text. It passes the stored text and the
                ' new value to ew_AddMessage and writes that result back to the session, so
                ' several assignments in one request are all kept until ShowMessage clears them.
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
            ' Each of the three session messages is read in turn: plain, then success, then
            ' failure. Each is handed by reference to Message_Showing, written as a paragraph with
            ' its own CSS class, and cleared from the session only if something was written.
            Dim sMessage As String = Message
            Message_Showing(sMessage, "")
            If ew_NotEmpty(sMessage) Then ' Message in Session, display
                ew_Write("<p class=""ewMessage"">" & sMessage & "</p>")
                ' The message is cleared only after it is shown. A message set before a redirect,
                ' such as the update success text, therefore survives in the session until the
                ' next page that calls ShowMessage.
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
            Dim sErrorMessage As String = FailureMessage
            Message_Showing(sErrorMessage, "failure")
            If ew_NotEmpty(sErrorMessage) Then ' Message in Session, display
                ew_Write("<p class=""ewErrorMessage"">" & sErrorMessage & "</p>")
                ew_Session("Travel_System_Centralized_Failure_Message") = "" ' Clear message in Session
            End If
        End Sub

        ' Show page header
        Public Sub ShowPageHeader()
            Dim sHeader As String = PageHeader
            ' Page_DataRendering receives the header by reference, so a hook can replace or blank
            ' it before the empty check.
            Page_DataRendering(sHeader)
            If ew_NotEmpty(sHeader) Then ew_Write("<p class=""aspnetmaker"">" & sHeader & "</p>")
        End Sub

        ' Show page footer
        Public Sub ShowPageFooter()
            Dim sFooter As String = PageFooter
            Page_DataRendered(sFooter)
            If ew_NotEmpty(sFooter) Then ew_Write("<p class=""aspnetmaker"">" & sFooter & "</p>")
        End Sub

        ' ClientContactType
        Public Property ClientContactType() As cClientContactType
            Get
                ' The table object is kept on the parent page rather than here, so the outer page
                ' and this page object share one instance.
                Return ParentPage.ClientContactType
            End Get
            Set(ByVal v As cClientContactType)
                ParentPage.ClientContactType = v
            End Set
        End Property

#Region "Page class constructor"

        ''' <summary>
        ''' Fills the base-class identity fields and then creates the language, table and connection
        ''' objects only when none exist yet. CurrentTable and m_Table both point at the shared
        ''' ClientContactType object.
        ''' </summary>
        Public Sub New(ByRef APage As AspNetMaker9_Travel_System_Centralized)
            ' Initialize page object when first instantiated
            m_ParentPage = APage
            m_Page = Me
            m_PageID = "edit"
            m_PageObjName = "ClientContactType_edit"
            m_PageObjTypeName = "cClientContactType_edit"

            ' Initialize language object
            If Language Is Nothing Then Language = New cLanguage(Me)

            ' Initialize table object
            If ClientContactType Is Nothing Then ClientContactType = New cClientContactType(Me)

            ' Table name (for backward compatibility)
            m_TableName = "ClientContactType"
            ' Initialize table object
            m_Table = ClientContactType
            ' CurrentTable must be set before Page_Init, because the security calls there use this
            ' page's TableName.
            CurrentTable = ClientContactType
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
            ' Auto-login is tried first. Only if the user is still not logged in is the current
            ' URL saved and the request sent to the login page.
            If (Not Security.IsLoggedIn()) Then
                Security.AutoLogin()
            End If
            If Not Security.IsLoggedIn() Then
                Security.SaveLastUrl()
                Page_Terminate("login.aspx")
            End If
            ' User-level permissions for this table are loaded between the two permission hooks.
            ' They must be in place before CanEdit is tested below.
            Security.TablePermission_Loading()
            Security.LoadCurrentUserLevel(Me.TableName)
            Security.TablePermission_Loaded()
            If Not Security.IsLoggedIn() Then
                Security.SaveLastUrl()
                Page_Terminate("login.aspx")
            End If
            ' A logged-in user without edit rights is sent back to the list page instead of seeing
            ' the form.
            If (Not Security.CanEdit) Then
                Security.SaveLastUrl()
                Page_Terminate("ClientContactTypelist.aspx") ' No edit permission, return to list
            End If
            Security.UserID_Loading()
            If Security.IsLoggedIn Then Security.LoadUserID()
            Security.UserID_Loaded()

            ' The parent page's Page_Loading hook runs after all security checks and before this
            ' page's own Page_Load hook.
            ParentPage.Page_Loading()

            Page_Load()
        End Sub

        '
        '  Page_Terminate
        '
        Sub Dispose() Implements IDisposable.Dispose
            ' Runs the same cleanup as a redirect, but with an empty URL, so nothing is
            ' redirected.
            Page_Terminate("")
        End Sub

        ''' <summary>
        ''' Runs the unload hooks, then lets Page_Redirecting change the URL by reference. It then
        ''' disposes the connection and the table object, and redirects only when a URL remains.
        ''' </summary>
        Public Sub Page_Terminate(ByVal url As String)
            Page_Unload()

            ParentPage.Page_Unloaded()

            ' Page Redirecting event
            Page_Redirecting(url)

            ' Cleanup
            Conn.Dispose()
            ClientContactType.Dispose()
            If ew_NotEmpty(url) Then
                ' Any buffered output is discarded before the redirect. Response.Redirect with one
                ' argument also ends the response, so no code after a Page_Terminate call with a
                ' URL runs.
                HttpContext.Current.Response.Clear()
                HttpContext.Current.Response.Redirect(url)
            End If
        End Sub

        '
        '  Page main processing
        '
        Sub Page_Main()

            ' Load key from QueryString
            If ew_NotEmpty(ew_Get("ClientContactTypeID")) Then
                ' The record key comes only from the query string. Without it the key check below
                ' sends the user back to the list.
                ClientContactType.ClientContactTypeID.QueryStringValue = ew_Get("ClientContactTypeID")
            End If

            ' Process form if post back
            If ew_NotEmpty(ObjForm.GetValue("a_edit")) Then
                ' A non-empty posted a_edit field marks a postback. Its value is the action code,
                ' and only "U" is acted on below.
                ClientContactType.CurrentAction = ObjForm.GetValue("a_edit") ' Get action code
                LoadFormValues() ' Get form values

                ' Validate form
                If Not ValidateForm() Then
                    ' Clearing the action makes the Select Case below skip both branches. The
                    ' posted values are copied back so the form is re-rendered with the user's
                    ' input and the validation errors.
                    ClientContactType.CurrentAction = "" ' Form error, reset action
                    FailureMessage = gsFormError
                    ClientContactType.EventCancelled = True ' Event cancelled
                    RestoreFormValues()
                End If
            Else
                ' A plain GET displays the stored record.
                ClientContactType.CurrentAction = "I" ' Default action is display
            End If

            ' Check if valid key
            If ew_Empty(ClientContactType.ClientContactTypeID.CurrentValue) Then
                ' This check runs after form handling, so after a failed validation the key tested
                ' is the one restored from the posted x_ClientContactTypeID field.
                FailureMessage = Language.Phrase("NoRecord") ' No key given
                Page_Terminate("ClientContactTypelist.aspx") ' Invalid key, return to list
            End If

            ' Perform action based on action code
            Select Case ClientContactType.CurrentAction
                Case "I" ' Get a record to display
                    If Not LoadRow() Then ' Load record based on key
                        ' LoadRow puts an exception text into FailureMessage. The generic
                        ' "NoRecord" text is added only when no such error is already set.
                        If ew_Empty(FailureMessage) Then FailureMessage = Language.Phrase("NoRecord") ' No record found, unless the query failed
                        Page_Terminate("ClientContactTypelist.aspx") ' No matching record, return to list
                    End If
                Case "U" ' Update
                    ' The flag is set on the table object before EditRow, so any update logic on
                    ' that object can see it.
                    ClientContactType.SendEmail = True ' Send email on update success
                    If EditRow() Then ' Update record based on key
                        SuccessMessage = Language.Phrase("UpdateSuccess") ' Update success
                        ' Redirects to the table's ReturnUrl. The success message waits in the
                        ' session for the target page.
                        Page_Terminate(ClientContactType.ReturnUrl) ' Return to caller
                    Else
                        ClientContactType.EventCancelled = True ' Event cancelled
                        ' A failed or cancelled update re-renders the posted values, and the
                        ' failure text already set by EditRow is shown with them.
                        RestoreFormValues() ' Restore form values if update failed
                    End If
            End Select

            ' Render the record
            ClientContactType.RowType = EW_ROWTYPE_EDIT ' Render as edit
            ' Attributes are reset before rendering, so none carry over from an earlier render of
            ' the same table object.
            ClientContactType.ResetAttrs()
            RenderRow()
        End Sub

        ' Load form values
        Sub LoadFormValues()
            ' Fields flagged as detail keys are not taken from the posted form and keep the value
            ' already on the table object.
            If Not ClientContactType.TypeName.FldIsDetailKey Then
                ClientContactType.TypeName.FormValue = ObjForm.GetValue("x_TypeName")
            End If
            If Not ClientContactType.Sort.FldIsDetailKey Then
                ClientContactType.Sort.FormValue = ObjForm.GetValue("x_Sort")
            End If
            If Not ClientContactType.Show.FldIsDetailKey Then
                ClientContactType.Show.FormValue = ObjForm.GetValue("x_Show")
            End If
            If Not ClientContactType.ClientContactTypeID.FldIsDetailKey Then
                ClientContactType.ClientContactTypeID.FormValue = ObjForm.GetValue("x_ClientContactTypeID")
            End If
        End Sub

        ' Restore form values
        Sub RestoreFormValues()
            ' Copies the raw posted value of all four fields, the key included, into CurrentValue,
            ' which is what RenderRow and EditRow read.
            ClientContactType.ClientContactTypeID.CurrentValue = ClientContactType.ClientContactTypeID.FormValue
            ClientContactType.TypeName.CurrentValue = ClientContactType.TypeName.FormValue
            ClientContactType.Sort.CurrentValue = ClientContactType.Sort.FormValue
            ClientContactType.Show.CurrentValue = ClientContactType.Show.FormValue
        End Sub

        '
        '  Load row based on key values
        '
        Function LoadRow() As Boolean
            ' Builds the filter from the current key, lets the Row_Selecting hook see it, and runs
            ' the table SQL. It returns True only if a row was read.
            Dim sFilter As String = ClientContactType.KeyFilter

            ' Call Row Selecting event
            ClientContactType.Row_Selecting(sFilter)

            ' Load sql based on filter
            ClientContactType.CurrentFilter = sFilter
            Dim sSql As String = ClientContactType.SQL
            Try
                Dim dr As SqlDataReader = Conn.GetTempDataReader(sSql)
                ' The Finally block closes the reader on every path, including this early return.
                If Not dr.Read() Then Return False ' Return false if no record found
                LoadRowValues(dr)
                Return True
            Catch ex As Exception
                ' An exception becomes the failure message and a False result. Page_Main then
                ' keeps this text instead of "NoRecord".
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
            If dr Is Nothing Then Return
            ' Call Row Selected event
            Dim row As OrderedDictionary = Conn.GetRow(dr)
            ' The Row_Selected hook sees the whole row before the field values are copied from it.
            ClientContactType.Row_Selected(row)
            ClientContactType.ClientContactTypeID.DbValue = row("ClientContactTypeID")
            ClientContactType.TypeName.DbValue = row("TypeName")
            ClientContactType.Sort.DbValue = row("Sort")
            ' Show is normalised to the string "1" or "0" whatever type the column returns.
            ClientContactType.Show.DbValue = IIf(ew_ConvertToBool(row("Show")), "1", "0")
        End Sub

        '
        ' Render row
        '
        Sub RenderRow()

            ' Call Row_Rendering event
            ClientContactType.Row_Rendering()

            '
            '  Edit row
            '
            If ClientContactType.RowType = EW_ROWTYPE_EDIT Then
                ' TypeName
                ClientContactType.TypeName.EditCustomAttributes = ""
                ' Text inputs get the HTML-encoded current value. Show gets no EditValue and keeps
                ' only its attributes.
                ClientContactType.TypeName.EditValue = ew_HtmlEncode(ClientContactType.TypeName.CurrentValue)

                ' Sort
                ClientContactType.Sort.EditCustomAttributes = ""
                ClientContactType.Sort.EditValue = ew_HtmlEncode(ClientContactType.Sort.CurrentValue)

                ' Show
                ClientContactType.Show.EditCustomAttributes = ""

                ClientContactType.SetupFieldTitles()
            End If

            ' Call Row Rendered event
            ClientContactType.Row_Rendered()
        End Sub

        '
        ' Validate form
        '
        Function ValidateForm() As Boolean
            ' Initialize form error message
            gsFormError = ""

            ' TypeName is required; Sort must pass ew_CheckInteger.
            If ew_Empty(ClientContactType.TypeName.FormValue) Then
                ' An empty TypeName adds the required-field phrase plus the field caption to
                ' gsFormError.
                ew_AddMessage(gsFormError, Language.Phrase("EnterRequiredField") & " - " & ClientContactType.TypeName.FldCaption)
            End If
            If Not ew_CheckInteger(ClientContactType.Sort.FormValue) Then
                ' A Sort value that fails ew_CheckInteger adds that field's own error text.
                ew_AddMessage(gsFormError, ClientContactType.Sort.FldErrMsg())
            End If

            ' Return validate result
            Dim bValidateForm As Boolean = ew_Empty(gsFormError)

            ' Call Form Custom Validate event
            Dim sFormCustomError As String = ""
            ' Because AndAlso short-circuits, Form_CustomValidate runs only when the built-in
            ' checks passed. Its error text is still appended, and it stays empty when the hook
            ' did not run.
            bValidateForm = bValidateForm AndAlso Form_CustomValidate(sFormCustomError)
            ew_AddMessage(gsFormError, sFormCustomError)
            Return bValidateForm
        End Function

        '
        ' Update record based on key values
        '
        Function EditRow() As Boolean
            ' Re-reads the stored row as RsOld and builds rsnew from the current field values. The
            ' Row_Updating hook may then veto the change, and Row_Updated runs only after Update
            ' succeeded.
            Dim bUpdateRow As Boolean = False
            Dim RsOld As OrderedDictionary
            ClientContactType.CurrentFilter = ClientContactType.KeyFilter
            Dim sSql As String = ClientContactType.SQL
            Try
                Dim dr As SqlDataReader = Conn.GetTempDataReader(sSql)
                If Not dr.Read() Then
                    ' The record may have been deleted since the form was shown. That case is
                    ' reported as "NoRecord" rather than as an error.
                    FailureMessage = Language.Phrase("NoRecord") ' Set no record message
                    Return False
                End If
                RsOld = Conn.GetRow(dr)
            Catch ex As Exception
                FailureMessage = ex.Message
                Return False
            Finally
                Conn.CloseTempDataReader()
            End Try

            Dim rsnew As OrderedDictionary = New OrderedDictionary
            ' Each SetDbValue call adds the field to rsnew with DBNull.Value as the fallback. Show
            ' is first converted to a Boolean, so "1" is stored as True.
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

            ' Call Row Updating event
            If ClientContactType.Row_Updating(RsOld, rsnew) Then
                Try
                    ' An exception from the update leaves bUpdateRow False and its message in
                    ' FailureMessage.
                    ClientContactType.Update(rsnew)
                    bUpdateRow = True
                Catch ex As Exception
                    FailureMessage = ex.Message
                End Try
            Else
                ' A cancel message set by Row_Updating is used once and then cleared, so it is not
                ' shown again on a later update. Without one, the generic "UpdateCancelled" phrase
                ' is used.
                If ClientContactType.CancelMessage <> "" Then
                    FailureMessage = ClientContactType.CancelMessage
                    ClientContactType.CancelMessage = ""
                Else
                    FailureMessage = Language.Phrase("UpdateCancelled")
                End If
            End If

            ' Call Row Updated event
            If bUpdateRow Then
                ' Row_Updated receives both the old row and the new values, but only when the
                ' update actually ran.
                ClientContactType.Row_Updated(RsOld, rsnew)
            End If
            Return bUpdateRow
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
        ' Creates the page object and makes it CurrentPage. Page_Init runs the security checks,
        ' which may redirect, before any header is written or the form is processed in Page_Main.
        ClientContactType_edit = New cClientContactType_edit(Me)

        ' Page init
        CurrentPage = ClientContactType_edit

        ClientContactType_edit.Page_Init()

        ' Buffering lets Page_Terminate clear already-written output before a redirect.
        Response.Buffer = True

        ew_Header(False)

        ClientContactType_edit.Page_Main()

    End Sub

    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Page_Load may not have created the page object, for example when an earlier failure
        ' stopped it, so the object is checked before Dispose.
        If (Not ClientContactType_edit Is Nothing) Then
            ClientContactType_edit.Dispose()
        End If

    End Sub

#End Region

End Class
