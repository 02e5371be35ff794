' Shows the signed-in user's progress for the factory year on two forms and a three-stage request
' flow. On first load it looks up the user's row, then runs two queries whose first rows supply
' last-updated times. A button and its label turn red when their query returns nothing. Panel
' colours come from the flow's next step. The buttons open other pages in new browser windows
' through startup scripts.
Imports System.Web.UI

Public Class AssessmentList
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            BindStatusAll()
        End If
    End Sub
    Private Function GetID() As String
        Dim CurrentWinLoginID As String = If(System.Web.HttpContext.Current.User?.Identity.Name, "")
        ' The domain prefix is removed from the login name. A name without a backslash is kept
        ' whole.
        Return CurrentWinLoginID.Substring(CurrentWinLoginID.LastIndexOf("\") + 1)
    End Function
    Private Sub BindStatusAll()
        Dim dt As DataTable = New Db().GetDatable(New Data().StrGetUser(GetID))
        ' Without a user row nothing is bound, and labels, buttons and panels keep their markup
        ' state.
        If dt.Rows.Count = 0 Then Return
        Dim Division As String = dt.Rows(0).Item("division").ToString
        Dim Permission As String = dt.Rows(0).Item("permission").ToString
        Dim UserLevel As String = dt.Rows(0).Item("user_level").ToString
        Dim Step_id As String = dt.Rows(0).Item("step_id").ToString
        Dim EmpID As String = dt.Rows(0).Item("emp_ID").ToString
        ' CInt throws if the factory year is not numeric.
        Dim Year As Integer = CInt(Common.GetYearByFactory())
        Dim dtProcess As DataTable = New Db().GetDatable(New Data().StrGrade(EmpID, Division, Year, Step_id))
        Dim dtProcess2 As DataTable = New Db().GetDatable(New Data().StrGetObjectiveTest(EmpID, Year))

        If dtProcess.Rows.Count <> 0 Then
            ' Only the first row's "updated" value is shown, formatted as year-month-day and
            ' 24-hour time.
            LbUpdate1.Text = Format(dtProcess.Rows(0).Item("updated"), "yyyy-MM-dd HH:mm:ss")
        End If
        If dtProcess2.Rows.Count <> 0 Then
            LbUpdate2.Text = Format(dtProcess2.Rows(0).Item("updated"), "yyyy-MM-dd HH:mm:ss")
        End If
        ' Colours reset to black first, so red marks only the queries that returned no rows.
        btn1.ForeColor = Drawing.Color.Black
        btn2.ForeColor = Drawing.Color.Black
        LbUpdate1.ForeColor = Drawing.Color.Black
        LbUpdate2.ForeColor = Drawing.Color.Black

        Dim count_stepProcess As Integer = dtProcess.Rows.Count
        Dim count_Process As Integer = dtProcess2.Rows.Count
        If count_stepProcess = 0 Then
            LbUpdate1.ForeColor = Drawing.Color.Red
            btn1.ForeColor = Drawing.Color.Red
        End If
        If count_Process = 0 Then
            LbUpdate2.ForeColor = Drawing.Color.Red
            btn2.ForeColor = Drawing.Color.Red
        End If

        GetDotStatus(EmpID, Division, Year)

    End Sub
    Protected Sub Btn1_Click(sender As Object, e As EventArgs) Handles btn1.Click
        Dim url = Common.GetHostURL()
        Dim redirectUrl As String = String.Format("{0}/Assessment", url)
        ' The startup script opens the page in a new tab, and the postback page stays as it is.
        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "redirect", "window.open('" + redirectUrl + "', '_blank');", True)
    End Sub
    Protected Sub Btn2_Click(sender As Object, e As EventArgs) Handles btn2.Click
        Dim url = Common.GetHostURL()
        Dim redirectUrl As String = String.Format("{0}/Interview", url)
        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "redirect", "window.open('" + redirectUrl + "', '_blank');", True)
    End Sub

    ''' <summary>
    ''' Panels reset to white, then Step_next lights them in sequence. Earlier stages turn green and
    ''' the current one turns yellow. For example, "3" gives Request and Verify green, Approve
    ''' yellow and button text "View". "1" yellows only Request and sets "Request", and "4" makes
    ''' all three green. Any other value, or no row, leaves all panels white and the button text
    ''' unchanged.
    ''' </summary>
    Protected Sub GetDotStatus(EmpID As String, div As String, year As Integer)
        Dim dt As DataTable = New Db().GetDatable(New Data().StrGetFlowStatus(EmpID, div, year))
        PnRequest.BackColor = Drawing.Color.White
        PnVerify.BackColor = Drawing.Color.White
        PnApprove.BackColor = Drawing.Color.White
        If dt.Rows.Count > 0 Then
            Dim step_next As String = dt.Rows(0)("Step_next").ToString()
            Select Case step_next
                Case "1"
                    PnRequest.BackColor = Drawing.Color.Yellow
                    BtnRequest.Text = "Request"
                Case "2"
                    PnRequest.BackColor = Drawing.Color.Green
                    PnVerify.BackColor = Drawing.Color.Yellow
                    BtnRequest.Text = "View"
                Case "3"
                    PnRequest.BackColor = Drawing.Color.Green
                    PnVerify.BackColor = Drawing.Color.Green
                    PnApprove.BackColor = Drawing.Color.Yellow
                    BtnRequest.Text = "View"
                Case "4"
                    PnRequest.BackColor = Drawing.Color.Green
                    PnVerify.BackColor = Drawing.Color.Green
                    PnApprove.BackColor = Drawing.Color.Green
                    BtnRequest.Text = "View"
            End Select
        End If
    End Sub
    Protected Sub BtnRequest_Click(sender As Object, e As EventArgs) Handles BtnRequest.Click
        Dim url = Common.GetHostURL()
        Dim redirectUrl As String = String.Format("{0}/Approve", url)
        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "redirect", "window.open('" + redirectUrl + "', '_blank');", True)
    End Sub

    Protected Sub lnkRefresh_Click(sender As Object, e As EventArgs) Handles lnkRefresh.Click
        ' Reloads the whole page in the browser, which reruns the first-load binding.
        Dim script As String = "window.location.href=window.location.href;"
        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "RefreshPage", script, True)
    End Sub
End Class
