''' <summary>
''' Sign-in page: checks name and password against the Users table, keeps the login in the
''' session and returns to the page that sent the user here.
''' </summary>
Partial Public Class login
    Inherits AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' Page object for this request; Page_Load creates it and Page_Unload disposes it, so it exists
    ''' only for the length of one request.
    ''' </summary>
    Public login_page As clogin

    Public Class clogin
        Inherits AspNetMakerPage
        Implements IDisposable

        Public UserName As String = ""

        ''' <summary>
        ''' Same session key as the view pages' FailureMessage, so a failure queued on a page that
        ''' sent the user here is also shown here.
        ''' </summary>
        Public Property FailureMessage() As String
            Get
                Return ew_Session("Travel_System_Centralized_Failure_Message")
            End Get
            Set(ByVal value As String)
                ' Setting appends through ew_AddMessage to the text already held in session
                ' instead of replacing it, so two failures in one request both survive until
                ' ShowMessage.
                Dim msg As String = Convert.ToString(ew_Session("Travel_System_Centralized_Failure_Message"))
                ew_AddMessage(msg, value)
                ew_Session("Travel_System_Centralized_Failure_Message") = msg
            End Set
        End Property

        Public Sub ShowMessage()
            Dim sFailureMessage As String = FailureMessage
            If ew_NotEmpty(sFailureMessage) Then
                ew_Write("<p class=""ewErrorMessage"">" & sFailureMessage & "</p>")
                ' Cleared after writing so the message is shown once and not again on the next
                ' request.
                ew_Session("Travel_System_Centralized_Failure_Message") = ""
            End If
        End Sub

        Public Sub New(ByRef APage As AspNetMaker9_Travel_System_Centralized)
            m_ParentPage = APage
            m_Page = Me
            m_PageID = "login"
            m_PageObjName = "login_page"
            m_PageObjTypeName = "clogin"
            ' Language and connection are created only when the base page does not already hold
            ' them.
            If Language Is Nothing Then Language = New cLanguage(Me)
            If Conn Is Nothing Then Conn = New cConnection
        End Sub

        Public Sub Page_Init()
            Security = New cAdvancedSecurity(Me)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Page_Terminate("")
        End Sub

        ''' <summary>
        ''' The connection is always released; a redirect happens only for a non-empty url, so
        ''' Dispose, which passes "", just closes the connection.
        ''' </summary>
        Public Sub Page_Terminate(ByVal url As String)
            Conn.Dispose()
            If ew_NotEmpty(url) Then
                HttpContext.Current.Response.Clear()
                HttpContext.Current.Response.Redirect(url)
            End If
        End Sub

        Public Sub Page_Main()
            ' A GET only renders the empty form; credentials are read only from a posted form.
            If HttpContext.Current.Request.HttpMethod <> "POST" Then Return
            UserName = Convert.ToString(ObjForm.GetValue("username"))
            ' An empty name stops here, so ValidateUser is never called with a blank user name.
            If ew_Empty(UserName) Then
                FailureMessage = Language.Phrase("EnterRequiredField") & " - " & Language.Phrase("UserName")
            ElseIf Security.ValidateUser(UserName, Convert.ToString(ObjForm.GetValue("password"))) Then
                ' Back to the page that asked for the login, else to the first page of the menu
                Page_Terminate(If(ew_NotEmpty(Security.LastUrl), Security.LastUrl, "AgentsDictionarylist.aspx"))
            Else
                ' Reached when ValidateUser rejects the name and password pair; the form is shown
                ' again with this message.
                FailureMessage = Language.Phrase("InvalidUidPwd")
            End If
        End Sub
    End Class

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        login_page = New clogin(Me)
        CurrentPage = login_page
        login_page.Page_Init()
        ' Output is buffered so the redirect in Page_Main can still clear the response before
        ' anything is sent.
        Response.Buffer = True
        ew_Header(False)
        login_page.Page_Main()
    End Sub

    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        If login_page IsNot Nothing Then login_page.Dispose()
    End Sub

End Class
