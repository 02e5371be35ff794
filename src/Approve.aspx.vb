Imports System.Net.Mail
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Microsoft.Reporting.WebForms


''' <summary>
''' Shows one employee's yearly review record and lets the signed-in user approve it or send it
''' back. The chosen next approvers are kept in ViewState under "DataTable1", the send-back
''' recipients under "DataTable2" and the default candidate list under "DataDefault1". The labels
''' LbMyEmp, LbMyDiv, LbAppYear and LbiStep carry values from the first load to later postbacks.
''' </summary>
Public Class Approve
    Inherits Page
    ''' <summary>
    ''' Runs only on the first request. The query values wins, ID and dv select whose record is
    ''' shown; with no ID or dv the signed-in user's own employee ID and division are used.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        If Not IsPostBack Then
            Dim wins As String = Request.QueryString("wins")
            Dim EmpID1 As String = Request.QueryString("ID")
            Dim Dv1 As String = Request.QueryString("dv")
            Dim year As String = GetYearByFactory()

            ' The signed-in user is looked up by the account name from GetID. With no matching row
            ' the handler returns at once, so every control keeps its markup default.
            Dim userData As DataTable = (New Db().GetDatable(New Data().StrGetUser(GetID())))
            If userData.Rows.Count = 0 Then Return
            Dim empid = userData.Rows(0)("emp_ID").ToString()
            ' Request.QueryString returns Nothing for a missing key, and VB string comparison
            ' treats Nothing as equal to "", so both a missing and an empty ID fall back to the
            ' user's own ID.
            If EmpID1 = "" Then
                EmpID1 = empid
            End If
            If Dv1 = "" Then
                Dv1 = userData.Rows(0)("division").ToString()
            End If
            ' These labels persist across postbacks. BtnSubmit reads LbMyEmp, LnkFill reads
            ' LbMyDiv, and BtnSend and BtnSubmit read LbAppYear.
            Me.LbMyEmp.Text = empid
            Me.LbMyDiv.Text = Dv1
            Me.LbAppYear.Text = year
            Dim dt As DataTable = (New Db().GetDatable(New Data().StrGetEmp(Dv1, EmpID1)))
            ' With no employee row the page shows only the "No Record" text and hides the submit
            ' controls.
            If dt.Rows.Count = 0 Then
                NoRecord.InnerText = "No Record"
                divGroupSubmit.Visible = False

                Return
            End If
            Dim dept = dt.Rows(0)("department").ToString()
            Dim section = dt.Rows(0)("section").ToString()
            Dim step_id = dt.Rows(0)("step_id").ToString()
            Dim fullname = dt.Rows(0)("name_th").ToString()
            Dim groupid = dt.Rows(0)("Group_ID").ToString()
            Dim ChckNewReq = False
            Dim dt3 As DataTable = (New Db().GetDatable(New Data().StrStepApprove(Dv1, year, EmpID1)))
            Dim NextStepID As Integer
            ' With no approval row the flow has not started, so the next step is 1 and the record
            ' counts as a new request. Otherwise the stored Step_next value is used.
            If dt3.Rows.Count = 0 Then ' Record not pass
                NextStepID = 1 'set next step to 1
                ChckNewReq = True
            Else ' Record in review process
                NextStepID = CInt(dt3.Rows(0)("Step_next").ToString())
            End If
            ' When the next step is 4, no submit controls are offered.
            If NextStepID = 4 Then
                divGroupSubmit.Visible = False
            End If
            ' The row count of this query decides below whether the submit group stays visible:
            ' when it is zero, the group is hidden.
            Dim TSdata As DataTable = (New Db).GetDatable(New Data().StrGetFlowStatusListMy(empid, EmpID1, year)) 'my Record already Send
            If NextStepID = 1 Then ' not Pass
                ' At step 1 the send-back option is disabled, so RdReject_CheckedChanged never
                ' runs there and DataTable2 is not needed.
                RdReject.Enabled = False
                ' Viewing someone else's record without wins = 1 is view only, unless the user
                ' already has a row in TSdata.
                If EmpID1 <> empid AndAlso wins <> 1 Then '''' View only
                    If TSdata.Rows.Count = 0 Then ' ไม่เคยส่ง
                        divGroupSubmit.Visible = False
                    End If

                End If
            Else ' Revived
                If TSdata.Rows.Count = 0 Then ' ไม่เคยส่ง
                    divGroupSubmit.Visible = False
                End If
                ' Past step 1, the send-back recipient list is cached. RdReject_CheckedChanged
                ' copies it into DataTable1, and BtnSend uses it as the recipient list on reject.
                Me.ViewState("DataTable2") = (New Db().GetDatable(New Data().StrGetFlowNextStep1(EmpID1, year)))

            End If
            ' At step 3 there is no approver search and no default list. DataDefault1 stays unset,
            ' so Databindings2 binds an empty table.
            If NextStepID = 3 Then
                dvEmpSearch.Visible = False
                dvEmpNext.Visible = False
            Else
                Me.ViewState("DataDefault1") = (New Db().GetDatable(New Data().StrGetFlowNextStep(step_id, NextStepID, groupid, Dv1, dept, section)))

            End If
            Dim ChkReq As DataTable = (New Db().GetDatable(New Data().StrGetRequeseter(empid, year)))

            ' The recall button is hidden only when the user is viewing someone else's record and
            ' has no requester row for the year. Viewing one's own record always shows it.
            If ChkReq.Rows.Count = 0 And EmpID1 <> empid Then


                BtnReCall.Visible = False


            Else

                BtnReCall.Visible = True

            End If
            ' Approve is preselected. ChckNew carries the new-request flag to BtnSubmit, and
            ' LbiStep holds the next step for Databindings1, RdApprove_CheckedChanged and BtnSend.
            RdApprove.Checked = True
            ChckNew.Checked = ChckNewReq
            Me.LbiStep.Text = NextStepID
                lbempid.InnerText = dt.Rows(0)("emp_ID").ToString()
                lbname.InnerText = fullname
                lbPosition.InnerText = dt.Rows(0)("position").ToString()
                lbQualify.InnerText = dt.Rows(0)("Qualification").ToString()
                lbDiv.InnerText = dt.Rows(0)("division").ToString()
                lbDept.InnerText = dept
                lbSection.InnerText = section
                lbJob.InnerText = dt.Rows(0)("job_name").ToString()
                lbStep.InnerText = step_id
                ' The grade summary is read from the first row of this query.
                Dim dt1 = New Db().GetDatable(New Data().StrRptPersonalGrade(Dv1, EmpID1))
                lbScore.InnerText = dt1.Rows(0)("score").ToString()
                lbScoreMain.InnerText = dt1.Rows(0)("score_main").ToString()
                lbGrade.InnerText = dt1.Rows(0)("grade").ToString()
                lbGradeNext.InnerText = dt1.Rows(0)("grade_nextyear").ToString()
                lbObjTestPer.InnerText = dt1.Rows(0)("Percent_objectiveTest").ToString() + "%"
                ' A value of "1" shows the first text, any other non-null value shows the second,
                ' and DBNull shows nothing. The same rule applies to interview below.
                lbObjTest.InnerText = If(dt1.Rows(0)("objectiveTest").ToString() = "1", "ผ่าน", If(dt1.Rows(0)("objectiveTest") IsNot DBNull.Value, "ไม่ผ่าน", ""))
                lbInterviewPer.InnerText = dt1.Rows(0)("Percent_interview").ToString() + "%"
                lbInterview.InnerText = If(dt1.Rows(0)("interview").ToString() = "1", "ผ่าน", If(dt1.Rows(0)("interview") IsNot DBNull.Value, "ไม่ผ่าน", ""))

                'Set Method
                '--------------------------------------------------------------------'
                Dim dt2 = New Db().GetDatable(New Data().StrGetRptPersonalMethodThisyear(Dv1, EmpID1, step_id))
                Dim dt4 = New Db().GetDatable(New Data().StrGetRptPersonalMethodNextyear(Dv1, EmpID1))

                ' Builds one row per method for this year, plus a final totals row.
                Dim NewdtMethod As New DataTable()
                NewdtMethod.Columns.Add("Name", GetType(String))
                NewdtMethod.Columns.Add("Method", GetType(String))
                NewdtMethod.Columns.Add("Last_Year", GetType(Integer))
                NewdtMethod.Columns.Add("Last_YearPer", GetType(String))
                NewdtMethod.Columns.Add("Next_Year", GetType(Integer))
                NewdtMethod.Columns.Add("Next_YearPer", GetType(String))
                For i = 0 To dt2.Rows.Count - 1
                    Dim row As DataRow = NewdtMethod.NewRow()
                    row("Name") = dt2.Rows(i)("method_id").ToString()
                    row("Method") = dt2.Rows(i)("p_method_name").ToString()
                    row("Last_Year") = dt2.Rows(i)("this_Year")
                    ' The share of this year's total is rounded up. For example, 3 out of a total
                    ' of 7 gives 42.857, which becomes "43%".
                    row("Last_YearPer") = Math.Ceiling(((dt2.Rows(i)("this_Year") / dt2.Compute("SUM(this_year)", "")) * 100)) & "%"


                    Dim methodid = dt2.Rows(i)("f_method_id").ToString()
                    ' The filter matches this method's f_method_id in the next-year rows. When no
                    ' row matches, Compute returns DBNull and the method counts as 0.
                    Dim sumMethod = dt4.Compute("SUM(score)", "f_method_id ='" & methodid & "'")  ' Sum This value
                    Dim sumnext = dt4.Compute("SUM(score)", "") ' Sum next_year


                    row("Next_Year") = If(sumMethod IsNot DBNull.Value, CInt(sumMethod), 0)
                    ' The method's share of the next-year total is rounded up; for example, 5 of
                    ' 12 gives 41.67, which becomes "42%". When dt4 has no rows, sumnext is DBNull
                    ' and the text is "0%".
                    row("Next_YearPer") = If(sumnext Is DBNull.Value, 0, Math.Ceiling(((If(sumMethod IsNot DBNull.Value, CInt(sumMethod), 0) / sumnext) * 100))) & "%"
                    NewdtMethod.Rows.Add(row)
                Next
                ' The totals row leaves the name, method and percentage columns blank and carries
                ' only the two sums.
                Dim rowall2 As DataRow = NewdtMethod.NewRow()
                rowall2("Name") = ""
                rowall2("Method") = ""
                rowall2("Last_Year") = dt2.Compute("SUM(this_year)", "")
                rowall2("Last_YearPer") = ""
                rowall2("Next_Year") = dt4.Compute("SUM(score)", "") 'total
                rowall2("Next_YearPer") = ""
                NewdtMethod.Rows.Add(rowall2)
                GvMethod.DataSource = NewdtMethod
                GvMethod.DataBind()
                '-------------------------------------------------------------------------------'
                'Special
                Dim dt5 = New Db().GetDatable(New Data().StrRptPersonalSpecial(EmpID1))
                GvSpecial.DataSource = dt5
                GvSpecial.DataBind()

                'Review
                Dim dt6 = New Db().GetDatable(New Data().StrGetInterview(EmpID1, step_id))
                GvInterview.DataSource = dt6
                GvInterview.DataBind()
                ' Cells in the first column of the interview grid that hold the same text in
                ' consecutive rows are merged into one spanning cell.
                MergeRows(GvInterview)
                'Set History
                Dim dt7 = New Db().GetDatable(New Data().StrUpgradeLongTerm(EmpID1))
                ' Up to five history rows fill the fixed label sets 1 to 5, in query order. Any
                ' rows after the fifth are not shown.
                If dt7.Rows.Count <> 0 Then
                    lbYear1.InnerText = dt7.Rows(0)("year").ToString()
                    lbStep1.InnerText = dt7.Rows(0)("step").ToString()
                    lbGrade1.InnerText = dt7.Rows(0)("grade").ToString()
                    lbLevel1.InnerText = dt7.Rows(0)("Qualification").ToString()
                    lbPosition1.InnerText = dt7.Rows(0)("position").ToString()
                End If

                If dt7.Rows.Count > 1 Then
                    lbYear2.InnerText = dt7.Rows(1)("year").ToString()
                    lbStep2.InnerText = dt7.Rows(1)("step").ToString()
                    lbGrade2.InnerText = dt7.Rows(1)("grade").ToString()
                    lbLevel2.InnerText = dt7.Rows(1)("Qualification").ToString()
                    lbPosition2.InnerText = dt7.Rows(1)("position").ToString()
                End If
                If dt7.Rows.Count > 2 Then
                    lbYear3.InnerText = dt7.Rows(2)("year").ToString()
                    lbStep3.InnerText = dt7.Rows(2)("step").ToString()
                    lbGrade3.InnerText = dt7.Rows(2)("grade").ToString()
                    lbLevel3.InnerText = dt7.Rows(2)("Qualification").ToString()
                    lbPosition3.InnerText = dt7.Rows(2)("position").ToString()
                End If
                If dt7.Rows.Count > 3 Then
                    lbYear4.InnerText = dt7.Rows(3)("year").ToString()
                    lbStep4.InnerText = dt7.Rows(3)("step").ToString()
                    lbGrade4.InnerText = dt7.Rows(3)("grade").ToString()
                    lbLevel4.InnerText = dt7.Rows(3)("Qualification").ToString()
                    lbPosition4.InnerText = dt7.Rows(3)("position").ToString()
                End If
                If dt7.Rows.Count > 4 Then
                    lbYear5.InnerText = dt7.Rows(4)("year").ToString()
                    lbStep5.InnerText = dt7.Rows(4)("step").ToString()
                    lbGrade5.InnerText = dt7.Rows(4)("grade").ToString()
                    lbLevel5.InnerText = dt7.Rows(4)("Qualification").ToString()
                    lbPosition5.InnerText = dt7.Rows(4)("position").ToString()

                End If

                '----------------------------Approve List-------------------'
                BindGridViewStatus(EmpID1, year, ChckNewReq)
                Databindings1() ' bind Data for Sent form to selelct
                Databindings2() ' Load Employee Nex

        End If

    End Sub
    Private Function GetID() As String
        Dim ActiveID As String = If(System.Web.HttpContext.Current.User?.Identity.Name, "")
        'Strip out the domain name portion of ActiveID
        Dim Index As Integer = ActiveID.LastIndexOf("\")
        Return ActiveID.Substring(Index + 1)
    End Function
    ''' <summary>
    ''' The flow key is the employee ID and year joined by a dash, for example "1001-2024". For a
    ''' new request the grid is rebuilt with the Process values only, and only the first row gets
    ''' the signed-in user's name and position.
    ''' </summary>
    Private Sub BindGridViewStatus(EmpID As String, year As Integer, newRequest As Boolean)
        Dim FlowID As String = EmpID & "-" & year
        Dim dt As DataTable = New Db().GetDatable(New Data().StrGetFlowStatusDetail(FlowID, 1))
        Dim dt_new As New DataTable()
        If newRequest Then
            Dim userData As DataTable = (New Db().GetDatable(New Data().StrGetUser(GetID())))
            dt_new.Columns.Add("Process", GetType(String))
            dt_new.Columns.Add("Name", GetType(String))
            dt_new.Columns.Add("position", GetType(String))
            dt_new.Columns.Add("Action", GetType(String))
            dt_new.Columns.Add("time", GetType(String))
            For i = 0 To dt.Rows.Count - 1
                Dim row As DataRow = dt_new.NewRow()
                row("Process") = dt.Rows(i)("Process").ToString()
                If i = 0 Then
                    row("Name") = userData.Rows(i)("name_en").ToString()
                    row("position") = userData.Rows(i)("position").ToString()
                End If

                dt_new.Rows.Add(row)
            Next
            dt = dt_new
        End If

        GridViewStatus.DataSource = dt
        GridViewStatus.DataBind()
        MergeRows(GridViewStatus)
    End Sub
    ''' <summary>
    ''' Walks from the second-to-last row upward and compares each first cell with the one below it.
    ''' For three rows A, A, A, row 1 gets span 2 and row 2 is hidden, then row 0 gets span 3 and
    ''' row 1 is hidden. Going bottom-up lets the spans add up.
    ''' </summary>
    Private Sub MergeRows(gv As GridView)
        For rowIndex As Integer = gv.Rows.Count - 2 To 0 Step -1
            Dim row As GridViewRow = gv.Rows(rowIndex)
            Dim previousRow As GridViewRow = gv.Rows(rowIndex + 1)

            If row.Cells(0).Text = previousRow.Cells(0).Text Then

                row.Cells(0).RowSpan = If(previousRow.Cells(0).RowSpan < 2, 2, previousRow.Cells(0).RowSpan + 1)
                previousRow.Cells(0).Visible = False
            End If
        Next
    End Sub
    Protected Sub GridViewStatus_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles GridViewStatus.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            ' Colours the fourth column by its text: "Approved" in green, and "Next" in red on
            ' yellow.
            Dim statusCell As TableCell = e.Row.Cells(3) ' Status column

            If statusCell.Text = "Approved" Then
                statusCell.ForeColor = System.Drawing.Color.Green
            End If

            If statusCell.Text = "Next" Then
                statusCell.ForeColor = System.Drawing.Color.Red
                statusCell.BackColor = System.Drawing.Color.Yellow
            End If
        End If
    End Sub
    ''' <summary>
    ''' Removes the clicked row from the chosen-approver list by grid index. AcceptChanges drops the
    ''' deleted row from Rows, so the grid indexes keep matching the table indexes on the next
    ''' delete.
    ''' </summary>
    Protected Sub GridView1_RowDeleting(sender As Object, e As GridViewDeleteEventArgs)
        If Me.ViewState("DataTable1") IsNot Nothing Then
            Dim dtList As DataTable = DirectCast(Me.ViewState("DataTable1"), DataTable)

            ' Remove the selected row from the DataTable
            If e.RowIndex >= 0 And e.RowIndex < dtList.Rows.Count Then
                dtList.Rows(e.RowIndex).Delete()
                dtList.AcceptChanges() ' Commit the changes

                ' Save the updated DataTable to ViewState
                Me.ViewState("DataTable1") = dtList

                ' Re-bind the GridView to show the updated data
                GridView1.DataSource = dtList
                GridView1.DataBind()
            End If
        Else
            ' If no DataTable in ViewState, show a message
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), "alert", "alert('No data available to delete.');", True)
        End If

    End Sub
    ''' <summary>
    ''' Binds the chosen-approver list, or an empty table with the same columns. Below step 3 submit
    ''' is enabled only when at least one approver is listed; at step 3 the button state is left
    ''' untouched.
    ''' </summary>
    Private Sub Databindings1()
        ' Get or initialize the DataTable
        Dim dt As DataTable = DirectCast(Me.ViewState("DataTable1"), DataTable)
        If dt Is Nothing Then
            ' Initialize with default columns if necessary
            dt = CreateEmptyDataTable()
        End If

        ' Bind the DataTable to the GridView
        GridView1.DataSource = dt
        GridView1.DataBind()
        ' Control BtnSubmit enabled state
        If LbiStep.Text <> 3 Then
            If GridView1.Rows.Count = 0 Then
                BtnSubmit.Enabled = False
            Else
                BtnSubmit.Enabled = True
            End If
        End If

    End Sub
    ''' <summary>
    ''' Shows the default candidate list cached by Page_Load. LnkRefresh uses it to undo a search.
    ''' </summary>
    Private Sub Databindings2()
        Dim dt As DataTable = DirectCast(Me.ViewState("DataDefault1"), DataTable)
        If dt Is Nothing Then
            '   Initialize with default columns if necessary
            dt = CreateEmptyDataTable()
        End If
        GVEmp.DataSource = dt
        GVEmp.DataBind()
    End Sub

    ''' <summary>
    ''' The column set matches what BtnSend reads (emp_id, name_en, email_new). DataRow column
    ''' lookup ignores case, so "emp_id" finds "emp_ID".
    ''' </summary>
    Private Function CreateEmptyDataTable() As DataTable
        Dim dt As New DataTable()
        dt.Columns.Add("emp_ID", GetType(String))
        dt.Columns.Add("name_en", GetType(String))
        dt.Columns.Add("section", GetType(String))
        dt.Columns.Add("Position", GetType(String))
        dt.Columns.Add("email_new", GetType(String))
        Return dt
    End Function
    ''' <summary>
    ''' Switching to approve discards any chosen approvers, including a send-back list copied in by
    ''' reject. Rebinding then disables submit below step 3 until an approver is added.
    ''' </summary>
    Protected Sub RdApprove_CheckedChanged(sender As Object, e As EventArgs) Handles RdApprove.CheckedChanged
        If RdApprove.Checked Then
            ' Clear DataTable1 from ViewState
            Me.ViewState("DataTable1") = Nothing
            Me.ViewState("DataTable1") = CreateEmptyDataTable()
            ' Clear GridView1
            Call Databindings1()
            If LbiStep.Text <> 3 Then
                dvEmpSearch.Visible = True
            End If

        End If
    End Sub

    Protected Sub RdReject_CheckedChanged(sender As Object, e As EventArgs) Handles RdReject.CheckedChanged
        If RdReject.Checked Then
            ' Load DataTable2 into DataTable1
            Me.ViewState("DataTable1") = Me.ViewState("DataTable2")
            Call Databindings1()
            dvEmpSearch.Visible = False


        End If
    End Sub
    ''' <summary>
    ''' Saves the decision and moves the flow on. Approve records action 2 and advances one step
    ''' (step 2 becomes 3); reject records action 3 and returns to step 1. Pending rows are then
    ''' written for each recipient, and they are emailed.
    ''' </summary>
    Protected Sub BtnSend_Click(sender As Object, e As EventArgs) Handles BtnSend.Click

        'Update Emp
        Dim EmpID As String = lbempid.InnerText
        Dim dv = lbDiv.InnerText
        Dim stepNow = LbiStep.Text
        Dim Ayear = LbAppYear.Text
        Dim userData As DataTable = (New Db().GetDatable(New Data().StrGetUser(GetID())))
        Dim MyName = userData.Rows(0)("name_en").ToString()
        Dim MyEmpID = userData.Rows(0)("emp_ID").ToString()
        Dim FlowID = EmpID & "-" & Ayear
        Dim ApproveStep = 2 ' Approve & Reviewer
        ' Formatting with en-US fixes the Gregorian calendar and the digit style, whatever the
        ' server's culture.
        Dim timeA As String = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", New System.Globalization.CultureInfo("en-US"))
        Dim dt As DataTable
        If RdReject.Checked Then
            'Revived form back to the first step
            ApproveStep = 3
            dt = Me.ViewState("DataTable2")
        Else 'Apprve
            dt = Me.ViewState("DataTable1")
        End If
        Dim myDb = New Db()
        Dim data1 = New Data()
        ' stepNow is label text; VB converts it to a number for the addition, so "2" + 1 gives 3.
        Dim NextStep As Integer = stepNow + 1
        If RdReject.Checked Then
            NextStep = 1
        End If
        ' The order is: save the step change, clear and rewrite this user's row for the current
        ' step, update the latest step, then clear the next step's rows before the loop below
        ' writes them.
        myDb.SaveApprove(lbempid.InnerText, lbDiv.InnerText, Ayear, stepNow, NextStep)


        ' Del old Record 
        myDb.DeleteRecord(data1.DeleteFlowApproveTimestamp(FlowID, stepNow, 1))
        '---------'
        myDb.SaveApproveTimstamp(FlowID, EmpID, Ayear, stepNow, MyEmpID, MyName, ApproveStep, timeA, txtComment.Value)
        myDb.UpdateLasted(EmpID, Ayear, NextStep)

        ' Del old Record 
        myDb.DeleteRecord(data1.DeleteFlowApproveTimestamp(FlowID, NextStep, 1))
        '-----------'
        Dim MailList As ArrayList = New ArrayList()
        ' On approve at step 3 no recipient rows are written and no mail is sent. Reject always
        ' writes them. Recipients whose email is "-" still get a pending row, but no mail.
        If stepNow <> 3 OrElse RdReject.Checked Then
            For i = 0 To dt.Rows.Count - 1
                Dim nextEmpID = dt.Rows(i)("emp_id").ToString()
                Dim fullname = dt.Rows(i)("name_en").ToString()
                Dim eMail = dt.Rows(i)("email_new").ToString()
                myDb.SaveApproveTimstamp(FlowID, EmpID, Ayear, NextStep, nextEmpID, fullname, 1, Nothing, Nothing)
                If eMail <> "-" Then
                    MailList.Add(eMail)
                End If

            Next
        End If
        divGroupSubmit.Visible = False

        ' GridViewStatus Refresh
        BindGridViewStatus(EmpID, Ayear, False)
        ' Builds the subject line of the mail body, shaped as the ID and name followed by
        ' department/section/position.
        Dim name = $"{EmpID} {lbname.InnerText}   {lbDept.InnerText}/{lbSection.InnerText}/{lbPosition.InnerText}"

        'bind to Mail
        If MailList.Count <> 0 Then

            SendEmail(EmpID, name, dv, MailList)
        End If
    End Sub
    Protected Sub LnkRefresh_Click(sender As Object, e As EventArgs) Handles lnkRefresh.Click


        Databindings2()

    End Sub

    Protected Sub BtnBack_Click(sender As Object, e As EventArgs) Handles btnBack.Click
        Response.Redirect("ApproveList.aspx")
    End Sub
    ''' <summary>
    ''' Mails every address in mailList a link carrying the ID and dv query values that Page_Load
    ''' reads. The SMTP host comes from the SmtpHost app setting and is reached on port 25 without
    ''' SSL. Any exception is shown in LbErr instead of being thrown, so the saves done earlier in
    ''' BtnSend stay.
    ''' </summary>
    Public Sub SendEmail(empID As String, name As String, div As String, mailList As ArrayList)
        Try
            ' Get the root URL
            Dim rootUrl As String = GetHostURL()
            ' Create the full link to the Approve page
            Dim approveUrl As String = $"{rootUrl}/approve?Appv=1&ID={empID}&dv={div}"
            ' Create the SmtpClient object with the mail server settings
            Dim smtp As New SmtpClient(System.Configuration.ConfigurationManager.AppSettings("SmtpHost"))
            smtp.Port = 25
            smtp.EnableSsl = False

            ' Build the mail message
            Dim msg As New MailMessage()
            msg.From = New MailAddress("RenteVia@company.example")
            ' Loop through the mailList and add recipients
            For Each recipientView As String In mailList
                msg.To.Add(recipientView)
            Next
            msg.Subject = "J-CoM การแจ้งเตือนเพื่ออนุมัติเอกสาร"


            ' Create the email body with a link to the Approve page
            msg.Body = "<html><body>เรียนผู้ใช้งาน,<br><br>คุณมีเอกสารที่ต้องอนุมัติ <br>" +
                           $"ของ {name} <br><br>" +
                           "กรุณาคลิกที่ลิงก์ด้านล่างเพื่อเข้าไปอนุมัติเอกสาร:<br>" +
                           $"<a href='{approveUrl}'>Go To J-CoM online</a><br><br>" +
                           "ขอขอบคุณ,<br>J-CoM</body></html>"

            msg.IsBodyHtml = True ' Enable if using HTML content
            ' Send the email
            smtp.Send(msg)
            msg.Dispose()
            smtp.Dispose()
        Catch ex As Exception
            LbErr.Text = "Error: " & ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Searches employees by the search text within the user's own division, with no department and
    ''' level 0. The result replaces the candidate grid until LnkRefresh restores the default list.
    ''' </summary>
    Private Sub LnkFill_Click(sender As Object, e As EventArgs) Handles LnkFill.Click
        Dim div As String
        div = LbMyDiv.Text
        Dim dept As String = Nothing
        Dim level As Integer = 0
        Dim dt As DataTable = (New Db().GetDatable(New Data().StrSearchEMP(txtSearch.Text, div, dept, level)))
        GVEmp.DataSource = dt
        GVEmp.DataBind()
    End Sub
    ''' <summary>
    ''' The command argument is the row index in GVEmp, and the ID comes from DataKeys. The other
    ''' fields are taken from the rendered cells 1 to 4 of that row.
    ''' </summary>
    Protected Sub GVEmp_RowCommand(sender As Object, e As GridViewCommandEventArgs)
        If e.CommandName = "Add" Then
            Dim rowIndex As Integer = Convert.ToInt32(e.CommandArgument)
            Dim emp_ID As String = GVEmp.DataKeys(rowIndex).Value.ToString() ' GVEmp has DataKeys for emp_ID

            ' Initialize the DataTable in ViewState if not already initialized
            Dim dt As DataTable
            ' Creates the chosen-approver list on first use, with the same columns as
            ' CreateEmptyDataTable.
            If Me.ViewState("DataTable1") Is Nothing Then
                dt = New DataTable()
                dt.Columns.Add("emp_ID", GetType(String))
                dt.Columns.Add("name_en", GetType(String))
                dt.Columns.Add("Section", GetType(String))
                dt.Columns.Add("Position", GetType(String))
                dt.Columns.Add("email_new", GetType(String))
                Me.ViewState("DataTable1") = dt
            Else
                dt = DirectCast(Me.ViewState("DataTable1"), DataTable)
            End If

            ' Check if the emp_ID already exists in the DataTable
            Dim existingRow As DataRow() = dt.Select("emp_ID = '" & emp_ID & "'")

            If existingRow.Length = 0 Then
                ' Add the employee data to the DataTable if it does not exist
                Dim row As GridViewRow = GVEmp.Rows(rowIndex)
                Dim fullName As String = row.Cells(1).Text ' name is in cell 1
                Dim section As String = row.Cells(2).Text ' section is in cell 2
                Dim Position As String = row.Cells(3).Text
                Dim email_new As String = row.Cells(4).Text
                Dim newRow As DataRow = dt.NewRow()
                newRow("emp_ID") = emp_ID
                newRow("name_en") = fullName
                newRow("Section") = section
                newRow("Position") = Position
                newRow("email_new") = email_new
                dt.Rows.Add(newRow)

                ' Update the ViewState with the modified DataTable
                Me.ViewState("DataTable1") = dt
                ' Rebinding through Databindings1 also re-enables submit once the list has a row.
                Call Databindings1()
            Else
                ' Display a message to the user if the employee already exists
                ScriptManager.RegisterStartupScript(Me, Me.GetType(), "alert", "alert('already exists!');", True)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Checks the request before asking for confirmation. For a record that is not new, no row in
    ''' the user's flow query means it is treated as already handled: an alert is shown and the page
    ''' reloads. Otherwise the client-side confirmAction is run.
    ''' </summary>
    Protected Sub BtnSubmit_Click(sender As Object, e As EventArgs) Handles BtnSubmit.Click

        Dim NewReq As Boolean = ChckNew.Checked
        Dim EmpID = lbempid.InnerText
        Dim AppYear = LbAppYear.Text
        Dim MyEmpID = LbMyEmp.Text
        Dim dt As DataTable
        If Not NewReq Then
            dt = New Db().GetDatable(New Data().StrGetFlowStatusListMy(MyEmpID, EmpID, AppYear)) 'my Record already Send
            If dt.Rows.Count = 0 Then
                ScriptManager.RegisterStartupScript(Me, Me.GetType(), "alert", "alert('empID: " & EmpID & " already approved!'); window.location.href=window.location.href;", True)
                Return
            End If
        End If
        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "confirmAction", "confirmAction();", True)

    End Sub
    Protected Sub BtnReCall_Click(sender As Object, e As EventArgs) Handles BtnReCall.Click
        ' Only asks for client-side confirmation; the recall itself is done in BtnDelete_Click.
        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "confirmActionDel", "confirmActionDel();", True)
    End Sub


    ''' <summary>
    ''' Deletes the online approval for this employee, division and year. Reassigning location.href
    ''' to itself reloads the page as a fresh request, so Page_Load rebuilds everything.
    ''' </summary>
    Protected Sub BtnDelete_Click(sender As Object, e As EventArgs) Handles BtnDelete.Click
        Dim myDb = New Db()
        ' Del old Record 
        myDb.DeleteApporveOnline(lbempid.InnerText, lbDiv.InnerText, LbAppYear.Text)
        Dim script As String = "window.location.href=window.location.href;"
        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "RefreshPage", script, True)
    End Sub
End Class
