''' <summary>
''' Checks the admin list pages for paging, sorting, page size and the empty case, using agents and
''' mailing list rows written straight into the data file. SeedAgents empties and refills the agent
''' and language tables at the start of each paging test, so counts are exact even though the data
''' file is shared across the collection. Rows counts rendered rows by their element IDs. The sort
''' direction and the page size are choices the site keeps between requests of one signed-in client,
''' so those tests reuse a single client.
''' </summary>
<Collection("Site")>
Public Class ListPagesTests
    Private ReadOnly Site As SiteFixture

    Public Sub New(site As SiteFixture)
        Me.Site = site
    End Sub

    ' Fills AgentsDictionary with 25 agents of one language, added by the administrator
    Private Sub SeedAgents()
        ' Agents are removed before languages because each agent row refers to a language by
        ' LanguageID.
        Site.Exec("DELETE FROM AgentsDictionary")
        Site.Exec("DELETE FROM Language")
        Site.Exec("INSERT INTO Language (LanguageName) VALUES ('Arabic')")
        ' Only one language exists after the deletes, so this scalar is its ID.
        Dim languageId = Site.Scalar("SELECT LanguageID FROM Language")
        For i = 1 To 25
            ' The "00" format pads the number, e.g. 7 becomes "Agent 07", so name order matches
            ' number order.
            Site.Exec("INSERT INTO AgentsDictionary (LanguageID, AgentName, UserID_Add) VALUES (@p0, @p1, 1)", languageId, "Agent " & i.ToString("00"))
        Next
    End Sub

    Private Function SignedIn() As Net.Http.HttpClient
        Dim client = Site.NewClient()
        Site.Login(client, "admin", "admin")
        Return client
    End Function

    Private Shared Function Rows(body As String, pageObj As String) As Integer
        ' Counts elements whose id is pageObj_row_N, e.g. id="AgentsDictionary_list_row_3".
        Return Regex.Matches(body, "id=""" & pageObj & "_row_\d+""").Count
    End Function

    <Fact>
    Public Sub FirstPageShowsTwentyRowsAndAPagerOfTwoPages()
        SeedAgents()
        Dim page = Site.GetPage(SignedIn(), "/Admin/AgentsDictionarylist.aspx")
        ' 25 agents at 20 per page give 20 rows here and a pager of 2 pages.
        Assert.Equal(20, Rows(page.Body, "AgentsDictionary_list"))
        Assert.Contains("&nbsp;of&nbsp;2</span>", page.Body)
        Assert.Contains("Records&nbsp;1&nbsp;to&nbsp;20&nbsp;of&nbsp;25", page.Body)
        Assert.Contains(">Arabic</div>", page.Body)
        Assert.Contains(">Administrator</div>", page.Body)
        Assert.Contains("AgentsDictionaryview.aspx?AgentID=", page.Body)
    End Sub

    <Fact>
    Public Sub SecondPageShowsTheRest()
        SeedAgents()
        ' Page 2 holds records 21 to 25, so 5 rows.
        Dim page = Site.GetPage(SignedIn(), "/Admin/AgentsDictionarylist.aspx?pageno=2")
        Assert.Equal(5, Rows(page.Body, "AgentsDictionary_list"))
        Assert.Contains("Records&nbsp;21&nbsp;to&nbsp;25&nbsp;of&nbsp;25", page.Body)
        Assert.Contains("Agent 25", page.Body)
    End Sub

    <Fact>
    Public Sub SortByAColumnThenTheOtherWay()
        Site.Exec("DELETE FROM MailingList")
        For Each name In {"Carol", "Alice", "Bob"}
            Site.Exec("INSERT INTO MailingList (Name, Email, Active, Remove) VALUES (@p0, @p1, 1, 0)", name, name.ToLower() & "@example.com")
        Next
        Dim client = SignedIn()
        ' The e-mail links give the rows' order
        Dim ascending = Site.GetPage(client, "/Admin/MailingListlist.aspx?order=zName").Body
        ' The local part of each mailto link gives the row order, since the names themselves are
        ' not matched.
        Assert.Equal({"alice", "bob", "carol"}, Regex.Matches(ascending, "href=""mailto:(\w+)@").Select(Function(m) m.Groups(1).Value))
        Assert.Contains("sortup.gif", ascending)
        ' The same URL a second time flips the direction, because the client's session remembers
        ' the current sort.
        Dim descending = Site.GetPage(client, "/Admin/MailingListlist.aspx?order=zName").Body
        Assert.Equal({"carol", "bob", "alice"}, Regex.Matches(descending, "href=""mailto:(\w+)@").Select(Function(m) m.Groups(1).Value))
        Assert.Contains("sortdown.gif", descending)
    End Sub

    <Fact>
    Public Sub FiftyRecordsPerPageShowAllAndAreKept()
        SeedAgents()
        Dim client = SignedIn()
        ' 50 per page exceeds the 25 agents, so all appear on one page.
        Assert.Equal(25, Rows(Site.GetPage(client, "/Admin/AgentsDictionarylist.aspx?RecPerPage=50").Body, "AgentsDictionary_list"))
        ' No RecPerPage this time; the choice of 50 is kept for this client.
        Dim again = Site.GetPage(client, "/Admin/AgentsDictionarylist.aspx").Body
        Assert.Equal(25, Rows(again, "AgentsDictionary_list"))
        Assert.Contains("<option value=""50"" selected=""selected"">", again)
    End Sub

    <Fact>
    Public Sub EmptyTableSaysNoRecords()
        Site.Exec("DELETE FROM MailingList")
        Dim page = Site.GetPage(SignedIn(), "/Admin/MailingListlist.aspx")
        Assert.Contains("No records found", page.Body)
        ' With the table emptied, no row elements are rendered at all.
        Assert.Equal(0, Rows(page.Body, "MailingList_list"))
    End Sub
End Class
