Imports System.Net
Imports System.Net.Http
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Drives the started site over HTTP as a browser would, signed in through the sign-in stand-in:
''' GET, then full or delta (UpdatePanel) postbacks carrying the hidden fields of the last page.
''' </summary>
Public Class Browser
    Public Const Site As String = "http://127.0.0.1:8080"
    Private ReadOnly _client As HttpClient
    Private _fields As New Dictionary(Of String, String)
    Private _manager As String
    Private _owner As New Dictionary(Of String, String)
    Public Property Url As String
    Public Property Html As String

    Public Sub New(user As String)
        _client = New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = True}) With {.Timeout = TimeSpan.FromMinutes(5)}
        _client.DefaultRequestHeaders.Authorization = New Headers.AuthenticationHeaderValue("Basic", Convert.ToBase64String(Encoding.UTF8.GetBytes("CORP\" & user & ":x")))
    End Sub

    ''' <summary>The year the pages use, computed as Common.GetYearByFactory does.</summary>
    Public Shared Function FactoryYear() As Integer
        Return If(Date.Now.Month <= 3, Date.Now.Year - 1, Date.Now.Year)
    End Function

    Public Function [Get](path As String) As HttpStatusCode
        Url = Site & path
        Dim response = _client.GetAsync(Url).Result
        Html = response.Content.ReadAsStringAsync().Result
        ReadFields(Html)
        Return response.StatusCode
    End Function

    ''' <summary>Takes the form fields of a whole page.</summary>
    Private Sub ReadFields(text As String)
        _fields = New Dictionary(Of String, String)
        _owner = New Dictionary(Of String, String)
        AddFields(text, Nothing)
    End Sub

    ''' <summary>Adds the fields found in html, noting the innermost UpdatePanel each one sits in.</summary>
    Private Sub AddFields(html As String, outer As String)
        Dim panels = FindPanels(html)
        Dim add = Sub(name As String, value As String, position As Integer)
                      _fields(name) = value
                      Dim inner = panels.Where(Function(p) p.Item2 <= position AndAlso position < p.Item3).OrderBy(Function(p) p.Item3 - p.Item2).FirstOrDefault()
                      _owner(name) = If(inner IsNot Nothing, inner.Item1, outer)
                  End Sub
        For Each m As Match In Regex.Matches(html, "<input[^>]*>", RegexOptions.IgnoreCase)
            Dim tag = m.Value
            Dim name = Attr(tag, "name")
            If name Is Nothing Then Continue For
            Dim type = If(Attr(tag, "type"), "text").ToLowerInvariant()
            If (type = "checkbox" OrElse type = "radio") AndAlso Not tag.Contains("checked") Then Continue For
            If type = "submit" OrElse type = "button" Then Continue For
            ' A checked box without a value attribute posts "on", as in a browser.
            add(name, If(Attr(tag, "value"), If(type = "checkbox" OrElse type = "radio", "on", "")), m.Index)
        Next
        For Each m As Match In Regex.Matches(html, "<select[^>]*name=""([^""]+)""[^>]*>(.*?)</select>", RegexOptions.Singleline)
            Dim selected = Regex.Match(m.Groups(2).Value, "<option[^>]*selected=""selected""[^>]*value=""([^""]*)""")
            Dim first = Regex.Match(m.Groups(2).Value, "<option[^>]*value=""([^""]*)""")
            ' A list without options posts nothing, as in a browser.
            If Not first.Success Then Continue For
            add(WebUtility.HtmlDecode(m.Groups(1).Value), WebUtility.HtmlDecode(If(selected.Success, selected, first).Groups(1).Value), m.Index)
        Next
        For Each m As Match In Regex.Matches(html, "<textarea[^>]*name=""([^""]+)""[^>]*>(.*?)</textarea>", RegexOptions.Singleline)
            add(WebUtility.HtmlDecode(m.Groups(1).Value), WebUtility.HtmlDecode(m.Groups(2).Value.TrimStart(ChrW(13), ChrW(10))), m.Index)
        Next
    End Sub

    ''' <summary>The UpdatePanel divs in html: client id, start and end.</summary>
    Private Shared Function FindPanels(html As String) As List(Of Tuple(Of String, Integer, Integer))
        Dim panels As New List(Of Tuple(Of String, Integer, Integer))
        For Each m As Match In Regex.Matches(html, "<div id=""([^""]*UpdatePanel\w*)"">")
            Dim depth = 0
            For Each tag As Match In Regex.Matches(html.Substring(m.Index), "<div\b|</div>")
                depth += If(tag.Value = "</div>", -1, 1)
                If depth = 0 Then panels.Add(Tuple.Create(m.Groups(1).Value, m.Index, m.Index + tag.Index)) : Exit For
            Next
        Next
        Return panels
    End Function

    Private Shared Function Attr(tag As String, name As String) As String
        Dim m = Regex.Match(tag, "\s" & name & "=""([^""]*)""", RegexOptions.IgnoreCase)
        Return If(m.Success, WebUtility.HtmlDecode(m.Groups(1).Value), Nothing)
    End Function

    ''' <summary>Sets a form field; the name is matched on its end, so ctl00$MainContent$ prefixes may be left out.</summary>
    Public Sub SetField(name As String, value As String)
        _fields(FieldName(name)) = value
    End Sub

    Public Function FieldName(name As String) As String
        For Each key In _fields.Keys
            If key = name OrElse key.EndsWith("$" & name) Then Return key
        Next
        Return name
    End Function

    Public Function Field(name As String) As String
        Dim value As String = Nothing
        _fields.TryGetValue(FieldName(name), value)
        Return value
    End Function

    ''' <summary>A partial (UpdatePanel) postback; returns the delta response and keeps its hidden fields.</summary>
    Public Function AsyncPostBack(panel As String, target As String, Optional argument As String = "", Optional isButton As Boolean = False) As String
        Dim form = New Dictionary(Of String, String)(_fields)
        Dim manager = Regex.Match(Html, "PageRequestManager\._initialize\('([^']+)'")
        If manager.Success Then _manager = manager.Groups(1).Value
        form(_manager) = panel & "|" & target
        form("__ASYNCPOST") = "true"
        If isButton Then
            form(target) = "x"
            form("__EVENTTARGET") = ""
        Else
            form("__EVENTTARGET") = target
        End If
        form("__EVENTARGUMENT") = argument
        Dim request As New HttpRequestMessage(HttpMethod.Post, Url) With {.Content = New FormUrlEncodedContent(form)}
        request.Headers.Add("X-MicrosoftAjax", "Delta=true")
        Dim delta = _client.SendAsync(request).Result.Content.ReadAsStringAsync().Result
        ' The delta is a list of length|type|id|content| parts. A refreshed panel loses the fields
        ' it held and takes those of its new content, as the browser's DOM would.
        Dim i = 0
        If Not Regex.IsMatch(delta, "^\d+\|") Then ReadFields(delta) : i = delta.Length
        While i < delta.Length
            Dim bar1 = delta.IndexOf("|"c, i)
            If bar1 < 0 Then Exit While
            Dim length = Integer.Parse(delta.Substring(i, bar1 - i))
            Dim bar2 = delta.IndexOf("|"c, bar1 + 1)
            Dim bar3 = delta.IndexOf("|"c, bar2 + 1)
            Dim type = delta.Substring(bar1 + 1, bar2 - bar1 - 1)
            Dim id = delta.Substring(bar2 + 1, bar3 - bar2 - 1)
            Dim content = delta.Substring(bar3 + 1, length)
            If type = "updatePanel" Then
                Dim inner = FindPanels(content).Select(Function(p) p.Item1).ToList()
                For Each name In _owner.Where(Function(o) o.Value = id OrElse inner.Contains(o.Value)).Select(Function(o) o.Key).ToList()
                    _fields.Remove(name)
                    _owner.Remove(name)
                Next
                AddFields(content, id)
            ElseIf type = "hiddenField" Then
                _fields(id) = content
            End If
            i = bar3 + 1 + length + 1
        End While
        Html = delta
        Return delta
    End Function

    ''' <summary>The message of the first alert a response script raises, or Nothing.</summary>
    Public Shared Function Alert(html As String) As String
        Dim m = Regex.Match(html, "alert\('([^']*)'\)")
        Return If(m.Success, m.Groups(1).Value, Nothing)
    End Function

    ''' <summary>The text of the element with the given id ending, tags stripped.</summary>
    Public Function Text(id As String) As String
        Dim m = Regex.Match(Html, "<(\w+)[^>]*id=""[^""]*" & id & """[^>]*>(.*?)</\1>", RegexOptions.Singleline)
        Return If(m.Success, WebUtility.HtmlDecode(Regex.Replace(m.Groups(2).Value, "<[^>]+>", "")).Trim(), Nothing)
    End Function
End Class
