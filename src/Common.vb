' Shared helpers for ASP.NET WebForms pages. LoadReport builds a DataSet from a generated one-row
' header table plus the caller's tables and binds it, with parameters, to a ReportViewer local
' report, while LoadDDList binds a table to a DropDownList with an optional leading item. The
' remaining functions find the signed-in user's row, read the HostURL app setting and compute a
' year from the current month.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Microsoft.Reporting.WebForms
Imports System.Data
Public Class Common

    ''' <summary>
    ''' Positions in dsReport are fixed: the header is at 0, dt1 at 1, and dtN is added only when
    ''' tbN is set. Binding later reads Tables(N), so N matches dtN only when tb2 through tbN are
    ''' all set with no gaps.
    ''' </summary>
    Public Shared Sub LoadReport(ByVal dt1 As DataTable, ByVal dt2 As DataTable, ByVal dt3 As DataTable, ByVal dt4 As DataTable, ByVal dt5 As DataTable, _
                                        ByVal dt6 As DataTable, ByVal dt7 As DataTable, ByVal dt8 As DataTable, ByVal dt9 As DataTable, ByVal dt10 As DataTable, _
                                        ByVal tb1 As String, ByVal tb2 As String, ByVal tb3 As String, ByVal tb4 As String, ByVal tb5 As String,
                                        ByVal tb6 As String, ByVal tb7 As String, ByVal tb8 As String, ByVal tb9 As String, ByVal tb10 As String,
                                         ByVal report As String, ByVal rpt As ReportViewer, ByVal reportHeader As String, ByVal pathEmppic As String)
        Try
            Dim countParm As Integer = 0
            ' In VB an empty string compares equal to Nothing, so "" also counts as no picture
            ' path.
            If Not pathEmppic = Nothing Then
                countParm = 1
            End If
            ' The upper bound is inclusive, so prm holds one slot when there is no picture path
            ' and two when there is one.
            Dim prm(0 To countParm) As ReportParameter
            ' The header text is sent twice: as the hidden "prm1" parameter and as the row of the
            ' "header" data source below.
            prm(0) = New ReportParameter("prm1", reportHeader, False)
            If countParm = 1 Then
                prm(1) = New ReportParameter("path_emppic", pathEmppic, False)
            End If
            'ประกาศ DataSet
            Dim dsReport As New DataSet
            'สร้าง DataTable Header
            Dim dtHead As New DataTable
            ' The column and data source are both named "header", and the report definition must
            ' use that name.
            dtHead.Columns.Add("header", GetType(String))
            Dim drHead As DataRow = dtHead.NewRow
            drHead("header") = reportHeader
            dtHead.Rows.Add(drHead)
            dsReport.Tables.Add(dtHead)
            ' A DataTable can belong to only one DataSet, so a table already held by another set
            ' makes Add throw, which lands in the Catch alert.
            dsReport.Tables.Add(dt1)

            ' The tbN names act as flags: an empty name skips both adding dtN and binding it.
            If Not tb2 = Nothing Then
                dsReport.Tables.Add(dt2)
            End If
            If Not tb3 = Nothing Then
                dsReport.Tables.Add(dt3)
            End If
            If Not tb4 = Nothing Then
                dsReport.Tables.Add(dt4)
            End If
            If Not tb5 = Nothing Then
                dsReport.Tables.Add(dt5)
            End If
            If Not tb6 = Nothing Then
                dsReport.Tables.Add(dt6)
            End If
            If Not tb7 = Nothing Then
                dsReport.Tables.Add(dt7)
            End If
            If Not tb8 = Nothing Then
                dsReport.Tables.Add(dt8)
            End If
            If Not tb9 = Nothing Then
                dsReport.Tables.Add(dt9)
            End If
            If Not tb10 = Nothing Then
                dsReport.Tables.Add(dt10)
            End If

            rpt.LocalReport.Refresh()
            'Set the processing mode for the ReportViewer to Local
            rpt.LocalReport.EnableExternalImages = True
            rpt.ProcessingMode = ProcessingMode.Local
            rpt.LocalReport.ReportPath = report
            ' Parameters are checked against the report definition, so ReportPath must be set
            ' before this call.
            rpt.LocalReport.SetParameters(prm)

            ' Clears data sources left on the viewer by a previous load before the new ones are
            ' bound.
            rpt.LocalReport.DataSources.Clear()
            Dim rdsHead As ReportDataSource = New ReportDataSource("header", dsReport.Tables(0))
            rpt.LocalReport.DataSources.Add(rdsHead)
            ' Each tbN must match a dataset name in the report definition.
            Dim rds1 As ReportDataSource = New ReportDataSource(tb1, dsReport.Tables(1))
            rpt.LocalReport.DataSources.Add(rds1)
            If Not tb2 = Nothing Then
                Dim rds2 As ReportDataSource = New ReportDataSource(tb2, dsReport.Tables(2))
                rpt.LocalReport.DataSources.Add(rds2)
            End If
            If Not tb3 = Nothing Then
                Dim rds3 As ReportDataSource = New ReportDataSource(tb3, dsReport.Tables(3))
                rpt.LocalReport.DataSources.Add(rds3)
            End If
            If Not tb4 = Nothing Then
                Dim rds4 As ReportDataSource = New ReportDataSource(tb4, dsReport.Tables(4))
                rpt.LocalReport.DataSources.Add(rds4)
            End If
            If Not tb5 = Nothing Then
                Dim rds5 As ReportDataSource = New ReportDataSource(tb5, dsReport.Tables(5))
                rpt.LocalReport.DataSources.Add(rds5)
            End If
            If Not tb6 = Nothing Then
                Dim rds6 As ReportDataSource = New ReportDataSource(tb6, dsReport.Tables(6))
                rpt.LocalReport.DataSources.Add(rds6)
            End If
            If Not tb7 = Nothing Then
                Dim rds7 As ReportDataSource = New ReportDataSource(tb7, dsReport.Tables(7))
                rpt.LocalReport.DataSources.Add(rds7)
            End If
            If Not tb8 = Nothing Then
                Dim rds8 As ReportDataSource = New ReportDataSource(tb8, dsReport.Tables(8))
                rpt.LocalReport.DataSources.Add(rds8)
            End If
            If Not tb9 = Nothing Then
                Dim rds9 As ReportDataSource = New ReportDataSource(tb9, dsReport.Tables(9))
                rpt.LocalReport.DataSources.Add(rds9)
            End If
            If Not tb10 = Nothing Then
                Dim rds10 As ReportDataSource = New ReportDataSource(tb10, dsReport.Tables(10))
                rpt.LocalReport.DataSources.Add(rds10)
            End If
            
            rpt.LocalReport.Refresh()
        Catch ex As Exception
            ' The error is shown to the user in the browser.
            ScriptManager.RegisterStartupScript(rpt.Page, rpt.Page.GetType(), "alert", "alert('" & HttpUtility.JavaScriptStringEncode(ex.Message) & "');", True)
        End Try
    End Sub

    ''' <summary>
    ''' Changes the caller's table: the default row is inserted at position 0, with its value in
    ''' column 0 and, when the table has at least two columns, its text in column 1. The value and
    ''' text columns are therefore expected first and second.
    ''' </summary>
    Public Shared Sub LoadDDList(ByVal ddl As DropDownList, ByVal dt As DataTable, ByVal display As String, ByVal value As String, ByVal itemsDefault As String, ByVal itemsDefaultValue As String)
        If Not itemsDefault = Nothing Then
            Dim dr As DataRow
            dr = dt.NewRow
            dr(0) = itemsDefaultValue
            If dt.Columns.Count >= 2 Then
                dr(1) = itemsDefault
            End If
            dt.Rows.InsertAt(dr, 0)
        End If
        ddl.DataSource = dt
        ddl.DataValueField = value
        ddl.DataTextField = display
        ddl.DataBind()
        ' Selects the default item when one was added, otherwise the first row.
        ddl.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' The signed-in user's row of StrGetUser (no row when the user is not registered). The report
    ''' pages take the division, permission and level from here, not from the request.
    ''' </summary>
    Public Shared Function GetUser() As DataTable
        Dim name As String = If(HttpContext.Current.User?.Identity.Name, "")
        Return New Db().GetDatable(New Data().StrGetUser(name.Substring(name.LastIndexOf("\") + 1)))
    End Function

    Public Shared Function GetHostURL() As String
        ' Returns Nothing when the HostURL key is absent.
        Return System.Configuration.ConfigurationManager.AppSettings("HostURL")
    End Function

    Public Shared Function GetYearByFactory() As String
        'งวด 10,11,12 = 2565
        'งวบ 1,2,3 ได้ปีเดียว
        Dim d As Date = Date.Now
        Dim y = d.Year
        Dim m = d.Month
        Dim year As Integer = y

        ' Months 1 to 3 belong to the previous year: February 2024 gives 2023, while October 2024
        ' gives 2024. The Integer is returned as a String, and the date comes from the server's
        ' local clock.
        If m >= 1 And m <= 3 Then
            year = y - 1
        End If
        Return year
    End Function
End Class
