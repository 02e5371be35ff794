' Shows one employee's details and records their objective test and interview results for one
' year. On the first request Page_Load finds the employee row for the signed-in user and fills the
' labels. It caches lookup tables in ViewState, loads any saved examination row and binds the
' interview and criteria grids. BtnSave_Click later reads the employee ID, division, step, job and
' year back from those labels, so Page_Load must have found a user row first. Saving deletes the
' employee's interview scores and examination row for that year, then inserts them again.
Imports System.Globalization
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Class Interview
    Inherits System.Web.UI.Page


    ''' <summary>
    ''' All loading happens only when the request is not a postback. On later postbacks, view state
    ''' keeps the labels and the grid textbox values that BtnSave_Click reads.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not IsPostBack Then
            ' Register script to restore scroll position after postback
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), "RestoreScroll", "restoreScrollPosition();", True)

            'show user detail
            Dim dt As DataTable = New Db().GetDatable(New Data().StrGetUser(GetID))
            ' If no employee matches the login, the method returns and every label stays empty.
            If dt.Rows.Count = 0 Then Return
            Dim strDiv As String = dt.Rows(0)("division").ToString
            Dim strStep As String = dt.Rows(0)("step_id").ToString
            Dim strJob As String = dt.Rows(0)("job_id").ToString
            ' This year is both the filter for the examination row and the value in LbYear, which
            ' the save handler reads back for its deletes and inserts.
            Dim myYear As Integer = CInt(Common.GetYearByFactory())


            'Insert User Data
            lbempid.InnerText = dt.Rows(0)("emp_ID").ToString
            lbname.InnerText = dt.Rows(0)("name_en").ToString
            lbPosition.InnerText = dt.Rows(0)("position").ToString
            lbQualify.InnerText = dt.Rows(0)("Qualification").ToString
            lbDiv.InnerText = strDiv
            lbDept.InnerText = dt.Rows(0)("department").ToString
            lbSection.InnerText = dt.Rows(0)("section").ToString
            lbStep.InnerText = strStep
            lbJob.InnerText = strJob
            LbYear.Text = CStr(myYear)

            ' Later queries use the employee ID from the label, which matches the emp_ID column of
            ' the first row.
            Dim empID As String = lbempid.InnerText

            ' Keep all option of grade requirement
            Me.ViewState("GradeCondition") = New Db().GetDatable(New Data().StrGetGradeCondition("ALL"))

            ' Keep all option of reason 
            Me.ViewState("ReasonData") = New Db().GetDatable(New Data().StrPmethod())

            ' Keep all special on employee
            Me.ViewState("GvSpecial") = New Db().GetDatable(New Data().StrListSpecial(empID))


            ' Keep all job of current division
            Dim dtJob As DataTable = New Db().GetDatable(New Data().StrListJob(strDiv))
            ' Keep all step in factory
            Dim dtStep As DataTable = New Db().GetDatable(New Data().StrListStep())

            ' Keep all special in master
            Dim dtSp As DataTable = New Db().GetDatable(New Data().StrListSpecialMaster())

            ' Keep last updated
            Dim strUpdate As String = "Updated : - "

            ' Only the first returned row is used. With no row, the inputs stay blank and the
            ' radio buttons stay unchecked.
            Dim dtInterview As DataTable = New Db().GetDatable(New Data().StrGetObjectiveTest(empID, myYear))
            If dtInterview.Rows.Count <> 0 Then
                Num_NumOfExam.Text = dtInterview.Rows(0)("Numberofexams").ToString
                Num_Score.Text = dtInterview.Rows(0)("score").ToString
                Num_ObjPercent.Text = CStr(dtInterview.Rows(0)("Percent_objectiveTest"))

                ' Exactly one radio button of each pair is checked, based on the stored boolean.
                Dim objBool As Boolean = CBool(dtInterview.Rows(0)("objectiveTest"))
                If objBool = True Then
                    RadObjPass.Checked = True
                End If
                If objBool = False Then
                    RadObjNoPass.Checked = True
                End If

                Num_InterTTL.Text = dtInterview.Rows(0)("TTL_interview").ToString
                Num_InterPercent.Text = dtInterview.Rows(0)("Percent_interview").ToString

                Dim interpsBool As Boolean = CBool(dtInterview.Rows(0)("interview"))
                If interpsBool = True Then
                    RadInterPass.Checked = True
                End If
                If interpsBool = False Then
                    RadInterNoPass.Checked = True
                End If

                ' If the updated column is empty, the label falls back to the row's year column.
                ' Otherwise it shows the timestamp in yyyy-MM-dd HH:mm:ss form.
                strUpdate = If(dtInterview.Rows(0)("updated").ToString = "", "", "Updated : " & Format(dtInterview.Rows(0)("updated"), "yyyy-MM-dd HH:mm:ss"))
                If strUpdate = "" Then
                    strUpdate = dtInterview.Rows(0)("year").ToString
                End If
            End If
            ' With no examination row, the label keeps the "Updated : - " placeholder.
            LbLastUpdate.Text = strUpdate

            'View Detail
            Dim dt1 As DataTable = New Db().GetDatable(New Data().StrGetInterview(empID, strStep))
            GvInterview.DataSource = dt1
            GvInterview.DataBind()

            Dim dt2 As DataTable = New Db().GetDatable(New Data().StrGetCriteria())
            GvCriteria.DataSource = dt2
            GvCriteria.DataBind()

            ' Steps ST1 and ST2 hide the interview panel. BtnSave_Click checks the same steps and
            ' skips the interview fields for them.
            If strStep = "ST1" Or strStep = "ST2" Then
                Pn_Interview.Visible = False
            End If

        End If

    End Sub

    Private Function GetID() As String

        Dim Name As String = If(HttpContext.Current.User?.Identity.Name, "")
        Return Name.Substring(Name.LastIndexOf("\") + 1)

    End Function

    ''' <summary>
    ''' A startup script opens the employee's PDF attachment, named after the ID in lbempid, in a
    ''' new browser window.
    ''' </summary>
    Protected Sub BtnAttachInterview_Click(sender As Object, e As EventArgs) Handles BtnAttachInterview.Click
        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "OpenWindow", "window.open('http://docs.example/RENTEVIA/rentevia/(2)%20Attachment/pdf/" & lbempid.InnerText & ".pdf');", True)
    End Sub

    ''' <summary>
    ''' Validates the inputs, then saves the per-item interview scores and the examination row. It
    ''' uses the employee, step, job and year held in the labels since the first load.
    ''' </summary>
    Protected Sub BtnSave_Click(sender As Object, e As EventArgs) Handles BtnSave.Click

        ' Validate Num_NumOfExam
        If Num_NumOfExam.Text = "" Then
            Num_NumOfExam.Focus()
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), "alert", "alert('กรอกข้อมูลไม่ครบถ้วน');", True)
            Exit Sub
        End If
        'Validate Num_Score
        If Num_Score.Text = "" Then
            Num_Score.Focus()
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), "alert", "alert('กรอกข้อมูลไม่ครบถ้วน');", True)
            Exit Sub
        End If
        'Validate Num_ObjPercent
        If Num_ObjPercent.Text = "" Then
            Num_ObjPercent.Focus()
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), "alert", "alert('กรอกข้อมูลไม่ครบถ้วน');", True)
            Exit Sub
        End If
        'Validate RadObj
        If RadObjPass.Checked = False And RadObjNoPass.Checked = False Then
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), "alert", "alert('กรอกข้อมูลไม่ครบถ้วน');", True)
            Exit Sub
        End If


        ' Table emp_intraining //------------------------------------------------
        Dim strDiv As String = lbDiv.InnerText
        Dim empID As String = lbempid.InnerText


        ' Table Examination//-------------------------------------------------
        Dim strYear As String = LbYear.Text
        ' CInt rounds decimal text to the nearest even integer on a tie, so "7.5" becomes 8 and
        ' "6.5" becomes 6.
        Dim numExam As Integer = CInt(Num_NumOfExam.Text)
        Dim strScore As Integer = CInt(Num_Score.Text)
        Dim objPer As Double = CDbl(Num_ObjPercent.Text)
        Dim PassObjective As Boolean = False
        If RadObjPass.Checked = True Then
            PassObjective = True
        End If

        'INSERT EXAMINATION ───────────────────────────────────────────────────────────────────────────────────────────────────────────────────────
        Dim TT_Interview As Double = 0
        Dim Per_Interview As Double = 0
        Dim PassInterview As Boolean = False
        Dim div As String = lbDiv.InnerText

        ' This matches the step check in Page_Load, so the interview fields are only required when
        ' their panel was visible.
        If Not (lbStep.InnerText = "ST1" Or lbStep.InnerText = "ST2") Then

            ' Validate RadInterview
            If Num_InterTTL.Text = "" Then
                Num_InterTTL.Focus()
                ScriptManager.RegisterStartupScript(Me, Me.GetType(), "alert", "alert('กรอกข้อมูลไม่ครบถ้วน');", True)
                Exit Sub
            End If
            If Num_InterPercent.Text = "" Then
                Num_InterPercent.Focus()
                ScriptManager.RegisterStartupScript(Me, Me.GetType(), "alert", "alert('กรอกข้อมูลไม่ครบถ้วน');", True)
                Exit Sub
            End If
            If RadInterPass.Checked = False And RadInterNoPass.Checked = False Then
                ScriptManager.RegisterStartupScript(Me, Me.GetType(), "alert", "alert('กรอกข้อมูลไม่ครบถ้วน');", True)
                Exit Sub
            End If

            TT_Interview = CDbl(Num_InterTTL.Text)
            Per_Interview = CDbl(Num_InterPercent.Text)

            If RadInterPass.Checked = True Then
                PassInterview = True
            End If

        End If

        'INSERT INTERVIEW ───────────────────────────────────────────────────────────────────────────────────────────────────────────────────
        Dim db As New Db
        ' Deleting first means a second save replaces the year's scores instead of adding
        ' duplicate rows.
        db.DeleteInterviewScore(empID, CInt(strYear))

        Dim strInsert As String = "INSERT INTO emp_interview (emp_ID, Interview_ID, score, year) VALUES "
        Dim clause As New List(Of String)

        ' Builds one multi-row INSERT. Rows whose score is empty, not a number, zero or negative
        ' are skipped, so after the delete they have no stored score.
        For Each row As GridViewRow In GvInterview.Rows
            Dim interviewNo As String = GvInterview.DataKeys(row.RowIndex).Value.ToString()
            Dim txtScore As TextBox = DirectCast(row.FindControl("txtScore"), TextBox)

            Dim score As Decimal
            If Decimal.TryParse(txtScore.Text, score) AndAlso score > 0 Then
                ' Single quotes are doubled so the values stay inside their SQL string literals.
                ' The score is written with two decimals, so 4.5 becomes 4.50.
                clause.Add($"('{empID.Replace("'", "''")}', '{interviewNo.Replace("'", "''")}', {score:F2}, {CInt(strYear)})")
            End If
        Next

        ' When no row has a positive score, no INSERT is sent, because the statement would end at
        ' VALUES with nothing after it.
        If clause.Count > 0 Then
            strInsert &= String.Join(",", clause)
            db.SaveTest(strInsert)
        End If

        Dim strStepExam As String = lbStep.InnerText
        Dim strJobExam As String = lbJob.InnerText

        ' The en-US culture keeps the timestamp in the Gregorian calendar whatever the server's
        ' culture is.
        Dim strUpdate As String = Now.ToString("yyyy-MM-dd HH:mm:ss", New CultureInfo("en-US"))
        ' The examination row uses the same delete-then-insert approach, so each employee and year
        ' keeps one row.
        db.DeleteExamination(empID, CInt(strYear))
        db.InsertExamination(empID, CInt(strYear), numExam, strScore, objPer, PassObjective, TT_Interview, Per_Interview, PassInterview, div, strJobExam, strStepExam, strUpdate)

        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "alert", "alert('บันทึกข้อมูลเรียบร้อย');", True)

        ' The label is updated here because Page_Load does not reload data on postbacks.
        LbLastUpdate.Text = "Updated : " & strUpdate
    End Sub
End Class
