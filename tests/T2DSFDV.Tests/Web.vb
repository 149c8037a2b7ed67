Imports System.Data.SqlClient
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A browser for the running app: keeps its cookies and posts the current page back with its form fields (hidden,
''' text, checked boxes, selected options) and the given ones, named by their control id or full name.
''' </summary>
Friend Class Web
    ''' <summary>
    ''' Read when each Web is constructed, so a change affects only Webs created after it.
    ''' </summary>
    Public Shared Root As String = "http://127.0.0.1:8016/"
    ''' <summary>
    ''' Each Web has its own cookie container, so each is a separate session. Calls wait up to three
    ''' minutes.
    ''' </summary>
    Private ReadOnly client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()}) With {.BaseAddress = New Uri(Root), .Timeout = TimeSpan.FromMinutes(3)}
    ''' <summary>
    ''' Set only by Get. Post always goes back to this path, even after an earlier Post has replaced
    ''' Html.
    ''' </summary>
    Private url As String
    Public Response As HttpResponseMessage
    Public Body As Byte()

    Public ReadOnly Property Html As String
        Get
            Return System.Text.Encoding.UTF8.GetString(Body)
        End Get
    End Property

    Public ReadOnly Property ContentType As String
        Get
            Return Response.Content.Headers.ContentType?.MediaType
        End Get
    End Property

    ''' <summary>
    ''' Blocks on .Result. Redirects are followed by HttpClient, so Html is the final page.
    ''' </summary>
    Public Function [Get](path As String) As Web
        url = path
        Return Receive(client.GetAsync(path).Result)
    End Function

    Public Function Post(ParamArray fields As String()) As Web
        Dim form As New Dictionary(Of String, String)
        ' Submit buttons are never collected, so only a button named in fields counts as clicked.
        ' Checked boxes without a value send "on", as a browser does.
        For Each m As Match In Regex.Matches(Html, "<input[^>]*>")
            Dim type = Attr(m.Value, "type"), name = Attr(m.Value, "name")
            If name Is Nothing Then Continue For
            If type = "hidden" OrElse type = "text" Then form(name) = If(Attr(m.Value, "value"), "")
            If (type = "radio" OrElse type = "checkbox") AndAlso m.Value.Contains("checked") Then form(name) = If(Attr(m.Value, "value"), "on")
        Next
        For Each m As Match In Regex.Matches(Html, "<select[^>]*name=""([^""]+)""[^>]*>(.*?)</select>", RegexOptions.Singleline)
            ' The selected option is matched only when selected comes before value. Otherwise the
            ' first option with a value is used.
            Dim opt = Regex.Match(m.Groups(2).Value, "<option selected=""selected"" value=""([^""]*)""")
            If Not opt.Success Then opt = Regex.Match(m.Groups(2).Value, "<option[^>]*value=""([^""]*)""")
            If opt.Success Then form(WebUtility.HtmlDecode(m.Groups(1).Value)) = WebUtility.HtmlDecode(opt.Groups(1).Value)
        Next
        For Each m As Match In Regex.Matches(Html, "<textarea[^>]*name=""([^""]+)""[^>]*>(.*?)</textarea>", RegexOptions.Singleline)
            ' The first newline after <textarea> is not part of its value, so it is trimmed.
            form(WebUtility.HtmlDecode(m.Groups(1).Value)) = WebUtility.HtmlDecode(m.Groups(2).Value).TrimStart(ChrW(13), ChrW(10))
        Next
        ' fields are name/value pairs and must come in pairs. For "ImgExcel.x" the base name is
        ' resolved and ".x" is put back, giving for example "ctl00$MainContent$ImgExcel.x".
        For i = 0 To fields.Length - 1 Step 2
            Dim name = If(fields(i).EndsWith(".x") OrElse fields(i).EndsWith(".y"), Me.Name(fields(i).Substring(0, fields(i).Length - 2)) & fields(i).Substring(fields(i).Length - 2), Me.Name(fields(i)))
            If fields(i + 1) Is Nothing Then form.Remove(name) Else form(name) = fields(i + 1)
        Next
        ' The form is posted to url, not to the form's action.
        Return Receive(client.PostAsync(url, New FormUrlEncodedContent(form)).Result)
    End Function

    ''' <summary>The full name of the page's first field whose name is id or ends with $id.</summary>
    Public Function Name(id As String) As String
        ' Names starting "__", such as __EVENTTARGET, are used as given.
        If id.StartsWith("__") Then Return id
        ' Any tag's name attribute can match, and the first one in page order wins.
        For Each m As Match In Regex.Matches(Html, "name=""([^""]+)""")
            Dim n = WebUtility.HtmlDecode(m.Groups(1).Value)
            If n = id OrElse n.EndsWith("$" & id) Then Return n
        Next
        Throw New KeyNotFoundException(id & " is not on the page")
    End Function

    ''' <summary>The text of the element whose id ends with id.</summary>
    Public Function Text(id As String) As String
        ' Takes the text up to the first "<". It gives "" when no element matches, and id is used
        ' as a pattern, not escaped.
        Return WebUtility.HtmlDecode(Regex.Match(Html, "id=""[^""]*" & id & """[^>]*>([^<]*)<").Groups(1).Value)
    End Function

    ''' <summary>The visible text of the grid (table) whose id ends with id, up to its end.</summary>
    Public Function Grid(id As String) As String
        Dim i = Html.IndexOf(id & """")
        If i < 0 Then Return ""
        ' Stops at the second "</table>" after the id, so one nested table inside the grid is
        ' included.
        Dim j = Html.IndexOf("</table>", Html.IndexOf("</table>", i) + 1)
        ' Tags become spaces and runs of whitespace collapse. For example,
        ' "<td>MO0001</td><td>0</td>" becomes " MO0001 0 ".
        Return WebUtility.HtmlDecode(Regex.Replace(Regex.Replace(Html.Substring(i, If(j < 0, Html.Length, j) - i), "<[^>]+>", " "), "\s+", " "))
    End Function

    Private Function Receive(r As HttpResponseMessage) As Web
        Response = r
        Body = r.Content.ReadAsByteArrayAsync().Result
        If Not r.IsSuccessStatusCode Then
            Dim page = Regex.Replace(Html, "<[^>]+>", " ")
            ' Any non-success status fails the test, showing up to 1500 chars of the page with its
            ' tags stripped.
            Assert.Fail(CInt(r.StatusCode) & " from " & url & ": " & page.Substring(0, Math.Min(1500, page.Length)))
        End If
        Return Me
    End Function

    Private Shared Function Attr(tag As String, name As String) As String
        ' Only double-quoted values preceded by whitespace are found. A missing attribute gives
        ' Nothing.
        Dim m = Regex.Match(tag, "\s" & name & "=""([^""]*)""")
        Return If(m.Success, WebUtility.HtmlDecode(m.Groups(1).Value), Nothing)
    End Function
End Class
