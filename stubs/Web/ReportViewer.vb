' Stand-in for the Web Forms ReportViewer (Microsoft.Reporting.WebForms), which is not served here.
' A plain stand-in for a renderer: only the members the pages call. It reads the report definition
' (.rdlc) at ReportPath, checks the parameters set against it, and renders the title (parameter prm1)
' and each data set the definition declares as an HTML table of its fields, filled from the data
' source of the same name.
Imports System.Collections.Generic
Imports System.Data
Imports System.Linq
Imports System.Web
Imports System.Web.UI
Imports System.Xml.Linq

Namespace Microsoft.Reporting.WebForms
    Public Enum ProcessingMode
        Local = 0
    End Enum

    Public Class ReportParameter
        ''' <summary>
        ''' The visible argument is ignored and stored nowhere in this stub, whereas the library's
        ''' ReportParameter keeps it and exposes it as Visible.
        ''' </summary>
        Public Sub New(name As String, value As String, visible As Boolean)
            Me.Name = name
            Me.Value = value
        End Sub
        Public Property Name As String
        Public Property Value As String
    End Class

    Public Class ReportDataSource
        Public Sub New(name As String, value As DataTable)
            Me.Name = name
            Me.Value = value
        End Sub
        Public Property Name As String
        Public Property Value As DataTable
    End Class

    Public Class LocalReport
        Private _path As String
        Private _definition As XElement
        Friend ReadOnly Parameters As New Dictionary(Of String, String)

        Public Property EnableExternalImages As Boolean
        Public ReadOnly Property DataSources As New List(Of ReportDataSource)

        Public Property ReportPath As String
            Get
                Return _path
            End Get
            Set(value As String)
                _path = value
                Dim file = If(IO.Path.IsPathRooted(value), value, HttpContext.Current.Server.MapPath("~/" & value))
                _definition = XDocument.Load(file).Root
                Parameters.Clear()
            End Set
        End Property

        Public Sub SetParameters(parameters As IEnumerable(Of ReportParameter))
            For Each p In parameters
                If Not Elements("ReportParameter").Any(Function(x) x.Attribute("Name")?.Value = p.Name) Then
                    Throw New ArgumentException("The report parameter '" & p.Name & "' is not declared in " & _path)
                End If
                Me.Parameters(p.Name) = p.Value
            Next
        End Sub

        ''' <summary>
        ''' Empty in this stub, whereas the library's Refresh makes the report be processed again;
        ''' here Render reads DataSources and Parameters afresh on every call anyway, so nothing is
        ''' lost by calling it.
        ''' </summary>
        Public Sub Refresh()
        End Sub

        Private Function Elements(name As String) As IEnumerable(Of XElement)
            If _definition Is Nothing Then Return Enumerable.Empty(Of XElement)()
            Return _definition.Descendants().Where(Function(x) x.Name.LocalName = name)
        End Function

        Friend Sub Render(writer As HtmlTextWriter)
            If _definition Is Nothing Then Return
            Dim title As String = Nothing
            Parameters.TryGetValue("prm1", title)
            writer.Write("<div class=""report""><h3 class=""report-title"">" & HttpUtility.HtmlEncode(title) & "</h3>")
            For Each ds In Elements("DataSet")
                Dim name = ds.Attribute("Name").Value
                Dim fields = ds.Descendants().Where(Function(x) x.Name.LocalName = "Field").Select(
                    Function(f) f.Elements().First(Function(x) x.Name.LocalName = "DataField").Value).ToList()
                Dim source = DataSources.FirstOrDefault(Function(s) s.Name = name)
                writer.Write("<table class=""report-table"" data-set=""" & HttpUtility.HtmlAttributeEncode(name) & """><tr>")
                For Each f In fields
                    writer.Write("<th>" & HttpUtility.HtmlEncode(f) & "</th>")
                Next
                writer.Write("</tr>")
                If source IsNot Nothing AndAlso source.Value IsNot Nothing Then
                    For Each row As DataRow In source.Value.Rows
                        writer.Write("<tr>")
                        For Each f In fields
                            Dim v = If(source.Value.Columns.Contains(f), row(f), Nothing)
                            writer.Write("<td>" & HttpUtility.HtmlEncode(Convert.ToString(v)) & "</td>")
                        Next
                        writer.Write("</tr>")
                    Next
                End If
                writer.Write("</table>")
            Next
            writer.Write("</div>")
        End Sub
    End Class

    Public Class ReportViewer
        Inherits System.Web.UI.WebControls.WebControl

        Public Property ProcessingMode As ProcessingMode
        Public Property LocalReport As New LocalReport

        Public Sub Reset()
            LocalReport = New LocalReport
        End Sub

        Protected Overrides Sub RenderContents(writer As HtmlTextWriter)
            LocalReport.Render(writer)
        End Sub
    End Class
End Namespace
