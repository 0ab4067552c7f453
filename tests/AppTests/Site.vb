Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A browser session on the running site (./run.sh start): GET, and POST back a page's form with
''' its hidden fields, as a browser does.
''' </summary>
Public Class Site
    Public Const Root As String = "http://127.0.0.1:8080/"
    Public Const Conn As String = "Data Source=127.0.0.1,14330;Initial Catalog=acc;User ID=sa;Password=sa;Persist Security Info=True"
    Public ReadOnly Client As HttpClient
    Public Html As String
    Public Url As Uri

    Public Sub New(Optional ByVal userAgent As String = "Mozilla/5.0 (X11; Linux x86_64) Chrome/120.0")
        Client = New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()})
        Client.DefaultRequestHeaders.Add("User-Agent", userAgent)
    End Sub

    ''' <summary>A session that has connected through File_connection as the seeded user (to database acc, or db).</summary>
    Public Shared Function LoggedIn(Optional ByVal db As String = "acc") As Site
        Dim s As New Site()
        s.GetPage("Default.aspx?127.0.0.1&14330&sa&" & db)
        s.Post("OK", "t_password", "sa", "t_reportserver", "127.0.0.1:18080")
        Return s
    End Function

    Public Function GetPage(ByVal path As String) As String
        Return Show(Client.GetAsync(New Uri(New Uri(Root), path)).Result)
    End Function

    ''' <summary>Posts the current page's form: hidden and text fields as they are, then the pairs given.</summary>
    Public Function Post(ByVal target As String, ByVal ParamArray pairs() As String) As String
        Dim fields As New Dictionary(Of String, String)
        For Each m As Match In Regex.Matches(Html, "<input[^>]*>")
            Dim name = Attr(m.Value, "name"), type = Attr(m.Value, "type")
            If name IsNot Nothing AndAlso type <> "submit" AndAlso type <> "image" AndAlso (type <> "checkbox" OrElse m.Value.Contains("checked")) Then fields(name) = If(Attr(m.Value, "value"), If(type = "checkbox", "on", ""))
        Next
        For Each m As Match In Regex.Matches(Html, "<select[^>]*name=""([^""]+)""[\s\S]*?</select>")
            Dim sel = Regex.Match(m.Value, "<option[^>]*selected[^>]*value=""([^""]*)""|<option[^>]*value=""([^""]*)""[^>]*selected")
            If Not sel.Success Then sel = Regex.Match(m.Value, "<option[^>]*value=""([^""]*)""")
            If sel.Success Then fields(WebUtility.HtmlDecode(m.Groups(1).Value)) = WebUtility.HtmlDecode(sel.Groups(1).Value & sel.Groups(2).Value)
        Next
        For Each m As Match In Regex.Matches(Html, "<textarea[^>]*name=""([^""]+)""[^>]*>([\s\S]*?)</textarea>")
            fields(WebUtility.HtmlDecode(m.Groups(1).Value)) = WebUtility.HtmlDecode(m.Groups(2).Value)
        Next
        If target.StartsWith("$") Then
            ' A postback link or command: __doPostBack(target, argument).
            Dim parts = target.Substring(1).Split("|"c)
            fields("__EVENTTARGET") = parts(0)
            fields("__EVENTARGUMENT") = If(parts.Length > 1, parts(1), "")
        Else
            fields(target) = "x"
        End If
        For i = 0 To pairs.Length - 2 Step 2
            fields(pairs(i)) = pairs(i + 1)
        Next
        Dim action = WebUtility.HtmlDecode(Regex.Match(Html, "<form[^>]*action=""([^""]*)""").Groups(1).Value)
        ' Encoded field by field: Mono's FormUrlEncodedContent refuses the long view state of the document pages.
        Dim body = String.Join("&", fields.Select(Function(f) WebUtility.UrlEncode(f.Key) & "=" & WebUtility.UrlEncode(f.Value)))
        Return Show(Client.PostAsync(New Uri(Url, action), New StringContent(body, Text.Encoding.UTF8, "application/x-www-form-urlencoded")).Result)
    End Function

    Private Function Show(ByVal r As HttpResponseMessage) As String
        Url = r.RequestMessage.RequestUri
        Html = r.Content.ReadAsStringAsync().Result
        Assert.True(r.IsSuccessStatusCode, Url.ToString & " " & CInt(r.StatusCode) & vbLf & Html)
        Assert.DoesNotContain("Server Error in", Html)
        Return Html
    End Function

    Public Shared Function Attr(ByVal tag As String, ByVal name As String) As String
        Dim m = Regex.Match(tag, "\s" & name & "=""([^""]*)""")
        Return If(m.Success, WebUtility.HtmlDecode(m.Groups(1).Value), Nothing)
    End Function
End Class
