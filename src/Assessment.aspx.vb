Imports System.Globalization
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

''' <summary>
''' Code-behind for one employee's assessment page. Every query is keyed by the employee row that
''' matches the signed-in user. Edits made across partial postbacks are held in ViewState tables
''' ("DataDefault", "GvSpecial", "GvUpgrade") and reach the database only through BtnSave_Click.
''' </summary>
Public Class Assessment
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Runs on the first load only. Later postbacks rely on the controls and ViewState tables
    ''' filled here, so nothing below is reloaded on them.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then

            ' Asks the browser to call restoreScrollPosition() once the page has loaded.
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), "RestoreScroll", "restoreScrollPosition();", True)
            ' The employee row is looked up by the login name with its domain prefix removed (see
            ' GetID). With no matching row the handler stops here: no lists, grids or ViewState
            ' tables are filled.
            Dim Dt As DataTable = New Db().GetDatable(New Data().StrGetUser(GetID))
            If Dt.Rows.Count = 0 Then Return

            ' Division, step and job are kept in locals because they pick the job list and the
            ' stored job and step selections below.
            Dim div As String = Dt.Rows(0)("division").ToString()
            Dim step_id As String = Dt.Rows(0)("step_id").ToString()
            Dim job_id As String = Dt.Rows(0)("job_id").ToString()

            lbempid.InnerText = Dt.Rows(0)("emp_ID").ToString()
            lbname.InnerText = Dt.Rows(0)("name_en").ToString()
            lbPosition.InnerText = Dt.Rows(0)("position").ToString()
            lbQualify.InnerText = Dt.Rows(0)("Qualification").ToString()



            lbDiv.InnerText = div
            lbDept.InnerText = Dt.Rows(0)("department").ToString()
            lbSection.InnerText = Dt.Rows(0)("section").ToString()
            ' LbYear holds the assessment year, which BindGvUpgrade, GetDotStatus and the save
            ' handler convert to an integer.
            LbYear.Text = Common.GetYearByFactory()
            Dim Emp As String = lbempid.InnerText


            'ViewState
            ViewState("GradeCondition") = New Db().GetDatable(New Data().StrGetGradeCondition("ALL"))

            ' "ReasonData" is the method list that every evaluation row's dropdown binds to in
            ' GvEva_RowDataBound, so it is queried once here rather than once per row.
            ' "GradeCondition", stored just above, must exist before GetGradeCriteria and
            ' GetGradeComplete run, because both read its row 0.
            ViewState("ReasonData") = New Db().GetDatable(New Data().StrPmethod)

            ' "GvSpecial" starts as the employee's saved special abilities. The add and delete
            ' handlers change only this table until BtnSave_Click replaces the stored list with
            ' it.
            ViewState("GvSpecial") = New Db().GetDatable(New Data().StrListSpecial(Emp))


            ' The job list is limited to the employee's division, while the step and
            ' special-ability lists are not filtered.
            Dim JobDatable As DataTable = New Db().GetDatable(New Data().StrListJob(div))
            Dim StepDatable As DataTable = New Db().GetDatable(New Data().StrListStep)
            Dim SpecialDatable As DataTable = New Db().GetDatable(New Data().StrListSpecialMaster)
            Common.LoadDDList(DDLJob, JobDatable, "job_name", "job_id", "--Select--", "--Select--")
            Common.LoadDDList(DDLStep, StepDatable, "Step_id", "Step_id", "--Select--", "--Select--")
            Common.LoadDDList(DDLSpecial, SpecialDatable, "special_name", "special_id", "--Select--", "--Select--")


            ' The stored job and step must be selected before BindGvEva runs, because its question
            ' query takes both selected values.
            If Not String.IsNullOrEmpty(job_id) Then
                DDLJob.SelectedValue = job_id
            End If

            If Not String.IsNullOrEmpty(step_id) Then
                DDLStep.SelectedValue = step_id
            End If

            ' Pink marks a list still on its placeholder item, whose value is compared with
            ' "--Select--". The job and step change handlers turn it white once a real item is
            ' chosen.
            If DDLJob.SelectedValue = "--Select--" Then
                DDLJob.BackColor = Drawing.Color.Pink
            End If
            If DDLStep.SelectedValue = "--Select--" Then
                DDLStep.BackColor = Drawing.Color.Pink
            End If

            'GetfromData
            GetLastedUpdate()

            ' The order matters. BindGvEva, through GetTestScore, fills lbTTL, tsMainAll, lbTestOK
            ' and tsMainOK, and GetGradeCriteria and GetGradeComplete compute their percentages
            ' from those labels.
            BindGvEva()
            BindGvSpecial()
            BindGvUpgrade()
            GetGradeCriteria()

            'Fill5Year
            GetPlan5Year()

            'for print KPI
            Me.tsGrade.Text = GetGradeComplete()

            ' FillText sets lbGrade from the stored grade row, not from the computed tsGrade, and
            ' builds the next-year choices from it. It also rewrites LbLastUpdate with the same
            ' text GetLastedUpdate produced.
            FillText()
            ' LbYear.Text is converted with CInt, so it must hold a whole number.
            GetDotStatus(Emp, div, CInt(LbYear.Text))
        End If

    End Sub

    Private Function GetID() As String
        Dim currentUser As String = If(HttpContext.Current.User?.Identity.Name, "")
        Return currentUser.Substring(currentUser.LastIndexOf("\") + 1)
    End Function
    'ReadData#############################################################################################
    Protected Sub BindGvEva()
        ' Reloads every question for the current employee, step, job and division from the
        ' database on each call. Unsaved choices are then reapplied from the previous
        ' "DataDefault" table below.
        Dim EvaAll As DataTable = New Db().GetDatable(New Data().StrQuestion(lbempid.InnerText, DDLStep.SelectedValue, DDLJob.SelectedValue, lbDiv.InnerText))


        ' Add a temporary column.
        EvaAll.Columns.Add("temp", GetType(System.Int32))
        ' Methods chosen or reset since the last save stay on the questions that are listed again.
        If ViewState("DataDefault") IsNot Nothing Then
            ' A non-null temp marks a row changed since the last save (1 = insert, 2 = update, 3 =
            ' delete; see DDLReason_SelectedIndexChanged). Edits are matched by question_id rather
            ' than by position, so they stay attached when a job, step or search change alters
            ' which rows come back.
            For Each edited As DataRow In CType(ViewState("DataDefault"), DataTable).Select("temp IS NOT NULL")
                ' Doubling single quotes keeps a question_id that contains ' inside the filter
                ' literal.
                For Each row As DataRow In EvaAll.Select("question_id = '" & edited("question_id").ToString.Replace("'", "''") & "'")
                    row("p_method_id") = edited("p_method_id")
                    row("temp") = edited("temp")
                Next
            Next
        End If

        EvaAll.DefaultView.Sort = "subject_id,subtask_id,question_id ASC"
        ' The filtered view only changes what the grid shows. The full table, not the view, is
        ' stored in ViewState, so the counts and the save cover rows hidden by the search too.
        Dim dvEva As New DataView(EvaAll)
        ' Doubling quotes keeps search text such as O'Brien valid in the filter expression. An
        ' empty search box gives LIKE '%%', which matches every non-null value.
        Dim searchKeyword As String = TxtSearch.Text.Replace("'", "''")
        ' A row is shown when any of the four columns contains the search text.
        dvEva.RowFilter = "subject_id LIKE '%" & searchKeyword & "%' OR subtask_id LIKE '%" & searchKeyword & "%' OR question LIKE '%" & searchKeyword & "%' OR pdca LIKE '%" & searchKeyword & "%'"
        dvEva.Sort = "subject_id,subtask_id,question_id ASC"
        GvEva.DataSource = dvEva
        GvEva.DataBind()

        Me.ViewState("DataDefault") = EvaAll

        ' lbTTL is the total number of questions and the denominator used in GetPercentAll.
        lbTTL.Text = EvaAll.Rows.Count.ToString()

        ' Rows with main = 1 are the main questions. A count of zero here makes both grading
        ' routines ignore the main percentage.
        Dim rowsMain As DataRow() = EvaAll.Select("main = 1")
        tsMainAll.Text = rowsMain.Length.ToString

        ' For example, 12 matching rows out of 40 display as "12/40".
        lbFilter.Text = dvEva.Count & "/" & lbTTL.Text


        ' Recounting after every rebind keeps the answered counts in line with the edits reapplied
        ' above.
        GetTestScore()
    End Sub


    ''' <summary>
    ''' Counts answered rows, meaning those with a non-empty p_method_id, over the full ViewState
    ''' table, so the search box does not change lbTestOK or tsMainOK.
    ''' </summary>
    Protected Sub GetTestScore()

        Dim rowsCompleteAll As DataRow() = CType(ViewState("DataDefault"), DataTable).Select("p_method_id IS NOT NULL AND p_method_id <> ''")
        lbTestOK.Text = rowsCompleteAll.Length

        Dim rowsCompleteMain As DataRow() = CType(ViewState("DataDefault"), DataTable).Select("Main = '1' AND p_method_id IS NOT NULL AND p_method_id <> ''")
        tsMainOK.Text = rowsCompleteMain.Length


        ' Applies the same search filter as BindGvEva to the answered rows only. CopyToDataTable
        ' throws on an empty row set, so it is called only when something is answered; otherwise
        ' lbTestOKFilter keeps its earlier text.
        If rowsCompleteAll.Length > 0 Then
            Dim dtComplete As DataTable = rowsCompleteAll.CopyToDataTable
            Dim dv As New DataView(dtComplete)
            Dim searchKeyword As String = TxtSearch.Text.Replace("'", "''")
            dv.RowFilter = "subject_id LIKE '%" & searchKeyword & "%' OR subtask_id LIKE '%" & searchKeyword & "%' OR question LIKE '%" & searchKeyword & "%' OR pdca LIKE '%" & searchKeyword & "%'"

            lbTestOKFilter.Text = (dv.Count)
        End If

        ' UpdatePanel4 is refreshed explicitly so the counts change during the asynchronous
        ' postback raised by a reason dropdown.
        UpdatePanel4.Update()
    End Sub

    ''' <summary>
    ''' Binds from ViewState, so added and deleted abilities show without a database round trip.
    ''' </summary>
    Protected Sub BindGvSpecial()

        Dim specialDatable As DataTable = CType(ViewState("GvSpecial"), DataTable)

        GvSpecial.DataSource = specialDatable
        GvSpecial.DataBind()

    End Sub

    Protected Sub BindGvUpgrade()

        ' The upgrade list is read for the division, employee and assessment year.
        Dim UpgradeDatable As DataTable = New Db().GetDatable(New Data().StrListUpgrade(lbDiv.InnerText, lbempid.InnerText, CInt(LbYear.Text)))

        GvUpgrade.DataSource = UpgradeDatable
        GvUpgrade.DataBind()


        ' The bound table is kept so DDLRatio_SelectedIndexChanged can write weight_ratio into it
        ' and BtnSave_Click can save those weights.
        ViewState("GvUpgrade") = UpgradeDatable
    End Sub

    Protected Sub GetLastedUpdate()
        ' Reads the employee's grade row for the selected step. The text shown is "Updated : "
        ' followed by the row's updated time. If that field is empty, the row's year value is
        ' shown instead. With no row at all, "Updated : - " remains.
        Dim Grade As DataTable = New Db().GetDatable(New Data().StrGrade(lbempid.InnerText, lbDiv.InnerText, 0, DDLStep.SelectedValue))


        Dim lastedUp As String = "Updated : - "
        If Grade.Rows.Count <> 0 Then

            ' Format applies a date pattern to the stored value, so a non-empty "updated" field
            ' must hold a date.
            lastedUp = If(Grade.Rows(0).Item("updated").ToString = "", "", "Updated : " + Format(Grade.Rows(0).Item("updated"), "yyyy-MM-dd HH:mm:ss"))

            If lastedUp = "" Then
                lastedUp = Grade.Rows(0).Item("year").ToString
            End If

        End If

        LbLastUpdate.Text = lastedUp

    End Sub

    Protected Sub FillText()


        ' Loads the same grade row as GetLastedUpdate, then fills the grade, the three
        ' recommendation boxes and the three signer boxes from it.
        Dim Grade As DataTable = New Db().GetDatable(New Data().StrGrade(lbempid.InnerText, lbDiv.InnerText, 0, DDLStep.SelectedValue))


        Dim lastedUp As String = "Updated : - "
        If Grade.Rows.Count <> 0 Then
            lbGrade.Text = Grade.Rows(0).Item("grade").ToString
            lastedUp = If(Grade.Rows(0).Item("updated").ToString = "", "", "Updated : " + Format(Grade.Rows(0).Item("updated"), "yyyy-MM-dd HH:mm:ss"))

            If lastedUp = "" Then
                lastedUp = Grade.Rows(0).Item("year").ToString
            End If

        End If

        LbLastUpdate.Text = lastedUp
        ' The boxes are cleared first, so an employee with no grade row gets empty boxes rather
        ' than text left from earlier.
        Txt_GeneralRec.Text = ""
        Txt_RecordManeger.Text = ""
        Txt_RecordCommittee.Text = ""

        Txt_Certifier.Text = ""
        Txt_Approver.Text = ""
        Txt_Committee.Text = ""
        ' The next-year list is built from the lbGrade just set, before the stored next-year grade
        ' is selected in it and ValidateGrade colours it.
        If Grade.Rows.Count <> 0 Then
            GetGradeNextYearList()
            Dim gradeNext As String = Grade.Rows(0).Item("grade_nextyear").ToString
            DDLGradeNext.SelectedValue = gradeNext
            ValidateGrade()
            Txt_GeneralRec.Text = Grade.Rows(0).Item("trainer_rec").ToString
            Txt_RecordManeger.Text = Grade.Rows(0).Item("supervisor_rec").ToString
            Txt_RecordCommittee.Text = Grade.Rows(0).Item("committee_rec").ToString

            Txt_Certifier.Text = Grade.Rows(0).Item("certifier").ToString
            Txt_Approver.Text = Grade.Rows(0).Item("approver").ToString
            Txt_Committee.Text = Grade.Rows(0).Item("committee").ToString

        End If
    End Sub

    ''' <summary>
    ''' Fills the five-year plan. The year boxes default to the current year and the four following
    ''' years, and saved plan rows then override them slot by slot.
    ''' </summary>
    Protected Sub GetPlan5Year()

        'Get current year
        Dim currentDate = DateTime.Now
        Dim currentYear = currentDate.Year

        ' Format and set the values for TextBoxes
        Txt_Year1.Text = currentYear.ToString()
        Txt_Year2.Text = (currentYear + 1).ToString()
        Txt_Year3.Text = (currentYear + 2).ToString()
        Txt_Year4.Text = (currentYear + 3).ToString()
        Txt_Year5.Text = (currentYear + 4).ToString()

        ' Each of the twenty plan dropdowns (five each of step, grade, qualification and position)
        ' gets its own query and its own DataTable.
        Dim step1dt As DataTable = New Db().GetDatable(New Data().StrListStep())
        Dim grade1dt As DataTable = New Db().GetDatable(New Data().StrListGrade())
        Dim Qua1dt As DataTable = New Db().GetDatable(New Data().StrListQualification())
        Dim po1dt As DataTable = New Db().GetDatable(New Data().StrListPosition())

        Dim step2dt As DataTable = New Db().GetDatable(New Data().StrListStep())
        Dim step3dt As DataTable = New Db().GetDatable(New Data().StrListStep())
        Dim step4dt As DataTable = New Db().GetDatable(New Data().StrListStep())
        Dim step5dt As DataTable = New Db().GetDatable(New Data().StrListStep())

        Dim grade2dt As DataTable = New Db().GetDatable(New Data().StrListGrade())
        Dim grade3dt As DataTable = New Db().GetDatable(New Data().StrListGrade())
        Dim grade4dt As DataTable = New Db().GetDatable(New Data().StrListGrade())
        Dim grade5dt As DataTable = New Db().GetDatable(New Data().StrListGrade())

        Dim Qua2dt As DataTable = New Db().GetDatable(New Data().StrListQualification())
        Dim Qua3dt As DataTable = New Db().GetDatable(New Data().StrListQualification())
        Dim Qua4dt As DataTable = New Db().GetDatable(New Data().StrListQualification())
        Dim Qua5dt As DataTable = New Db().GetDatable(New Data().StrListQualification())

        Dim po2dt As DataTable = New Db().GetDatable(New Data().StrListPosition())
        Dim po3dt As DataTable = New Db().GetDatable(New Data().StrListPosition())
        Dim po4dt As DataTable = New Db().GetDatable(New Data().StrListPosition())
        Dim po5dt As DataTable = New Db().GetDatable(New Data().StrListPosition())

        ' Load data into DropDownLists
        Common.LoadDDList(DDLStep1, step1dt, "step_id", "step_id", "--", "--")
        Common.LoadDDList(DDLStep2, step2dt, "step_id", "step_id", "--", "--")
        Common.LoadDDList(DDLStep3, step3dt, "step_id", "step_id", "--", "--")
        Common.LoadDDList(DDLStep4, step4dt, "step_id", "step_id", "--", "--")
        Common.LoadDDList(DDLStep5, step5dt, "step_id", "step_id", "--", "--")


        Common.LoadDDList(DDLGrade1, grade1dt, "grade", "grade", "--", "--")
        Common.LoadDDList(DDLGrade2, grade2dt, "grade", "grade", "--", "--")
        Common.LoadDDList(DDLGrade3, grade3dt, "grade", "grade", "--", "--")
        Common.LoadDDList(DDLGrade4, grade4dt, "grade", "grade", "--", "--")
        Common.LoadDDList(DDLGrade5, grade5dt, "grade", "grade", "--", "--")


        Common.LoadDDList(DDLQua1, Qua1dt, "Qualification", "Qualification", "--", "--")
        Common.LoadDDList(DDLQua2, Qua2dt, "Qualification", "Qualification", "--", "--")
        Common.LoadDDList(DDLQua3, Qua3dt, "Qualification", "Qualification", "--", "--")
        Common.LoadDDList(DDLQua4, Qua4dt, "Qualification", "Qualification", "--", "--")
        Common.LoadDDList(DDLQua5, Qua5dt, "Qualification", "Qualification", "--", "--")

        Common.LoadDDList(DDLPos1, po1dt, "post_name", "post_name", "--", "--")
        Common.LoadDDList(DDLPos2, po2dt, "post_name", "post_name", "--", "--")
        Common.LoadDDList(DDLPos3, po3dt, "post_name", "post_name", "--", "--")
        Common.LoadDDList(DDLPos4, po4dt, "post_name", "post_name", "--", "--")
        Common.LoadDDList(DDLPos5, po5dt, "post_name", "post_name", "--", "--")

        ' Saved plan rows fill the slots in row order: row 0 goes to slot 1, up to row 4 to slot
        ' 5. Any rows beyond five match no Case and are skipped. With no rows, the default years
        ' and the "--" placeholders stay.
        Dim UpgradeLong As DataTable = New Db().GetDatable(New Data().StrUpgradeLongTerm(lbempid.InnerText))

        For i As Integer = 0 To UpgradeLong.Rows.Count - 1
            Select Case i
                Case 0
                    ' The year value is assigned to Text through an implicit conversion from the
                    ' row's object value.
                    Txt_Year1.Text = UpgradeLong.Rows(i)("year")
                    DDLStep1.SelectedValue = UpgradeLong.Rows(i)("step").ToString
                    DDLGrade1.SelectedValue = UpgradeLong.Rows(i)("grade").ToString
                    DDLQua1.SelectedValue = UpgradeLong.Rows(i)("Qualification").ToString
                    DDLPos1.SelectedValue = UpgradeLong.Rows(i)("position").ToString
                Case 1
                    Txt_Year2.Text = UpgradeLong.Rows(i)("year")
                    DDLStep2.SelectedValue = UpgradeLong.Rows(i)("step").ToString
                    DDLGrade2.SelectedValue = UpgradeLong.Rows(i)("grade").ToString
                    DDLQua2.SelectedValue = UpgradeLong.Rows(i)("Qualification").ToString
                    DDLPos2.SelectedValue = UpgradeLong.Rows(i)("position").ToString
                Case 2
                    Txt_Year3.Text = UpgradeLong.Rows(i)("year")
                    DDLStep3.SelectedValue = UpgradeLong.Rows(i)("step").ToString
                    DDLGrade3.SelectedValue = UpgradeLong.Rows(i)("grade").ToString
                    DDLQua3.SelectedValue = UpgradeLong.Rows(i)("Qualification").ToString
                    DDLPos3.SelectedValue = UpgradeLong.Rows(i)("position").ToString
                Case 3
                    Txt_Year4.Text = UpgradeLong.Rows(i)("year")
                    DDLStep4.SelectedValue = UpgradeLong.Rows(i)("step").ToString
                    DDLGrade4.SelectedValue = UpgradeLong.Rows(i)("grade").ToString
                    DDLQua4.SelectedValue = UpgradeLong.Rows(i)("Qualification").ToString
                    DDLPos4.SelectedValue = UpgradeLong.Rows(i)("position").ToString
                Case 4
                    Txt_Year5.Text = UpgradeLong.Rows(i)("year")
                    DDLStep5.SelectedValue = UpgradeLong.Rows(i)("step").ToString
                    DDLGrade5.SelectedValue = UpgradeLong.Rows(i)("grade").ToString
                    DDLQua5.SelectedValue = UpgradeLong.Rows(i)("Qualification").ToString
                    DDLPos5.SelectedValue = UpgradeLong.Rows(i)("position").ToString
            End Select
        Next

    End Sub


    ''' <summary>
    ''' Fills every dropdown in the list from the same table, with a "--" placeholder.
    ''' </summary>
    Private Sub LoadDropDownList(dropdowns As List(Of DropDownList), dataTable As DataTable, dataTextField As String, dataValueField As String)
        For Each dropdown As DropDownList In dropdowns
            Common.LoadDDList(dropdown, dataTable, dataTextField, dataValueField, "--", "--")
        Next
    End Sub

    Protected Function GetGradeComplete() As String
        'for Print A4 and header of page

        Dim GradeTable As DataTable = CType(ViewState("GradeCondition"), DataTable)

        ' Reads sixteen band limits from row 0 of "GradeCondition". A–D hold the minimum and
        ' Amx–Dmx the maximum for the overall percentage; A1–D1 and A1mx–D1mx do the same for the
        ' main percentage.
        Dim Amn = CInt(GradeTable.Rows(0).Item("A"))
        Dim Bmn = CInt(GradeTable.Rows(0).Item("B"))
        Dim Cmn = CInt(GradeTable.Rows(0).Item("C"))
        Dim Dmn = CInt(GradeTable.Rows(0).Item("D"))
        Dim A1mn = CInt(GradeTable.Rows(0).Item("A1"))
        Dim B1mn = CInt(GradeTable.Rows(0).Item("B1"))
        Dim C1mn = CInt(GradeTable.Rows(0).Item("C1"))
        Dim D1mn = CInt(GradeTable.Rows(0).Item("D1"))
        Dim AmxMax = CInt(GradeTable.Rows(0).Item("Amx"))
        Dim BmxMax = CInt(GradeTable.Rows(0).Item("Bmx"))
        Dim CmxMax = CInt(GradeTable.Rows(0).Item("Cmx"))
        Dim DmxMax = CInt(GradeTable.Rows(0).Item("Dmx"))
        Dim A1mxMax = CInt(GradeTable.Rows(0).Item("A1mx"))
        Dim B1mxMax = CInt(GradeTable.Rows(0).Item("B1mx"))
        Dim C1mxMax = CInt(GradeTable.Rows(0).Item("C1mx"))
        Dim D1mxMax = CInt(GradeTable.Rows(0).Item("D1mx"))

        ' Both percentages come from the count labels, so BindGvEva or GetTestScore must have run
        ' before this.
        Dim allPercent As Integer = GetPercentAll()
        Dim mainPercent As Integer = GetPercentMain()

        Dim finalgrade As String
        ' With no main questions, only the overall percentage is graded. The bands are tried from
        ' A down to D, the first match wins, and "-" means no band matched. For example, if A
        ' spans 80–100, an overall 85 gives "A".
        If CInt(tsMainAll.Text) = 0 Then
            If (allPercent >= Amn And allPercent <= AmxMax) Then
                finalgrade = "A"
            ElseIf (allPercent >= Bmn And allPercent <= BmxMax) Then
                finalgrade = "B"
            ElseIf (allPercent >= Cmn And allPercent <= CmxMax) Then
                finalgrade = "C"
            ElseIf (allPercent >= Dmn And allPercent <= DmxMax) Then
                finalgrade = "D"
            Else
                finalgrade = "-"
            End If
        Else
            ' With main questions, grade A needs both percentages inside their A ranges. For
            ' example, with A at 80–100 and A1 at 90–100, overall 85 and main 88 miss A, and the B
            ' test is tried next.
            If (allPercent >= Amn And mainPercent >= A1mn) And (allPercent <= AmxMax And mainPercent <= A1mxMax) Then
                finalgrade = "A"
            ElseIf (allPercent >= Bmn And mainPercent >= B1mn) And (allPercent <= BmxMax Or mainPercent <= B1mxMax) Then
                finalgrade = "B"
            ElseIf (allPercent >= Cmn And mainPercent >= C1mn) And (allPercent <= CmxMax Or mainPercent <= C1mxMax) Then
                finalgrade = "C"
            ElseIf (allPercent >= Dmn And mainPercent >= D1mn) And (allPercent <= DmxMax Or mainPercent <= D1mxMax) Then
                finalgrade = "D"
            Else
                finalgrade = "-"
            End If
        End If

        Return finalgrade

    End Function

    ''' <summary>
    ''' Offers the current grade and the grade one step above it, with A offering A+. For example, C
    ''' gives the choices B and C. Any other value, such as "-" or an empty label, leaves the list
    ''' empty.
    ''' </summary>
    Private Sub GetGradeNextYearList()
        DDLGradeNext.Items.Clear()
        Dim grade As String = lbGrade.Text
        Select Case grade
            Case "A"
                DDLGradeNext.Items.Add(New ListItem("A+", "A+"))
                DDLGradeNext.Items.Add(New ListItem("A", "A"))
                Exit Select
            Case "B"
                DDLGradeNext.Items.Add(New ListItem("A", "A"))
                DDLGradeNext.Items.Add(New ListItem("B", "B"))
                Exit Select
            Case "C"
                DDLGradeNext.Items.Add(New ListItem("B", "B"))
                DDLGradeNext.Items.Add(New ListItem("C", "C"))
                Exit Select
            Case "D"
                DDLGradeNext.Items.Add(New ListItem("C", "C"))
                DDLGradeNext.Items.Add(New ListItem("D", "D"))
                Exit Select
        End Select
    End Sub
    Private Sub GetGradeCriteria()

        ' Builds the TsCriGade summary. Unlike GetGradeComplete, it grades each percentage against
        ' its own bands separately.
        Dim allPercent As Integer = GetPercentAll()
        Dim mainPercent As Integer = GetPercentMain()

        Dim GradeTable As DataTable = CType(ViewState("GradeCondition"), DataTable)

        Dim Amn = CInt(GradeTable.Rows(0).Item("A"))
        Dim Bmn = CInt(GradeTable.Rows(0).Item("B"))
        Dim Cmn = CInt(GradeTable.Rows(0).Item("C"))
        Dim Dmn = CInt(GradeTable.Rows(0).Item("D"))
        Dim A1mn = CInt(GradeTable.Rows(0).Item("A1"))
        Dim B1mn = CInt(GradeTable.Rows(0).Item("B1"))
        Dim C1mn = CInt(GradeTable.Rows(0).Item("C1"))
        Dim D1mn = CInt(GradeTable.Rows(0).Item("D1"))
        Dim AmxMax = CInt(GradeTable.Rows(0).Item("Amx"))
        Dim BmxMax = CInt(GradeTable.Rows(0).Item("Bmx"))
        Dim CmxMax = CInt(GradeTable.Rows(0).Item("Cmx"))
        Dim DmxMax = CInt(GradeTable.Rows(0).Item("Dmx"))
        Dim A1mxMax = CInt(GradeTable.Rows(0).Item("A1mx"))
        Dim B1mxMax = CInt(GradeTable.Rows(0).Item("B1mx"))
        Dim C1mxMax = CInt(GradeTable.Rows(0).Item("C1mx"))
        Dim D1mxMax = CInt(GradeTable.Rows(0).Item("D1mx"))

        Dim percentAllset As String
        ' Bands are tried from A down and the first match wins. For example, if B spans 70–79, an
        ' overall 75 gives "B".
        If (allPercent >= Amn And allPercent <= AmxMax) Then
            percentAllset = "A"
        ElseIf (allPercent >= Bmn And allPercent <= BmxMax) Then
            percentAllset = "B"
        ElseIf (allPercent >= Cmn And allPercent <= CmxMax) Then
            percentAllset = "C"
        ElseIf (allPercent >= Dmn And allPercent <= DmxMax) Then
            percentAllset = "D"
        Else
            percentAllset = "-"
        End If

        Dim percentMainset As String
        If (mainPercent >= A1mn And mainPercent <= A1mxMax) Then
            percentMainset = "A"
        ElseIf (mainPercent >= B1mn And mainPercent <= B1mxMax) Then
            percentMainset = "B"
        ElseIf (mainPercent >= C1mn And mainPercent <= C1mxMax) Then
            percentMainset = "C"
        ElseIf (mainPercent >= D1mn And mainPercent <= D1mxMax) Then
            percentMainset = "D"
        Else
            percentMainset = "-"
        End If

        Dim main As String
        ' Example: 30 of 40 answered (75%) and 3 of 4 main answered (75%) give "Total = 30/40 :
        ' 75%(B) Main = 3/4 : 75%(B)" when both fall in B. With no main questions the tail is
        ' glued on directly, as in "...(B)- Main = Nothing".
        If CInt(tsMainAll.Text) = 0 Then
            main = "- Main = Nothing"
        Else
            main = " Main = " & tsMainOK.Text & "/" & tsMainAll.Text & " : " & mainPercent & "%" & "(" & percentMainset & ")"
        End If

        TsCriGade.Text = "Total = " & lbTestOK.Text & "/" & lbTTL.Text & " : " & allPercent & "%" & "(" & percentAllset & ")" & main


    End Sub

    ''' <summary>
    ''' Ranks the grades as A+ = 5, A = 4, B = 3, C = 2 and D = 1, then turns the next-year list
    ''' pink when its rank is below the current one. For example, current B (3) with next C (2)
    ''' shows pink. A value outside the list ranks 0: a current "-" lets any choice pass, and an
    ''' empty choice against a real grade shows pink.
    ''' </summary>
    Protected Sub ValidateGrade()
        Dim selectedNextGrade As String = DDLGradeNext.SelectedValue
        Dim lbGradevalue As String = lbGrade.Text
        Dim myNow As Short
        Select Case lbGradevalue
            Case "A"
                myNow = 4
                Exit Select
            Case "B"
                myNow = 3
                Exit Select
            Case "C"
                myNow = 2
                Exit Select
            Case "D"
                myNow = 1
                Exit Select
        End Select

        Dim myNextYear As Short
        Select Case selectedNextGrade
            Case "A+"
                myNextYear = 5
                Exit Select
            Case "A"
                myNextYear = 4
                Exit Select
            Case "B"
                myNextYear = 3
                Exit Select
            Case "C"
                myNextYear = 2
                Exit Select
            Case "D"
                myNextYear = 1
                Exit Select
        End Select

        If myNextYear >= myNow Then
            DDLGradeNext.BackColor = Drawing.Color.White
        Else
            DDLGradeNext.BackColor = Drawing.Color.Pink
        End If

    End Sub

    ''' <summary>
    ''' Dividing Integers with / gives a Double, and assigning it to an Integer rounds to the
    ''' nearest even number. So 2 of 3 gives 66.67, stored as 67, and 1 of 8 gives 12.5, stored as
    ''' 12. With nothing answered it returns 0 without dividing. lbTTL is never 0 when lbTestOK is
    ''' not, because answered rows are a subset of all rows.
    ''' </summary>
    Protected Function GetPercentAll() As Integer
        Dim PercentAll As Integer = 0
        If CInt(lbTestOK.Text) <> 0 Then
            PercentAll = (CInt(lbTestOK.Text) / CInt(lbTTL.Text)) * 100
        End If
        Return PercentAll
    End Function

    Protected Function GetPercentMain() As Integer
        ' Returns 0 when both main counts are zero. If() evaluates only the chosen branch, so no
        ' division by zero happens then. For example, 3 of 4 main questions answered gives 75.
        Dim PercentMain As Integer = If(CInt(tsMainOK.Text) = 0 And CInt(tsMainAll.Text) = 0, 0, (CInt(tsMainOK.Text) / CInt(tsMainAll.Text)) * 100)
        Return PercentMain
    End Function


    Protected Sub GvEva_RowDataBound(ByVal sender As Object, ByVal e As GridViewRowEventArgs)
        If e.Row.RowType = DataControlRowType.DataRow Then
            ' Each data row gets a method dropdown filled from the cached "ReasonData" table.
            Dim ddlReason As DropDownList = DirectCast(e.Row.FindControl("DDLReason"), DropDownList)

            If ddlReason IsNot Nothing Then

                ' Registering the dropdown as an asynchronous postback control makes its change
                ' event post back through the update panel instead of reloading the whole page.
                ScriptManager.GetCurrent(Me).RegisterAsyncPostBackControl(ddlReason)
                ddlReason.DataSource = CType(ViewState("ReasonData"), DataTable)
                ddlReason.DataTextField = "p_method_name"
                ddlReason.DataValueField = "p_method_id"
                ddlReason.DataBind()
                ' The blank item at index 0 means "no method". The reset command and
                ' DDLReason_SelectedIndexChanged both depend on it being at index 0.
                ddlReason.Items.Insert(0, New ListItem("", ""))

                ' The row's value may come from the database or from an unsaved edit reapplied in
                ' BindGvEva.
                Dim value As String = DataBinder.Eval(e.Row.DataItem, "p_method_id").ToString()
                If Not String.IsNullOrEmpty(value) Then
                    ddlReason.SelectedValue = value
                End If

                Dim main As Object = DataBinder.Eval(e.Row.DataItem, "main")
                Dim temp As Object = DataBinder.Eval(e.Row.DataItem, "temp")
                ' Cell 1 turns red for main questions; a null main leaves it unchanged.
                If Not IsDBNull(main) Then
                    If main.ToString = "1" Then
                        e.Row.Cells(1).ForeColor = System.Drawing.Color.Red
                    End If
                End If


                ' Blue marks a row with an unsaved change (temp 1, 2 or 3). After a save,
                ' "DataDefault" is cleared, so no row keeps a temp value and every dropdown turns
                ' black again.
                If Not IsDBNull(temp) AndAlso (temp.ToString = "1" Or temp.ToString = "2" Or temp.ToString = "3") Then
                    ddlReason.ForeColor = System.Drawing.Color.Blue
                Else
                    ddlReason.ForeColor = System.Drawing.Color.Black
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' The command argument is converted to the grid row index.
    ''' </summary>
    Protected Sub GvEva_RowCommand(ByVal sender As Object, ByVal e As GridViewCommandEventArgs)
        If e.CommandName = "ResetReason" Then
            Dim rowIndex As Integer = Convert.ToInt32(e.CommandArgument)
            Dim ddl As DropDownList = DirectCast(GvEva.Rows(rowIndex).FindControl("ddlReason"), DropDownList)


            If ddl IsNot Nothing Then
                ' Setting SelectedIndex in code raises no change event, so the handler is called
                ' directly to record the reset as temp 3 and to recount.
                ddl.SelectedIndex = 0
                DDLReason_SelectedIndexChanged(ddl, EventArgs.Empty)
            End If
        End If
    End Sub



    Protected Sub DDLReason_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)

        Dim ddlReason As DropDownList = DirectCast(sender, DropDownList)
        ' The NamingContainer of a control in a grid template is its GridViewRow. Its RowIndex
        ' picks the matching DataKeys entry, which holds the question_id.
        Dim row As GridViewRow = DirectCast(ddlReason.NamingContainer, GridViewRow)

        ' Get the question_id from DataKey
        Dim questionId As String = GvEva.DataKeys(row.RowIndex).Value.ToString()
        ' Find the row in the DataTable and update fields

        Dim result As DataRow() = CType(ViewState("DataDefault"), DataTable).Select("question_id ='" & questionId & "'")


        If result.Length > 0 Then
            Dim rowDatabase As DataRow = result(0)
            rowDatabase("p_method_id") = ddlReason.SelectedValue
            ' temp 1 means the row has no database ID yet and will be inserted at save. temp 2
            ' means it already has an ID and will be updated. temp 3 means the blank item was
            ' chosen and the row will be deleted by ID. The reset check runs last, so it overrides
            ' the other two.
            rowDatabase("temp") = 1
            If Not IsDBNull(rowDatabase("ID")) AndAlso rowDatabase("ID").ToString() <> "" Then
                rowDatabase("temp") = 2 'has ID already
            End If

            If ddlReason.SelectedIndex = 0 Then
                rowDatabase("temp") = 3 'reset
            End If

        End If

        If ddlReason IsNot Nothing Then
            ddlReason.ForeColor = Drawing.Color.Blue
        End If

        ' The labels are recounted first because the grade routines below read them.
        GetTestScore()

        ' Grades are recomputed only while at least one question is answered. After the last
        ' answer is reset, the grade labels keep their previous values.
        If Not Int(lbTestOK.Text) = 0 Then
            'Query again for update label
            GetGradeCriteria()
            tsGrade.Text = GetGradeComplete()
            ' lbGrade takes the computed grade, so the next-year choices rebuilt below follow the
            ' new grade.
            lbGrade.Text = tsGrade.Text
            UpdatePanel6.Update()
            ValidateGrade()
            GetGradeNextYearList()

        End If

    End Sub

    Protected Sub DDLJob_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DDLJob.SelectedIndexChanged
        ' Reloads the questions for the new job. Unsaved choices are carried over for questions
        ' that appear in both sets.
        BindGvEva()
        If DDLJob.SelectedValue <> "--Select--" Then
            DDLJob.BackColor = Drawing.Color.White
        End If
    End Sub

    Protected Sub DDLStep_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DDLStep.SelectedIndexChanged
        BindGvEva()

        ' Once a real step is chosen, the pink placeholder highlight set in Page_Load is cleared.
        If DDLStep.SelectedValue <> "--Select--" Then
            DDLStep.BackColor = Drawing.Color.White
        End If

    End Sub

    Protected Sub BtnSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnSearch.Click
        ' The search text is read from TxtSearch inside BindGvEva and GetTestScore, so a plain
        ' rebind applies it.
        BindGvEva()
    End Sub

    Protected Sub GvSpecial_RowDeleting(ByVal sender As Object, ByVal e As GridViewDeleteEventArgs)
        If ViewState("GvSpecial") IsNot Nothing Then

            Dim dt As DataTable = CType(ViewState("GvSpecial"), DataTable)

            ' Check if there's a valid row index to delete
            If e.RowIndex >= 0 And e.RowIndex < dt.Rows.Count Then
                ' Remove the row at the given index
                dt.Rows(e.RowIndex).Delete()
                ' For a row loaded from the database, Delete only marks it as deleted.
                ' AcceptChanges removes it, so the row count and the positions stay in step with
                ' the grid rows.
                dt.AcceptChanges() ' Accept changes to remove the row permanently from DataTable

                ' Update the ViewState with the modified DataTable
                ViewState("GvSpecial") = dt

                ' Rebind the GridView with the updated data
                BindGvSpecial()
            End If

        Else
            ' A missing "GvSpecial" table shows this alert instead of deleting anything.
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), "alert", "alert('No data available to delete.');", True)
        End If
    End Sub


    Protected Sub BtnAddRowSpecial_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnAddRowSpecial.Click


        ' Get the selected ability from the DropDownList
        Dim specialId As String = DDLSpecial.SelectedValue
        ' The placeholder value means nothing is chosen. Each ability may appear once, checked by
        ' special_id, and additions reach the database only through BtnSave_Click.
        If DDLSpecial.SelectedValue <> "--Select--" Then

            ' Check if the ability is already in the GridView
            Dim dt As DataTable = CType(ViewState("GvSpecial"), DataTable)


            Dim ckItemExist As DataRow() = dt.Select("special_id = '" & specialId & "'")
            If ckItemExist.Length = 0 Then

                Dim dr As DataRow = dt.NewRow()
                dr("special_id") = DDLSpecial.SelectedValue
                dr("special_name") = DDLSpecial.SelectedItem.Text
                dt.Rows.Add(dr)


                ' Update the ViewState with the modified DataTable
                ViewState("GvSpecial") = dt


                BindGvSpecial()
            Else
                ScriptManager.RegisterStartupScript(Me, Me.GetType(), "alert", "alert('already exists!');", True)
            End If


        Else
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), "alert", "alert('Please select a special ability.');", True)
        End If

    End Sub

    'Bind Ratio Weight
    Protected Sub GvUpgrade_RowDataBound(ByVal sender As Object, ByVal e As GridViewRowEventArgs)
        ' Each data row gets a ratio dropdown whose choices are fixed in code, not loaded from the
        ' database.
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim DDLRatio As DropDownList = DirectCast(e.Row.FindControl("DDLRatio"), DropDownList)

            If DDLRatio IsNot Nothing Then
                Dim dt As New DataTable
                dt.Columns.Add("weight_ratio", GetType(System.Int32))

                ' Loop steps 1 to 6 map to the weights 1, 2, 4, 10, 50 and 200.
                For i As Integer = 1 To 6
                    Dim dr As DataRow = dt.NewRow()
                    Dim v As Integer

                    If i = 1 Then
                        v = 1
                    End If

                    If i = 2 Then
                        v = 2
                    End If

                    If i = 3 Then
                        v = 4
                    End If

                    If i = 4 Then
                        v = 10
                    End If

                    If i = 5 Then
                        v = 50
                    End If

                    If i = 6 Then
                        v = 200
                    End If

                    dr("weight_ratio") = v
                    dt.Rows.Add(dr)
                Next

                DDLRatio.DataSource = dt
                DDLRatio.DataTextField = "weight_ratio"
                DDLRatio.DataValueField = "weight_ratio"
                DDLRatio.DataBind()
                ' The blank item at index 0 stands for no weight. DDLRatio_SelectedIndexChanged
                ' stores it as 0, and the save skips rows whose weight is 0.
                DDLRatio.Items.Insert(0, New ListItem("", ""))
            End If

            ' The stored weight is selected by its text, so it must equal one of the six values.
            Dim valueFormDB As String = DataBinder.Eval(e.Row.DataItem, "weight_ratio").ToString()
            If Not String.IsNullOrEmpty(valueFormDB) Then
                DDLRatio.SelectedValue = valueFormDB
            End If

        End If
    End Sub


    ''' <summary>
    ''' Records the chosen weight in the "GvUpgrade" ViewState table, found by the row's f_method_id
    ''' from DataKeys. A blank choice is stored as 0. Nothing is written to the database until
    ''' BtnSave_Click.
    ''' </summary>
    Protected Sub DDLRatio_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim DDLRatio As DropDownList = DirectCast(sender, DropDownList)
        Dim row As GridViewRow = DirectCast(DDLRatio.NamingContainer, GridViewRow)

        ' Get the f_method_id from DataKey
        Dim F_method_id As String = GvUpgrade.DataKeys(row.RowIndex).Value.ToString()
        ' Find the row in the DataTable and update fields

        Dim result As DataRow() = CType(ViewState("GvUpgrade"), DataTable).Select("f_method_id ='" & F_method_id & "'")

        If result.Length > 0 Then
            result(0)("weight_ratio") = If(String.IsNullOrEmpty(DDLRatio.SelectedValue), 0, DDLRatio.SelectedValue)
        End If

    End Sub


    ''' <summary>
    ''' Runs the checks in order. The first failure shows an alert and returns before anything is
    ''' written. After that it writes the evaluation rows, the grade row, the upgrade weights, the
    ''' special abilities, the long-term plan and the job and step, then rebinds and asks the
    ''' browser to reload.
    ''' </summary>
    Protected Sub BtnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnSave.Click

        'Validate
        If DDLJob.SelectedIndex = 0 Then
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), "alert", "alert('Please save for indentify Job');", True)
            DDLJob.Focus()
            Exit Sub
        End If

        If DDLStep.SelectedIndex = 0 Then
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), "alert", "alert('Please save for indentify Step');", True)
            DDLStep.Focus()
            Exit Sub
        End If

        ' At least one question must be answered before anything is saved.
        If CInt(lbTestOK.Text) = 0 Then
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), "alert", "alert('กรุณาทำแบบคำถามก่อนการบันทึก');", True)
            Exit Sub
        End If



        ' The next-year list is empty whenever lbGrade is outside A–D, so this check also blocks
        ' saving when there is no computed grade.
        If DDLGradeNext.Text = "" Then
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), "alert", "alert('กรอกข้อมูลไม่ครบถ้วน');", True)
            DDLGradeNext.Focus()
            Exit Sub
        End If

        If Txt_GeneralRec.Text = "" Then
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), "alert", "alert('กรอกข้อมูลไม่ครบถ้วน');", True)
            Txt_GeneralRec.Focus()
            Exit Sub
        End If

        If Txt_RecordManeger.Text = "" Then
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), "alert", "alert('กรอกข้อมูลไม่ครบถ้วน');", True)
            Txt_RecordManeger.Focus()
            Exit Sub
        End If

        If Txt_RecordCommittee.Text = "" Then
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), "alert", "alert('กรอกข้อมูลไม่ครบถ้วน');", True)
            Txt_RecordCommittee.Focus()
            Exit Sub
        End If

        If Txt_Certifier.Text = "" Then
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), "alert", "alert('กรอกข้อมูลไม่ครบถ้วน');", True)
            Txt_Certifier.Focus()
            Exit Sub
        End If

        If Txt_Approver.Text = "" Then
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), "alert", "alert('กรอกข้อมูลไม่ครบถ้วน');", True)
            Txt_Approver.Focus()
            Exit Sub
        End If

        If Txt_Committee.Text = "" Then
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), "alert", "alert('กรอกข้อมูลไม่ครบถ้วน');", True)
            Txt_Committee.Focus()
            Exit Sub
        End If

        ' Each year of the five-year plan is saved as a number.
        If Not (IsNumeric(Txt_Year1.Text) And IsNumeric(Txt_Year2.Text) And IsNumeric(Txt_Year3.Text) And IsNumeric(Txt_Year4.Text) And IsNumeric(Txt_Year5.Text)) Then
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), "alert", "alert('กรอกข้อมูลไม่ครบถ้วน');", True)
            Exit Sub
        End If


        'Save

        Dim Emp As String = lbempid.InnerText
        Dim year As String = LbYear.Text
        Dim div As String = lbDiv.InnerText

        ' The en-US culture keeps the year Gregorian and the digits ASCII whatever the thread
        ' culture is. The same text is shown in LbLastUpdate after the save.
        Dim lastDate As String = Now.ToString("yyyy-MM-dd HH:mm:ss", New CultureInfo("en-US"))
        Dim dbHelper As Db = New Db()

        If Not Me.ViewState("DataDefault") Is Nothing Then
            ' Only rows with a temp value produce SQL. Rows unchanged since they were loaded are
            ' left alone.
            Dim EvaALL As DataTable = CType(Me.ViewState("DataDefault"), DataTable)
            'Save insert
            Dim strSqlImplode As String = "INSERT INTO emp_assessment (emp_ID, question_id, result, p_method_id, year, div_id, [time]) VALUES "
            ' sqlValues gathers the tuples for one multi-row INSERT, and sqlUpdates gathers the ID
            ' conditions for the single DELETE.
            Dim sqlValues As New List(Of String)()
            Dim sqlUpdates As New List(Of String)()
            Dim sqlFullUp As String = ""
            Dim sqlFullDel As String = ""
            Dim countInsert As Integer = 0
            Dim countUp As Integer = 0
            Dim countDel As Integer = 0
            For Each Row As DataRow In EvaALL.Rows
                'Inesrt
                If Not IsDBNull(Row("temp")) Then
                    If Row("temp").ToString = "1" Then
                        ' Adds new record into the database if its ID is empty.
                        sqlValues.Add($"('{Emp.Replace("'", "''")}', '{Row("question_id").ToString().Replace("'", "''")}', 1, '{Row("p_method_id").ToString().Replace("'", "''")}', {year}, '{div.Replace("'", "''")}', GETDATE())")
                        countInsert += 1
                    End If
                End If


                'Update
                If Not IsDBNull(Row("temp")) Then
                    If Row("temp").ToString = "2" Then
                        ' Each updated row adds its own UPDATE statement ending in a semicolon,
                        ' and they run as one batch.
                        sqlFullUp &= "UPDATE emp_assessment SET " &
                             $"result = 1, " &
                             $"p_method_id = '{Row("p_method_id").ToString().Replace("'", "''")}', " &
                             "[time] = GETDATE() " &
                             $"WHERE emp_ID = '{Emp.Replace("'", "''")}' " &
                             $"AND question_id = '{Row("question_id").ToString().Replace("'", "''")}' " &
                             $"AND year = {year} " &
                             $"AND div_id = '{div.Replace("'", "''")}'; "
                        countUp += 1

                    End If
                End If


                'Delete
                If Not IsDBNull(Row("temp")) Then
                    If Row("temp").ToString = "3" Then
                        ' Reset rows are deleted by ID, with the conditions joined by OR, for
                        ' example "(ID = '7') OR (ID = '9')".
                        sqlUpdates.Add($"(ID = '{Row("ID").ToString().Replace("'", "''")}')")
                        countDel += 1
                    End If
                End If


            Next

            ' Each batch runs only when it has entries, so an INSERT with nothing after VALUES or
            ' a DELETE with an empty WHERE is never sent.
            If countInsert <> 0 Then
                strSqlImplode &= String.Join(",", sqlValues)
                dbHelper.SaveTest(strSqlImplode)
            End If

            If countUp <> 0 Then
                dbHelper.SaveTest(sqlFullUp)
            End If

            If countDel <> 0 Then
                sqlFullDel &= "DELETE FROM emp_assessment WHERE " + String.Join(" OR ", sqlUpdates)
                dbHelper.SaveTest(sqlFullDel)
            End If

        End If

        'GradeTable
        Dim Grade As DataTable = New Db().GetDatable(New Data().StrGrade(div, year, Emp))
        ' No grade row for this division, year and employee means insert. Exactly one row means
        ' update. More than one means all of them are deleted and row_exists stays False, so the
        ' call below inserts a new row.
        Dim row_exists As Boolean = False
        Dim Grdcoun As Integer = Grade.Rows.Count
        dbHelper.Open_Conn()
        If Grdcoun = 0 Then
            row_exists = False
        Else
            If Grdcoun = 1 Then
                row_exists = True
            ElseIf Grdcoun > 1 Then
                row_exists = False
                dbHelper.DeleteGradeYear(Emp, div, year)
            End If
        End If

        ' The saved percentages come from the same count labels the grade was computed from.
        Dim allPercent As Integer = GetPercentAll()
        Dim mainPercent As Integer = GetPercentMain()

        ' The computed grade in tsGrade becomes the saved grade.
        lbGrade.Text = tsGrade.Text

        dbHelper.InsertUpdateGrade(div, Emp, DDLStep.SelectedValue, DDLJob.SelectedValue, year, allPercent, mainPercent, tsGrade.Text, lastDate, DDLGradeNext.SelectedValue, Txt_GeneralRec.Text, Txt_RecordManeger.Text, Txt_RecordCommittee.Text, Txt_Certifier.Text, Txt_Approver.Text, Txt_Committee.Text, row_exists)

        'SaveUpComeSingle
        If Not Me.ViewState("GvUpgrade") Is Nothing Then
            Dim DtUpComeGv As DataTable = CType(Me.ViewState("GvUpgrade"), DataTable)
            ' Weights that are null, blank, unparsable or zero are skipped. For example, "10" is
            ' saved as 10.
            For Each row As DataRow In DtUpComeGv.Rows
                Dim fID As String = row("f_method_id").ToString()
                Dim weight As Double

                If Not IsDBNull(row("weight_ratio")) AndAlso Not String.IsNullOrEmpty(row("weight_ratio").ToString()) AndAlso Double.TryParse(row("weight_ratio").ToString(), weight) Then

                Else
                    weight = 0
                End If

                If weight <> 0 Then
                    dbHelper.SaveUpgradelist(div, Emp, fID, weight, year)
                End If

            Next
        End If

        'SaveSpecial
        If Not Me.ViewState("GvSpecial") Is Nothing Then
            ' Works as a replace: all stored abilities are deleted, then every row left in the
            ' ViewState table is inserted. Removing a row in the grid therefore removes it from
            ' the database at save time.
            dbHelper.DeleteSpecial(Emp)
            Dim GvSpec As DataTable = CType(Me.ViewState("GvSpecial"), DataTable)
            For Each row As DataRow In GvSpec.Rows
                Dim ability As String = row("special_id").ToString()
                dbHelper.InsertSpecial(Emp, ability)
            Next
        End If


        'Upgrade Longterm
        dbHelper.DeleteUpgradeLongterm(Emp)
        ' The long-term plan is replaced the same way. After the delete, all five slots are saved
        ' with their slot number, even those still on "--".
        For i As Integer = 1 To 5

            Select Case i
                Case 1
                    dbHelper.SaveUpgradeLongtermt(i, Emp, DDLStep1.SelectedValue, Txt_Year1.Text, DDLGrade1.SelectedValue, DDLQua1.SelectedValue, DDLPos1.SelectedValue)
                Case 2
                    dbHelper.SaveUpgradeLongtermt(i, Emp, DDLStep2.SelectedValue, Txt_Year2.Text, DDLGrade2.SelectedValue, DDLQua2.SelectedValue, DDLPos2.SelectedValue)
                Case 3
                    dbHelper.SaveUpgradeLongtermt(i, Emp, DDLStep3.SelectedValue, Txt_Year3.Text, DDLGrade3.SelectedValue, DDLQua3.SelectedValue, DDLPos3.SelectedValue)
                Case 4
                    dbHelper.SaveUpgradeLongtermt(i, Emp, DDLStep4.SelectedValue, Txt_Year4.Text, DDLGrade4.SelectedValue, DDLQua4.SelectedValue, DDLPos4.SelectedValue)
                Case 5
                    dbHelper.SaveUpgradeLongtermt(i, Emp, DDLStep5.SelectedValue, Txt_Year5.Text, DDLGrade5.SelectedValue, DDLQua5.SelectedValue, DDLPos5.SelectedValue)

            End Select

        Next

        ' For a DropDownList, Text returns the selected value.
        dbHelper.UpdatejobStep(DDLJob.SelectedValue, DDLStep.Text, Emp, div)
        'RePage
        ViewState("DataDefault") = Nothing
        ' Clearing "DataDefault" first means no earlier edits are reapplied, so the grid shows
        ' what the database now holds and no row keeps a temp value.
        BindGvEva()

        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "alert", "alert('บันทึกข้อมูลเรียบร้อย');", True)
        LbLastUpdate.Text = "Updated : " & lastDate
        DDLGradeNext.BackColor = Drawing.Color.White

        ' Reassigning location.href makes the browser load the page again as a fresh request, so
        ' Page_Load's first-load path rebuilds every control.
        Dim refreshScript As String = "window.location.href=window.location.href;"
        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "RefreshPage", refreshScript, True)

        ' year is a String here and is converted implicitly to the Integer parameter.
        GetDotStatus(Emp, div, year)
    End Sub

    ''' <summary>
    ''' Sets the approval button label from the Step_next value of the flow-status row: 1 to 3 show
    ''' "(n/3)", 4 shows "(-)", and no row shows "(0/3)". Any other value leaves the label
    ''' unchanged.
    ''' </summary>
    Protected Sub GetDotStatus(EmpID As String, div As String, year As Integer)
        Dim Dt As DataTable = New Db().GetDatable(New Data().StrGetFlowStatus(EmpID, div, year))

        If Dt.Rows.Count > 0 Then
            Select Case Dt.Rows(0)("Step_next").ToString
                Case "1"
                    BtnSendApprove.Text = "ขออนุมัติ (" & Dt.Rows(0)("Step_next").ToString & "/3" & ")"
                Case "2"
                    BtnSendApprove.Text = "ขออนุมัติ (" & Dt.Rows(0)("Step_next").ToString & "/3" & ")"
                Case "3"
                    BtnSendApprove.Text = "ขออนุมัติ (" & Dt.Rows(0)("Step_next").ToString & "/3" & ")"
                Case "4"
                    BtnSendApprove.Text = "ขออนุมัติ (" & "-" & ")"
            End Select
        Else
            BtnSendApprove.Text = "ขออนุมัติ (0/3)"
        End If


    End Sub

    Protected Sub BtnSendApprove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnSendApprove.Click
        ' Sends the browser to the Approve path under the host URL from Common.GetHostURL.
        Dim HostUrl As String = Common.GetHostURL()
        Response.Redirect($"{HostUrl}/Approve")
    End Sub
End Class
