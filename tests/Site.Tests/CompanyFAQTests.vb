''' <summary>
''' Drives the company FAQ add page over HTTP against the running site, seeding companies and
''' applications straight into the data file and checking both the stored row and the re-rendered
''' form. Each test signs in a fresh client, then posts or gets the add page. It then reads rows
''' back with SQL to confirm what was or was not saved.
''' </summary>
<Collection("Site")>
Public Class CompanyFAQTests
    Private ReadOnly Site As SiteFixture

    Public Sub New(site As SiteFixture)
        Me.Site = site
    End Sub

    Private Function Insert(sql As String, ParamArray values() As Object) As String
        Return Site.Scalar(sql & "; SELECT last_insert_rowid()", values).ToString()
    End Function

    Private Function SignedIn() As Http.HttpClient
        Dim client = Site.NewClient()
        Site.Login(client, "admin", "admin")
        Return client
    End Function

    <Fact>
    Public Sub AddStoresBothCheckedApplications()
        Dim company = Insert("INSERT INTO Company (CompanyName) VALUES ('FAQ Co')")
        Dim app1 = Insert("INSERT INTO Application (ApplicationName) VALUES ('FAQ App 1')")
        Dim app2 = Insert("INSERT INTO Application (ApplicationName) VALUES ('FAQ App 2')")
        Dim result = Site.Post(SignedIn(), "/Admin/CompanyFAQadd.aspx", ("x_CompanyID", company), ("x_FAQName_Unused", "Visas"),
                               ("x_Sort", "3"), ("x_Show", "1"), ("x_ApplicationIDs", app1), ("x_ApplicationIDs", app2), ("btnAction", "Add"))
        Assert.Equal(HttpStatusCode.Found, result.Status)
        Assert.EndsWith("CompanyFAQlist.aspx", result.Location)
        Assert.Equal(app1 & "," & app2, CStr(Site.Scalar("SELECT ApplicationIDs FROM CompanyFAQ WHERE FAQName_Unused = 'Visas' AND CompanyID = @p0 AND Sort = 3 AND Show = 1", company)))
        Site.Post(SignedIn(), "/Admin/CompanyFAQadd.aspx", ("x_CompanyID", company), ("x_FAQName_Unused", "Hidden"), ("x_Sort", "4"), ("x_Show", "0"), ("x_ApplicationIDs", app1), ("btnAction", "Add"))
        Assert.Equal(0L, CLng(Site.Scalar("SELECT Show FROM CompanyFAQ WHERE FAQName_Unused = 'Hidden'")))
    End Sub

    <Fact>
    Public Sub SelectListsCompanies()
        Dim company = Insert("INSERT INTO Company (CompanyName) VALUES ('Select Co')")
        Dim page = Site.GetPage(SignedIn(), "/Admin/CompanyFAQadd.aspx")
        Assert.Equal(HttpStatusCode.OK, page.Status)
        Assert.Matches("<option value=""" & company & """>\s*Select Co\s*</option>", page.Body)
        Assert.Contains("CompanyFAQ_add.Validate = function(fobj) {", page.Body)
        Assert.Contains("onsubmit=""return CompanyFAQ_add.Validate(this);""", page.Body)
    End Sub

    <Fact>
    Public Sub EmptyRequiredFieldKeepsPostedValues()
        Dim company = Insert("INSERT INTO Company (CompanyName) VALUES ('Empty Co')")
        Dim result = Site.Post(SignedIn(), "/Admin/CompanyFAQadd.aspx", ("x_CompanyID", company), ("x_FAQName_Unused", ""),
                               ("x_Sort", "7"), ("x_ApplicationIDs", "1"), ("btnAction", "Add"))
        Assert.Equal(HttpStatusCode.OK, result.Status)
        Assert.Contains("Please enter required field - FAQ Name", result.Body)
        Assert.Contains("<option value=""" & company & """ selected=""selected"">", result.Body)
        Assert.Contains("name=""x_Sort"" id=""x_Sort"" size=""30"" value=""7""", result.Body)
        Assert.Equal(0L, CLng(Site.Scalar("SELECT COUNT(*) FROM CompanyFAQ WHERE CompanyID = @p0", company)))
    End Sub
End Class
