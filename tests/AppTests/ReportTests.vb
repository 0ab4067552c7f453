Imports System.Globalization
Imports System.Net
Imports System.Text.RegularExpressions
Imports altaNo
Imports Xunit

''' <summary>
''' The report pages of 007 on the running site, over two posted documents of their own (a fresh day, document
''' type, counterparty, sub-accounts and order): a sale (411 debit 240 / 703 credit 240, an open deal on 411) and a
''' cost (602 debit 100, 3 units / 401 credit 100; a deal on 411 closed by 50 debit and credit), both of the order.
''' Filters go through spr_reports as a user types them.
''' </summary>
Public Class ReportTests
    ''' <summary>
    ''' Filled once by the shared constructor; every report filter below is typed from them.
    ''' </summary>
    Private Shared Day As Date, DocType, Folder, Customer, Order As String
    Private Shared Sub411, Sub703, Sub602, Sub401 As Integer

    Shared Sub New()
        auto_sub.ConnectionString = Site.Conn
        Dim t = "R" & Tag(9)
        ' Day after the latest document dated before the query's cutoff, or the query's fallback
        ' day when there is none. Each run therefore gets a day no earlier document shares.
        Day = Scalar("select coalesce(max(contir_date) + interval '1 day', '1901-01-01') from contir where contir_date < '1950-01-01'")
        DocType = Scalar("select coalesce(max(doc_id), 0) + 1 from doctype").ToString
        Run("insert into doctype (doc_id, des) values (" & DocType & ", '" & t & "')")
        ' Folder 1 is created only when it is missing.
        Run("insert into papki (papka_id, des) select 1, 'Основна' where not exists (select 1 from papki where papka_id = 1)")
        Folder = "1"
        ' Same scheme as the mobile tests, but over ten-digit numbers starting with 9; 9000000001
        ' is the first.
        Customer = Scalar("select coalesce(max(tax_number::bigint), 9000000000) + 1 from company where tax_number ~ '^9[0-9]{9}$'").ToString
        Run("insert into company (tax_number, name) values ('" & Customer & "', '" & t & "')")
        Order = t
        Run("insert into orders (order_id, des) values ('" & Order & "', '" & t & "')")
        Sub411 = NewSub(411) : Sub703 = NewSub(703) : Sub602 = NewSub(602) : Sub401 = NewSub(401)
        Dim l411 = NewLot(411, Sub411, t), l703 = NewLot(703, Sub703, t), l602 = NewLot(602, Sub602, t), l401 = NewLot(401, Sub401, t)
        ' Sale: 240 debit on 411, opening a deal, and 240 credit on 703.
        NewDoc(240, {l411, 1, 240D, 0D, 0.0, 0.0, True}, {l703, 0, 0D, 240D, 0.0, 0.0})
        ' Cost: 602 debit 100 with quantity 3, 401 credit 100, and a 411 deal debited and credited
        ' 50. Turnover over both documents is 240 + 100 + 50 = 390 on each side.
        NewDoc(100, {l602, 1, 100D, 0D, 3.0, 0.0}, {l401, 0, 0D, 100D, 0.0, 0.0}, {l411, 1, 50D, 0D, 0.0, 0.0, True}, {l411, 0, 0D, 50D, 0.0, 0.0, True})
    End Sub

    Private Shared Function NewSub(ByVal account As Integer) As Integer
        ' The next sub_account is taken from account_partidi, not accounts. The description
        ' "R<account>/<sub>" is what the order report test expects to see.
        Dim s As Integer = Scalar("select coalesce(max(sub_account), 0) + 1 from account_partidi where account = " & account)
        Run("insert into accounts (account, sub_account, des) values (" & account & ", " & s & ", 'R" & account & "/" & s & "')")
        Return s
    End Function

    Private Shared Sub NewDoc(ByVal suma As Decimal, ByVal ParamArray lines()() As Object)
        ' suma becomes both part of the number, for example "R240", and an amount argument. The
        ' contir total checked by contir_chronshort is 240 + 100 = 340.
        Dim u = Data.NewDoc(DocType, "R" & suma, Day, Customer, "", True, suma, 0, Order, Folder, lines)
        Run("update contir set order_id = '" & Order & "' where uniq_cont = '" & u.ToString & "'")
    End Sub

    ''' <summary>Opens report page through the filter page with the period of the documents and the fields given.</summary>
    Private Shared Function Report(ByVal page As String, ByVal ParamArray typed() As String) As Site
        ' The invariant culture keeps the slashes literal whatever the current culture is.
        Dim s = Site.LoggedIn(), d = Day.ToString("MM/dd/yyyy", CultureInfo.InvariantCulture)
        s.GetPage("spr_reports.aspx")
        s.Post("Button1", {"report", page, "data1", d, "data2", d}.Concat(typed).ToArray())
        ' The filter page must hand the request on to the chosen report page.
        Assert.EndsWith("/" & page, s.Url.AbsolutePath)
        Return s
    End Function

    ''' <summary>The cell texts of the rows of a grid (the last is the footer when shown); a grid with no rows is not rendered.</summary>
    Private Shared Function Rows(ByVal html As String, Optional ByVal grid As String = "GridView1") As List(Of String())
        Dim table = Regex.Match(html, "<table[^>]*id=""" & grid & """[\s\S]*?</table>").Value
        ' Skipping the first row drops the header. Cell tags become spaces and whitespace
        ' collapses, so a cell with two values reads "100.00 3.00". When the grid is absent, the
        ' table text is empty and the list is too.
        Return Regex.Matches(table, "<tr[^>]*>([\s\S]*?)</tr>").Cast(Of Match).Skip(1).
            Select(Function(r) Regex.Matches(r.Groups(1).Value, "<td[^>]*>([\s\S]*?)</td>").Cast(Of Match).
                Select(Function(c) Regex.Replace(WebUtility.HtmlDecode(Regex.Replace(c.Groups(1).Value, "<[^>]*>", " ")), "\s+", " ").Trim()).ToArray()).ToList()
    End Function

    <Fact>
    Public Sub OborotnaDTotalsTheTurnoverOfThePeriod()
        Dim r = Rows(Report("Reports_data/OborotnaD.aspx").Html)
        Assert.Contains(r, Function(c) c(0) = "703" AndAlso c(1) = Sub703.ToString AndAlso c(6) = "240.00")
        ' The footer's two totals are the 390 on each side of the two documents.
        Assert.Equal({"Totals:", "390.00", "390.00"}, {r.Last()(0), r.Last()(5), r.Last()(6)})
    End Sub

    <Fact>
    Public Sub OborotnaAnalTotalsTheLotsOfTheAccountWithQuantities()
        Dim s = Report("Reports_build/Oborotna_anal.aspx", "account", "602", "sub_account", Sub602.ToString, "CheckBox_mat", "on")
        Dim r = Rows(s.Html)
        ' One lot row plus the footer.
        Assert.Equal(2, r.Count)
        ' With CheckBox_mat the footer cells carry the quantity 3 after the amount.
        Assert.Equal({"Общо: Общо материални:", "100.00 3.00", "100.00 3.00"}, {r(1)(0), r(1)(3), r(1)(5)})
        s = Report("Reports_build/Oborotna_anal.aspx", "account", "602", "sub_account", Sub602.ToString)
        Assert.Equal("100.00", Rows(s.Html)(1)(3))
    End Sub

    <Fact>
    Public Sub OborotnaAnal40ShowsTheDealsOfTheCounterpartyClosedOnesWhenAsked()
        Dim typed = {"account", "411", "sub_account", Sub411.ToString, "kontragent", Customer}
        Dim r = Rows(Report("Reports_build/Oborotna_anal40.aspx", typed).Html)
        ' Without CheckBox_zero only the sale's open deal shows, plus the footer.
        Assert.Equal(2, r.Count)
        Assert.Contains("R240", r(0)(0))
        Assert.Equal({"240.00", "240.00"}, {r(1)(3), r(1)(5)})
        r = Rows(Report("Reports_build/Oborotna_anal40.aspx", typed.Concat({"CheckBox_zero", "on"}).ToArray()).Html)
        ' With closed deals included, the footer reads debit 240 + 50 = 290, credit 50 and balance
        ' 240.
        Assert.Equal(3, r.Count)
        Assert.Equal({"290.00", "50.00", "240.00"}, {r(2)(3), r(2)(4), r(2)(5)})
    End Sub

    <Fact>
    Public Sub ContirChronShortNumbersThePostedDocumentsAndTotalsThem()
        ' A draft (not posted) of the same filter is left out; it is removed again, for proba lists drafts too.
        Dim draft = Data.NewDoc(DocType, "R99", Day, Customer, "", False, 99, 0, Order, Folder)
        Try
            ' Only the two posted documents are numbered 1 and 2. Their total is 240 + 100 = 340.
            Dim r = Rows(Report("Reports_build/contir_chronshort.aspx", "dokument", DocType, "kontragent", Customer, "papka", Folder).Html)
            Assert.Equal(3, r.Count)
            Assert.Equal({"1", "2"}, {r(0)(0), r(1)(0)})
            Assert.Equal({"Общо:", "340.00"}, {r(2)(1), r(2)(5)})
        Finally
            Run("delete from contir where uniq_cont = '" & draft.ToString & "'")
        End Try
    End Sub

    <Fact>
    Public Sub ContirChronDkShowsThePostingsOfEachDocument()
        Dim s = Report("Reports_build/contir_chron_dk.aspx", "dokument", DocType, "kontragent", Customer, "papka", Folder)
        ' Picks each row whose first cell is six digits (account and padded sub-account) and whose
        ' last two cells are amounts.
        Dim postings = Regex.Matches(s.Html, "<tr>\s*<td>(\d{6})</td>[\s\S]*?<td[^>]*>([\d.]+)</td><td[^>]*>([\d.]+)</td>\s*</tr>").Cast(Of Match).
            Select(Function(m) m.Groups(1).Value & " " & m.Groups(2).Value & " " & m.Groups(3).Value).ToArray()
        Assert.Equal({String.Format("411{0:000} 50.00 0.00", Sub411), String.Format("602{0:000} 100.00 0.00", Sub602),
                      String.Format("401{0:000} 0.00 100.00", Sub401), String.Format("411{0:000} 0.00 50.00", Sub411),
                      String.Format("411{0:000} 240.00 0.00", Sub411), String.Format("703{0:000} 0.00 240.00", Sub703)}, postings)
    End Sub

    <Fact>
    Public Sub ContirChronDkReadsThePostingsFromTheUsersDatabase()
        Dim acc2 As New sql.SQLClass With {.ConnStr = Site.Conn.Replace("Catalog=acc;", "Catalog=acc2;")}, t = "K" & Tag(9)
        Assert.Null(acc2.RunSql(String.Format("insert into doctype (doc_id, des) select coalesce(max(doc_id), 0) + 1, '{0}' from doctype;" &
            "insert into account_partidi (uniq_part, account, sub_account) values ('{1}', 501, 1);" &
            "insert into contir (uniq_cont, contir_date, doc_id, doc_nom, doc_date, papka_id, tax_number, f_hron) select '{2}', '05.01.2026', doc_id, '{0}', '05.01.2026', 0, '0000000000', 1 from doctype where des = '{0}';" &
            "insert into chron (uniq_cont, uniq_part, flag_dk, debit) values ('{2}', '{1}', 1, 12.5)", t, Guid.NewGuid(), Guid.NewGuid())))
        ' The new type's id is read back by its description, since the insert took max + 1 inside
        ' acc2.
        acc2.SQL = "select doc_id from doctype where des = '" & t & "'"
        Dim s = Site.LoggedIn("acc2")
        s.GetPage("spr_reports.aspx")
        s.Post("Button1", "report", "Reports_build/contir_chron_dk.aspx", "data1", "05/01/2026", "data2", "05/01/2026",
               "dokument", acc2.Populate_view()(0)(0).ToString, "kontragent", "0000000000", "papka", "0")
        Assert.Contains(t, s.Html)
        Assert.Matches("<td>501001</td>[\s\S]*?<td[^>]*>12.50</td>", s.Html)
    End Sub

    <Fact>
    Public Sub OrdersPrihShowsIncomeAndCostsOfTheOrder()
        ' A draft of the order (not posted) counts in neither.
        Dim draft = Guid.NewGuid().ToString
        ' A draft (f_hron 0) on the order, debiting 99 to the 602 lot. The single 602 row must
        ' still show 100.
        Run("insert into contir (uniq_cont, contir_date, doc_id, doc_nom, doc_date, papka_id, tax_number, order_id, f_hron) values ('" & draft & "', '" &
            Day.ToString("yyyy-MM-dd") & "', 0, 'R99', '" & Day.ToString("yyyy-MM-dd") & "', 0, '0000000000', '" & Order & "', 0)")
        Run("insert into chron (uniq_cont, uniq_part, flag_dk, debit) select '" & draft & "', uniq_part, 1, 99 from account_partidi where account = 602 and sub_account = " & Sub602)
        ' Opened from the order's row of the orders list.
        Dim s = Site.LoggedIn()
        s.GetPage("Nomenkalturi_orders.aspx")
        ' Follows the order's own report link from the orders list, with entities decoded.
        s.GetPage(WebUtility.HtmlDecode(Regex.Match(s.Html, "href=""(Reports_build/orders_prih\.aspx\?order_id=" & Order & ")""").Groups(1).Value))
        Assert.Contains("order_id=" & Order, s.Url.Query)
        Assert.Equal({"703", Sub703.ToString, "R703/" & Sub703, "240.00"}, Rows(s.Html, "GridView1").Single())
        Assert.Equal({"602", Sub602.ToString, "R602/" & Sub602, "100.00"}, Rows(s.Html, "GridView2").Single())
    End Sub

    <Fact>
    Public Sub ProbaListsTheDocumentsOfTheThreeDropdownsNumbered()
        Dim s = Site.LoggedIn()
        s.GetPage("Reports_build/proba.aspx")
        s.Post("Button1", "DropDownListDoc", DocType, "DropDownListCompany", Customer, "DropDownListPapki", Folder)
        Dim r = Rows(s.Html)
        ' The rows are numbered 1 and 2 with the 100 document first.
        Assert.Equal({"1", "R100", "100.00"}, {r(0)(0), r(0)(1), r(0)(3)})
        Assert.Equal({"2", "R240", "240.00"}, {r(1)(0), r(1)(1), r(1)(3)})
    End Sub

    <Fact>
    Public Sub AFilterThatMatchesNothingGivesAnEmptyReport()
        For Each page In {"Reports_data/OborotnaD.aspx", "Reports_build/Oborotna_anal.aspx", "Reports_build/Oborotna_anal40.aspx", "Reports_build/contir_chron_dk.aspx", "Reports_build/contir_chronshort.aspx"}
            ' The period and the account filter match no document, so no grid rows are rendered.
            Dim s = Report(page, "data1", "01/01/1900", "data2", "01/01/1900", "account", "999", "sub_account", "999", "kontragent", "0", "dokument", DocType, "papka", Folder)
            Assert.Empty(Rows(s.Html))
        Next
        Dim o = Site.LoggedIn()
        o.GetPage("Reports_build/orders_prih.aspx?order_id=none")
        ' An order id that does not exist leaves GridView1 without rows.
        Assert.Empty(Rows(o.Html, "GridView1"))
    End Sub
End Class
