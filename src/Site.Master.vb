' On the first request, the master page looks up the signed-in user's record and fills the header
' labels with it, or shows a "not registered" message when no row is found. It also marks one of
' six navigation links active by matching the request path.
Imports System.Web
Imports System.Web.UI

Public Class SiteMaster
    Inherits MasterPage
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' Postbacks skip this, so labels and link classes keep the values set on the first load.
        If Not IsPostBack Then

            h4.Visible = False
            Dim user_id = GetID()

            ' Only the first returned row is read below, even if several match.
            Dim dt = New Db().GetDatable(New Data().StrGetUser(user_id))
            If dt.Rows.Count = 0 Then
                h4.Visible = True
                h4.InnerText = user_id & ": user is not registered"

            Else
                LbID.Text = user_id
                LbName.Text = dt.Rows(0)("name_en").ToString
                LbDiv.Text = dt.Rows(0)("division").ToString
                LbDept.Text = dt.Rows(0)("department").ToString
                LbSec.Text = dt.Rows(0)("section").ToString
                LbPermission.Text = dt.Rows(0)("permission").ToString
                LbLevel.Text = dt.Rows(0)("user_level").ToString
                LbPosition.Text = dt.Rows(0)("position").ToString
                LbScope.Text = "(Permission : " & dt.Rows(0)("description").ToString & ")"

                Dim s As String = Request.Url.AbsolutePath

                ' Every link is reset first so that at most one ends up active.
                nav1.Attributes("class") = "nav-link"
                nav2.Attributes("class") = "nav-link"
                nav3.Attributes("class") = "nav-link"
                nav4.Attributes("class") = "nav-link"
                nav5.Attributes("class") = "nav-link"
                nav6.Attributes("class") = "nav-link"

                ' The match is exact: "/Policy" activates nav1, while "/policy" or "/Policy/x"
                ' leaves all six plain.
                Select Case s
                    Case "/Policy"
                        nav1.Attributes("class") = "nav-link active"
                    Case "/ReportOrg"
                        nav2.Attributes("class") = "nav-link active"
                    Case "/ReportEmp"
                        nav3.Attributes("class") = "nav-link active"
                    Case "/Report_Activity"
                        nav4.Attributes("class") = "nav-link active"
                    Case "/ApproveList"
                        nav5.Attributes("class") = "nav-link active"
                    Case "/AssessmentList"
                        nav6.Attributes("class") = "nav-link active"
                End Select
            End If
        End If

    End Sub
    Private Function GetID() As String
        ' With no user or identity this falls back to an empty string rather than Nothing.
        Dim s As String = If(HttpContext.Current.User?.Identity.Name, "")
        ' The domain prefix is dropped: "ab\cd" gives "cd". Without a backslash, LastIndexOf
        ' returns -1, so the whole name is kept.
        Return s.Substring(s.LastIndexOf("\") + 1)
    End Function
End Class
