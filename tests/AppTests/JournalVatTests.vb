Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>The day journal, the VAT files and the VAT ledger pages over one month of documents of their own.</summary>
Public Class JournalVatTests
    ''' <summary>A month no other test uses: a purchase on the 5th (300 + 60 VAT), a sale on the 10th (1000 + 200)
    ''' and an EU sale on the 11th (500), posted; the purchase puts 300 (10 units) on lot Lot, the sale takes 150 (5) off it.</summary>
    Private Class TestMonth
        ''' <summary>
        ''' Year is drawn from 2300–2999 until March of that year holds no contir row. BgVat and
        ''' EuVat share one nine-digit number and differ only in their prefixes. Lot is the id of
        ''' the lot the two postings use.
        ''' </summary>
        Public Year As Integer, Lot As Guid, BgVat, EuVat As String

        ''' <summary>
        ''' The rows are inserted in dependency order: companies and lot first, then the three
        ''' documents, then the postings, which need the ids returned for the purchase and the sale.
        ''' </summary>
        Public Sub New()
            Dim r As New Random()
            ' Day reads the Year field just drawn, so the loop condition checks March of that
            ' candidate year. The month's totals then come only from the rows inserted here.
            Do
                Year = r.Next(2300, 3000)
            Loop While CInt(Scalar("select count(*) from contir where contir_date between @a0 and @a1", Day(1), Day(31))) > 0
            ' The suffix t ties all the rows together. For t = 123456789 they are tax numbers
            ' B123456789 and E123456789, VAT numbers BG123456789 and DE123456789, document numbers
            ' P…, S… and E…, and lot analytic T123456789.
            Dim t = r.Next(100000000, 999999999).ToString()
            BgVat = "BG" & t
            EuVat = "DE" & t
            Lot = Guid.NewGuid()
            ' The domestic company (B…, BG VAT) takes the purchase and the sale. The EU company
            ' (E…, DE VAT) takes the zero-rate sale.
            Scalar("insert into company (tax_number, name, vat_number) values (@a0, @a1, @a2), (@a3, @a4, @a5)", "B" & t, "Клиент " & t, BgVat, "E" & t, "Kunde " & t, EuVat)
            Scalar("insert into account_partidi (uniq_part, account, sub_account, p1_id) values (@a0, 304, 1, @a1)", Lot, "T" & t)
            ' Ledger 2 is purchases and 1 is sales. Only the purchase and sale ids are kept,
            ' because only those two documents get chron postings.
            Dim purchase = Document(2, 20, "P" & t, 5, "B" & t, 300, 60)
            Dim sale = Document(1, 20, "S" & t, 10, "B" & t, 1000, 200)
            Document(1, 0, "E" & t, 11, "E" & t, 500, 0)
            ' flag_dk true is the debit side: 300 in amount and 10 in quantity go onto the lot.
            Scalar("insert into chron (uniq_cont, uniq_part, flag_dk, debit, debit_mat) values (@a0, @a1, true, 300, 10)", purchase, Lot)
            ' The credit side takes 150 and 5 units off the same lot, half of what the purchase
            ' brought.
            Scalar("insert into chron (uniq_cont, uniq_part, flag_dk, kredit, kredit_mat) values (@a0, @a1, false, 150, 5)", sale, Lot)
        End Sub

        ''' <summary>
        ''' March has 31 days, so Day(31) is always a valid date and the filters use it as the
        ''' month's end.
        ''' </summary>
        Public Function Day(ByVal d As Integer) As Date
            Return New Date(Year, 3, d)
        End Function

        ''' <summary>A posted document of a new type (ledger: 1 sales, 2 purchases; VAT rate).</summary>
        Private Function Document(ByVal ledger As Integer, ByVal rate As Integer, ByVal nom As String, ByVal d As Integer,
                                  ByVal company As String, ByVal base As Decimal, ByVal vat As Decimal) As Guid
            ' The new doc_id is max + 1, computed inside the insert, and RETURNING hands it back.
            ' Each document gets a type of its own, so its ledger and VAT rate are its own.
            Dim id = CShort(Scalar("insert into doctype (doc_id, des, doc_type, rate_bp, doc_kind) select coalesce(max(doc_id), 0) + 1, @a0, @a1, @a2, 1 from doctype returning doc_id", "ДДС " & nom, ledger, rate))
            Dim u = Guid.NewGuid()
            ' @a1 serves as contir_date, doc_date and dds_date. suma is base plus VAT, for example
            ' 300 + 60 = 360 for the purchase and 500 + 0 for the EU sale.
            Scalar("insert into contir (uniq_cont, contir_date, doc_id, doc_nom, doc_date, tax_number, f_hron, suma, dds_base, dds_suma, dds_date) " &
                   "values (@a0, @a1, @a2, @a3, @a1, @a4, true, @a5, @a6, @a7, @a1)", u, Day(d), id, nom, company, base + vat, base, vat)
            Return u
        End Function
    End Class

    ''' <summary>
    ''' The month is built on the first Value only and is then shared by every test in the class.
    ''' Lazy's default mode runs the factory at most once.
    ''' </summary>
    Private Shared ReadOnly Month As New Lazy(Of TestMonth)(Function() New TestMonth())

    Private Shared Function Scalar(ByVal sql As String, ByVal ParamArray args() As Object) As Object
        Using c As New SqlConnection(Site.Conn)
            c.Open()
            Dim cmd As New SqlCommand(sql, c)
            For i = 0 To args.Length - 1
                cmd.Parameters.AddWithValue("@a" & i, args(i))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>Texts of the labels whose id ends with name (a row's label id carries the row's suffix).</summary>
    Private Shared Function Labels(ByVal html As String, ByVal name As String) As String()
        ' The name must be followed only by an optional "_n" or "_-n" and the closing quote. So
        ' "Label_d" matches neither "…Label_debit" nor "…Label_d_m", and each name gets only its
        ' own labels. Group 2 is the label text.
        Return Regex.Matches(html, "<span id=""[^""]*" & name & "(_-?\d+)?"">([^<]*)</span>").Cast(Of Match)().Select(Function(m) m.Groups(2).Value).ToArray()
    End Function

    ''' <summary>The cells of the grid's footer row.</summary>
    Private Shared Function Footer(ByVal html As String) As String()
        ' The lazy match ends each row at its first </tr>. Of all the rows containing the total
        ' label, the last one is taken; Last throws when there is none.
        Dim row = Regex.Matches(html, "<tr[^>]*>([\s\S]*?)</tr>").Cast(Of Match)().Last(Function(m) m.Value.Contains("Общо:")).Value
        Return Regex.Matches(row, "<td[^>]*>([\s\S]*?)</td>").Cast(Of Match)().Select(Function(m) m.Groups(1).Value.Trim()).ToArray()
    End Function

    ''' <summary>The lines of a file a link of the page points at, read back from the DOS code page strdos writes.</summary>
    Private Shared Function FileLines(ByVal s As Site, ByVal link As String) As String()
        ' The href is resolved against the current page's address, so relative links work.
        Dim href = Site.Attr(Regex.Match(s.Html, "<a[^>]*id=""" & link & """[^>]*>").Value, "href")
        ' Each byte from 128 to 191 is raised by 64 (128 becomes 192) before decoding, and all
        ' other bytes pass unchanged. .Result blocks until the download ends.
        Dim bytes = s.Client.GetByteArrayAsync(New Uri(s.Url, href)).Result.Select(Function(b) If(b >= 128 AndAlso b < 192, CByte(b + 64), b)).ToArray()
        ' Empty entries are dropped, so a trailing CRLF adds no empty last line.
        Return Text.Encoding.GetEncoding(1251).GetString(bytes).Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>
    ''' Fields are 15 characters wide and fixed in position, parsed with a dot decimal separator.
    ''' For example, at = 167 reads characters 167–181.
    ''' </summary>
    Private Shared Function Amount(ByVal line As String, ByVal at As Integer) As Decimal
        Return Decimal.Parse(line.Substring(at, 15), CultureInfo.InvariantCulture)
    End Function

    <Fact>
    Public Sub JournalShowsTheLotsPostingsAndTotalsWithAndWithoutMaterial()
        Dim m = Month.Value
        Dim s = Site.LoggedIn()
        ' Dates go in as MM/dd/yyyy, for example 03/01/2300 to 03/31/2300. The dropdown selects
        ' the month's lot by its Guid.
        Dim filter = {"start_date", m.Day(1).ToString("MM/dd/yyyy", CultureInfo.InvariantCulture),
                      "end_date", m.Day(31).ToString("MM/dd/yyyy", CultureInfo.InvariantCulture), "DropDownList1", m.Lot.ToString()}
        ' The filter page is reloaded on each pass, so the second post does not start from the
        ' first result's form state. The checkbox is sent only when mat is True.
        For Each mat In {False, True}
            s.GetPage("spr_chron_day.aspx")
            s.Post("Button1", If(mat, filter.Concat({"CheckBox_mat", "on"}).ToArray(), filter))
            Assert.EndsWith("/Reports_build/chron_day_table.aspx", s.Url.AbsolutePath)
            Assert.Equal({"0.00", "300.00"}, Labels(s.Html, "Label_s"))
            Assert.Equal({"300.00", "0.00"}, Labels(s.Html, "Label_d"))
            ' The debit labels are followed by the credit labels: 300 from the purchase, then 150
            ' from the sale.
            Assert.Equal({"300.00", "150.00"}, Labels(s.Html, "Label_debit").Concat(Labels(s.Html, "Label_kredit")))
            If mat Then
                Assert.Equal({"10.00", "0.00"}, Labels(s.Html, "Label_d_m"))
                Assert.Equal({"10.00", "5.00"}, Labels(s.Html, "Label_e_m"))
                Assert.Equal({"10.00", "5.00"}, Labels(s.Html, "Label_debit_mat").Concat(Labels(s.Html, "Label_kredit_mat")))
            Else
                ' Without the checkbox, no quantity labels are rendered at all, not even zero
                ' ones.
                Assert.Empty(Labels(s.Html, "Label_d_m"))
                Assert.Empty(Labels(s.Html, "Label_debit_mat"))
            End If
        Next
    End Sub

    <Fact>
    Public Sub VatFilesHoldTheMonthsDocumentsAndTheDeclarationMatchesThem()
        Dim m = Month.Value
        ' The files and the declaration are keyed by the firm's own VAT number and its manager's
        ' egn, read here from the first firma row.
        Dim vat As String = Scalar("select top 1 vat_number from firma")
        Dim egn As String = Scalar("select top 1 shef_egn from firma")
        Dim s = Site.LoggedIn()
        s.GetPage("dds.aspx")
        ' The value in cell73 comes back later as "0.50" in the declaration and as p33 in the
        ' report link.
        s.Post("Button1", "m_month", "3", "m_year", m.Year.ToString(), "cell73", "0.5")
        ' The header is the VAT number padded to 15, then the year, then "03". For year 2300 it
        ' ends in "230003".
        Dim head = vat.PadRight(15) & m.Year & "03"

        Dim sales = FileLines(s, "HyperLink3")
        Assert.Contains("PRODAGBI_" & vat & ".TXT", s.Html)
        ' There are two sales lines, the sale of the 10th before the EU sale of the 11th; the
        ' indexes below rely on that order.
        Assert.Equal(2, sales.Length)
        Assert.All(sales, Sub(l) Assert.StartsWith(head, l))
        ' Characters 62–86 hold the date as dd/MM/yyyy (10 characters) followed by the customer's
        ' BG VAT padded to 15.
        Assert.Equal("10/03/" & m.Year & m.BgVat.PadRight(15), sales(0).Substring(62, 25))
        ' Offset 167 is the base and 182 the VAT: 1000/200 for the sale and 500/0 for the EU sale.
        Assert.Equal({1000D, 200D, 500D, 0D}, {Amount(sales(0), 167), Amount(sales(0), 182), Amount(sales(1), 167), Amount(sales(1), 182)})

        Dim buys = FileLines(s, "HyperLink2")
        Assert.Equal(1, buys.Length)
        Assert.StartsWith(head, buys(0))
        ' In the purchases file the base and VAT sit one field later than in the sales file, at
        ' 182 and 197.
        Assert.Equal({300D, 60D}, {Amount(buys(0), 182), Amount(buys(0), 197)})

        ' Single throws unless the declaration is exactly one line.
        Dim decl = FileLines(s, "HyperLink1").Single()
        Assert.StartsWith(vat.PadRight(15), decl)
        ' Everything after the egn shifts with its length, so offsets are taken from h. A
        ' 10-character egn gives h = 121.
        Dim h = 111 + egn.Length
        ' cell(k) is the k-th 15-wide field from h + 30. For example, cell(16) starts at h + 270.
        Dim cell = Function(k As Integer) Amount(decl, h + 30 + 15 * k)
        ' The values 2 and 1 equal the counts of sales and purchase lines read above.
        Assert.Equal({2D, 1D}, {Amount(decl, h), Amount(decl, h + 15)})
        Assert.Equal(sales.Sum(Function(l) Amount(l, 167)), cell(0))
        Assert.Equal(sales.Sum(Function(l) Amount(l, 182)), cell(1))
        Assert.Equal({Amount(buys(0), 182), Amount(buys(0), 197)}, {cell(16), cell(17)})
        Assert.Equal("0.50", decl.Substring(h + 345, 4))
        ' 140 is the sales VAT of 200 less the purchase VAT of 60.
        Assert.Equal(140D, Amount(decl, h + 364))
    End Sub

    <Fact>
    Public Sub ViesFileHoldsTheMonthsEuSales()
        Dim m = Month.Value
        Dim s = Site.LoggedIn()
        s.GetPage("dds.aspx")
        ' Button2 builds only the VIES file, and the month and year are its whole filter.
        s.Post("Button2", "m_month", "3", "m_year", m.Year.ToString())
        Dim lines = FileLines(s, "HyperLink4")
        ' Lines(1) is not checked; lines(2) ends in the firm's name and ";A".
        Assert.Equal("VHR;03/" & m.Year & ";1", lines(0))
        Assert.EndsWith(" " & Scalar("select top 1 name from firma").ToString & ";A", lines(2))
        Assert.StartsWith("TTR;500.", lines(3))
        ' The VIR line carries the EU customer's DE VAT number and the sale date of 11 March.
        ' Exactly five lines are expected.
        Assert.StartsWith("VIR;1;" & m.EuVat & ";11.03." & m.Year, lines(4))
        Assert.Contains(";500.00;", lines(4))
        Assert.Equal(5, lines.Length)
    End Sub

    <Fact>
    Public Sub LedgerPagesShowTheMonthsRowsAndTotals()
        Dim m = Month.Value
        Dim s = Site.LoggedIn()
        s.GetPage("dds.aspx")
        ' The radio button picks which ledger page the post redirects to: buy, sell or dec.
        s.Post("Button3", "m_month", "3", "m_year", m.Year.ToString(), "RadioButtonList1", "buy")
        Assert.EndsWith("/Reports_build/dds_buy.aspx", s.Url.AbsolutePath)
        ' BgVat without its "BG" prefix is t, so this finds the purchase's document number.
        Assert.Contains("P" & m.BgVat.Substring(2), s.Html)
        Assert.Equal({"Общо:", "0.00", "300.00", "60.00"}, Footer(s.Html).Skip(1).Take(4))

        ' dds.aspx is reloaded before each post, so each post starts from a fresh form.
        s.GetPage("dds.aspx")
        s.Post("Button3", "m_month", "3", "m_year", m.Year.ToString(), "RadioButtonList1", "sell")
        Assert.EndsWith("/Reports_build/dds_sell.aspx", s.Url.AbsolutePath)
        Dim f = Footer(s.Html)
        ' 1500 is the base of both sales (1000 + 500) and 200 is their VAT. The next pair,
        ' 1000/200, belongs to the 20% sale alone.
        Assert.Equal({"Общо:", "1500.00", "200.00", "1000.00", "200.00"}, f.Skip(1).Take(5))
        ' Cell 13 holds the 500 of the EU sale.
        Assert.Equal("500.00", f(13))

        s.GetPage("dds.aspx")
        s.Post("Button3", "m_month", "3", "m_year", m.Year.ToString(), "RadioButtonList1", "dec")
        Assert.EndsWith("/Reports_build/dds_dec.aspx", s.Url.AbsolutePath)
        ' The page shows the same figures as the declaration file: 1500 base, 200 VAT, 60 purchase
        ' VAT and 140 due.
        Assert.Equal({"1500.00", "200.00", "60.00", "140.00"}, {"Lc01", "Lc20", "Lc41", "Lc50"}.Select(Function(id) Labels(s.Html, id).Single()))
    End Sub

    <Fact>
    Public Sub ReportServerLinksNameTheReportAndItsValues()
        Dim m = Month.Value
        Dim s = Site.LoggedIn()
        s.GetPage("spr_chron_day.aspx")
        ' With the material checkbox on, the report link leads to the material variant of the
        ' journal report.
        s.Post("$LinkButton1", "DropDownList1", m.Lot.ToString(), "CheckBox_mat", "on")
        Assert.StartsWith("http://127.0.0.1:18080/", s.Url.ToString())
        Assert.Matches("/\w+/chron_day_table_mat_r", s.Html)
        ' The parameter table echoes p3 as the lot's Guid.
        Assert.Contains("<td>p3</td><td>" & m.Lot.ToString(), s.Html)

        s.GetPage("dds.aspx")
        s.Post("$LinkButton2", "m_month", "3", "m_year", m.Year.ToString(), "RadioButtonList1", "dec", "cell73", "0.5")
        Assert.Matches("/\w+/dds_dec", s.Html)
        ' p2 is the month's last day, and p33 holds the cell73 value exactly as typed.
        Assert.Contains("<td>p2</td><td>31.03." & m.Year & "</td>", s.Html)
        Assert.Contains("<td>p33</td><td>0.5</td>", s.Html)
    End Sub
End Class
