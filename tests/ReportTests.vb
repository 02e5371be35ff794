Imports System.Net
Imports System.Text.RegularExpressions
Imports Xunit

Public Class ReportTests
    ''' <summary>
    ''' Full unique ID of the update panel that wraps the report pages' content; every async
    ''' postback here targets it, and event targets share its ctl00$MainContent$ prefix.
    ''' </summary>
    Private Const Panel As String = "ctl00$MainContent$UpdatePanel1"

    ''' <summary>The rows of the report table for a data set, each row's cells joined with "|".</summary>
    Private Shared Function Rows(html As String, dataSet As String) As List(Of String)
        ' The data-set value goes into the pattern unescaped, so it must be plain text; Singleline
        ' lets the lazy match span line breaks and stop at the first closing table tag.
        Dim table = Regex.Match(html, "<table class=""report-table"" data-set=""" & dataSet & """>(.*?)</table>", RegexOptions.Singleline)
        ' Failing here names the missing data set instead of letting an empty group yield an empty
        ' list.
        Assert.True(table.Success, "no table " & dataSet)
        ' Only rows whose first cell is a td are taken, so header rows drop out; cell boundaries
        ' become "|", other tags such as links are stripped, then entities are decoded, e.g.
        ' "<td></td><td>A+</td>" gives "|A+".
        Return Regex.Matches(table.Groups(1).Value, "<tr>(<td>.*?)</tr>").Select(
            Function(m) WebUtility.HtmlDecode(Regex.Replace(m.Groups(1).Value.Replace("</td><td>", "|"), "<[^>]+>", ""))).ToList()
    End Function

    ''' <summary>
    ''' Optionally clicks a link first to switch the page to another report, then clicks lnkGo and
    ''' returns that response, which holds the rendered report.
    ''' </summary>
    Private Shared Function Go(b As Browser, Optional kind As String = Nothing) As String
        If kind IsNot Nothing Then b.AsyncPostBack(Panel, "ctl00$MainContent$" & kind)
        Return b.AsyncPostBack(Panel, "ctl00$MainContent$lnkGo")
    End Function

    <Fact>
    Public Sub ReportsListTheDivisionsOfTheUsersPermission()
        ' E001 (permission 1, DIV1) sees only DIV1, whatever the address says; E005 (permission 4) sees all.
        ' Each page with the link that shows its division list, if one is needed.
        For Each page In {"/Policy|LinkTarget", "/ReportOrg|", "/ReportEmp|LnkSearch", "/Report_Activity|"}.Select(Function(p) p.Split("|"c))
            For Each user In {"E001", "E005"}
                Dim b As New Browser(user)
                ' The query string asks for DIV2, permission 4 and level 1; the checks below show
                ' the page ignores these and keeps the signed-in user's own values.
                b.Get(page(0) & "?dv=DIV2&pm=4&lv=1")
                If page(1) <> "" Then b.AsyncPostBack(Panel, "ctl00$MainContent$" & page(1))
                Assert.Equal("DIV1", b.Field("DDLdiv"))
                ' Comparing the booleans covers both directions: the DIV2 option appears for E005
                ' and is absent for E001.
                Assert.Equal(user = "E005", b.Html.Contains(">DIV2</option>"))
            Next
        Next
    End Sub

    <Fact>
    Public Sub PolicyReports()
        Dim b As New Browser("E005")
        b.Get("/Policy")
        ' With no link clicked, Go runs the page's default report for the selected division.
        Dim html = Go(b)
        Assert.Contains("J-CoM REPORT : Division : DIV1</h3>", html)
        Assert.Contains("2026|3|3|3|1", Rows(html, "target_all_year"))
        Assert.Contains("DIV1|1|Every operator reaches grade B within two years", Rows(html, "policy"))
        ' LinkAnnual switches to the annual plan, which reports all divisions instead of the
        ' selected one.
        html = Go(b, "LinkAnnual")
        Assert.Contains("J-CoM REPORT : Division : ALL</h3>", html)
        Assert.Equal({"DIV1|Thana Srisuk|DIV2|Kamol Jaiyen|Leader", "DIV1|Prapa Saengdee|DIV2|Suda Ngamta|Sub-Leader"}, Rows(html, "plan_pic"))
        Assert.Equal({"ALL|1|Wichai Mankong|Assembly process"}, Rows(html, "plan_Trainer"))
        b.AsyncPostBack(Panel, "ctl00$MainContent$LinkTarget")
        ' Three target rows come back before the department filter; choosing Management narrows
        ' the table to one row.
        Assert.Equal(3, Rows(Go(b), "target_all").Count)
        b.SetField("DDLdept", "Management")
        html = Go(b)
        Assert.Contains("Department : Management</h3>", html)
        ' The targets of all four years.
        Assert.Equal({"DIV1|Management|2|J02|ST6|Managers|1|1|0|0|2|0|0|0|2|0|0|0|2|0|0|0"}, Rows(html, "target_all"))
    End Sub

    <Fact>
    Public Sub TargetReportByYearAndDepartment()
        Dim b As New Browser("E005")
        b.Get("/ReportOrg")
        ' The latest year of each employee: E002 at A in 2025, not C as in 2024.
        Dim html = Go(b)
        ' With no year chosen, E002 appears under the grade of the latest year.
        Assert.Contains("E002|A|J01|ST4|2025|DIV1|Production|Assembly", Rows(html, "target_result"))
        Assert.Contains("E003|A|J02|ST5|2025|DIV1|Production|Assembly", Rows(html, "target_next"))
        ' A given year; grades nobody holds stay listed.
        b.SetField("DDLYear", "2025")
        html = Go(b)
        ' Every grade band gets a row in the order A+, A, B, C, D; bands nobody holds appear as an
        ' empty row, while A and B show the employees holding them.
        Assert.Equal({"|A+||||||", "E002|A|J01|ST4|2025|DIV1|Production|Assembly", "E003|B|J02|ST5|2025|DIV1|Production|Assembly", "|C||||||", "|D||||||"}, Rows(html, "target_result"))
        ' The next-target table lists an employee one grade above the current result: E002 at A
        ' targets A+, and E003 at B targets A.
        Assert.Contains("E002|A+|J01|ST4|2025|DIV1|Production|Assembly", Rows(html, "target_next"))
        b.SetField("DDLYear", "2024")
        Assert.Contains("E002|C|J01|ST4|2024|DIV1|Production|Assembly", Rows(Go(b), "target_result"))
        ' A department turns the report to its sections' targets.
        b.SetField("DDLYear", "0")
        b.SetField("DDLdept", "Management")
        ' The department list is posted as its own event before Go, as a user's change of
        ' selection would be.
        b.AsyncPostBack(Panel, "ctl00$MainContent$DDLdept")
        html = Go(b)
        Assert.Contains("Department: Management</h3>", html)
        Assert.Equal({"DIV1|Management|2|J02|ST6|Managers|1|1|0|0|2|0|0|0|2|0|0|0|2|0|0|0"}, Rows(html, "target_all"))
        ' Under a department filter no employee rows remain, yet all five grade bands still render
        ' as empty rows.
        Assert.Equal({"|A+||||||", "|A||||||", "|B||||||", "|C||||||", "|D||||||"}, Rows(html, "target_result"))
    End Sub

    <Fact>
    Public Sub UpgradeSubjectGradeRankingAndSpecialReports()
        Dim b As New Browser("E005")
        b.Get("/ReportOrg")
        ' The fields set after switching views stay in the form and apply to each later Go.
        b.AsyncPostBack(Panel, "ctl00$MainContent$lnkUpgrade")
        b.SetField("DDLYear", "2025")
        Dim html = Go(b)
        Assert.Equal({"1|On-the-job training|1|10", "2|Classroom|1|4", "3|Self-study|0|0"}, Rows(html, "Upgrade"))
        ' The last column is the third divided by the second: P gives 1/2 = 0.5 and D gives 1/3 =
        ' 0.333333333333333.
        Assert.Equal({"P|2|1|0.5", "D|3|1|0.333333333333333", "C|2|0|0", "A|1|0|0"}, Rows(html, "pdca"))
        ' A category without items at the step shows 0, not NaN.
        b.SetField("DDLStep", "ST4")
        ' At ST4 the C and A categories have no items, and their ratio cell reads 0 instead of a
        ' division by zero.
        Assert.Equal({"P|1|1|1", "D|1|1|1", "C|0|0|0", "A|0|0|0"}, Rows(Go(b), "pdca"))
        b.SetField("DDLStep", "--All--")
        Assert.Contains("ST4|S41|[S41] Team leading|J01|DIV1|2|2|1", Rows(Go(b, "lnkSubject"), "subject"))
        Assert.Contains("ST4|T411|[T411] Coaching|J01|2|2|1", Rows(Go(b, "lnkSubtask"), "subtask"))
        ' A stored A shows as A+ when the exams of its step are passed.
        b.AsyncPostBack(Panel, "ctl00$MainContent$lnkGrade")
        b.SetField("DDLYear", "2025")
        html = Go(b)
        Assert.StartsWith("E002|Somsri Rakngan|Production|GL|J01|ST4|A+|A+", Rows(html, "grade")(0))
        ' Two employees hold grades in 2025; the B filter below leaves one of them.
        Assert.Equal(2, Rows(html, "grade").Count)
        b.SetField("DDLGrade", "B")
        Assert.Equal(1, Rows(Go(b), "grade").Count)
        b.AsyncPostBack(Panel, "ctl00$MainContent$lnkTop")
        ' DDLStep2 belongs to the top-ranking view and is separate from DDLStep of the upgrade
        ' view.
        b.SetField("DDLStep2", "ST4")
        Assert.Equal({"ST4|[S41]Team leading|2|2|Wichai Mankong|Thana Srisuk|Arun Thongdee|E002|Somsri Rakngan|DIV1|Production"}, Rows(Go(b), "ranking"))
        Assert.Contains("E002|Somsri Rakngan|DIV1|Production|Assembly|J01|ST4|GL|Wichai Mankong|Thana Srisuk|Arun Thongdee|SP3|Welding", Rows(Go(b, "lnkSpecial"), "special"))
        ' At division level the 270/360 link points to a file named after the division; on the
        ' personal page it points to the employee's file.
        Assert.Contains("/270_360/DIV1/DIV1.pdf", Go(b, "lnk270360"))
    End Sub

    <Fact>
    Public Sub PersonalReports()
        Dim b As New Browser("E005")
        b.Get("/ReportEmp")
        b.AsyncPostBack(Panel, "ctl00$MainContent$LnkSearch")
        ' The search runs only from three characters on.
        b.SetField("txtSearch", "So")
        ' Two characters produce no clickFill() script in the response, but three do; the test
        ' then posts LnkFill itself, as that script would.
        Assert.DoesNotContain("clickFill();", b.AsyncPostBack(Panel, "ctl00$MainContent$txtSearch"))
        b.SetField("txtSearch", "Som")
        Assert.Contains("clickFill();", b.AsyncPostBack(Panel, "ctl00$MainContent$txtSearch"))
        Dim html = b.AsyncPostBack(Panel, "ctl00$MainContent$LnkFill")
        Assert.Contains("<td>E002</td><td>Somsri Rakngan</td>", html)
        Assert.DoesNotContain("<td>E003</td>", html)
        ' Selecting row ctl03 of the employee grid makes E002 the current employee for every
        ' report below.
        html = b.AsyncPostBack(Panel, "ctl00$MainContent$GVEmp$ctl03$LinkSelect")
        Assert.Equal("E002", b.Text("MainContent_LbEmpID"))
        Assert.Equal("Production", b.Text("MainContent_LbDept"))
        Assert.Equal("Assembly", b.Text("MainContent_LbSec"))

        html = Go(b, "lnkPerAssessment")
        Assert.Contains("J-CoM REPORT : Somsri Rakngan (E002)</h3>", html)
        Assert.Equal({"S41|ST4|Team leading|2|2|Team leading"}, Rows(html, "subject"))
        ' With the trainer's, supervisor's and committee's recommendations.
        Assert.Equal({"E002|2025|A|A+|100|100|11/20/2025 10:00:00|Ready to coach|Very good|Agreed|Wichai Mankong|Thana Srisuk|Arun Thongdee|96|1|90|1"}, Rows(html, "grade"))
        Assert.Equal(5, Rows(html, "longterm").Count)
        ' The assessment form flags the main subjects of the employee's job.
        html = Go(b, "lnkPerAssessmentF")
        Assert.Equal({"Team leading|Coaching|S41|T411|Q4111|Q4111 Plans the team training|P|1|P1|1|1|2025|E002|DIV1|True",
                      "Team leading|Coaching|S41|T411|Q4112|Q4112 Coaches on the line|D|1|P2|2|1|2025|E002|DIV1|True"}, Rows(html, "question"))
        ' Switching the result option to radNo turns the final column of the question rows to
        ' False.
        b.SetField("Result", "radNo")
        Assert.EndsWith("|False", Rows(Go(b), "question")(0))
        ' Both personal report links reuse the selected employee and return two rows each.
        Assert.Equal(2, Rows(Go(b, "lnkMyReport1"), "question").Count)
        Assert.Equal(2, Rows(Go(b, "lnkMyReport2"), "grade").Count)
        b.SetField("DDLYear", "2024")
        ' Choosing 2024 swaps the grade row for the 2024 record, with the columns in this report's
        ' own order.
        Assert.Equal({"E002|2024|ST4|J01|C|B|50|50|Keep practising|Good|Agreed|Wichai Mankong|Thana Srisuk|Arun Thongdee|DIV1|11/20/2024 10:00:00|Somsri Rakngan|GL||||"},
                     Rows(Go(b), "grade"))
        Assert.Contains("/270_360/DIV1/E002.pdf", Go(b, "lnk270360"))
        ' Both attachment links build their paths from the division and the employee ID.
        Assert.Contains("/UL-HRD/DIV1/E002.pdf", Go(b, "lnkULHRD"))
    End Sub

    <Fact>
    Public Sub CoursesActivitiesAndAttachments()
        Dim b As New Browser("E005")
        b.Get("/Report_Activity")
        Dim html = Go(b)
        Assert.Contains("<td>Safety for new operators</td>", html)
        Assert.Contains("window.open('http://intranet.example/RENTEVIA/rentevia/(2)%20Attachment/course/DIV1/C02.pdf');",
                        b.AsyncPostBack(Panel, "ctl00$MainContent$gvCourse$ctl03$LnkAttach"))
        b.AsyncPostBack(Panel, "ctl00$MainContent$lnkActivity")
        b.SetField("DDLYear", "2024")
        html = Go(b)
        Assert.Contains("<td>Safety week</td>", html)
        ' The 2024 filter leaves out the activity of another year.
        Assert.DoesNotContain("<td>Kaizen contest</td>", html)
        Assert.Contains("/activity/DIV1/2024_3.pdf", b.AsyncPostBack(Panel, "ctl00$MainContent$gvActivity$ctl02$LnkAttach"))
        ' Activity files are named by year and number, and the result file adds a _Result suffix.
        Assert.Contains("/activity/DIV1/2024_3_Result.pdf", b.AsyncPostBack(Panel, "ctl00$MainContent$gvActivity$ctl02$LnkResult"))
    End Sub
End Class
