Imports System.Net
Imports Xunit

<Collection("Site")>
Public Class HostingTests
    Private ReadOnly Site As SiteFixture

    Public Sub New(site As SiteFixture)
        Me.Site = site
    End Sub

    <Fact>
    Public Sub LoginPageAnswers()
        Assert.Equal(HttpStatusCode.OK, Site.GetPage(Site.NewClient(), "/Admin/login.aspx").Status)
    End Sub
End Class
