' Lists approval-flow rows for the signed-in Windows user in a grid, showing either the user's own
' items or all items for their division, permission and level, with an optional step filter from a
' dropdown. Each bind first looks up the user's row by login name, then queries the flow list and
' filters it through a DataView. The radio buttons and the dropdown trigger a rebind. The row
' command re-reads the stored step before opening the approve page in a new window, and rebinds
' instead if the step has changed.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Class ApproveList
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Only on first load: default to the "my processing" view, fill the status dropdown with
        ' an "All" entry of value "0" ahead of the process steps, then bind.
        If Not IsPostBack Then
            rbMyProcessing.Checked = True
            Dim dt As DataTable = New Db().GetDatable(New Data().StrGetApproveProcess())
            Common.LoadDDList(DDLStatus, dt, "Process", "step", "All", "0")
            BindGridViewStatusAll()
        End If
    End Sub
    Private Function GetID() As String
        Dim CurrentWinLoginID As String = If(System.Web.HttpContext.Current.User?.Identity.Name, "")
        Return CurrentWinLoginID.Substring(CurrentWinLoginID.LastIndexOf("\") + 1)
    End Function
    Private Sub BindGridViewStatusAll()
        Dim dt As DataTable = New Db().GetDatable(New Data().StrGetUser(GetID))
        ' An unknown user leaves the grid unbound.
        If dt.Rows.Count = 0 Then Return
        Dim Division As String = dt.Rows(0).Item("division").ToString
        Dim Permission As Integer = CInt(dt.Rows(0).Item("permission").ToString)
        Dim UserLevel As String = dt.Rows(0).Item("user_level").ToString
        Dim EmpID As String = dt.Rows(0).Item("emp_ID").ToString
        If Permission = 5 Then
            rbAll.Visible = False
        End If

        Dim dtFollow As DataTable
        ' "All" mode queries by division, permission and level and shows the status filter. "My"
        ' mode queries by employee ID only and hides the filter.
        If Not rbMyProcessing.Checked Then
            dtFollow = New Db().GetDatable(New Data().StrGetFlowStatusList(Division, Permission, CInt(UserLevel)))
            divStatus.Visible = True
        Else
            dtFollow = New Db().GetDatable(New Data().StrGetFlowStatusListMy(EmpID, Nothing, 0))
            divStatus.Visible = False
        End If

        Dim dtview As DataView = dtFollow.DefaultView

        ' The filter applies only in "All" mode with a real step selected. Selecting "3" gives
        ' "Step =3", and "0" shows every row.
        If rbAll.Checked = True AndAlso DDLStatus.SelectedValue <> "0" Then
            dtview.RowFilter = String.Format("Step ={0}", DDLStatus.SelectedValue)
        End If
        GridViewStatus.DataSource = dtview
        GridViewStatus.DataBind()
    End Sub
    Protected Sub GvList_RowCommand(sender As Object, e As GridViewCommandEventArgs)
        If e.CommandName = "ViewApprove" Then
            ' The argument must hold four comma-separated parts in the order id, dv, step, year,
            ' as used in the URL below. With fewer parts, indexing throws.
            Dim commandArgument As String() = e.CommandArgument.ToString().Split(New Char() {","c})
            Dim value1 As String = commandArgument(0)
            Dim value2 As String = commandArgument(1)
            Dim value3 As String = commandArgument(2)
            Dim value4 As String = commandArgument(3)

            Dim step_DV As String
            ' The current step is re-read for this id and year. If it differs from the step the
            ' row was bound with, the row is stale, so the user is alerted, the grid rebinds and
            ' no window opens. If no status row is found, the page opens anyway.
            Dim dt As DataTable = New Db().GetDatable(New Data().StrGetStatus(value1, CInt(value4)))
            If dt.Rows.Count <> 0 Then
                step_DV = dt.Rows(0).Item("Step").ToString
                If value3 <> step_DV Then
                    ScriptManager.RegisterStartupScript(Me, Me.GetType(), "alertMessage", "alert('ข้อมูลมีการเปลี่ยนแปลงไปแล้ว ข้อมูลจะทำการ Refresh');", True)
                    BindGridViewStatusAll()
                    Return
                End If
            End If
            Dim url = Common.GetHostURL()
            Dim redirectUrl As String = String.Format("{0}/approve?id={1}&dv={2}&step={3}&year={4}", url, value1, value2, value3, value4)
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), "redirect", "window.open('" + redirectUrl + "', '_blank');", True)
        End If
    End Sub

    Protected Sub GridViewStatus_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles GridViewStatus.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            ' The cell at index 9 (the tenth column) turns green only for exact text "Finished"
            ' and red otherwise, so the grid's column order must keep this index.
            Dim cell As TableCell = e.Row.Cells(9)
            If cell.Text = "Finished" Then
                cell.ForeColor = Drawing.Color.Green
            Else
                cell.ForeColor = Drawing.Color.Red
            End If
        End If
    End Sub
    Protected Sub rbMyProcessing_CheckedChanged(sender As Object, e As EventArgs) Handles rbMyProcessing.CheckedChanged
        If rbMyProcessing.Checked Then
            BindGridViewStatusAll()
        End If
    End Sub
    Protected Sub rbAll_CheckedChanged(sender As Object, e As EventArgs) Handles rbAll.CheckedChanged
        If rbAll.Checked Then
            ' Resetting to the first item ("All", value "0") makes the switch to "All" mode start
            ' unfiltered.
            DDLStatus.SelectedIndex = 0
            BindGridViewStatusAll()
        End If
    End Sub

    Protected Sub DDLStatus_SelectedIndexChanged(sender As Object, e As EventArgs) Handles DDLStatus.SelectedIndexChanged
        BindGridViewStatusAll()
    End Sub

    Protected Sub LnkRefresh_Click(sender As Object, e As EventArgs) Handles lnkRefresh.Click
        ' A full client-side reload replaces a server rebind.
        Dim script As String = "window.location.href=window.location.href;"
        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "RefreshPage", script, True)
    End Sub
End Class
