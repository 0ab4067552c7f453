Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>The report viewer and report server jobs, through the running site.</summary>
Public Class ReportServerTests
    Private Shared Function Frame(ByVal s As Site) As String
        ' Source of the first iframe on the page. With no iframe the match is empty, and the
        ' traversal test expects Nothing then.
        Return Site.Attr(Regex.Match(s.Html, "<iframe[^>]*>").Value, "src")
    End Function

    ''' <summary>A posted document of the day (MM.dd.yyyy) that debits 77.5 to a new sub-account of 503, which it gives.</summary>
    Private Shared Function Posted503(ByVal day As String) As Integer
        Dim db As New sql.SQLClass With {.ConnStr = Site.Conn}
        ' Random(999) gives 0 to 998, so the sub-account lies between 9000 and 9998.
        Dim doc = Guid.NewGuid(), lot = Guid.NewGuid(), subAccount = 9000 + New Random().Next(999)
        ' One posted document (f_hron 1) in folder 1 debits 77.5 to the new lot. The day string is
        ' used as both the contir date and the document date.
        Assert.Null(db.RunSql(String.Format("insert into account_partidi (uniq_part, account, sub_account) values ('{0}', 503, {1});" &
            "insert into contir (uniq_cont, contir_date, doc_id, doc_nom, doc_date, papka_id, f_hron) values ('{2}', '{3}', 1, 'R1', '{3}', 1, 1);" &
            "insert into chron (uniq_cont, uniq_part, flag_dk, debit, kredit) values ('{2}', '{0}', 1, 77.5, 0)", lot, subAccount, doc, day)))
        Return subAccount
    End Function

    <Fact>
    Public Sub LocalReportShowsTheTurnoverOfThePeriod()
        Dim subAccount = Posted503("03.07.2078")
        Dim s = Site.LoggedIn()
        s.GetPage("spr_reports.aspx")
        ' The posted period covers the day given to Posted503 above. Form1 then shows the report
        ' built for it.
        s.Post("Button1", "report", "Reports_data/OborotnaD.aspx", "data1", "03/01/2078", "data2", "03/31/2078")
        s.GetPage("Form1.aspx")
        ' Newlines are removed so that the account and sub-account cells must appear side by side.
        Assert.Matches("<td>503</td><td>" & subAccount & "</td>", s.Html.Replace(vbCrLf, ""))
        Assert.Contains("77.5", s.Html)
    End Sub

    <Fact>
    Public Sub LocalReportFromTheMenuShowsTheUsersPeriod()
        ' Dated on the user's period end, so the report opened without a filter includes it.
        Dim subAccount = Posted503(CDate(Data.Scalar("select c_date2 from usersa where account_name = 'sa'")).ToString("MM.dd.yyyy"))
        Dim s = Site.LoggedIn()
        s.GetPage("Form1.aspx")
        Assert.Matches("<td>503</td><td>" & subAccount & "</td>", s.Html.Replace(vbCrLf, ""))
    End Sub

    <Fact>
    Public Sub ServerReportIsAskedByNameAndKeptInItsFolder()
        Dim s = Site.LoggedIn()
        s.GetPage("Reports_data/OborotnaM.aspx?dds_buy")
        Dim src = Frame(s)
        ' The frame must point at the report server's viewer with a folder segment before the
        ' report name.
        Assert.Matches("^http://127.0.0.1:18080/Pages/ReportViewer.aspx\?/\w+/dds_buy", src)
        s.GetPage(src)
        Assert.Matches("/\w+/dds_buy", s.Html)

        ' Names that climb out of the folder, including one with encoded dots, must produce no
        ' frame.
        For Each bad In {"../secret", "x/..", "%2E%2E/secret"}
            s.GetPage("Reports_data/OborotnaM.aspx?" & bad)
            Assert.Null(Frame(s))
        Next
    End Sub
End Class
