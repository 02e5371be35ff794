Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Class ReportOrg
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Runs only on the first request, because later postbacks would otherwise overwrite the user's
    ''' dropdown choices. It fills every list from the current user's division, then selects report
    ''' mode "1". If GetUser returns no rows, it returns early and leaves the lists empty.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not (IsPostBack) Then
            Dim user As DataTable = GetUser()
            If user.Rows.Count = 0 Then Return
            Dim div As String = user.Rows(0)("division").ToString
            ' Integer.Parse throws if the permission column is empty or not numeric, so a bad
            ' value stops the page load here.
            Dim pm As Integer = Integer.Parse(user.Rows(0)("permission").ToString)

            Dim divFilter As String = Nothing
            ' Permission values 4 and 0 leave divFilter as Nothing, so StrGetDiv gets no
            ' restriction. Any other value limits the division list to the user's own division.
            If Not (pm = 4 Or pm = 0) Then divFilter = div

            Dim sqlString As String
            Dim dtDiv, dtStep As DataTable

            'Division List
            sqlString = New Data().StrGetDiv(divFilter)
            dtDiv = New Db().GetDatable(sqlString)

            'Step List
            sqlString = New Data().StrListStep()
            dtStep = New Db().GetDatable(sqlString)

            ' DDLdiv gets no "--All--" entry, so a single division is always chosen, and
            ' LnkGo_Click always has a concrete reportDiv.
            LoadDDList(DDLdiv, dtDiv, "division", "division", Nothing, Nothing)
            ' Preselecting the user's own division makes the dependent lists below match what is
            ' shown. This works whether or not the division list was filtered.
            DDLdiv.SelectedValue = div

            ' DDLStep2 (ranking mode) has no "--All--" entry, because the ranking query always
            ' needs one step. DDLStep offers "--All--", which LnkGo_Click turns into Nothing.
            LoadDDList(DDLStep2, dtStep, "step_id", "step_id", Nothing, Nothing)
            LoadDDList(DDLStep, dtStep, "step_id", "step_id", "--All--", "--All--")

            LoadDeptList(div)
            ' Must run after LoadDeptList, because it reads DDLdept.SelectedValue, which is only
            ' valid once the department list has been rebuilt for this division.
            LoadSectionList(DDLdept.SelectedValue)
            LoadJobList(div)
            LoadYearList(div)

            ' Starts the page in mode "1". This sets HiddenField1, which LnkGo_Click dispatches
            ' on, and shows that mode's filter panels.
            FunctionChange("1", lnkTarget)

            RadDeptSection.Checked = True
            RadTable.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds every list that depends on the division, in the same order as Page_Load. Sections
    ''' load after departments so they follow the newly selected department.
    ''' </summary>
    Protected Sub DDLdiv_SelectedIndexChanged(sender As Object, e As EventArgs) Handles DDLdiv.SelectedIndexChanged
        Dim div As String = DDLdiv.SelectedValue
        LoadDeptList(div)
        LoadSectionList(DDLdept.SelectedValue)
        LoadJobList(div)
        LoadYearList(DDLdiv.SelectedValue)
    End Sub

    ''' <summary>
    ''' Only the section list depends on the department, so the job and year lists are left as they
    ''' are.
    ''' </summary>
    Private Sub DDLdept_SelectedIndexChanged(sender As Object, e As EventArgs) Handles DDLdept.SelectedIndexChanged
        LoadSectionList(DDLdept.SelectedValue)
    End Sub

    ''' <summary>
    ''' Each Load*List helper builds its SQL with a Data method, runs it through Db.GetDatable, and
    ''' binds the result with LoadDDList. Each reload replaces the current list contents.
    ''' </summary>
    Private Sub LoadDeptList(div As String)
        Dim db As New Db
        Dim sqlString As String
        Dim dt As DataTable

        'Department List
        sqlString = New Data().StrGetDept(div)
        dt = db.GetDatable(sqlString)

        ' The "--All--" entry supplies the value that LnkGo_Click and LoadSectionList test for to
        ' mean "no department filter".
        LoadDDList(DDLdept, dt, "department", "department", "--All--", "--All--")
    End Sub

    Private Sub LoadSectionList(dept As String)
        Dim db As New Db
        Dim sqlString As String
        Dim dt As DataTable

        'Section List
        sqlString = New Data().StrGetSection(dept)
        dt = db.GetDatable(sqlString)

        LoadDDList(DDLSection, dt, "Section", "Section", "--All--", "--All--")
        ' When no department is chosen, the section is forced to "--All--", so a report is never
        ' filtered by section without a department.
        If DDLdept.SelectedValue = "--All--" Then DDLSection.SelectedValue = "--All--"

    End Sub

    Private Sub LoadJobList(div As String)
        Dim db As New Db
        Dim sqlString As String
        Dim dt As DataTable

        'Job List
        sqlString = New Data().StrListJob(div)
        dt = db.GetDatable(sqlString)

        LoadDDList(DDLJob, dt, "job_id", "job_id", "--All--", "--All--")

    End Sub

    Private Sub LoadYearList(div As String)
        Dim db As New Db
        Dim sqlString As String
        Dim dt As DataTable

        'Year List
        sqlString = New Data().StrListTargetYear(div)
        dt = db.GetDatable(sqlString)

        ' The extra "latest" entry is the value LnkGo_Click checks to send year 0 (no explicit
        ' year) to the queries.
        LoadDDList(DDLYear, dt, "Display", "year", "latest", 0)

    End Sub

    ''' <summary>
    ''' Builds and shows the report for the mode stored in HiddenField1 by FunctionChange. Mode "6"
    ''' has no branch here and does nothing.
    ''' </summary>
    Protected Sub LnkGo_Click(sender As Object, e As EventArgs) Handles lnkGo.Click
        Dim reportDiv As String = DDLdiv.SelectedValue
        ' "--All--" becomes Nothing, so the Data query builders receive no filter for that level.
        Dim reportDept As String = If(DDLdept.SelectedValue = "--All--", Nothing, DDLdept.SelectedValue)
        Dim reportSection As String = If(DDLSection.SelectedValue = "--All--", Nothing, DDLSection.SelectedValue)
        ' In VB, Nothing assigned to an Integer is 0, so choosing "latest" passes year 0. A chosen
        ' year such as "2" would pass 2.
        Dim reportYear As Integer = If(DDLYear.SelectedValue = "latest", Nothing, Integer.Parse(DDLYear.SelectedValue))
        Dim rptFile As String
        Dim reportHeader As String
        Dim dtRptTarget As New DataTable, dtRptResult As New DataTable, dtRptResultGrade As New DataTable
        Dim dtSubject As New DataTable, dtSubtask As New DataTable, dtRanking As New DataTable, dtRankingTop As New DataTable

        'divive------
        reportHeader = "  J-CoM REPORT : Division: " & reportDiv
        ' Comparing a String to Nothing with "=" is also true for an empty string. The section is
        ' added to the header only when a department is present too.
        If Not (reportDept = Nothing) Then
            reportHeader &= "  Department: " & reportDept
            If Not (reportSection = Nothing) Then
                reportHeader = reportHeader & "  Section: " & reportSection
            End If
        End If

        ' HiddenField1 holds the mode set by the last link button click. It persists across
        ' postbacks, so the Go button uses that mode.
        Select Case HiddenField1.Value
            Case "1"
                'File & Table
                If radJob.Checked Then
                    rptFile = "rpt_target_job.rdlc"
                ElseIf radStep.Checked Then
                    rptFile = "rpt_target_step.rdlc"
                End If

                'table
                If (RadDeptSection.Checked) Then
                    Dim reportSec As String = Nothing

                    If DDLdept.SelectedValue = "--All--" Then
                        'target dept
                        rptFile = "rpt_target_dept.rdlc"
                    Else
                        reportSec = reportDept
                        'target section
                        rptFile = "rpt_target_section.rdlc"
                    End If
                    ' reportSec stays Nothing for the per-department layout and carries the
                    ' department for the per-section layout. This selects the matching grouping
                    ' from StrTarget_all.
                    dtRptTarget = New Db().GetDatable(New Data().StrTarget_all(reportDiv, reportSec, 0))
                Else
                    dtRptTarget = New Db().GetDatable(New Data().StrTarget_all(reportDiv, reportDept, 0))
                End If

                ' Result and next-year grade tables use the full division/department/section/year
                ' filter, whichever layout was chosen above.
                dtRptResult = New Db().GetDatable(New Data().StrGetRptResult_Step_Job(reportDiv, reportDept, reportSection, reportYear))
                dtRptResultGrade = New Db().GetDatable(New Data().StrGetRptTargetNext_Step_Job(reportDiv, reportDept, reportSection, reportYear))

                ' The three tables are passed in the same order as the names "target_all",
                ' "target_result" and "target_next". Unused slots are Nothing.
                LoadReport(dtRptTarget, dtRptResult, dtRptResultGrade, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "target_all", "target_result", "target_next", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, rptFile, ReportViewer1, reportHeader, Nothing)
            Case "2"
                'file & table
                Dim stepId As String = Nothing
                Dim jobId As String = Nothing
                If Not (DDLStep.SelectedValue = "--All--") Then stepId = DDLStep.SelectedValue
                If Not (DDLJob.SelectedValue = "--All--") Then jobId = DDLJob.SelectedValue

                ' In the upgrade mode, job and step filters also apply, with "--All--" mapped to
                ' Nothing as for department and section.
                Dim dtRptThis As DataTable = New Db().GetDatable(New Data().StrGetRptMethodThisyear(reportDiv, reportDept, reportSection, jobId, stepId, reportYear))
                'for grade
                Dim dtRptNext As DataTable = New Db().GetDatable(New Data().StrGetRptMethodNextyear(reportDiv, reportDept, reportSection, jobId, stepId, reportYear))

                Dim dtPdcaItems As DataTable = New Db().GetDatable(New Data().StrRptPDCAItems(reportDiv, stepId))
                Dim dtPdcaCando As DataTable = New Db().GetDatable(New Data().StrRptPDCACando(reportDiv, reportDept, reportSection, jobId, stepId, reportYear))

                'dt execute
                'merge data this year and next year
                dtRptTarget.Columns.Add("Name", GetType(String))
                dtRptTarget.Columns.Add("Method", GetType(String))
                dtRptTarget.Columns.Add("Last_Year", GetType(Integer))
                dtRptTarget.Columns.Add("Next_Year", GetType(Integer))

                ' Builds one report row per method from this year's data. Next_Year is the sum of
                ' score over next-year rows with the same f_method_id. For example, scores 3 and 4
                ' give 7. When no rows match, Compute returns DBNull and the value becomes 0.
                For i = 0 To dtRptThis.Rows.Count - 1
                    Dim dRow As DataRow = dtRptTarget.NewRow
                    dRow("Name") = dtRptThis.Rows(i).Item("method_id").ToString
                    dRow("Method") = dtRptThis.Rows(i).Item("p_method_name").ToString
                    dRow("Last_Year") = dtRptThis.Rows(i).Item("this_Year").ToString

                    Dim mId As String = dtRptThis.Rows(i).Item("f_method_id").ToString
                    Dim sum = dtRptNext.Compute("SUM(score)", "f_method_id ='" & mId & "'")
                    dRow("Next_Year") = If(Not sum Is System.DBNull.Value, CInt(sum), 0)

                    dtRptTarget.Rows.Add(dRow)
                Next

                dtRptResult.Columns.Add("pdca", GetType(String))
                dtRptResult.Columns.Add("Items", GetType(Integer))
                dtRptResult.Columns.Add("CanDo", GetType(Integer))
                dtRptResult.Columns.Add("percent", GetType(Double))

                ' Always produces exactly four rows, in P, D, C, A order, even when a phase has no
                ' data, so the report always shows all four phases.
                For i = 0 To 3
                    Dim dRow As DataRow = dtRptResult.NewRow
                    Dim pdca As String = Nothing
                    If i = 0 Then
                        pdca = "P"
                    ElseIf i = 1 Then
                        pdca = "D"
                    ElseIf i = 2 Then
                        pdca = "C"
                    ElseIf i = 3 Then
                        pdca = "A"
                    End If

                    ' FirstOrDefault returns Nothing when a phase has no row, which the lines
                    ' below turn into 0.
                    Dim dataItem As DataRow = dtPdcaItems.Select("pdca = '" & pdca & "'").FirstOrDefault
                    Dim dataCando As DataRow = dtPdcaCando.Select("pdca = '" & pdca & "'").FirstOrDefault

                    dRow("pdca") = pdca
                    dRow("Items") = If(dataItem Is Nothing, 0, dataItem("Item"))
                    dRow("CanDo") = If(dataCando Is Nothing, 0, dataCando("CanDo"))

                    ' VB "/" on two Integers gives a Double. For example, CanDo 6 and Item 8 give
                    ' 0.75. When there is no item row, the percent is 0, and CanDo alone falls
                    ' back to 0 when missing.
                    Dim percent As Double = If(dataItem Is Nothing, 0, CInt(If(dataCando Is Nothing, 0, dataCando("CanDo"))) / CInt(dataItem("Item")))
                    dRow("percent") = percent
                    dtRptResult.Rows.Add(dRow)
                Next

                LoadReport(dtRptTarget, dtRptResult, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "Upgrade", "pdca", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "rpt_upgrade.rdlc", ReportViewer1, reportHeader, Nothing)

            ' Subject mode: the table/chart radio buttons choose the layout, and the data comes
            ' from one query with no year filter.
            Case "3"
                'File & Table
                If radTable.Checked Then
                    rptFile = "rpt_subject.rdlc"
                ElseIf radChart.Checked Then
                    rptFile = "rpt_subject_chart.rdlc"
                End If

                'table
                dtRptTarget = New Db().GetDatable(New Data().StrGetRptSubject(reportDiv, reportDept, reportSection))

                LoadReport(dtRptTarget, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "subject", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, rptFile, ReportViewer1, reportHeader, Nothing)
            ' Subtask mode: FunctionChange forces RadTable on and hides the chart selector, so the
            ' table file is the normal result here.
            Case "4"
                'file & table
                If radTable.Checked Then
                    rptFile = "rpt_subtask.rdlc"
                ElseIf radChart.Checked Then
                    rptFile = "rpt_subtask_chart.rdlc"
                End If

                dtRptTarget = New Db().GetDatable(New Data().StrGetRptSubtask(reportDiv, reportDept, reportSection))

                LoadReport(dtRptTarget, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "subtask", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, rptFile, ReportViewer1, reportHeader, Nothing)
            ' Grade mode: step, grade and year filters are added, each "--All--" becoming Nothing.
            Case "5"
                'file & table
                Dim step_id As String = Nothing
                If Not (DDLStep.SelectedValue = "--All--") Then step_id = DDLStep.SelectedValue
                Dim grade_id As String = DDLGrade.SelectedValue
                If DDLGrade.SelectedValue = "--All--" Then grade_id = Nothing

                dtRptTarget = New Db().GetDatable(New Data().StrGetRptGrade(reportDiv, reportDept, reportSection, step_id, grade_id, reportYear))

                LoadReport(dtRptTarget, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "grade", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "rpt_grade.rdlc", ReportViewer1, reportHeader, Nothing)

            Case "7"
                'file
                Dim step_id As String = DDLStep2.SelectedValue
                ' Ranking mode uses DDLStep2, which has no "--All--" entry, so a specific step is
                ' always passed.
                rptFile = "rpt_ranking.rdlc"

                'table
                Dim dtSbRank As DataTable = New Db().GetDatable(New Data().StrGetRptSubjectRank(reportDiv, step_id))
                ' The top-rank rows cover all subjects for the step within the chosen division,
                ' department and section. The loop below splits them per subject.
                Dim dtSbTopRank As DataTable = New Db().GetDatable(New Data().StrGetRptToprank(reportDiv, reportDept, reportSection, step_id))

                ' A flat table is built by hand, so the ranking report gets one row per subject
                ' and person, with the subject label already formatted.
                dtRptTarget.Columns.Add("step_id", GetType(String))
                dtRptTarget.Columns.Add("subject_name", GetType(String))
                dtRptTarget.Columns.Add("score", GetType(Integer))
                dtRptTarget.Columns.Add("emp_id", GetType(String))
                dtRptTarget.Columns.Add("name", GetType(String))
                dtRptTarget.Columns.Add("division", GetType(String))
                dtRptTarget.Columns.Add("department", GetType(String))
                dtRptTarget.Columns.Add("CountQ", GetType(Integer))
                dtRptTarget.Columns.Add("certifier", GetType(String))
                dtRptTarget.Columns.Add("approver", GetType(String))
                dtRptTarget.Columns.Add("committee", GetType(String))

                ' For each subject from dtSbRank, the matching rows are sorted by score descending
                ' and the first DDLTop rows are kept. With DDLTop at 3 and five matching rows,
                ' only the three highest scores are copied. A subject with no matches adds
                ' nothing.
                For i = 0 To dtSbRank.Rows.Count - 1
                    Dim subjectId As String = dtSbRank.Rows(i).Item("subject_id").ToString
                    Dim SelectStr As String = "subject_id = '" & subjectId & "'"
                    Dim rows As IEnumerable(Of DataRow) = dtSbTopRank.Select(SelectStr, "score DESC").AsEnumerable().Take(DDLTop.SelectedValue)
                    For Each row As DataRow In rows
                        Dim tmpRow As DataRow = dtRptTarget.NewRow
                        tmpRow("step_id") = dtSbRank.Rows(i).Item("step_id").ToString
                        ' The subject label is the id in brackets followed by the name, for
                        ' example "[S1]Safety".
                        tmpRow("subject_name") = "[" & dtSbRank.Rows(i).Item("subject_id").ToString & "]" & dtSbRank.Rows(i).Item("subject_name").ToString
                        tmpRow("score") = row("score")
                        ' DataRow column lookup by name ignores case, so "emp_ID" writes to the
                        ' "emp_id" column.
                        tmpRow("emp_ID") = row("emp_id")
                        tmpRow("name") = row("name")
                        tmpRow("division") = row("division")
                        tmpRow("department") = row("department")
                        tmpRow("CountQ") = row("CountQ")
                        tmpRow("certifier") = row("certifier")
                        tmpRow("approver") = row("approver")
                        tmpRow("committee") = row("committee")
                        dtRptTarget.Rows.Add(tmpRow)
                    Next
                Next

                'dt execute

                LoadReport(dtRptTarget, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "ranking", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, rptFile, ReportViewer1, reportHeader, Nothing)

            ' Special mode takes only the organisational filters and uses a fixed report file.
            Case "8"
                'table
                dtRptTarget = New Db().GetDatable(New Data().StrGetRptSpecial(reportDiv, reportDept, reportSection))

                LoadReport(dtRptTarget, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "special", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "rpt_special.rdlc", ReportViewer1, reportHeader, Nothing)

            Case "9"
                'file PDF
                Dim file As String = reportDiv
                ' The PDF file name joins the non-empty levels with underscores. For example,
                ' division A and department B with no section give "A_B". The section is appended
                ' only when a department is also set.
                If Not (reportDept = Nothing) Then file &= "_" & reportDept
                If (Not (reportDept = Nothing) And Not (reportSection = Nothing)) Then file &= "_" & reportSection

                ' Instead of rendering in ReportViewer1, this registers a startup script that
                ' opens the division's PDF in a new browser window after the postback returns.
                ScriptManager.RegisterStartupScript(Me.Page, Me.GetType(), "OpenWindow", "window.open('http://intranet.example/RENTEVIA/rentevia/(2)%20Attachment/270_360/" & reportDiv & "/" & file & ".pdf');", True)
        End Select
    End Sub

    ''' <summary>
    ''' Switches the page to a report mode. It clears the viewer, stores the mode in HiddenField1
    ''' for LnkGo_Click, shows only that mode's filter panels, and highlights the clicked link.
    ''' </summary>
    Private Sub FunctionChange(hdfValue As String, ByVal lnk As LinkButton)
        ' Resetting drops the previously rendered report, so output from another mode never stays
        ' visible after switching.
        ReportViewer1.Reset()

        ' All mode links are greyed first, and then only the clicked one is highlighted at the
        ' end. This keeps exactly one link highlighted.
        lnkTarget.BackColor = System.Drawing.ColorTranslator.FromHtml("#808080")
        lnkUpgrade.BackColor = System.Drawing.ColorTranslator.FromHtml("#808080")
        lnkSubject.BackColor = System.Drawing.ColorTranslator.FromHtml("#808080")
        lnkSubtask.BackColor = System.Drawing.ColorTranslator.FromHtml("#808080")
        lnkGrade.BackColor = System.Drawing.ColorTranslator.FromHtml("#808080")
        lnkTop.BackColor = System.Drawing.ColorTranslator.FromHtml("#808080")
        lnkSpecial.BackColor = System.Drawing.ColorTranslator.FromHtml("#808080")

        HiddenField1.Value = hdfValue

        ' Every filter panel is hidden first, and each case below turns on only what its branch in
        ' LnkGo_Click reads. Adding a mode needs both this list and that Select Case.
        DivDeptSection.Visible = False
        DivJob.Visible = False
        DivStep.Visible = False
        DivJobList.Visible = False
        DivStepList.Visible = False
        DivSubject.Visible = False
        DivGrade.Visible = False
        DivTop.Visible = False
        DivStep2.Visible = False
        DivYear.Visible = False
        DivRadChart.Visible = False

        Select Case hdfValue
            Case "1"
                DivDeptSection.Visible = True
                DivJob.Visible = True
                DivStep.Visible = True
                DivYear.Visible = True
            Case "2"
                DivJobList.Visible = True
                DivStepList.Visible = True
                DivYear.Visible = True
            Case "3"
                DivRadChart.Visible = True
                DivSubject.Visible = True
            Case "4"
                DivSubject.Visible = True
                ' The chart selector is hidden for this mode, so the table option is forced on to
                ' keep the subtask report from using a stale chart choice.
                RadTable.Checked = True
            Case "5"
                DivStepList.Visible = True
                DivGrade.Visible = True
                DivYear.Visible = True
            ' Modes "6", "8" and "9" need no extra panels, only the shared division, department
            ' and section lists.
            Case "6"
            Case "7"
                DivTop.Visible = True
                DivStep2.Visible = True
            Case "8"
            Case "9"
        End Select

        lnk.BackColor = System.Drawing.ColorTranslator.FromHtml("darkgray")
    End Sub

    ''' <summary>
    ''' Each link handler only changes mode. The report is built later, when lnkGo is clicked, using
    ''' the value stored here.
    ''' </summary>
    Private Sub LnkTarget_Click(sender As Object, e As EventArgs) Handles lnkTarget.Click
        FunctionChange("1", lnkTarget)
    End Sub

    Private Sub LnkUpgrade_Click(sender As Object, e As EventArgs) Handles lnkUpgrade.Click
        FunctionChange("2", lnkUpgrade)
    End Sub

    Private Sub LnkSubject_Click(sender As Object, e As EventArgs) Handles lnkSubject.Click
        FunctionChange("3", lnkSubject)
    End Sub

    Private Sub LnkSubtask_Click(sender As Object, e As EventArgs) Handles lnkSubtask.Click
        FunctionChange("4", lnkSubtask)
    End Sub

    Private Sub LnkGrade_Click(sender As Object, e As EventArgs) Handles lnkGrade.Click
        FunctionChange("5", lnkGrade)
    End Sub

    Private Sub LnkTop_Click(sender As Object, e As EventArgs) Handles lnkTop.Click
        FunctionChange("7", lnkTop)
    End Sub

    Private Sub LnkSpecial_Click(sender As Object, e As EventArgs) Handles lnkSpecial.Click
        FunctionChange("8", lnkSpecial)
    End Sub

    ''' <summary>
    ''' Mode "9" opens a PDF in LnkGo_Click rather than rendering a report.
    ''' </summary>
    Protected Sub lnk270360_Click(sender As Object, e As EventArgs) Handles lnk270360.Click
        FunctionChange("9", lnk270360)
    End Sub
End Class
