' Lets a user pick a division and year and then view either a course grid or an activity grid,
' where row commands open PDF attachments in a new browser window. On first load it reads the
' current user, fills the division list, preselects the user's division, loads the year list and
' starts in course mode. The course and activity link buttons store the mode in HiddenField1, and
' LnkGo_Click reads that value to choose which query runs and which grid is bound.
Imports System.Drawing
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Class ReportActivity
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            Dim user As DataTable = GetUser()
            ' With no user row the page returns before filling any list, so the lists stay empty.
            If user.Rows.Count = 0 Then Return
            Dim div As String = user.Rows(0)("division").ToString
            ' Integer.Parse throws if the stored permission is not a whole number.
            Dim pm As Integer = Integer.Parse(user.Rows(0)("permission").ToString)
            Dim div1 As String = Nothing
            ' A pm of 4 or 0 leaves div1 Nothing; any other pm passes the user's division on to
            ' StrGetDiv.
            If pm = 4 Or pm = 0 Then
            Else
                div1 = div
            End If
            Dim dt As DataTable = New Db().GetDatable(New Data().StrGetDiv(div1))
            LoadDDList(DDLdiv, dt, "division", "division", Nothing, Nothing)

            ' Preselects the user's own division so that Load_ddlYear, which reads
            ' DDLdiv.SelectedValue, loads that division's years.
            DDLdiv.SelectedValue = div
            Load_ddlYear()
            FunctionChange("1", lnkCourse)
        End If
    End Sub
    Protected Sub DDLdiv_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles DDLdiv.SelectedIndexChanged
        ' Years are reloaded for a new division only while the year list is visible.
        If DDLYear.Visible = True Then
            Load_ddlYear()
        End If
    End Sub
    Private Sub Load_ddlYear()
        Dim div As String = DDLdiv.SelectedValue
        Dim dt As DataTable = New Db().GetDatable(New Data().StrGetYearAct2(div))
        Dim y As String = Nothing
        ' When no year rows come back, or the first row's year differs from the current year, y
        ' becomes the current four-digit year and is passed to LoadDDList; otherwise y stays
        ' Nothing.
        If dt.Rows.Count <> 0 Then
            If Not dt.Rows(0)("year") = Format(Now(), "yyyy") Then
                y = Format(Now(), "yyyy")
            End If
        Else
            y = Format(Now(), "yyyy")
        End If
        LoadDDList(DDLYear, dt, "year", "year", y, y)
    End Sub
    Protected Sub LnkGo_Click(sender As Object, e As EventArgs) Handles lnkGo.Click
        Dim div As String = DDLdiv.SelectedValue
        ' The selected year is converted to Integer even in course mode, so the year list needs a
        ' numeric selection.
        Dim y As Integer = DDLYear.SelectedValue

        ' The mode value comes from FunctionChange; any value other than "1" or "2" binds no grid.
        Select Case HiddenField1.Value
            Case "1"
                Dim dt As DataTable = New Db().GetDatable(New Data().StrSettingAct1(div))
                Go(gvCourse, dt)
            Case "2"
                Dim dt As DataTable = New Db().GetDatable(New Data().StrSettingAct2(div, y))
                Go(gvActivity, dt)
        End Select
    End Sub
    Private Sub Go(gv As GridView, dt As DataTable)
        gv.DataSource = dt
        gv.DataBind()
    End Sub
    <Obsolete>
    Protected Sub Gridview_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs)
        Dim div As String = DDLdiv.SelectedValue
        Dim at As String = e.CommandArgument.ToString()
        ' The division and command argument form the file path, which is JavaScript-escaped and
        ' registered as a startup script that opens the file after the postback.
        Dim str As String = "window.open('" + HttpUtility.JavaScriptStringEncode("http://intranet.example/RENTEVIA/rentevia/(2)%20Attachment/course/" + div + "/" + at + ".pdf") + "');"
        ScriptManager.RegisterStartupScript(Page, Me.GetType(), "OpenWindow", str, True)
    End Sub
    Protected Sub Gridview_RowCommand2(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs)
        Dim div As String = DDLdiv.SelectedValue
        Dim y As Integer = DDLYear.SelectedValue
        Dim at As String = e.CommandArgument.ToString()
        ' Activity files are named by year and argument: year Y and argument A give ".../Y_A.pdf"
        ' for Attach and ".../Y_A_Result.pdf" for Attach_Result.
        Dim path As String = "http://intranet.example/RENTEVIA/rentevia/(2)%20Attachment/activity/" + div + "/" + CStr(y) + "_" + at

        ' Command names other than these two register no script.
        If e.CommandName = "Attach" Then
            Dim str As String = "window.open('" + HttpUtility.JavaScriptStringEncode(path + ".pdf") + "');"
            ScriptManager.RegisterStartupScript(Page, Me.GetType(), "OpenWindow", str, True)
        ElseIf e.CommandName = "Attach_Result" Then
            Dim str As String = "window.open('" + HttpUtility.JavaScriptStringEncode(path + "_Result.pdf") + "');"
            ScriptManager.RegisterStartupScript(Page, Me.GetType(), "OpenWindow", str, True)
        End If
    End Sub
    Private Sub FunctionChange(hdfValue As String, lnk As LinkButton)
        ' Both buttons are reset to gray before the chosen one is shaded, so only one looks
        ' selected.
        lnkCourse.BackColor = ColorTranslator.FromHtml("#808080")
        lnkActivity.BackColor = ColorTranslator.FromHtml("#808080")

        HiddenField1.Value = hdfValue
        Dim u As String = DDLdiv.SelectedValue
        DDLdiv.SelectedValue = u
        ' Course mode hides the year and activity panels, and activity mode shows them while
        ' hiding the course panel.
        Select Case hdfValue
            Case "1"
                DivYear.Visible = False
                DivActivity.Visible = False
                DivCourse.Visible = True
            Case "2"
                DivYear.Visible = True
                DivActivity.Visible = True
                DivCourse.Visible = False
        End Select
        lnk.BackColor = ColorTranslator.FromHtml("darkgray")
    End Sub
    Private Sub LnkCourse_Click(sender As Object, e As System.EventArgs) Handles lnkCourse.Click
        FunctionChange("1", lnkCourse)
    End Sub
    Private Sub LnkActivity_Click(sender As Object, e As System.EventArgs) Handles lnkActivity.Click
        FunctionChange("2", lnkActivity)
    End Sub

End Class
