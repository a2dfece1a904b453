' The add and edit pages of client contact types.
<Collection("Site")>
Public Class ClientContactTypeTests
    ''' <summary>
    ''' One fixture serves every class in the "Site" collection, so rows written by other tests stay
    ''' in the data file; tests pick distinct names and sort values to tell their own rows apart.
    ''' </summary>
    Private ReadOnly Site As SiteFixture

    ''' <summary>
    ''' xUnit passes in the collection's shared fixture.
    ''' </summary>
    Public Sub New(site As SiteFixture)
        Me.Site = site
    End Sub

    ''' <summary>
    ''' Each call gives a new client with its own session cookie, signed in as admin.
    ''' </summary>
    Private Function SignedIn() As Http.HttpClient
        Dim client = Site.NewClient()
        Site.Login(client, "admin", "admin")
        Return client
    End Function

    ''' <summary>
    ''' Writes a visible type straight into the data file and returns its new ID, which the insert
    ''' and last_insert_rowid in one command produce.
    ''' </summary>
    Private Function NewType(name As String, sort As Integer) As Long
        Return CLng(Site.Scalar("INSERT INTO ClientContactType (TypeName, Sort, Show) VALUES (@p0, @p1, 1); SELECT last_insert_rowid()", name, sort))
    End Function

    <Fact>
    Public Sub AddStoresTypeAndShowsSuccessAfterRedirect()
        Dim client = SignedIn()
        ' Posts the fields the add form sends, with the a_add marker alongside the x_ fields.
        Dim result = Site.Post(client, "/Admin/ClientContactTypeadd.aspx", ("a_add", "A"), ("x_TypeName", "Pager"), ("x_Sort", "4"), ("x_Show", "1"))
        Assert.Equal(HttpStatusCode.Found, result.Status)
        ' Checks that the row landed with all three posted values, not just that a redirect came
        ' back.
        Assert.Equal(1L, CLng(Site.Scalar("SELECT COUNT(*) FROM ClientContactType WHERE TypeName = 'Pager' AND Sort = 4 AND Show = 1")))
        ' The redirect goes to the list, which this site has no page for; the message waits in the session.
        Assert.EndsWith("/Admin/ClientContactTypelist.aspx", result.Location)
        ' The list request is made only so the session moves on; the add page then shows the
        ' success message still held for this client.
        Site.GetPage(client, result.Location)
        Assert.Contains("<p class=""ewSuccessMessage"">Add succeeded</p>", Site.GetPage(client, "/Admin/ClientContactTypeadd.aspx").Body)
        ' A second add with x_Show = 0 shows that an unchecked value is stored as 0 rather than
        ' forced to 1.
        Site.Post(client, "/Admin/ClientContactTypeadd.aspx", ("a_add", "A"), ("x_TypeName", "Beeper"), ("x_Sort", "5"), ("x_Show", "0"))
        Assert.Equal(0L, CLng(Site.Scalar("SELECT Show FROM ClientContactType WHERE TypeName = 'Beeper'")))
    End Sub

    <Fact>
    Public Sub AddWithEmptyNameFailsAndKeepsTypedValues()
        ' TypeName is empty and x_Show is not posted at all.
        Dim result = Site.Post(SignedIn(), "/Admin/ClientContactTypeadd.aspx", ("a_add", "A"), ("x_TypeName", ""), ("x_Sort", "61"))
        ' A 200 rather than a redirect means the form came back with errors instead of saving.
        Assert.Equal(HttpStatusCode.OK, result.Status)
        Assert.Contains("<p class=""ewErrorMessage"">Please enter required field - Type Name</p>", result.Body)
        Assert.Contains("id=""x_Sort"" size=""30"" value=""61""", result.Body)
        ' With no x_Show posted, the checkbox is rendered without a checked attribute.
        Assert.Contains("<input type=""checkbox"" name=""x_Show"" id=""x_Show"" value=""1"" />", result.Body)
        ' Sort 61 is used only by this test, so a count of 0 proves nothing was saved.
        Assert.Equal(0L, CLng(Site.Scalar("SELECT COUNT(*) FROM ClientContactType WHERE Sort = 61")))
    End Sub

    <Fact>
    Public Sub EditChangesRow()
        Dim id = NewType("Telex", 7)
        ' The key travels in the form as x_ClientContactTypeID, alongside the a_edit marker.
        Dim result = Site.Post(SignedIn(), "/Admin/ClientContactTypeedit.aspx", ("a_edit", "U"), ("x_ClientContactTypeID", id.ToString()), ("x_TypeName", "Teletype"), ("x_Sort", "8"), ("x_Show", "0"))
        Assert.Equal(HttpStatusCode.Found, result.Status)
        ' The concatenation compares three columns in one scalar, so these values must read back
        ' as "Teletype|8|0".
        Assert.Equal("Teletype|8|0", CStr(Site.Scalar("SELECT TypeName || '|' || Sort || '|' || Show FROM ClientContactType WHERE ClientContactTypeID = @p0", id)))
    End Sub

    <Fact>
    Public Sub EditWithNonIntegerSortFails()
        Dim id = NewType("Radio", 3)
        ' The name change is valid but the sort is not, and x_Show is left out.
        Dim result = Site.Post(SignedIn(), "/Admin/ClientContactTypeedit.aspx", ("a_edit", "U"), ("x_ClientContactTypeID", id.ToString()), ("x_TypeName", "Radio 2"), ("x_Sort", "three"))
        Assert.Equal(HttpStatusCode.OK, result.Status)
        Assert.Contains("<p class=""ewErrorMessage"">Incorrect integer value - Sort</p>", result.Body)
        ' Both columns keep their old values, so the valid name change is not saved on its own
        ' when another field fails.
        Assert.Equal("Radio|3", CStr(Site.Scalar("SELECT TypeName || '|' || Sort FROM ClientContactType WHERE ClientContactTypeID = @p0", id)))
    End Sub

    <Fact>
    Public Sub EditOfMissingKeyReturnsToListWithFailure()
        Dim client = SignedIn()
        ' The test expects this key to match no row.
        Dim result = Site.GetPage(client, "/Admin/ClientContactTypeedit.aspx?ClientContactTypeID=999999")
        Assert.Equal(HttpStatusCode.Found, result.Status)
        Assert.EndsWith("/Admin/ClientContactTypelist.aspx", result.Location)
        ' The failure message waits in the session and appears on the next page that shows
        ' messages.
        Assert.Contains("<p class=""ewErrorMessage"">No records found</p>", Site.GetPage(client, "/Admin/ClientContactTypeadd.aspx").Body)
    End Sub
End Class
