' The view pages of languages, social networks and company application services.
<Collection("Site")>
Public Class LanguageNetworkServiceViewTests
    ''' <summary>
    ''' Shared across the "Site" collection, so rows seeded here stay alongside those of other
    ''' tests.
    ''' </summary>
    Private ReadOnly Site As SiteFixture

    Public Sub New(site As SiteFixture)
        Me.Site = site
    End Sub

    Private Function SignedIn() As Net.Http.HttpClient
        Dim client = Site.NewClient()
        Site.Login(client, "admin", "admin")
        Return client
    End Function

    ''' <summary>
    ''' Runs the insert and last_insert_rowid in one command and returns the new row's ID.
    ''' </summary>
    Private Function NewId(sql As String, ParamArray values() As Object) As Long
        Return CLng(Site.Scalar(sql & "; SELECT last_insert_rowid()", values))
    End Function

    <Fact>
    Public Sub LanguageViewShowsRowAndAddingUser()
        ' INSERT ... SELECT takes the admin user's ID from Users, so UserID_Add points at a real
        ' user; @p0 binds the language name.
        Dim id = NewId("INSERT INTO [Language] (LanguageName, LanguageCode, UserID_Add) SELECT @p0, 'de', UserID FROM Users WHERE UserName = 'admin'", "German")
        Dim page = Site.GetPage(SignedIn(), "/Admin/zLanguageview.aspx?LanguageID=" & id)
        Assert.Equal(HttpStatusCode.OK, page.Status)
        Assert.Contains("<div>German</div>", page.Body)
        ' The view resolves UserID_Add to that user's full name rather than showing the number.
        Assert.Contains("<div>Administrator</div>", page.Body)
        Assert.Contains("fzLanguageview.ValidateRequired = true;", page.Body)
    End Sub

    <Fact>
    Public Sub SocialNetworkViewShowsIconLinkAndPrintsWithoutLinks()
        ' The icon file name is bound as @p0 and the adding user is again taken from the admin
        ' row.
        Dim id = NewId("INSERT INTO SocialNetwork (SocialNetworkName, SocialNetworkIcon, UserID_Add) SELECT 'Mastodon', @p0, UserID FROM Users WHERE UserName = 'admin'", "mastodon.png")
        Dim client = SignedIn()
        Dim page = Site.GetPage(client, "/Admin/SocialNetworkview.aspx?SocialNetworkID=" & id)
        ' The icon is rendered as a link under /uploads that opens in a new window.
        Assert.Contains("<a href=""/uploads/mastodon.png"" target=""_blank"">mastodon.png</a>", page.Body)
        Assert.Contains("SocialNetwork_view.ValidateRequired = true;", page.Body)
        Assert.Contains("<div>Administrator</div>", page.Body)
        ' export=print gives the printer version: the Back to List link is gone but the upload
        ' path still appears.
        Dim print = Site.GetPage(client, "/Admin/SocialNetworkview.aspx?export=print&SocialNetworkID=" & id)
        Assert.DoesNotContain("Back to List", print.Body)
        Assert.Contains("/uploads/mastodon.png", print.Body)
    End Sub

    <Fact>
    Public Sub CompanyApplicationServicesViewShowsLookupNames()
        Dim company = NewId("INSERT INTO Company (CompanyName) VALUES (@p0)", "Nile Tours")
        Dim currency = NewId("INSERT INTO Currency (CurrencyName) VALUES (@p0)", "Dinar")
        ' Both lookup IDs come from rows inserted just above, with IsActive 1 and IsPaid 0.
        Dim id = NewId("INSERT INTO CompanyApplicationServices (CompanyID, CurrencyID, IsActive, IsPaid) VALUES (@p0, @p1, 1, 0)", company, currency)
        ' This page's key parameter is ComAppServ_ID.
        Dim page = Site.GetPage(SignedIn(), "/Admin/CompanyApplicationServicesview.aspx?ComAppServ_ID=" & id)
        Assert.Equal(HttpStatusCode.OK, page.Status)
        Assert.Contains("<div>Nile Tours</div>", page.Body)
        Assert.Contains("<div>Dinar</div>", page.Body)
        ' A flag set to 1 shows as a checkbox with value Y that is checked.
        Assert.Contains("value=""Y"" checked", page.Body)
    End Sub

    <Fact>
    Public Sub MissingRowRedirectsToListWithNoRecordMessage()
        Dim client = SignedIn()
        ' The test expects this key to match no row.
        Dim missing = Site.GetPage(client, "/Admin/CompanyApplicationServicesview.aspx?ComAppServ_ID=999999")
        Assert.Equal(HttpStatusCode.Found, missing.Status)
        Assert.EndsWith("/Admin/CompanyApplicationServiceslist.aspx", missing.Location)
        ' A real language row lets another view render normally, and that page shows the failure
        ' message still pending in this client's session.
        Dim id = NewId("INSERT INTO [Language] (LanguageName) VALUES (@p0)", "Greek")
        Assert.Contains("<p class=""ewErrorMessage"">No records found</p>", Site.GetPage(client, "/Admin/zLanguageview.aspx?LanguageID=" & id).Body)
    End Sub
End Class
