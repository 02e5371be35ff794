Imports Microsoft.Reporting.WebForms
Imports System.Web.UI.WebControls
''' <summary>
''' Report page with three modes chosen by the LinkLongTerm, LinkAnnual and LinkTarget buttons.
''' FunctionChange stores the mode in HiddenField1, and LnkGo_Click reads it back to decide which
''' queries to run and which RDLC file to render in ReportViewer1.
''' </summary>
Public Class Policy
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Filling the lists only on the first request keeps the user's later division and
        ' department choices across postbacks.
        If Not IsPostBack Then
            Dim user As DataTable = GetUser()
            ' If no user row comes back, both lists stay empty and no mode is set.
            If user.Rows.Count = 0 Then Return
            Dim div As String = user.Rows(0)("division").ToString
            ' Int32.Parse throws if the permission value is not an integer string.
            Dim pm As Int32 = Int32.Parse(user.Rows(0)("permission").ToString)
            Dim D_Div As String = Nothing
            ' Permission 4 or 0 leaves the division argument Nothing, so StrGetDiv gets no
            ' division. Any other permission passes the user's own division.
            If Not (pm = 4 Or pm = 0) Then D_Div = div
            Dim DT_Div As DataTable = (New Db).GetDatable((New Data).StrGetDiv(D_Div))
            LoadDDList(DDLdiv, DT_Div, "division", "division", Nothing, Nothing)
            ' The user's division must be among the items just loaded, because DropDownList
            ' rejects a SelectedValue it does not contain.
            DDLdiv.SelectedValue = div

            Dim DT_Dept As DataTable = (New Db).GetDatable((New Data).StrGetDept(DDLdiv.SelectedValue))
            ' LnkGo_Click treats index 0 as no department filter, which matches this --All--
            ' entry.
            LoadDDList(DDLdept, DT_Dept, "department", "department", "--All--", "--All--")

            ' Mode 1 is the default and its link is highlighted on first load.
            Call FunctionChange("1", LinkLongTerm)
        End If
    End Sub
    Protected Sub DDLdiv_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DDLdiv.SelectedIndexChanged
        Dim p_div As String = DDLdiv.SelectedValue
        Dim DT_Dept As DataTable = (New Db).GetDatable((New Data).StrGetDept(p_div))
        LoadDDList(DDLdept, DT_Dept, "department", "department", "--All--", "--All--")
    End Sub

    ''' <summary>
    ''' Dispatches on HiddenField1. Each branch passes LoadReport its tables and their dataset names
    ''' in matching positions, with Nothing in unused slots, followed by the report file, the viewer
    ''' and the title.
    ''' </summary>
    Protected Sub LnkGo_Click(sender As Object, e As EventArgs) Handles lnkGo.Click
        Dim dt_all As DataTable
        Dim dt_year As DataTable
        Dim dt_plc As DataTable
        Dim dt_All2 As New DataTable
        Dim dt_trainer As New DataTable
        Dim dtx As New DataTable
        Dim p_div As String = DDLdiv.SelectedValue
        Dim p_dept As String
        Dim rpt_title As String = "  J-CoM REPORT : Division : " & p_div
        If HiddenField1.Value = "1" Then
            ' In mode 1 the division picker is hidden, but DDLdiv still supplies the division:
            ' either the one set at load or the one last chosen in mode 3.
            dt_all = (New Db).GetDatable((New Data).StrTarget_all(p_div, Nothing, 0))
            dt_year = (New Db).GetDatable((New Data).StrGetTargetYear(p_div))
            dt_plc = (New Db).GetDatable((New Data).StrPolicy(p_div))

            dt_All2.Columns.Add("year", GetType(String))
            dt_All2.Columns.Add("A", GetType(Integer))
            dt_All2.Columns.Add("B", GetType(Integer))
            dt_All2.Columns.Add("C", GetType(Integer))
            dt_All2.Columns.Add("D", GetType(Integer))

            Dim DT_A As New DataTable
            ' CopyToDataTable throws on an empty row array, so the length check guards it and DT_A
            ' stays an empty table.
            Dim filtername() As DataRow = dt_all.Select("category = 1")
            If filtername.Length > 0 Then
                DT_A = filtername.CopyToDataTable
            End If
            ' Pivots the first category-1 row into four rows, one per year. For example, at i = 2
            ' the row gets year2 from dt_year and year2A to year2D from DT_A. If either source is
            ' empty, dt_All2 keeps its columns but has no rows.
            If DT_A.Rows.Count <> 0 And dt_year.Rows.Count <> 0 Then
                For i As Integer = 1 To 4
                    Dim drin As DataRow = dt_All2.NewRow
                    Dim y As String = dt_year.Rows(0).Item("year" & i).ToString
                    Dim a As String = DT_A.Rows(0).Item("year" & i & "A")
                    Dim b As String = DT_A.Rows(0).Item("year" & i & "B")
                    Dim c As String = DT_A.Rows(0).Item("year" & i & "C")
                    Dim d As Integer = DT_A.Rows(0).Item("year" & i & "D")
                    drin.Item("year") = y
                    drin.Item("A") = a
                    drin.Item("B") = b
                    drin.Item("C") = c
                    drin.Item("D") = d
                    dt_All2.Rows.Add(drin)
                Next
            End If
            Call LoadReport(dt_all, dt_year, dt_plc, dt_All2, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "target_all", "target_year", "policy", "target_all_year", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "rpt_target_1.rdlc", ReportViewer1, rpt_title, Nothing)
        End If

        If HiddenField1.Value = "2" Then
            ' Mode 2 ignores the dropdown and always queries with "ALL".
            p_div = "ALL"
            rpt_title = "  J-CoM REPORT : Division : " & p_div
            dt_all = (New Db).GetDatable((New Data).StrPolicyYearly(p_div)) 'D1
            dt_year = (New Db).GetDatable((New Data).StrGetPlanActivity(p_div)) 'D2
            dt_plc = (New Db).GetDatable((New Data).StrGetGradeCondition(p_div)) 'D3
            Dim dt_PIC As DataTable = (New Db).GetDatable((New Data).StrGetPlanPIC(p_div)) 'D4

            dt_All2.Columns.Add("div", GetType(String))
            dt_All2.Columns.Add("name", GetType(String))
            dt_All2.Columns.Add("div1", GetType(String))
            dt_All2.Columns.Add("name1", GetType(String))
            dt_All2.Columns.Add("position", GetType(String))

            ' Two passes place all Leader rows before the rows whose position contains Sub-Leader.
            ' Rows with any other position are left out.
            For i As Int32 = 1 To 2
                ' A fresh table on each pass keeps leader rows out of the sub-leader pass when
                ' that pass finds no matches.
                Dim dt As New DataTable
                Dim filtername As String = Nothing
                If i = 1 Then filtername = "position = 'Leader'"
                If i = 2 Then filtername = "position Like '%Sub-Leader%'"
                Dim filterRows() As DataRow = dt_PIC.Select(filtername)
                If filterRows.Length > 0 Then dt = filterRows.CopyToDataTable
                If dt.Rows.Count <> 0 Then
                    For a As Integer = 0 To dt.Rows.Count - 1
                        Dim drin As DataRow = dt_All2.NewRow
                        Dim v_div As String = dt.Rows(a).Item("div").ToString
                        Dim v_name As String = dt.Rows(a).Item("name").ToString
                        Dim v_div1 As String = dt.Rows(a).Item("div1").ToString
                        Dim v_name1 As String = dt.Rows(a).Item("name1").ToString
                        Dim v_position As String = dt.Rows(a).Item("position").ToString
                        drin.Item("div") = v_div
                        drin.Item("name") = v_name
                        drin.Item("div1") = v_div1
                        drin.Item("name1") = v_name1
                        drin.Item("position") = v_position
                        ' A row is skipped only when div, name, div1 and name1 are all empty;
                        ' position is not checked. DBNull values become "" through ToString, so
                        ' they count as empty here.
                        If Not (v_div = "" And v_name = "" And v_div1 = "" And v_name1 = "") Then
                            dt_All2.Rows.Add(drin)
                        End If
                    Next
                End If
            Next
            dt_trainer = (New Db).GetDatable((New Data).StrGetPlanTrainer(p_div)) 'D6

            Call LoadReport(dt_all, dt_year, dt_plc, dt_All2, dt_trainer, Nothing, Nothing, Nothing, Nothing, Nothing, "policy", "plan_activity", "grade_con", "plan_pic", "plan_Trainer", Nothing, Nothing, Nothing, Nothing, Nothing, "rpt_target_2.rdlc", ReportViewer1, rpt_title, Nothing)
        End If


        If HiddenField1.Value = "3" Then
            ' With --All-- selected the department is Nothing and the title keeps only the
            ' division. Otherwise the title becomes, for example, "  J-CoM REPORT : Division : X
            ' Department : Y".
            If DDLdept.SelectedIndex = 0 Then
                p_dept = Nothing
            Else
                p_dept = DDLdept.SelectedValue
                rpt_title += "  Department : " & p_dept
            End If
            ' This is the same query as mode 1, which always passes Nothing for the department.
            dt_all = (New Db).GetDatable((New Data).StrTarget_all(p_div, p_dept, 0))
            Call LoadReport(dt_all, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "target_all", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "rpt_target_job_step.rdlc", ReportViewer1, rpt_title, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' The values 1, 2 and 3 passed here are the ones LnkGo_Click tests.
    ''' </summary>
    Private Sub LinkLongTerm_Click(sender As Object, e As EventArgs) Handles LinkLongTerm.Click
        Call FunctionChange("1", LinkLongTerm)
    End Sub
    Private Sub LinkAnnual_Click(sender As Object, e As EventArgs) Handles LinkAnnual.Click
        Call FunctionChange("2", LinkAnnual)
    End Sub
    Private Sub LinkTarget_Click(sender As Object, e As EventArgs) Handles LinkTarget.Click
        Call FunctionChange("3", LinkTarget)
    End Sub
    Private Sub FunctionChange(hdfValue As String, lnk As LinkButton)
        ' Clears any report already shown, so the viewer stays empty until Go is clicked in the
        ' new mode.
        ReportViewer1.Reset()

        LinkLongTerm.BackColor = System.Drawing.ColorTranslator.FromHtml("#808080")
        LinkAnnual.BackColor = System.Drawing.ColorTranslator.FromHtml("#808080")
        LinkTarget.BackColor = System.Drawing.ColorTranslator.FromHtml("#808080")
        ' HiddenField1 keeps the mode across postbacks; LnkGo_Click relies on it rather than on
        ' which link was clicked.
        HiddenField1.Value = hdfValue
        ' Only mode 3 shows the division and department pickers.
        If hdfValue = "3" Then
            divDiv.Visible = True
            divDept.Visible = True
        Else
            divDiv.Visible = False
            divDept.Visible = False
        End If
        ' All links are greyed first, so only the chosen link ends up darkgray.
        lnk.BackColor = System.Drawing.ColorTranslator.FromHtml("darkgray")
    End Sub
End Class
