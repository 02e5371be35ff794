Imports Xunit

Public Class InterviewTests
    ''' <summary>
    ''' Posts the save button inside UpdatePanel7 as an async postback and returns only the alert
    ''' text from the response, so each assertion compares the message the user would see.
    ''' </summary>
    Private Shared Function Save(b As Browser) As String
        Return Browser.Alert(b.AsyncPostBack("UpdatePanel7", "BtnSave", isButton:=True))
    End Function

    <Fact>
    Public Sub SaveValidatesAndReplacesScoresAndExamination()
        ' The page reports this employee at step ST3, which is the step that makes the interview
        ' section required as well as the objective test.
        Dim b As New Browser("E001")
        b.Get("/Interview")
        Assert.Equal("ST3", b.Text("lbStep"))
        Assert.Contains("1. Explains the assembly standard", b.Html)
        ' An untouched form is rejected with the incomplete-data alert before anything is written.
        Assert.Equal("กรอกข้อมูลไม่ครบถ้วน", Save(b))
        b.SetField("Num_NumOfExam", "2")
        b.SetField("Num_Score", "45")
        b.SetField("Num_ObjPercent", "90")
        b.SetField("ObjectiveTest", "RadObjPass")
        ' At ST3 the interview part is required too.
        Assert.Equal("กรอกข้อมูลไม่ครบถ้วน", Save(b))
        b.SetField("Num_InterTTL", "17")
        b.SetField("Num_InterPercent", "85")
        b.SetField("Interview", "RadInterNoPass")
        ' Grid rows are addressed by their generated control names: ctl02 is the first data row
        ' and ctl03 the second, each with its own score box.
        b.SetField("GvInterview$ctl02$txtScore", "7.5")
        b.SetField("GvInterview$ctl03$txtScore", "9")
        Assert.Equal("บันทึกข้อมูลเรียบร้อย", Save(b))
        ' Saving again replaces the examination row and the scores.
        b.SetField("Num_Score", "46")
        ' Clearing the second score checks that a repeat save drops the earlier 9 rather than
        ' keeping it.
        b.SetField("GvInterview$ctl03$txtScore", "")
        Assert.Equal("บันทึกข้อมูลเรียบร้อย", Save(b))

        ' A fresh GET reloads from storage, so the checks below see what was saved, not the values
        ' still sitting in the posted form.
        b.Get("/Interview")
        ' Only the date part of the label is compared, so the time of day of the save does not
        ' matter.
        Assert.StartsWith("Updated : " & Date.Now.ToString("yyyy-MM-dd"), b.Text("LbLastUpdate"))
        Assert.Equal("46", b.Field("Num_Score"))
        Assert.Equal("RadObjPass", b.Field("ObjectiveTest"))
        Assert.Equal("RadInterNoPass", b.Field("Interview"))
        Assert.Equal("7.5", b.Field("GvInterview$ctl02$txtScore"))
        Assert.Equal("", b.Field("GvInterview$ctl03$txtScore"))
        ' The attachment button's response must carry a PDF path built from the employee ID.
        Assert.Contains("(2)%20Attachment/pdf/E001.pdf", b.AsyncPostBack("UpdatePanel1", "BtnAttachInterview"))

        ' A save that stops at the missing interview total writes no scores either.
        b.SetField("Num_InterTTL", "")
        ' Changing a score while the total is blank shows that validation stops the save before
        ' scores are written: after the rejected save the first row still reads 7.5.
        b.SetField("GvInterview$ctl02$txtScore", "3")
        Assert.Equal("กรอกข้อมูลไม่ครบถ้วน", Save(b))
        b.Get("/Interview")
        Assert.Equal("7.5", b.Field("GvInterview$ctl02$txtScore"))

        ' The objective test stamp shows on the status page.
        b.Get("/AssessmentList")
        Assert.Matches("LbUpdate2"" style=""color:Black;"">" & Date.Now.ToString("yyyy-MM-dd"), b.Html)
    End Sub

    <Fact>
    Public Sub InterviewIsHiddenAndNotRequiredAtST1()
        ' At this employee's step the interview fields are not rendered, so the objective-test
        ' fields alone are enough to save.
        Dim b As New Browser("E008")
        b.Get("/Interview")
        ' Checking the raw HTML for the field name proves the interview total input is absent, not
        ' merely empty.
        Assert.DoesNotContain("Num_InterTTL", b.Html)
        b.SetField("Num_NumOfExam", "1")
        b.SetField("Num_Score", "20")
        b.SetField("Num_ObjPercent", "40")
        b.SetField("ObjectiveTest", "RadObjNoPass")
        Assert.Equal("บันทึกข้อมูลเรียบร้อย", Save(b))
        b.Get("/Interview")
        Assert.Equal("RadObjNoPass", b.Field("ObjectiveTest"))
    End Sub
End Class
