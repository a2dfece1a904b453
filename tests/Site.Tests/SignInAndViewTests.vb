' Sign-in, the application photo and user log views, and rights per user level.
<Collection("Site")>
Public Class SignInAndViewTests
    ''' <summary>
    ''' Shared across the "Site" collection, so the rows and users added here stay for later tests.
    ''' </summary>
    Private ReadOnly Site As SiteFixture

    Public Sub New(site As SiteFixture)
        Me.Site = site
    End Sub

    Private Function AdminClient() As Net.Http.HttpClient
        Dim client = Site.NewClient()
        Site.Login(client, "admin", "admin")
        Return client
    End Function

    <Fact>
    Public Sub SignInReturnsToTheSavedPageAndRefusesAWrongPassword()
        Dim client = Site.NewClient()
        ' A client that is not signed in is sent to the login page, and the page it asked for is
        ' remembered.
        Dim page = Site.GetPage(client, "/Admin/LogUsersview.aspx?Id=77")
        Assert.Equal(HttpStatusCode.Found, page.Status)
        Assert.EndsWith("/Admin/login.aspx", page.Location)

        ' A wrong password gives a 200 with the error message, not a redirect.
        Dim wrong = Site.Login(client, "admin", "nope")
        Assert.Equal(HttpStatusCode.OK, wrong.Status)
        Assert.Contains("Incorrect user ID or password", wrong.Body)

        ' The right password redirects to the page first asked for, query string included.
        Dim right = Site.Login(client, "admin", "admin")
        Assert.Equal(HttpStatusCode.Found, right.Status)
        Assert.EndsWith("/Admin/LogUsersview.aspx?Id=77", right.Location)
    End Sub

    <Fact>
    Public Sub ApplicationPhotoViewShowsLookupsAndPrintsWithoutScripts()
        ' Scalar returns the new ID as an Object, which is concatenated straight into the URLs
        ' below.
        Dim appId = Site.Scalar("INSERT INTO Application (ApplicationName) VALUES ('Umrah Planner'); SELECT last_insert_rowid()")
        ' A second user makes the view look up the adding user's full name from that row, not from
        ' the signed-in admin.
        Dim userId = Site.Scalar("INSERT INTO Users (UserName, FullName, UserLevel) VALUES ('photo.editor', 'Sara Photo', 1); SELECT last_insert_rowid()")
        Dim photoId = Site.Scalar("INSERT INTO ApplicationPhoto (ApplicationID, Name_EN, Photo, Show, UserID_Add) VALUES (@p0, 'Front', 'front.png', 1, @p1); SELECT last_insert_rowid()", appId, userId)
        Dim client = AdminClient()

        Dim page = Site.GetPage(client, "/Admin/ApplicationPhotoview.aspx?PhotoID=" & photoId)
        Assert.Equal(HttpStatusCode.OK, page.Status)
        Assert.Contains("<div>Umrah Planner</div>", page.Body)
        Assert.Contains("<div>Sara Photo</div>", page.Body)
        Assert.Contains("href=""/uploads/front.png"" target=""_blank""", page.Body)
        ' The view links to its own print version, keyed by the same PhotoID.
        Assert.Contains("export=print&PhotoID=" & photoId, page.Body)

        Dim print = Site.GetPage(client, "/Admin/ApplicationPhotoview.aspx?export=print&PhotoID=" & photoId)
        Assert.Contains("Umrah Planner", print.Body)
        Assert.DoesNotContain("<script", print.Body)
        ' Links with absolute http addresses are cut out first, so the check finds no other links
        ' in the printed page.
        Assert.DoesNotContain("<a ", print.Body.Replace("<a href=""http", ""))
    End Sub

    <Fact>
    Public Sub ViewsOfAMissingKeyOrRowReturnToTheList()
        Dim client = AdminClient()
        ' With no key at all the view goes back to the list.
        Dim noKey = Site.GetPage(client, "/Admin/ApplicationPhotoview.aspx")
        Assert.Equal(HttpStatusCode.Found, noKey.Status)
        Assert.EndsWith("/Admin/ApplicationPhotolist.aspx", noKey.Location)

        Dim noRow = Site.GetPage(client, "/Admin/LogUsersview.aspx?Id=99999")
        Assert.Equal(HttpStatusCode.Found, noRow.Status)
        Assert.EndsWith("/Admin/LogUserslist.aspx", noRow.Location)
        ' The failure message waits in the session for the next page that shows messages
        Dim logId = Site.Scalar("INSERT INTO LogUsers ([User], Action) VALUES ('x', 'y'); SELECT last_insert_rowid()")
        ' A real row lets the view render, and it shows the message left pending by the missing
        ' row.
        Assert.Contains("<p class=""ewErrorMessage"">No records found</p>", Site.GetPage(client, "/Admin/LogUsersview.aspx?Id=" & logId).Body)
    End Sub

    ''' <summary>
    ''' Each case pairs a table with a page that queries it, including both ClientContactType pages.
    ''' </summary>
    <Theory>
    <InlineData("ApplicationPhoto", "ApplicationPhotoview.aspx?PhotoID=1")>
    <InlineData("LogUsers", "LogUsersview.aspx?Id=1")>
    <InlineData("Language", "zLanguageview.aspx?LanguageID=1")>
    <InlineData("SocialNetwork", "SocialNetworkview.aspx?SocialNetworkID=1")>
    <InlineData("CompanyApplicationServices", "CompanyApplicationServicesview.aspx?ComAppServ_ID=1")>
    <InlineData("ClientContactType", "ClientContactTypeadd.aspx?ClientContactTypeID=1")>
    <InlineData("ClientContactType", "ClientContactTypeedit.aspx?ClientContactTypeID=1")>
    Public Sub AFailingQueryShowsItsErrorNotNoRecord(table As String, page As String)
        Dim client = AdminClient()
        ' Renaming the table makes the page's query fail.
        Site.Exec("ALTER TABLE [" & table & "] RENAME TO Broken")
        ' Finally restores the name even if the assertion throws, so later tests on the shared
        ' data file still find the table.
        Try
            ' A failing query also ends in a redirect, like a missing row does.
            Assert.Equal(HttpStatusCode.Found, Site.GetPage(client, "/Admin/" & page).Status)
        Finally
            Site.Exec("ALTER TABLE Broken RENAME TO [" & table & "]")
        End Try
        ' The add page is used only because it shows the message held in the session.
        Dim shown = Site.GetPage(client, "/Admin/ClientContactTypeadd.aspx").Body
        ' The shown error names the table with a dbo. prefix, as the database reported it.
        Assert.Contains("no such table: dbo." & table, shown)
        ' The database error replaces the no-record message rather than adding to it.
        Assert.DoesNotContain("No records found", shown)
    End Sub

    <Fact>
    Public Sub LogUsersViewShowsTheRow()
        ' Every column is filled so that each field's rendering can be checked.
        Dim logId = Site.Scalar("INSERT INTO LogUsers ([DateTime], Script, [User], Action, [Table], Field, OldValue, NewValue) VALUES ('2026-03-04 05:06:07', 'Usersedit.aspx', 'admin', 'U', 'Users', 'FullName', 'Old Name', 'New Name'); SELECT last_insert_rowid()")
        Dim page = Site.GetPage(AdminClient(), "/Admin/LogUsersview.aspx?Id=" & logId)
        Assert.Equal(HttpStatusCode.OK, page.Status)
        Assert.Contains("User Log", page.Body)
        Assert.Contains("<div>Usersedit.aspx</div>", page.Body)
        Assert.Contains("<div>Old Name</div>", page.Body)
        Assert.Contains("<div>New Name</div>", page.Body)
        ' The page sets the ValidateRequired flag in its script.
        Assert.Contains("LogUsers_view.ValidateRequired = true;", page.Body)
    End Sub

    <Fact>
    Public Sub RightsComeFromTheUserLevel()
        ' Two users at levels 5 and 6; only level 5 gets a permission row for LogUsers below.
        Site.Exec("INSERT INTO Users (UserName, Password, FullName, UserLevel) VALUES ('viewer', 'v', 'Viewer', 5), ('nobody', 'n', 'Nobody', 6)")
        ' Level 5 gets permission value 32 on LogUsers; level 6 gets no row at all.
        Site.Exec("INSERT INTO UserLevelPermissions (UserLevelID, TableName, Permission) VALUES (5, 'LogUsers', 32)")
        Dim logId = Site.Scalar("INSERT INTO LogUsers ([User], Action) VALUES ('viewer', 'V'); SELECT last_insert_rowid()")

        Dim viewer = Site.NewClient()
        Site.Login(viewer, "viewer", "v")
        Dim page = Site.GetPage(viewer, "/Admin/LogUsersview.aspx?Id=" & logId)
        Assert.Equal(HttpStatusCode.OK, page.Status)
        ' The viewer sees the row but gets no edit link.
        Assert.DoesNotContain("LogUsersedit.aspx", page.Body)

        Dim nobody = Site.NewClient()
        Site.Login(nobody, "nobody", "n")
        Dim refused = Site.GetPage(nobody, "/Admin/LogUsersview.aspx?Id=" & logId)
        ' A level with no permission on the table is sent back to the list.
        Assert.Equal(HttpStatusCode.Found, refused.Status)
        Assert.EndsWith("/Admin/LogUserslist.aspx", refused.Location)
    End Sub
End Class
