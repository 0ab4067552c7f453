Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>The report viewer and report server jobs, through the running site.</summary>
Public Class ReportServerTests
    Private Shared Function Frame(ByVal s As Site) As String
        Return Site.Attr(Regex.Match(s.Html, "<iframe[^>]*>").Value, "src")
    End Function

    <Fact>
    Public Sub ServerReportIsAskedByNameAndKeptInItsFolder()
        Dim s = Site.LoggedIn()
        s.GetPage("Reports_data/OborotnaM.aspx?dds_buy")
        Dim src = Frame(s)
        Assert.StartsWith("http://127.0.0.1:18080/Pages/ReportViewer.aspx?/velroLorReports/dds_buy", src)
        s.GetPage(src)
        Assert.Contains("/velroLorReports/dds_buy", s.Html)

        For Each bad In {"../secret", "x/..", "%2E%2E/secret"}
            s.GetPage("Reports_data/OborotnaM.aspx?" & bad)
            Assert.Null(Frame(s))
        Next
    End Sub
End Class
