''' <summary>
''' Starts the site once for all tests of the "Site" collection and gives them HTTP and SQL helpers
''' against it. The collection definition makes xUnit build one SiteFixture before the first test
''' class in the collection and dispose it after the last. The started processes and the data file
''' are therefore shared by every class marked Collection("Site"). The constructor picks three free
''' ports and a run directory and passes them to the start script as environment variables; Dispose
''' runs the stop script with the same settings. Tests drive pages with NewClient, GetPage, Post and
''' Login, and read or write rows with Scalar and Exec.
''' </summary>
<CollectionDefinition("Site")>
Public Class SiteCollection
    Implements ICollectionFixture(Of SiteFixture)
End Class

' Runs scripts/start once for the test run, on free ports with a fresh RUN_DIR (and so a fresh data
' file), and scripts/stop at the end. The RUN_DIR stays behind with the logs.
Public Class SiteFixture
    Implements IDisposable

    ''' <summary>
    ''' Each entry becomes an environment variable for both scripts, so stop sees the same ports and
    ''' run directory as start.
    ''' </summary>
    Private ReadOnly Settings As New Dictionary(Of String, String)
    ''' <summary>
    ''' Inside RUN_DIR, so a new run directory means a new data file.
    ''' </summary>
    Public ReadOnly DataFile As String
    Public ReadOnly BaseUrl As String

    Public Sub New()
        ' All three listeners are started before any is stopped, so the system hands out three
        ' different free ports.
        Dim listeners = Enumerable.Range(0, 3).Select(Function(i) New TcpListener(IPAddress.Loopback, 0)).ToList()
        listeners.ForEach(Sub(l) l.Start())
        Dim ports = listeners.Select(Function(l) CType(l.LocalEndpoint, IPEndPoint).Port.ToString()).ToList()
        ' The ports are released so the site's processes can bind them.
        listeners.ForEach(Sub(l) l.Stop())
        Settings("PORT") = ports(0)
        Settings("FCGI_PORT") = ports(1)
        Settings("DB_PORT") = ports(2)
        ' The "N" format gives 32 hex digits with no dashes, so each run gets its own directory
        ' name.
        Settings("RUN_DIR") = IO.Path.Combine(IO.Path.GetTempPath(), "site-tests-" & Guid.NewGuid().ToString("N"))
        DataFile = IO.Path.Combine(Settings("RUN_DIR"), "travel.db")
        BaseUrl = "http://127.0.0.1:" & ports(0)
        ' Start runs only after every setting is filled in.
        Run("start")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Run("stop")
    End Sub

    Private Sub Run(script As String)
        Dim root = AppContext.BaseDirectory
        ' Climbs from the test output directory through its parents until scripts/<script> exists
        ' there.
        While Not IO.File.Exists(IO.Path.Combine(root, "scripts", script))
            ' Trimming the trailing slash makes GetDirectoryName return the parent, e.g. "/r/bin/"
            ' becomes "/r/bin" and then "/r".
            root = IO.Path.GetDirectoryName(root.TrimEnd("/"c))
        End While
        Dim info As New ProcessStartInfo(IO.Path.Combine(root, "scripts", script)) With {.RedirectStandardError = True}
        For Each setting In Settings
            ' The settings are added to the environment the script inherits, replacing any
            ' variable of the same name.
            info.Environment(setting.Key) = setting.Value
        Next
        Using p = Process.Start(info)
            ' Reading stderr to the end before waiting keeps the script from blocking on a full
            ' pipe.
            Dim errors = p.StandardError.ReadToEnd()
            p.WaitForExit()
            ' A non-zero exit throws with the script's stderr, so no test runs against a site that
            ' failed to start.
            If p.ExitCode <> 0 Then Throw New InvalidOperationException("scripts/" & script & " failed: " & errors)
        End Using
    End Sub

    ' A client with its own cookies that does not follow redirects, so tests see them.
    Public Function NewClient() As HttpClient
        ' The base address lets tests pass paths such as "/Admin/login.aspx".
        Dim handler As New HttpClientHandler With {.AllowAutoRedirect = False, .CookieContainer = New CookieContainer()}
        Return New HttpClient(handler) With {.BaseAddress = New Uri(BaseUrl)}
    End Function

    Public Function GetPage(client As HttpClient, path As String) As (Status As HttpStatusCode, Location As String, Body As String)
        ' Blocks on the request and returns status, redirect target and body together.
        Return Read(client.GetAsync(path).Result)
    End Function

    Public Function Post(client As HttpClient, path As String, ParamArray fields() As (Name As String, Value As String)) As (Status As HttpStatusCode, Location As String, Body As String)
        ' Repeated names stay separate pairs in posted order, which is how multi-value fields such
        ' as x_ApplicationIDs are sent.
        Dim form = fields.Select(Function(f) New KeyValuePair(Of String, String)(f.Name, f.Value))
        Return Read(client.PostAsync(path, New FormUrlEncodedContent(form)).Result)
    End Function

    Public Function Login(client As HttpClient, user As String, pass As String) As (Status As HttpStatusCode, Location As String, Body As String)
        ' Returns the login response, so tests can check for a redirect or the error page.
        Return Post(client, "/Admin/login.aspx", ("username", user), ("password", pass))
    End Function

    Private Shared Function Read(response As HttpResponseMessage) As (Status As HttpStatusCode, Location As String, Body As String)
        ' Location is Nothing when the response has no Location header; the body is read in full.
        Return (response.StatusCode, response.Headers.Location?.ToString(), response.Content.ReadAsStringAsync().Result)
    End Function

    ' Runs SQL straight on the stand-in's data file; values bind to @p0, @p1, ...
    Public Function Scalar(sql As String, ParamArray values() As Object) As Object
        ' Each call opens and closes its own connection to the data file the site uses.
        Using connection As New SqliteConnection("Data Source=" & DataFile), command = connection.CreateCommand()
            connection.Open()
            command.CommandText = sql
            For i = 0 To values.Length - 1
                ' values(i) binds to @p<i>, e.g. two values bind @p0 and @p1.
                command.Parameters.AddWithValue("@p" & i, values(i))
            Next
            ' Gives the first column of the first row, which for "INSERT ...; SELECT
            ' last_insert_rowid()" is the new row's ID.
            Return command.ExecuteScalar()
        End Using
    End Function

    Public Sub Exec(sql As String, ParamArray values() As Object)
        ' Uses the same binding path as Scalar and drops the result.
        Scalar(sql, values)
    End Sub
End Class
