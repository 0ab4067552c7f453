Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Net
Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>
''' The tests log in through Site and compare what the desktop and report pages show with rows read
''' straight from the database through SqlClient.
''' </summary>
Public Class DesktopTests
    ''' <summary>The text a label shows, the value a text box holds or "on" for a ticked box, found by its id.</summary>
    Private Shared Function Shown(ByVal html As String, ByVal id As String) As String
        ' The first alternative matches an input tag with the id anywhere among its attributes and
        ' captures nothing. The second matches a span with that id and captures its text in group
        ' 1. That is why the next line tests the tag's prefix rather than the group.
        Dim m = Regex.Match(html, "<input[^>]*id=""" & id & """[^>]*>|<span[^>]*id=""" & id & """[^>]*>([^<]*)</span>")
        Assert.True(m.Success, id & " not on the page")
        If Not m.Value.StartsWith("<input") Then Return WebUtility.HtmlDecode(m.Groups(1).Value)
        ' When Site.Attr gives Nothing for value, the result is "on" if the tag text contains
        ' "checked" anywhere, and "" otherwise.
        Return If(Site.Attr(m.Value, "value"), If(m.Value.Contains("checked"), "on", ""))
    End Function

    <Fact>
    Public Sub StartShowsTheFirmAndTheUsersPeriodAndThePagesSeeIt()
        Dim firm As String, d1, d2 As Date
        Using c As New SqlConnection(Site.Conn)
            c.Open()
            firm = New SqlCommand("select top 1 name from firma", c).ExecuteScalar()
            ' The period is read by ordinal, from columns 1 and 2 of the sa user's row, so it
            ' depends on the column order of usersa.
            Dim r = New SqlCommand("select top 1 * from usersa where account_name='sa'", c).ExecuteReader()
            r.Read()
            d1 = r.GetDateTime(1)
            d2 = r.GetDateTime(2)
        End Using
        Dim s = Site.LoggedIn()
        Assert.EndsWith("/DesktopDefault.aspx", s.Url.AbsolutePath)
        ' StartsWith, because the label may show more text after the firm's name.
        Assert.StartsWith(firm, Shown(s.Html, "firm"))
        Assert.StartsWith(d1.ToString("dd.MM.yyyy") & " - " & d2.ToString("dd.MM.yyyy"), Shown(s.Html, "period"))
        Assert.Contains("href=""spr_reports.aspx""", s.Html)
        ' No menu entry opens a page without what it reads from its query.
        Assert.DoesNotMatch("href=""[^""]*(OborotnaM|Nomenkalturi_accounts_partidi)\.aspx""", s.Html)

        s.GetPage("spr_reports.aspx")
        ' The two pages show dates differently: spr_reports puts data1 as MM/dd/yyyy with
        ' invariant slashes, and contir_filter puts data2 as dd.MM.yyyy.
        Assert.Equal(d1.ToString("MM/dd/yyyy", CultureInfo.InvariantCulture), Shown(s.Html, "data1"))
        s.GetPage("contir_filter_new.aspx")
        Assert.Equal(d2.ToString("dd.MM.yyyy"), Shown(s.Html, "data2"))
    End Sub

    <Fact>
    Public Sub FilterOpensEachReportWithTheValuesTyped()
        ' The time of day down to milliseconds makes the document number and the tax number ("7"
        ' plus the same nine digits) differ from run to run.
        Dim nom = "F" & DateTime.Now.ToString("HHmmssfff"), tax = "7" & DateTime.Now.ToString("HHmmssfff"), doc As String
        Using c As New SqlConnection(Site.Conn)
            c.Open()
            ' Next doc_id is max + 1, or 1 on an empty table, and the insert returns it in the
            ' same statement.
            Dim kind = New SqlCommand("insert into doctype (doc_id, des) select coalesce(max(doc_id), 0) + 1, @nom from doctype returning doc_id", c)
            kind.Parameters.AddWithValue("@nom", nom)
            doc = kind.ExecuteScalar().ToString
            ' The document is posted (f_hron 1), in folder 1, and dated inside the data1..data2
            ' range typed below, so the document reports can find it.
            Dim ins = New SqlCommand("insert into contir (contir_date, doc_id, doc_nom, doc_date, papka_id, tax_number, f_hron) values ('02.15.2026', @doc, @nom, '02.15.2026', 1, @tax, 1)", c)
            ins.Parameters.AddWithValue("@doc", doc)
            ins.Parameters.AddWithValue("@nom", nom)
            ins.Parameters.AddWithValue("@tax", tax)
            ins.ExecuteNonQuery()
        End Using
        Dim typed = {"data1", "02/01/2026", "data2", "02/28/2026", "account", "501", "sub_account", "3",
                     "kontragent", tax, "dokument", doc, "papka", "1", "CheckBox_mat", "on"}
        Dim reports = {New String() {"Reports_data/OborotnaD.aspx", "data1", "data2"},
                       New String() {"Reports_build/Oborotna_anal.aspx", "data1", "data2", "account", "sub_account", "CheckBox_mat"},
                       New String() {"Reports_build/Oborotna_anal40.aspx", "data1", "data2", "account", "sub_account", "kontragent", "CheckBox_mat"},
                       New String() {"Reports_build/contir_chron_dk.aspx", "data1", "data2", "dokument", "kontragent", "papka"},
                       New String() {"Reports_build/contir_chronshort.aspx", "data1", "data2", "dokument", "kontragent", "papka"}}
        Dim s = Site.LoggedIn()
        For Each r In reports
            s.GetPage("spr_reports.aspx")
            ' Each post sends every field plus report = the page path; the filter must then land
            ' on that page with the typed values filled in.
            s.Post("Button1", typed.Concat({"report", r(0)}).ToArray())
            Assert.EndsWith("/" & r(0), s.Url.AbsolutePath)
            For Each id In r.Skip(1)
                Assert.Equal(typed(Array.IndexOf(typed, id) + 1), Shown(s.Html, id))
            Next
            ' The document reports find the document by the period, type, counterparty and folder typed.
            Assert.Equal(r.Contains("dokument"), s.Html.Contains(nom))
        Next
    End Sub
End Class
