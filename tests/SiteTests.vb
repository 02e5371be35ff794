Imports System.Net
Imports Xunit

Public Class SiteTests
    <Fact>
    Public Sub MasterPageShowsTheSignedInUser()
        Dim b As New Browser("E001")
        ' Get returns the HTTP status, so a server error in the page or its master page fails
        ' here.
        Assert.Equal(HttpStatusCode.OK, b.Get("/Index"))
        Assert.Equal("E001", b.Text("LbID"))
        Assert.Equal("Somchai Jaidee", b.Text("LbName"))
        Assert.Equal("DIV1", b.Text("LbDiv"))
        Assert.Equal("Production", b.Text("LbDept"))
        Assert.Equal("Assembly", b.Text("LbSec"))
        Assert.Equal("OP", b.Text("LbPosition"))
        Assert.Equal("1", b.Text("LbPermission"))
        Assert.Equal("10", b.Text("LbLevel"))
        ' The root path serves the same master page with the same signed-in user.
        b.Get("/")
        Assert.Equal("Somchai Jaidee", b.Text("LbName"))
    End Sub

    <Fact>
    Public Sub UnknownUserIsNotRegistered()
        Dim b As New Browser("E999")
        b.Get("/Index.aspx")
        Assert.Equal("E999: user is not registered", b.Text("h4"))
        ' An unregistered ID gets the message in the h4 element while the user labels stay empty.
        Assert.Equal("", b.Text("LbName"))
        ' The other pages open without a server error, empty.
        For Each page In {"/AssessmentList", "/Assessment", "/Interview", "/ApproveList", "/Approve", "/Policy", "/ReportOrg", "/ReportEmp", "/Report_Activity"}
            ' Each page must still answer 200 for a user with no records.
            Assert.Equal(HttpStatusCode.OK, b.Get(page))
        Next
    End Sub

    <Fact>
    Public Sub MenuMarksTheCurrentPage()
        Dim b As New Browser("E001")
        b.Get("/AssessmentList")
        ' The pattern accepts the id and class attributes in either order, and the id only has to
        ' end in nav6, since generated client IDs carry a prefix.
        Assert.Matches("id=""[^""]*nav6""[^>]*class=""nav-link active""|class=""nav-link active""[^>]*id=""[^""]*nav6""", b.Html)
    End Sub
End Class
