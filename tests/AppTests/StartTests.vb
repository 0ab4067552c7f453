Imports Xunit

''' <summary>
''' Each test starts a fresh Site, so cookies and session state never carry over between facts; runs
''' are serial because the assembly disables test parallelization.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub DefaultHandsTheQueryToFileConnection()
        Dim s As New Site()
        ' Site follows the redirect, and Site.Url ends up as the URL of the last request, so the
        ' assertion checks where Default.aspx sent the query string rather than Default.aspx
        ' itself.
        s.GetPage("Default.aspx?127.0.0.1&14330&sa&acc")
        Assert.EndsWith("/File_connection.aspx?127.0.0.1&14330&sa&acc", s.Url.ToString)
        Assert.Equal("utf-8", s.Client.GetAsync(s.Url).Result.Content.Headers.ContentType.CharSet)
        Assert.Equal("127.0.0.1,14330", Site.Attr(Text.RegularExpressions.Regex.Match(s.Html, "<input[^>]*id=""t_server""[^>]*>").Value, "value"))
        Assert.Contains("value=""acc"" name=""t_database""", s.Html)
        ' A shorter query fills what it names.
        s.GetPage("Default.aspx?127.0.0.1")
        Assert.Equal("127.0.0.1,", Site.Attr(Text.RegularExpressions.Regex.Match(s.Html, "<input[^>]*id=""t_server""[^>]*>").Value, "value"))
    End Sub

    <Fact>
    Public Sub MobileBrowserGoesToTheMobileLogin()
        ' The iPhone user agent string is what routes Default.aspx to the mobile login page
        ' instead of the desktop one.
        Dim s As New Site("Mozilla/5.0 (iPhone; CPU iPhone OS 16_0 like Mac OS X) AppleWebKit/605.1.15 Mobile/15E148")
        s.GetPage("Default.aspx?127.0.0.1&14330&sa&acc")
        Assert.Contains("/mobile/Mobile_File_connection.aspx", s.Url.ToString)
        s.GetPage("Default.aspx?127.0.0.1&14330")
        Assert.Contains("value=""127.0.0.1,14330""", s.Html)
    End Sub

    <Fact>
    Public Sub ConnectingGoesToDesktopDefault()
        Dim s = Site.LoggedIn()
        Assert.EndsWith("/DesktopDefault.aspx", s.Url.AbsolutePath)
    End Sub

    <Fact>
    Public Sub AWrongPasswordShowsTheLoginMessageOnFileConnection()
        Dim s As New Site()
        s.GetPage("Default.aspx?127.0.0.1&14330&sa&acc")
        ' Post resends the server, user and database inputs exactly as the page rendered them, so
        ' only the password differs from a normal login.
        s.Post("OK", "t_password", "wrong")
        Assert.EndsWith("/File_connection.aspx", s.Url.AbsolutePath)
        Assert.Matches("<span id=""Messagelabel""[^>]*>Login failed for user 'sa'", s.Html.Replace("&#39;", "'"))
        ' The failure page still carries the filled form, so a second post from it with the right
        ' password is enough to get in.
        s.Post("OK", "t_password", "sa")
        Assert.EndsWith("/DesktopDefault.aspx", s.Url.AbsolutePath)
    End Sub
End Class
