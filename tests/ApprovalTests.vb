Imports System.Text
Imports System.Text.RegularExpressions
Imports Xunit

Public Class ApprovalTests
    ''' <summary>Saves a self-assessment for the user through the Assessment page.</summary>
    Private Shared Sub SaveAssessment(user As String)
        Dim b As New Browser(user)
        b.Get("/Assessment")
        AssessmentTests.ChooseMethod(b, 0, "P1")
        AssessmentTests.FillRecords(b)
        Assert.Equal("บันทึกข้อมูลเรียบร้อย", Browser.Alert(b.AsyncPostBack("UpdatePanel7", "BtnSave", isButton:=True)))
    End Sub

    Private Const Panel As String = "ctl00$MainContent$UpdatePanel0"

    ''' <summary>Adds the candidate on GVEmp row n as next approver, submits, confirms and sends.</summary>
    Private Shared Function SendTo(b As Browser, row As Integer, Optional reject As Boolean = False) As String
        If reject Then
            b.SetField("Decision", "RdReject")
            b.AsyncPostBack(Panel, "ctl00$MainContent$RdReject")
        Else
            b.AsyncPostBack(Panel, "ctl00$MainContent$GVEmp", "Add$" & row)
        End If
        Assert.Contains("confirmAction();", b.AsyncPostBack(Panel, "ctl00$MainContent$BtnSubmit", isButton:=True))
        Return b.AsyncPostBack(Panel, "ctl00$MainContent$BtnSend", isButton:=True)
    End Function

    Private Shared Function MyProcessing(user As String) As String
        Dim b As New Browser(user)
        b.Get("/ApproveList")
        Return b.Html
    End Function

    ''' <summary>The bodies of the mails sent to the address, oldest first.</summary>
    Private Shared Function MailsTo(address As String) As List(Of String)
        Dim log = IO.File.ReadAllText(IO.Path.Combine(AppContext.BaseDirectory, "../../../../.state/mail.log"))
        Dim messages = log.Split("---------- MESSAGE FOLLOWS ----------").Where(Function(m) m.Contains("To: " & address))
        ' The HTML body comes base64-encoded after its headers.
        Return messages.Select(Function(message) Encoding.UTF8.GetString(Convert.FromBase64String(Regex.Replace(
            message.Substring(message.IndexOf(vbLf & vbLf)).Split("------------ END MESSAGE")(0), "\s", "")))).ToList()
    End Function

    <Fact>
    Public Sub RequestVerifyApproveWithMail()
        SaveAssessment("E010")
        Dim year = Browser.FactoryYear()
        Dim b As New Browser("E010")
        b.Get("/Approve")
        ' The form shows the employee and the candidates for step 1 of ST2 (GL of group G2).
        Assert.Equal("E010", b.Text("lbempid"))
        Assert.Equal("ST2", b.Text("lbStep"))
        Assert.Equal("Inspector", b.Text("lbJob"))
        Assert.Contains("<td>Suda Ngamta</td>", b.Html)
        Assert.DoesNotContain("<td>Kamol Jaiyen</td>", b.Html)
        ' The UL of the group has no mail address, so is no candidate.
        Assert.DoesNotContain("<td>Weera Jaikla</td>", b.Html)
        Assert.Contains("<td>Request</td>", b.Html)
        ' Adding the same approver twice alerts.
        b.AsyncPostBack(Panel, "ctl00$MainContent$GVEmp", "Add$0")
        Assert.Equal("already exists!", Browser.Alert(b.AsyncPostBack(Panel, "ctl00$MainContent$GVEmp", "Add$0")))
        Dim sent = SendTo(b, 0)
        Assert.Contains("<td>Suda Ngamta</td><td>GL</td><td>Next</td>", Regex.Replace(sent, "<td[^>]*>", "<td>"))
        Assert.Contains("E010 ชัยวัฒน์ ดีงาม", MailsTo("e011@example.test").Last())
        ' The requester's tracker follows Step_next.
        Dim status As New Browser("E010")
        status.Get("/AssessmentList")
        Assert.Contains("PnRequest"" style=""background-color:Green;", status.Html)
        Assert.Contains("PnVerify"" style=""background-color:Yellow;", status.Html)
        Assert.Contains("value=""View""", status.Html)

        ' The verifier sees the request in "my processing"; the requester does not.
        Assert.Contains("E010", MyProcessing("E011"))
        Assert.Contains("(2/3) Verify", MyProcessing("E011"))
        Assert.DoesNotContain("(2/3) Verify", MyProcessing("E012"))

        Dim v As New Browser("E011")
        v.Get("/approve?id=E010&dv=DIV2&step=2&year=" & year)
        ' Step 2 of ST2 offers the CS and TM of the section.
        Assert.Contains("<td>Kamol Jaiyen</td>", v.Html)
        SendTo(v, 0)
        Assert.Contains("E010 ชัยวัฒน์ ดีงาม", MailsTo("e012@example.test").Last())

        Dim a As New Browser("E012")
        a.Get("/approve?id=E010&dv=DIV2&step=3&year=" & year)
        Assert.Equal("3", a.Text("LbiStep"))
        a.AsyncPostBack(Panel, "ctl00$MainContent$BtnSubmit", isButton:=True)
        a.AsyncPostBack(Panel, "ctl00$MainContent$BtnSend", isButton:=True)

        ' "All" lists the finished request in green.
        Dim l As New Browser("E012")
        l.Get("/ApproveList")
        l.SetField("Scope", "rbAll")
        Dim all = l.AsyncPostBack("ctl00$MainContent$UpdatePanel5", "ctl00$MainContent$rbAll")
        Assert.Matches("<td style=""color:Green;"">Finished</td>", all)
        ' Once finished, nobody is offered as next approver.
        a.Get("/approve?id=E010&dv=DIV2")
        Assert.DoesNotContain("<td>Somchai Jaidee</td>", a.Html)
    End Sub

    <Fact>
    Public Sub AShortFiveYearPlanShowsItsYears()
        Dim b As New Browser("E003")
        b.Get("/Approve")
        Assert.Equal("2027", b.Text("lbYear2"))
        Assert.Equal("", b.Text("lbYear3"))
    End Sub

    <Fact>
    Public Sub RejectStaleViewFilterAndRecall()
        SaveAssessment("E008")
        Dim year = Browser.FactoryYear()
        Dim r As New Browser("E008")
        r.Get("/Approve")
        SendTo(r, 0)

        ' The verifier's list is bound while the request waits at step 2.
        Dim list As New Browser("E002")
        list.Get("/ApproveList")
        Assert.Contains("(2/3) Verify", list.Html)

        ' Reject sends it back to the requester at step 1.
        Dim v As New Browser("E002")
        v.Get("/approve?id=E008&dv=DIV1&step=2&year=" & year)
        SendTo(v, 0, reject:=True)
        Assert.Contains("(1/3) Request", MyProcessing("E008"))

        ' View on the stale row alerts and rebinds instead of opening.
        Dim stale = list.AsyncPostBack("ctl00$MainContent$UpdatePanel5", "ctl00$MainContent$GridViewStatus$ctl02$LnkView")
        Assert.Equal("ข้อมูลมีการเปลี่ยนแปลงไปแล้ว ข้อมูลจะทำการ Refresh", Browser.Alert(stale))
        Assert.DoesNotContain("window.open", stale)

        ' A rejection at the approve stage also goes back to the requester at step 1, with a mail.
        r.Get("/Approve")
        SendTo(r, 0)
        v.Get("/approve?id=E008&dv=DIV1&step=2&year=" & year)
        SendTo(v, 0)
        Dim mails = MailsTo("e008@example.test").Count
        v.Get("/approve?id=E008&dv=DIV1&step=3&year=" & year)
        SendTo(v, 0, reject:=True)
        Assert.Contains("(1/3) Request", MyProcessing("E008"))
        Assert.Equal(mails + 1, MailsTo("e008@example.test").Count)

        ' "All" with a stage filter, for a manager of the division.
        Dim m As New Browser("E003")
        m.Get("/ApproveList")
        m.SetField("Scope", "rbAll")
        Assert.Contains("<td>E008</td>", m.AsyncPostBack("ctl00$MainContent$UpdatePanel5", "ctl00$MainContent$rbAll"))
        m.SetField("DDLStatus", "2")
        Assert.DoesNotContain("<td>E008</td>", m.AsyncPostBack("ctl00$MainContent$UpdatePanel5", "ctl00$MainContent$DDLStatus"))
        m.SetField("DDLStatus", "1")
        Assert.Contains("<td>E008</td>", m.AsyncPostBack("ctl00$MainContent$UpdatePanel5", "ctl00$MainContent$DDLStatus"))

        ' Recall deletes the request.
        r.Get("/Approve")
        Assert.Contains("confirmActionDel();", r.AsyncPostBack("ctl00$MainContent$UpdatePanel3", "ctl00$MainContent$BtnReCall", isButton:=True))
        r.AsyncPostBack("ctl00$MainContent$UpdatePanel3", "ctl00$MainContent$BtnDelete", isButton:=True)
        m.Get("/ApproveList")
        m.SetField("Scope", "rbAll")
        Assert.DoesNotContain("<td>E008</td>", m.AsyncPostBack("ctl00$MainContent$UpdatePanel5", "ctl00$MainContent$rbAll"))
    End Sub

    <Fact>
    Public Sub Permission5HasNoAll()
        Assert.DoesNotContain("rbAll", MyProcessing("E006"))
        Assert.Contains("rbAll", MyProcessing("E003"))
    End Sub
End Class
