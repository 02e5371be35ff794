Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class AssessmentTests
    ''' <summary>Chooses a method for the question on grid row n (0-based) with a delta postback.</summary>
    Friend Shared Function ChooseMethod(b As Browser, row As Integer, method As String) As String
        ' The +2 follows GridView's naming of data rows after the header row, so row 0 becomes
        ' GvEva$ctl02$DDLReason and row 3 becomes ctl05; FieldName then finds the full key, with
        ' its page prefixes, among the fields the last response held.
        Dim name = b.FieldName("GvEva$ctl" & (row + 2).ToString("00") & "$DDLReason")
        b.SetField(name, method)
        ' The drop-down itself is the event target, as its automatic postback would post it, and
        ' the returned delta is what callers check for counts, grade and alerts.
        Return b.AsyncPostBack("UpdatePanel4", name)
    End Function

    <Fact>
    Public Sub StatusWithoutGradeShowsRedStampsAndWhiteTracker()
        ' Every save of E007 in this file stops at a validation message, so its status never gets
        ' a stamp, whatever order the tests run in.
        Dim b As New Browser("E007")
        b.Get("/AssessmentList")
        Assert.Matches("LbUpdate1"" style=""color:Red;"">Not updated", b.Html)
        Assert.Matches("LbUpdate2"" style=""color:Red;"">Not updated", b.Html)
        Assert.Matches("PnRequest"" style=""background-color:White;", b.Html)
        Assert.Contains("value=""Request""", b.Html)
        ' btn1 is posted as an event target rather than as a button, and AsyncPostBack leaves the
        ' delta in b.Html, so the next assertion finds the window.open script there.
        b.AsyncPostBack("ctl00$MainContent$UpdatePanel3", "ctl00$MainContent$btn1")
        Assert.Contains("window.open('http://127.0.0.1:8080/Assessment', '_blank');", b.Html)
    End Sub

    <Fact>
    Public Sub LoadShowsProfileQuestionsAndCriteria()
        Dim b As New Browser("E001")
        b.Get("/Assessment")
        Assert.Equal("Somchai Jaidee", b.Text("lbname"))
        ' FactoryYear counts months 1 to 3 toward the previous year, so the page year can differ
        ' from the calendar year that Txt_Year1 checks below.
        Assert.Equal(Browser.FactoryYear().ToString(), b.Text("LbYear"))
        Assert.Equal("ST3", b.Field("DDLStep"))
        Assert.Equal("J01", b.Field("DDLJob"))
        ' Four questions are listed for ST3 with J01, and two of them belong to the main subject.
        Assert.Equal("4", b.Text("lbTTL"))
        Assert.Equal("2", b.Text("tsMainAll"))
        ' Questions of the job's main subject (S31) are marked red.
        Assert.Matches("<td style=""color:Red;"">Q3111 Plans the line set-up</td>", b.Html)
        Assert.Matches("<td>Q3211 Fills in check sheets</td>", b.Html)
        ' With nothing answered, both the overall and the main ratio are 0, which gives grade D.
        Assert.Equal("Total = 0/4 : 0%(D) Main = 0/2 : 0%(D)", b.Text("TsCriGade"))
        Assert.Equal(CStr(Date.Now.Year), b.Field("Txt_Year1"))
        ' The search filters the grid.
        b.SetField("TxtSearch", "S32")
        ' The delta reports 2 of the 4 questions as visible after filtering on S32.
        Assert.Contains("id=""lbFilter"">2/4<", b.AsyncPostBack("UpdatePanel4", "BtnSearch"))
        ' "Send for approval" goes to the Approve page.
        Assert.Contains("pageRedirect||http://127.0.0.1:8080/Approve|", b.AsyncPostBack("UpdatePanel7", "BtnSendApprove", isButton:=True))
    End Sub

    <Fact>
    Public Sub ChoosingMethodsRecomputesCountsAndGrade()
        Dim b As New Browser("E007")
        b.Get("/Assessment")
        ' E007 is at ST1 with job J01, which has no main subject there.
        Assert.Equal("2", b.Text("lbTTL"))
        ' E007 has 2 questions, so one answer gives 1/2 = 50% (C) and two give 100% (A); with no
        ' main subject, the main part shows Nothing.
        Dim delta = ChooseMethod(b, 0, "P1")
        Assert.Contains("Total = 1/2 : 50%(C)- Main = Nothing", delta)
        Assert.Matches("id=""tsGrade"">C<", delta)
        delta = ChooseMethod(b, 1, "P2")
        Assert.Contains("Total = 2/2 : 100%(A)", delta)
        Assert.Matches("id=""tsGrade"">A<", delta)
        ' Reset takes the method off again.
        delta = b.AsyncPostBack("UpdatePanel4", "GvEva$ctl03$LnkReset")
        ' Resetting ctl03 (row 1) takes the count back to 1/2; b.Html holds that delta.
        Assert.Contains("Total = 1/2 : 50%(C)", b.Html)
        ' Changing the step lists that step's questions.
        b.SetField("DDLStep", "ST3")
        b.AsyncPostBack("UpdatePanel5", "DDLStep")
        ' The grid is rebound for ST3 and its 4 questions.
        Assert.Equal("4", b.Text("lbTTL"))
    End Sub

    <Fact>
    Public Sub MainSubjectsBoundTheGrade()
        Dim b As New Browser("E001")
        b.Get("/Assessment")
        ' Both general questions (S32) done: 50% overall but 0% of the main subject.
        ChooseMethod(b, 2, "P1")
        Dim delta = ChooseMethod(b, 3, "P1")
        Assert.Contains("Total = 2/4 : 50%(C) Main = 0/2 : 0%(D)", delta)
        Assert.Matches("id=""tsGrade"">D<", delta)
        ' Answering the two main rows as well gives 4/4 and 2/2, so both parts and the grade
        ' become A.
        ChooseMethod(b, 0, "P1")
        delta = ChooseMethod(b, 1, "P1")
        Assert.Contains("Total = 4/4 : 100%(A) Main = 2/2 : 100%(A)", delta)
        Assert.Matches("id=""tsGrade"">A<", delta)
        ' A search or a change of job keeps the methods chosen so far.
        b.SetField("TxtSearch", "S32")
        b.AsyncPostBack("UpdatePanel4", "BtnSearch")
        ' The answered count stays at 4 while the search hides two rows, so it is counted from the
        ' kept choices rather than from the visible grid.
        Assert.Equal("4", b.Text("lbTestOK"))
        b.SetField("DDLJob", "J02")
        b.AsyncPostBack("UpdatePanel5", "DDLJob")
        Assert.Equal("4", b.Text("lbTestOK"))
    End Sub

    <Fact>
    Public Sub SpecialAbilitiesAlertOnDuplicateAndAddAndRemove()
        Dim b As New Browser("E007")
        b.Get("/Assessment")
        b.SetField("DDLSpecial", "SP1")
        Dim delta = b.AsyncPostBack("UpdatePanel2", "BtnAddRowSpecial")
        Assert.Contains("<td>SP1 Forklift</td>", delta)
        b.SetField("DDLSpecial", "SP1")
        delta = b.AsyncPostBack("UpdatePanel2", "BtnAddRowSpecial")
        Assert.Equal("already exists!", Browser.Alert(delta))
        b.SetField("DDLSpecial", "--Select--")
        delta = b.AsyncPostBack("UpdatePanel2", "BtnAddRowSpecial")
        Assert.Equal("Please select a special ability.", Browser.Alert(delta))
        ' Delete$0 is the GridView command argument for removing the first row.
        delta = b.AsyncPostBack("UpdatePanel2", "GvSpecial", "Delete$0")
        Assert.DoesNotContain("<td>SP1 Forklift</td>", delta)
    End Sub

    Private Shared Function Save(b As Browser) As String
        ' Returns only the alert text of the save response, or Nothing if the response raises no
        ' alert.
        Return Browser.Alert(b.AsyncPostBack("UpdatePanel7", "BtnSave", isButton:=True))
    End Function

    Friend Shared Sub FillRecords(b As Browser)
        ' Each box gets its own name plus " text", so a later reload can check a known value, as
        ' done for Txt_Approver.
        For Each box In {"Txt_GeneralRec", "Txt_RecordManeger", "Txt_RecordCommittee", "Txt_Certifier", "Txt_Approver", "Txt_Committee"}
            b.SetField(box, box & " text")
        Next
    End Sub

    <Fact>
    Public Sub SaveValidatesInOrder()
        Dim b As New Browser("E007")
        b.Get("/Assessment")
        ' Each save stops at the first rule it breaks, so the fields are fixed one at a time to
        ' expose the next message in order: job, step, questions, records, then the five-year
        ' plan.
        b.SetField("DDLJob", "--Select--")
        Assert.Equal("Please save for indentify Job", Save(b))
        b.SetField("DDLJob", "J01")
        b.SetField("DDLStep", "--Select--")
        Assert.Equal("Please save for indentify Step", Save(b))
        b.SetField("DDLStep", "ST1")
        Assert.Equal("กรุณาทำแบบคำถามก่อนการบันทึก", Save(b))
        ChooseMethod(b, 0, "P1")
        Assert.Equal("กรอกข้อมูลไม่ครบถ้วน", Save(b))
        FillRecords(b)
        b.SetField("Txt_Committee", "")
        ' Leaving a single record box empty is enough to fail.
        Assert.Equal("กรอกข้อมูลไม่ครบถ้วน", Save(b))
        ' A year of the five-year plan left empty stops the save before anything is written.
        FillRecords(b)
        ' The records are complete again here, so only the missing plan year can cause this
        ' message.
        b.SetField("Txt_Year3", "")
        Assert.Equal("กรอกข้อมูลไม่ครบถ้วน", Save(b))
    End Sub

    <Fact>
    Public Sub SaveWritesEverythingAndASecondSaveUpdatesAndDeletes()
        Dim b As New Browser("E009")
        b.Get("/Assessment")
        ChooseMethod(b, 0, "P1")
        ChooseMethod(b, 1, "P2")
        ChooseMethod(b, 2, "P1")
        ChooseMethod(b, 3, "P3")
        b.SetField("DDLGradeNext", "A+")
        ' The ratio drop-down posts back through UpdatePanel3, so the new value is held on the
        ' page before saving.
        b.SetField("GvUpgrade$ctl02$DDLRatio", "10")
        b.AsyncPostBack("UpdatePanel3", "GvUpgrade$ctl02$DDLRatio")
        b.SetField("DDLSpecial", "SP2")
        b.AsyncPostBack("UpdatePanel2", "BtnAddRowSpecial")
        ' These fill the first year of the five-year plan, which the reload below checks.
        b.SetField("DDLStep1", "ST4")
        b.SetField("DDLGrade1", "B")
        b.SetField("DDLQua1", "Bachelor")
        b.SetField("DDLPos1", "GL")
        FillRecords(b)
        Assert.Equal("บันทึกข้อมูลเรียบร้อย", Save(b))

        b.Get("/Assessment")
        ' The last-update stamp begins with today's date in yyyy-MM-dd format.
        Assert.StartsWith("Updated : " & Date.Now.ToString("yyyy-MM-dd"), b.Text("LbLastUpdate"))
        Assert.Equal("4", b.Text("lbTestOK"))
        Assert.Equal("P2", b.Field("GvEva$ctl03$DDLReason"))
        ' All 4 questions answered makes 100%, which gives grade A.
        Assert.Equal("A", b.Text("lbGrade"))
        Assert.Equal("A+", b.Field("DDLGradeNext"))
        Assert.Equal("10", b.Field("GvUpgrade$ctl02$DDLRatio"))
        Assert.Contains("<td>SP2 First aid</td>", b.Html)
        Assert.Equal("ST4", b.Field("DDLStep1"))
        Assert.Equal("GL", b.Field("DDLPos1"))
        Assert.Equal("Txt_Approver text", b.Field("Txt_Approver"))

        ' A second save updates the changed answer and deletes the cleared one.
        ChooseMethod(b, 0, "P3")
        ' ctl05 is row 3, so after this save 3 answers remain and row 0 now reads P3.
        b.AsyncPostBack("UpdatePanel4", "GvEva$ctl05$LnkReset")
        Assert.Equal("บันทึกข้อมูลเรียบร้อย", Save(b))
        b.Get("/Assessment")
        Assert.Equal("3", b.Text("lbTestOK"))
        Assert.Equal("P3", b.Field("GvEva$ctl02$DDLReason"))
        Assert.Equal("", b.Field("GvEva$ctl05$DDLReason"))

        ' A method chosen and reset before it was ever saved is skipped; the other reset row is deleted.
        ChooseMethod(b, 3, "P1")
        ' Row 3 was deleted by the previous save, so choosing and resetting it again leaves
        ' nothing to write, while row 2 (ctl04) was saved and is deleted, leaving 2 answers.
        b.AsyncPostBack("UpdatePanel4", "GvEva$ctl05$LnkReset")
        b.AsyncPostBack("UpdatePanel4", "GvEva$ctl04$LnkReset")
        Assert.Equal("บันทึกข้อมูลเรียบร้อย", Save(b))
        b.Get("/Assessment")
        Assert.Equal("2", b.Text("lbTestOK"))
        Assert.Equal("", b.Field("GvEva$ctl04$DDLReason"))

        ' The status page now shows the assessment stamp.
        b.Get("/AssessmentList")
        ' After a successful save, LbUpdate1 turns from the red "Not updated" to a black date
        ' stamp.
        Assert.Matches("LbUpdate1"" style=""color:Black;"">" & Date.Now.ToString("yyyy-MM-dd"), b.Html)
    End Sub
End Class
