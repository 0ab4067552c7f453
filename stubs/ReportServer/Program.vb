' Stand-in for the SQL Server Reporting Services report server (its Pages/ReportViewer.aspx URL access).
' Answers GET <anything>/Pages/ReportViewer.aspx?/<folder>/<report>&k=v... and <anything>/ReportServer...
' with a plain HTML page naming the report path and each parameter asked for; no report is rendered.
' Other paths get 404. Listens on 127.0.0.1, port from the first argument or REPORTSERVER_PORT (18080).
' Start: dotnet run --project stubs/ReportServer -- 18080
Imports System.Net
Imports System.Text

Module Program
    Sub Main(args As String())
        Dim port As String = If(args.Length > 0, args(0), If(Environment.GetEnvironmentVariable("REPORTSERVER_PORT"), "18080"))
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Console.WriteLine("Report server stand-in on http://127.0.0.1:" & port & "/")
        While True
            Dim ctx As HttpListenerContext = listener.GetContext()
            Try
                Answer(ctx)
            Catch ex As Exception
                Console.Error.WriteLine(ex.Message)
            Finally
                ctx.Response.Close()
            End Try
        End While
    End Sub

    Private Sub Answer(ctx As HttpListenerContext)
        Dim path As String = ctx.Request.Url.AbsolutePath
        Dim query As String = ctx.Request.Url.Query.TrimStart("?"c)
        Dim known As Boolean = ctx.Request.HttpMethod = "GET" AndAlso
            (path.EndsWith("/Pages/ReportViewer.aspx", StringComparison.OrdinalIgnoreCase) OrElse
             path.IndexOf("/ReportServer", StringComparison.OrdinalIgnoreCase) >= 0)
        Dim html As New StringBuilder()
        If Not known Then
            ctx.Response.StatusCode = 404
            html.Append("<html><body><h1>404 Not Found</h1></body></html>")
        Else
            ' The first query item without "=" is the report path; the rest are name=value parameters.
            Dim report As String = ""
            Dim pars As New List(Of String())
            For Each item As String In query.Split("&"c, StringSplitOptions.RemoveEmptyEntries)
                Dim eq As Integer = item.IndexOf("="c)
                If eq < 0 AndAlso report = "" Then
                    report = WebUtility.UrlDecode(item)
                ElseIf eq >= 0 Then
                    pars.Add({WebUtility.UrlDecode(item.Substring(0, eq)), WebUtility.UrlDecode(item.Substring(eq + 1))})
                End If
            Next
            html.Append("<html><head><title>Report ").Append(WebUtility.HtmlEncode(report)).Append("</title></head><body>")
            html.Append("<h1>Report: <span id=""report"">").Append(WebUtility.HtmlEncode(report)).Append("</span></h1>")
            html.Append("<table border=""1""><tr><th>Parameter</th><th>Value</th></tr>")
            For Each p As String() In pars
                html.Append("<tr><td>").Append(WebUtility.HtmlEncode(p(0))).Append("</td><td>").Append(WebUtility.HtmlEncode(p(1))).Append("</td></tr>")
            Next
            html.Append("</table></body></html>")
        End If
        Dim bytes As Byte() = Encoding.UTF8.GetBytes(html.ToString())
        ctx.Response.ContentType = "text/html; charset=utf-8"
        ctx.Response.ContentLength64 = bytes.Length
        ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
    End Sub
End Module
