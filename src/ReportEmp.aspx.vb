''' <summary>
''' An ASP.NET page that lets a user search for employees, pick one from a grid, and then produce
''' one of several report kinds for that person. A hidden field holds the chosen report kind ("1" to
''' "7"). FunctionChange sets it when a menu link is clicked, and it then decides which option
''' panels appear, how search results are filtered, and which queries and report definition
''' LnkGo_Click uses. Selecting a grid row copies the employee's division, id, step and job into
''' labels and hidden fields, and LnkGo_Click reads them back, so a row must be selected before a
''' report is generated.
''' </summary>
Public Class ReportEmp
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then

            Dim user As DataTable = GetUser()
            ' With no user row the page stops here, leaving every control in its markup default.
            If user.Rows.Count = 0 Then Return
            Dim div As String = user.Rows(0)("division").ToString
            radPass.Checked = True
            NameVisible(False)
            divGV.Visible = False
            DivView.Visible = False
            ' NameVisible(False) has already hidden DivName, so FunctionChange only resets the
            ' option panels and highlights the first link; it does not call SearchVisible.
            FunctionChange("1", lnkPerAssessment)
            DivValidate.Visible = False

            ' Integer.Parse throws if the stored permission is not numeric.
            Dim pms As Integer = Integer.Parse(user.Rows(0)("permission").ToString)
            Dim strDiv As String = Nothing
            ' Permissions 4 and 0 pass Nothing to StrGetDiv, which lists divisions without
            ' restriction. Every other permission passes the user's own division.
            If Not (pms = 4 Or pms = 0) Then
                strDiv = div
            End If
            Dim dt As DataTable = New Db().GetDatable(New Data().StrGetDiv(strDiv))
            ' The target-year list is always built from the user's own division, whatever the
            ' permission.
            Dim dt5 As DataTable = New Db().GetDatable(New Data().StrListTargetYear(div))

            LoadDDList(DDLdiv, dt, "division", "division", div, div)
            ' "--All--" is the default year entry, and LnkGo_Click maps it to 0.
            LoadDDList(DDLYear, dt5, "Display", "year", "--All--", 0)

        End If
    End Sub

#Region "GV Emp"
    Private Sub LnkSearch_Click(sender As Object, e As EventArgs) Handles LnkSearch.Click
        DivView.Visible = False
        divGV.Visible = True
        txtSearch.Focus()
    End Sub
    Protected Sub LnkGo_Click(sender As Object, e As EventArgs) Handles lnkGo.Click
        Dim div As String = LbDiv.Text
        Dim emp_id As String = LbEmpID.Text
        Dim step_id As String = HdfStep.Value
        Dim job_id As String = HdfJob.Value
        ' Only report kinds 6 and 7 read year.
        Dim year As Integer = If(DDLYear.SelectedValue = "--All--", 0, Integer.Parse(DDLYear.SelectedValue))

        Dim strName As String
        Dim dt As New DataTable
        Dim dtS As New DataTable
        Dim dtQ As New DataTable
        Dim dt1 As New DataTable
        Dim dt2 As New DataTable
        Dim dt3 As New DataTable
        Dim dt4 As New DataTable
        Dim dt5 As New DataTable
        Dim dt6 As New DataTable
        Dim dt7 As New DataTable

        DivValidate.Visible = False
        ' The title uses the labels filled by LinkSelect_Click.
        strName = "  J-CoM REPORT : " & LbEmpName.Text & " (" & LbEmpID.Text & ")"

        ' Kind "3" has no branch, so for it this handler only hides DivValidate.
        Select Case HiddenField1.Value
            Case "1"
                dt = New Db().GetDatable(New Data().StrGetEmp(div, emp_id))
                dtS = New Db().GetDatable(New Data().StrGetRptPersonalSubtask(div, emp_id, step_id))
                dtQ = New Db().GetDatable(New Data().StrGetRptPersonalSubject(div, emp_id, step_id))
                dt2 = New Db().GetDatable(New Data().StrRptPersonalSpecial(emp_id))
                dt3 = New Db().GetDatable(New Data().StrRptPersonalGrade(div, emp_id))
                dt4 = New Db().GetDatable(New Data().StrGetGradeCondition(div))
                dt5 = New Db().GetDatable(New Data().StrUpgradeLongTerm(emp_id))
                dt6 = New Db().GetDatable(New Data().StrGetInterview(emp_id, step_id))
                dt7 = New Db().GetDatable(New Data().StrGetCriteria())

                Dim dtMethodLastYear As DataTable = New Db().GetDatable(New Data().StrGetRptPersonalMethodThisyear(div, emp_id, step_id))
                Dim dtMethodNextYear As DataTable = New Db().GetDatable(New Data().StrGetRptPersonalMethodNextyear(div, emp_id))

                Dim dr As DataRow
                ' dt1 merges this year's score for each method with the sum of next year's scores
                ' that share its f_method_id. For example, two next-year rows for 'M1' scored 3
                ' and 4 give Next_Year 7. When no row matches, Compute returns DBNull and
                ' Next_Year becomes 0. The "Name" column holds method_id.
                dt1.Columns.Add("Name", GetType(String))
                dt1.Columns.Add("Method", GetType(String))
                dt1.Columns.Add("Last_Year", GetType(Integer))
                dt1.Columns.Add("Next_Year", GetType(Integer))
                For i As Integer = 0 To dtMethodLastYear.Rows.Count - 1
                    dr = dt1.NewRow()
                    dr("Name") = dtMethodLastYear.Rows(i)("method_id").ToString()
                    dr("Method") = dtMethodLastYear.Rows(i)("p_method_name").ToString()
                    ' The string is converted to Integer by the typed column, so a non-numeric
                    ' this_Year value throws.
                    dr("Last_Year") = dtMethodLastYear.Rows(i)("this_Year").ToString()
                    Dim mtID As String = dtMethodLastYear.Rows(i)("f_method_id").ToString()
                    Dim Nextyear As Object = dtMethodNextYear.Compute("SUM(score)", "f_method_id ='" & mtID & "'")
                    dr("Next_Year") = If(Nextyear IsNot DBNull.Value, CInt(Nextyear), 0)
                    dt1.Rows.Add(dr)
                Next

                ' Tables and data source names are listed in matching positions: ten of each,
                ' followed by the report file, viewer and title. dt1 (the method table) therefore
                ' sits opposite "upgrade", and reordering either list would mismatch them.
                LoadReport(dt, dtS, dtQ, dt1, dt2, dt3, dt4, dt5, dt6, dt7,
                                "personal", "subtask", "subject", "upgrade",
                                "special", "grade", "grade_condition", "longterm",
                                "interview", "criteria", "rpt_personal_ass1.rdlc", ReportViewer1, strName, Nothing)
            Case "2"
                Dim strRpt As String = "rpt_personal_ass2.rdlc"
                ' The detail checkbox only swaps the report definition. The queries stay the same.
                If (ChkDetail.Checked = True) Then
                    strRpt = "rpt_personal_ass2-Detail.rdlc"
                End If
                dt = New Db().GetDatable(New Data().StrGetEmp(div, emp_id))
                dt1 = New Db().GetDatable(New Data().StrRptPersonalGrade(div, emp_id))
                dt2 = New Db().GetDatable(New Data().StrQuestion(emp_id, step_id, job_id, div))
                ' Every question row gets the same added flag, True when the pass option is
                ' selected and False otherwise.
                dt2.Columns.Add("checkbox", GetType(Boolean))
                For i As Integer = 0 To dt2.Rows.Count - 1
                    dt2.Rows(i)("checkbox") = radPass.Checked
                Next
                LoadReport(dt, dt1, dt2, Nothing, Nothing,
                                Nothing, Nothing, Nothing, Nothing, Nothing,
                                "personal", "grade", "question", Nothing,
                                Nothing, Nothing, Nothing, Nothing,
                                Nothing, Nothing, strRpt, ReportViewer1, strName, Nothing)
            Case "6"
                dt = New Db().GetDatable(New Data().StrGetEmp(div, emp_id))
                ' A year of 0 comes from "--All--".
                dt1 = New Db().GetDatable(New Data().StrHistoryQuestion(emp_id, year))
                LoadReport(dt, dt1, Nothing, Nothing, Nothing,
                                Nothing, Nothing, Nothing, Nothing, Nothing,
                                "personal", "question", Nothing, Nothing,
                                Nothing, Nothing, Nothing, Nothing,
                                Nothing, Nothing, "rpt_personal_history_question.rdlc", ReportViewer1, strName, Nothing)
            Case "7"
                dt = New Db().GetDatable(New Data().StrGetEmp(div, emp_id))
                dt1 = New Db().GetDatable(New Data().StrHistoryGrade(emp_id, year))
                LoadReport(dt, dt1, Nothing, Nothing, Nothing,
                                Nothing, Nothing, Nothing, Nothing, Nothing,
                                "personal", "grade", Nothing, Nothing,
                                Nothing, Nothing, Nothing, Nothing,
                                Nothing, Nothing, "rpt_personal_history_grade.rdlc", ReportViewer1, strName, Nothing)
            Case "4"
                ' Kinds 4 and 5 render no report. They open a stored PDF, named by division and
                ' employee id, in a new browser window.
                ScriptManager.RegisterStartupScript(Me.Page, Me.GetType(), "OpenWindow", "window.open('http://intranet.example/RENTEVIA/rentevia/(2)%20Attachment/270_360/" & div & "/" & emp_id & ".pdf');", True)
            Case "5"
                ScriptManager.RegisterStartupScript(Me.Page, Me.GetType(), "OpenWindow", "window.open('http://intranet.example/RENTEVIA/rentevia/(2)%20Attachment/UL-HRD/" & div & "/" & emp_id & ".pdf');", True)

        End Select

    End Sub
#End Region

    Private Sub NameVisible(visible As Boolean)
        DivDiv.Visible = visible
        DivName.Visible = visible
        DivDept.Visible = visible
        DivSection.Visible = visible
    End Sub
    Protected Sub LinkSelect_Click(sender As Object, e As EventArgs)
        LnkFill.Focus()
        ' The clicked link's NamingContainer is its grid row. The cell indexes follow the grid's
        ' column order (1 id, 2 name, 4 division, 5 department, 6 section, 7 step, 8 job), so
        ' reordering columns breaks these assignments.
        Dim gvr As GridViewRow = DirectCast(DirectCast(sender, LinkButton).NamingContainer, GridViewRow)

        DivView.Visible = True
        LbDiv.Text = gvr.Cells(4).Text
        LbEmpID.Text = gvr.Cells(1).Text
        LbEmpName.Text = gvr.Cells(2).Text
        LbDept.Text = gvr.Cells(5).Text
        LbSec.Text = gvr.Cells(6).Text
        HdfStep.Value = gvr.Cells(7).Text
        HdfJob.Value = gvr.Cells(8).Text

        divGV.Visible = False
        NameVisible(True)
        ' Now that the employee panels are visible, the option panels for the current report kind
        ' are shown as well.
        SearchVisible(HiddenField1.Value)
    End Sub
    ''' <summary>
    ''' This only turns panels on, or hides DivYear. It relies on FunctionChange having hidden them
    ''' first, and for "2" it leaves DivYear unchanged.
    ''' </summary>
    Private Sub SearchVisible(hdfValue As String)
        Select Case hdfValue
            Case "1", "3", "4", "5"
                DivYear.Visible = False
            Case "2"
                DivPass.Visible = True
                DivNoPass.Visible = True
                DivPassNoPassDetail.Visible = True
            Case "6", "7"
                DivYear.Visible = True
        End Select
    End Sub

    Private Sub FunctionChange(hdfValue As String, lnk As LinkButton)
        ' Clearing the viewer stops a report of the previous kind from staying on screen.
        ReportViewer1.Reset()
        Const strBack As String = "#808080"
        lnkPerAssessment.BackColor = ColorTranslator.FromHtml(strBack)
        lnkPerAssessmentF.BackColor = ColorTranslator.FromHtml(strBack)
        lnk270360.BackColor = ColorTranslator.FromHtml(strBack)
        lnkULHRD.BackColor = ColorTranslator.FromHtml(strBack)
        lnkMyReport1.BackColor = ColorTranslator.FromHtml(strBack)
        lnkMyReport2.BackColor = ColorTranslator.FromHtml(strBack)


        HiddenField1.Value = hdfValue
        DivPass.Visible = False
        DivNoPass.Visible = False
        DivPassNoPassDetail.Visible = False
        DivYear.Visible = False
        ' DivName becomes visible only after a grid row is chosen, so the option panels appear
        ' only once an employee is selected.
        If DivName.Visible = True Then SearchVisible(hdfValue)

        lnk.BackColor = ColorTranslator.FromHtml("darkgray")

    End Sub
    Private Sub LnkPerAssessment_Click(sender As Object, e As EventArgs) Handles lnkPerAssessment.Click
        FunctionChange("1", lnkPerAssessment)
    End Sub
    Private Sub LnkPerAssessmentF_Click(sender As Object, e As EventArgs) Handles lnkPerAssessmentF.Click
        FunctionChange("2", lnkPerAssessmentF)
    End Sub

    Protected Sub lnk270360_Click(sender As Object, e As EventArgs) Handles lnk270360.Click
        FunctionChange("4", lnk270360)
    End Sub
    Protected Sub lnkULHRD_Click(sender As Object, e As EventArgs) Handles lnkULHRD.Click
        FunctionChange("5", lnkULHRD)
    End Sub
    Private Sub LnkMyReport_Click(sender As Object, e As EventArgs) Handles lnkMyReport1.Click
        FunctionChange("6", lnkMyReport1)
    End Sub
    Protected Sub lnkMyReport2_Click(sender As Object, e As EventArgs) Handles lnkMyReport2.Click
        FunctionChange("7", lnkMyReport2)
    End Sub

    Private Sub txtSearch_TextChanged(sender As Object, e As EventArgs) Handles txtSearch.TextChanged
        ' Text of one or two characters does not trigger the client-side clickFill call.
        If txtSearch.Text.Length > 2 Then
            ScriptManager.RegisterClientScriptBlock(Page, GetType(Page), "Script", "clickFill();", True)
        End If
    End Sub
    Private Sub LnkFill_Click(sender As Object, e As EventArgs) Handles LnkFill.Click
        Dim div As String = DDLdiv.SelectedValue
        Dim user As DataTable = GetUser()
        Dim level As String = user.Rows(0)("user_level").ToString
        Dim pms As String = user.Rows(0)("permission").ToString

        ' The user's level and permission are passed to the search along with the text and the
        ' chosen division.
        Dim dt As DataTable = New Db().GetDatable(New Data().StrSearchEMP(txtSearch.Text, div, level, pms))
        ' For kind "3", the results are narrowed to employees at step ST5 or ST6 before binding.
        If HiddenField1.Value = "3" Then
            Dim view As New DataView(dt)
            view.RowFilter = "step_id ='ST5' or step_id ='ST6'"
            GVEmp.DataSource = view.ToTable()
        Else
            GVEmp.DataSource = dt
        End If
        GVEmp.DataBind()
        LnkFill.Focus()
    End Sub
End Class
