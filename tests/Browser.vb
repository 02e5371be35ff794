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
    Public Property Url As String
    Public Property Html As String

    Public Sub New(Optional user As String = Nothing)
        _client = New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = True}) With {.Timeout = TimeSpan.FromMinutes(5)}
        If user IsNot Nothing Then
            _client.DefaultRequestHeaders.Authorization = New Headers.AuthenticationHeaderValue("Basic", Convert.ToBase64String(Encoding.UTF8.GetBytes("CORP\" & user & ":x")))
        End If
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

    Private Sub ReadFields(text As String)
        _fields = New Dictionary(Of String, String)
        For Each m As Match In Regex.Matches(text, "<input[^>]*>", RegexOptions.IgnoreCase)
            Dim tag = m.Value
            Dim name = Attr(tag, "name")
            If name Is Nothing Then Continue For
            Dim type = If(Attr(tag, "type"), "text").ToLowerInvariant()
            If (type = "checkbox" OrElse type = "radio") AndAlso Not tag.Contains("checked") Then Continue For
            If type = "submit" OrElse type = "button" Then Continue For
            _fields(name) = If(Attr(tag, "value"), "")
        Next
        For Each m As Match In Regex.Matches(text, "<select[^>]*name=""([^""]+)""[^>]*>(.*?)</select>", RegexOptions.Singleline)
            Dim selected = Regex.Match(m.Groups(2).Value, "<option[^>]*selected=""selected""[^>]*value=""([^""]*)""")
            Dim first = Regex.Match(m.Groups(2).Value, "<option[^>]*value=""([^""]*)""")
            ' A list without options posts nothing, as in a browser.
            If Not first.Success Then Continue For
            _fields(WebUtility.HtmlDecode(m.Groups(1).Value)) = WebUtility.HtmlDecode(If(selected.Success, selected, first).Groups(1).Value)
        Next
        For Each m As Match In Regex.Matches(text, "<textarea[^>]*name=""([^""]+)""[^>]*>(.*?)</textarea>", RegexOptions.Singleline)
            _fields(WebUtility.HtmlDecode(m.Groups(1).Value)) = WebUtility.HtmlDecode(m.Groups(2).Value.TrimStart(ChrW(13), ChrW(10)))
        Next
    End Sub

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

    ''' <summary>A full postback raised by the control named target (a button's name, or a __doPostBack target).</summary>
    Public Function PostBack(target As String, Optional argument As String = "", Optional isButton As Boolean = False) As String
        Dim form = New Dictionary(Of String, String)(_fields)
        If isButton Then
            form(target) = "x"
            form("__EVENTTARGET") = ""
        Else
            form("__EVENTTARGET") = target
        End If
        form("__EVENTARGUMENT") = argument
        Dim response = _client.PostAsync(Url, New FormUrlEncodedContent(form)).Result
        Url = response.RequestMessage.RequestUri.ToString()
        Html = response.Content.ReadAsStringAsync().Result
        ReadFields(Html)
        Return Html
    End Function

    ''' <summary>A partial (UpdatePanel) postback; returns the delta response and keeps its hidden fields.</summary>
    Public Function AsyncPostBack(panel As String, target As String, Optional argument As String = "", Optional isButton As Boolean = False) As String
        Dim form = New Dictionary(Of String, String)(_fields)
        Dim manager = Regex.Match(Html, "PageRequestManager\._initialize\('([^']+)'").Groups(1).Value
        form(manager) = panel & "|" & target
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
        For Each m As Match In Regex.Matches(delta, "\|hiddenField\|([^|]+)\|([^|]*)\|")
            _fields(m.Groups(1).Value) = m.Groups(2).Value
        Next
        ' Fields inside the updated panels come back in the delta's HTML.
        Dim saved = _fields
        ReadFields(delta)
        For Each kv In _fields
            saved(kv.Key) = kv.Value
        Next
        _fields = saved
        Html = delta
        Return delta
    End Function

    ''' <summary>The text of the element with the given id ending, tags stripped.</summary>
    Public Function Text(id As String) As String
        Dim m = Regex.Match(Html, "<(\w+)[^>]*id=""[^""]*" & id & """[^>]*>(.*?)</\1>", RegexOptions.Singleline)
        Return If(m.Success, WebUtility.HtmlDecode(Regex.Replace(m.Groups(2).Value, "<[^>]+>", "")).Trim(), Nothing)
    End Function
End Class
