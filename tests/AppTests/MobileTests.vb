Imports System.Net
Imports System.Text.RegularExpressions
Imports altaNo
Imports Xunit

''' <summary>
''' The mobile pages (issue 11) in a phone's browser on the running site, over rows of their own: a fresh document
''' type, counterparty, sub-accounts of 411, 501 and 703 with one lot each (first analytic = the tag), and two posted
''' documents in the user's period: on the day, a sale (411 debit 240, opening a deal / 703 credit 240); the day before,
''' a payment (501 debit 100 / 411 credit 100 on that deal).
''' </summary>
Public Class MobileTests
    ''' <summary>
    ''' User-agent string of a mobile browser, handed to every Site that LoggedIn opens. The login
    ''' test checks that such a session ends on the mobile default page.
    ''' </summary>
    Private Const Phone As String = "Mozilla/5.0 (Linux; Android 13) AppleWebKit/537.36 Mobile Safari/537.36"
    ''' <summary>
    ''' Suffix that goes into every name, description and number the tests create. It lets their
    ''' rows be told apart from rows already in the database and found by their text on the pages.
    ''' </summary>
    Private Shared ReadOnly T As String = "M" & Tag(7)
    Private Shared ReadOnly Day As New Date(2026, 11, 27)
    ''' <summary>
    ''' Filled once by the shared constructor and only read by the tests. Sub411 is kept because
    ''' tests type it into forms and report filters; Lot411 and Lot703 are reused by later
    ''' documents.
    ''' </summary>
    Private Shared DocType, Customer As String, Sub411 As Integer, Lot411, Lot703 As Guid

    ''' <summary>
    ''' auto_sub.ConnectionString is set first, before any of the database helpers below run.
    ''' </summary>
    Shared Sub New()
        auto_sub.ConnectionString = Site.Conn
        ' Next free doc_id is max + 1, or 1 on an empty table. For example, a max of 12 gives 13.
        DocType = Scalar("select coalesce(max(doc_id), 0) + 1 from doctype").ToString
        Run("insert into doctype (doc_id, des) values (" & DocType & ", '" & T & "')")
        ' Only ten-digit tax numbers that start with 8 are considered, so the bigint cast never
        ' meets another format. The result is that max + 1, or 8000000001 when there is none; for
        ' example, 8000000041 gives 8000000042.
        Customer = Scalar("select coalesce(max(tax_number::bigint), 8000000000) + 1 from company where tax_number ~ '^8[0-9]{9}$'").ToString
        Run("insert into company (tax_number, name) values ('" & Customer & "', '" & T & "')")
        Sub411 = NewSub(411, des:=T & 411)
        Lot411 = NewLot(411, Sub411, T)
        Lot703 = NewLot(703, NewSub(703, des:=T & 703), T)
        ' The sale is made first because its Guid is the seventh element of the payment's 411
        ' credit line. There it ties that line to the deal that the True on the sale's 411 debit
        ' line opens. In each line array, the second item is 1 beside debit amounts and 0 beside
        ' credit amounts.
        Dim sale = NewDoc("S" & T, Day, True, {Lot411, 1, 240D, 0D, 0.0, 0.0, True}, {Lot703, 0, 0D, 240D, 0.0, 0.0})
        NewDoc("P" & T, Day.AddDays(-1), True, {NewLot(501, NewSub(501, des:=T & 501), T), 1, 100D, 0D, 0.0, 0.0}, {Lot411, 0, 0D, 100D, 0.0, 0.0, sale})
    End Sub

    ''' <summary>
    ''' Wraps Data.NewDoc with this class's document type and counterparty. nom is passed twice:
    ''' once as the number, and once in the position the editing test later reads back as the contir
    ''' note, which is why "О-е:" &amp; nom shows on the edit page.
    ''' </summary>
    Private Shared Function NewDoc(ByVal nom As String, ByVal dated As Date, ByVal posted As Boolean, ByVal ParamArray lines()() As Object) As Guid
        Return Data.NewDoc(DocType, nom, dated, Customer, nom, posted, 0, 0, "0000000000", 1, lines)
    End Function

    ''' <summary>A phone logged in through Mobile_File_connection (password typed) to database acc or db, on MobileDefault.</summary>
    Private Shared Function LoggedIn(Optional ByVal db As String = "acc") As Site
        ' The query string carries the connection fields, ampersand-separated, with the database
        ' name last. The password is then posted as a typed value through Command1.
        Dim s As New Site(Phone)
        s.GetPage("Default.aspx?127.0.0.1&14330&sa&" & db)
        s.Post("Command1", "t_password", "sa")
        Return s
    End Function

    ''' <summary>"$target|argument" of the postback link whose text starts with text; Nothing when none is shown.</summary>
    Private Shared Function LinkTo(ByVal html As String, ByVal text As String) As String
        ' Matches a WebForms postback anchor whose text starts with text. Quotes in the onclick
        ' appear as &#39;, so target and argument cannot contain "&". The page encodes ">" as
        ' "&gt;", so the paging link ">>" is searched as "&gt;&gt;".
        Dim m = Regex.Match(html, "__doPostBack\(&#39;([^&]*)&#39;,&#39;([^&]*)&#39;\)"">" & Regex.Escape(text.Replace(">", "&gt;")))
        ' "$target|argument" is the form Click hands to Site.Post, the same shape
        ' NomenclatureTests posts as "$GridView1|Edit$n".
        Return If(m.Success, "$" & m.Groups(1).Value & "|" & m.Groups(2).Value, Nothing)
    End Function

    Private Shared Sub Click(ByVal s As Site, ByVal text As String)
        Dim link = LinkTo(s.Html, text)
        ' The whole page goes into the failure message, so a failed click shows which page was
        ' actually reached.
        Assert.True(link IsNot Nothing, text & " not on the page" & vbLf & s.Html)
        s.Post(link)
    End Sub

    ''' <summary>The texts the page shows, one a line.</summary>
    Private Shared Function Lines(ByVal html As String) As List(Of String)
        ' Splits at each "<br />" and just before each "<a ", so every link gets a line of its
        ' own. Tags are stripped, entities decoded and the text trimmed; for example, "<b>Фирма
        ' ЕООД</b><br />" gives "Фирма ЕООД". Empty strings can occur between breaks.
        Return Regex.Split(html, "<br />|(?=<a )").Select(Function(l) WebUtility.HtmlDecode(Regex.Replace(l, "<[^>]*>", "")).Trim()).ToList()
    End Function

    ''' <summary>The lines of a page's text that start with one of the prefixes.</summary>
    Private Shared Function Starting(ByVal lines As List(Of String), ByVal ParamArray prefixes() As String) As String()
        ' Keeps the page's order, so comparing the result with an array also checks the order of
        ' the lines.
        Return lines.Where(Function(l) prefixes.Any(Function(p) l.StartsWith(p))).ToArray()
    End Function

    <Fact>
    Public Sub LoginShowsTheFirmAndTheUsersPeriod()
        Dim s = LoggedIn()
        Assert.EndsWith("/mobile/MobileDefault.aspx", s.Url.AbsolutePath)
        ' The first usersa row for sa gives the period start, period end and current date. They
        ' are formatted dd.MM.yy as the page shows them: the start on its own line with a trailing
        ' "-", the end on the next line.
        Dim u = Rows("select c_date1, c_date2, t_date from usersa where account_name = 'sa'")(0)
        Dim shown = Lines(s.Html)
        Assert.Contains("Фирма ЕООД", shown)
        Assert.Contains(CDate(u(0)).ToString("dd.MM.yy") & "-", shown)
        Assert.Contains(CDate(u(1)).ToString("dd.MM.yy"), shown)
        Assert.Contains("Тек.дата:" & CDate(u(2)).ToString("dd.MM.yy"), shown)
    End Sub

    <Fact>
    Public Sub DocumentsListsADocumentSavesAFieldAndAddsAPosting()
        ' A draft with no lines, so the postings added below are the only ones it has.
        Dim doc = NewDoc("D" & T, Day, False)
        Dim s = Editing("D" & T)
        Click(s, "О-е:D" & T)
        ' The note is edited through the generic Editable box and saved. The next two asserts
        ' check both the page and the contir row.
        s.Post("Command_save", "Editable", "E" & T)
        Assert.Contains("О-е:E" & T, Lines(s.Html))
        Assert.Equal("E" & T, Scalar("select note from contir where uniq_cont = '" & doc.ToString & "'"))

        Click(s, "Още")
        Click(s, "Към списъка")
        Click(s, "Дебит")
        ' Adding account 411 with Sub411 must post to Lot411, the lot created for that
        ' sub-account. The count checks a debit row (flag_dk) on exactly that lot.
        s.Post("Command_field_add", "TextBox_account", "411", "TextBox_sub_account", Sub411.ToString)
        ' The sub-account is padded to three digits after the account; for example, Sub411 = 7
        ' gives "СМЕТКА:411007".
        Assert.Contains(String.Format("СМЕТКА:411{0:000}", Sub411), Lines(s.Html))
        Assert.Equal(1, CInt(Scalar("select count(*) from chron where flag_dk and uniq_cont = '" & doc.ToString & "' and uniq_part = '" & Lot411.ToString & "'")))

        ' A second posting, then one deleted: the other stays listed.
        Click(s, "Още")
        Click(s, "Нов запис")
        s.Post("Command_field_add", "TextBox_account", "411", "TextBox_sub_account", Sub411.ToString)
        Click(s, "Изтриване")
        ' Counting both sides: two postings were added and one deleted, which leaves 1.
        Assert.Equal(1, CInt(Scalar("select count(*) from chron where uniq_cont = '" & doc.ToString & "'")))
        ' Checked on the raw HTML rather than Lines, so the remaining posting's text only has to
        ' appear somewhere on the page.
        Assert.Contains(String.Format("СМЕТКА:411{0:000}", Sub411), s.Html)
    End Sub

    ''' <summary>A phone on the commands of document nom in the list, found page by page.</summary>
    Private Shared Function Listed(ByVal nom As String) As Site
        Dim s = LoggedIn()
        s.GetPage("mobile/Mobile_documenti.aspx")
        ' Pages forward with ">>" until the document's link shows. If it never shows, Click fails
        ' on the missing ">>" link, so the loop cannot run forever.
        Do While LinkTo(s.Html, nom) Is Nothing
            Click(s, ">>")
        Loop
        Click(s, nom)
        Return s
    End Function

    ''' <summary>A phone on the edit list of document nom (Dokument_edit).</summary>
    Private Shared Function Editing(ByVal nom As String) As Site
        Dim s = Listed(nom)
        Click(s, "Редакция")
        Return s
    End Function

    <Fact>
    Public Sub PostingADocumentPadsItsNumberToTenDigits()
        ' Nine digits, so padding to ten adds exactly one leading zero: 123456789 is stored as
        ' 0123456789.
        Dim nom = New Random().Next(100000000, 999999999).ToString
        Dim doc = NewDoc(nom, Day, False, {Lot411, 1, 50D, 0D, 0.0, 0.0}, {Lot703, 0, 0D, 50D, 0.0, 0.0})
        Dim s = Editing(nom)
        ' Clicking the unchecked field and saving "1" posts the document, which the f_hron column
        ' then shows as True.
        Click(s, "..UNCHECKED..")
        s.Post("Command_save", "Editable", "1")
        ' Compares the first row's columns, doc_nom and f_hron, as strings.
        Assert.Equal({"0" & nom, "True"}, Rows("select doc_nom, f_hron from contir where uniq_cont = '" & doc.ToString & "'")(0).Row.ItemArray.Select(Function(x) x.ToString))

        ' A number typed with an apostrophe is kept as it is.
        doc = NewDoc("A" & T, Day, False, {Lot411, 1, 50D, 0D, 0.0, 0.0}, {Lot703, 0, 0D, 50D, 0.0, 0.0})
        s = Editing("A" & T)
        Click(s, "No:A" & T)
        ' The number contains a quote and a letter, and the assert below expects it stored
        ' unpadded and unchanged.
        s.Post("Command_save", "Editable", "O'" & T)
        Click(s, "..UNCHECKED..")
        s.Post("Command_save", "Editable", "1")
        Assert.Equal({"O'" & T, "True"}, Rows("select doc_nom, f_hron from contir where uniq_cont = '" & doc.ToString & "'")(0).Row.ItemArray.Select(Function(x) x.ToString))
    End Sub

    <Fact>
    Public Sub ACreditQuantityIsPricedOnItsLot()
        ' A lot on 304 receives 300 for quantity 10 two days before the issue. The price shown is
        ' therefore 300 / 10 = 30, with 10 as the maximum quantity.
        Dim lot = NewLot(304, NewSub(304, 1, T & 304), T)
        NewDoc("R" & T, Day.AddDays(-2), True, {lot, 1, 300D, 0D, 10.0, 0.0})
        NewDoc("I" & T, Day, False, {lot, 0, 0D, 0D, 0.0, 0.0})
        Dim s = Listed("I" & T)
        Click(s, "Кредит")
        Click(s, "к-во:0")
        ' Typing quantity 2 on the credit line is enough for the page to show the lot's maximum
        ' quantity and price.
        s.Post("Command_save", "Editable", "2")
        Assert.Contains("Максимално количество= 10 кг  на цена=  30", WebUtility.HtmlDecode(s.Html))
    End Sub

    <Fact>
    Public Sub TheTypePickListPutsTheCodeIntoTheField()
        ' A second document type, max + 1, whose new id is returned by the insert itself.
        Dim other = Scalar("insert into doctype (doc_id, des) select max(doc_id) + 1, 'Друг " & T & "' from doctype returning doc_id").ToString
        Dim doc = NewDoc("K" & T, Day, False)
        Dim s = Editing("K" & T)
        Click(s, "Код:" & DocType)
        ' Opens the pick list for the type code field. Clicking the new type's description there
        ' and saving must write its id into contir.doc_id.
        s.Post("Command_select_from_nomen")
        Click(s, "О-е:Друг " & T)
        s.Post("Command_save")
        Assert.Equal(other, Scalar("select doc_id from contir where uniq_cont = '" & doc.ToString & "'").ToString)
    End Sub

    <Fact>
    Public Sub TheFilterOnAFieldListsOnlyTheMatchingDocuments()
        Dim only = Scalar("insert into doctype (doc_id, des) select max(doc_id) + 1, 'Филтър " & T & "' from doctype returning doc_id").ToString
        ' This document is the only one of its new type, so filtering on the type must list
        ' exactly it.
        Data.NewDoc(only, "F" & T, Day, Customer, "", False, 0, 0, "0000000000", 1)
        Dim s = Editing("F" & T)
        ' Takes the postback argument of the type code field, turns its "|s" into "|c" and appends
        ' ":Filter". The filter command then acts on that field.
        s.Post(LinkTo(s.Html, "Код:" & only).Replace("|s", "|c") & ":Filter")
        s.Post("Command_filter")
        ' Reads s.Html each time it is called, so it lists the document links of whatever page is
        ' current. Those are the anchors whose argument is "s" followed by digits.
        Dim listed = Function() Regex.Matches(s.Html, "&#39;s\d+&#39;\)"">([^<]*)</a>").Cast(Of Match).Select(Function(m) WebUtility.HtmlDecode(m.Groups(1).Value)).ToArray()
        Click(s, "Прилагане на филтъра")
        Assert.Equal({"F" & T}, listed())
        Click(s, "F" & T)
        Click(s, "Без филтър")
        Click(s, "Първа страница")
        ' With the filter cleared and the list back on its first page, more than one document
        ' shows.
        Assert.True(listed().Length > 1)
    End Sub

    <Fact>
    Public Sub ThresholdsAndAccrualsSaveTheirEdits()
        ' Smallest tresh_id from 1 to 255 that is not yet used.
        Dim id = Scalar("select min(n) from generate_series(1, 255) n where n not in (select tresh_id from tresh)").ToString
        Run("insert into tresh (tresh_id, tresh_des, tresh, val_date) values (" & id & ", 'П" & T & "', 100, '2026-01-01')")
        ' New plus id is max + 1, or 1 on an empty table.
        Run("insert into plus (id, des) select coalesce(max(id), 0) + 1, 'Н" & T & "' from plus")
        Dim s = LoggedIn()
        s.GetPage("mobile/Mobile_ls_nomen.aspx")
        s.Post("Command_tresh")
        Click(s, "Описание:П" & T)
        s.Post("Command_save", "Editable", "Q" & T)
        Assert.Equal("Q" & T, Scalar("select tresh_des from tresh where tresh_id = " & id))
        s.GetPage("mobile/Mobile_ls_nomen.aspx")
        s.Post("Command_plus")
        Click(s, "Описание:Н" & T)
        s.Post("Command_save", "Editable", "W" & T)
        Assert.Equal(1, CInt(Scalar("select count(*) from plus where des = 'W" & T & "'")))
    End Sub

    <Fact>
    Public Sub NomenclaturesAndReportsReadTheDatabaseLoggedInto()
        ' acc2 is reached by replacing "Catalog=acc;" in Site.Conn, so that text must appear in
        ' the connection string. The Guids are fresh for the document and its lot.
        Dim acc2 As New sql.SQLClass With {.ConnStr = Site.Conn.Replace("Catalog=acc;", "Catalog=acc2;")}, doc = Guid.NewGuid(), lot = Guid.NewGuid()
        ' RunSql is expected to return Nothing when every statement succeeds. The rows go only
        ' into acc2, so seeing them on the pages proves the site read the database logged into.
        Assert.Null(acc2.RunSql(String.Format("insert into zveno (zveno, zveno_des) values ('{0}', 'Z{0}');" &
            "insert into accounts (account, sub_account, des) values (501, 77, 'B{0}');" &
            "insert into account_partidi (uniq_part, account, sub_account) values ('{1}', 501, 77);" &
            "insert into contir (uniq_cont, contir_date, doc_id, doc_nom, doc_date, f_hron) values ('{2}', '{3}', 1, 'N{0}', '{3}', 1);" &
            "insert into chron (uniq_cont, uniq_part, flag_dk, debit) values ('{2}', '{1}', 1, 40)", T, lot, doc, Day.ToString("yyyy-MM-dd"))))
        Dim s = LoggedIn("acc2")
        s.GetPage("mobile/Mobile_ls_nomen.aspx")
        s.Post("Command_zveno")
        Assert.Contains("Описание:Z" & T, Lines(s.Html))
        Assert.Contains("B" & T, Report("acc2", "Command_cint"))
    End Sub

    <Fact>
    Public Sub NomenclaturesEditAndSaveAnEntry()
        ' Zveno uses T itself as its code, so the row is found again by that key after the edit.
        Run("insert into zveno (zveno, zveno_des) values ('" & T & "', 'Z" & T & "')")
        Dim s = LoggedIn()
        s.GetPage("mobile/Mobile_ls_nomen.aspx")
        s.Post("Command_zveno")
        Click(s, "Описание:Z" & T)
        s.Post("Command_save", "Editable", "Y" & T)
        Assert.Contains("Описание:Y" & T, Lines(s.Html))
        Assert.Equal("Y" & T, Scalar("select zveno_des from zveno where zveno = '" & T & "'"))

        ' The same edit is repeated on the otdel list, reached again from the nomenclature menu.
        Run("insert into otdel (otdel, otdel_des) values ('" & T & "', 'O" & T & "')")
        s.GetPage("mobile/Mobile_ls_nomen.aspx")
        s.Post("Command_otdel")
        Click(s, "Описание:O" & T)
        s.Post("Command_save", "Editable", "D" & T)
        Assert.Equal("D" & T, Scalar("select otdel_des from otdel where otdel = '" & T & "'"))
    End Sub

    ''' <summary>Opens report command of Mobile_form1_dialog with the day as the period and the other filter fields
    ''' given (label shown, value typed), prints it and gives the lines shown.</summary>
    Private Shared Function Report(ByVal db As String, ByVal command As String, ByVal ParamArray filter() As String) As List(Of String)
        ' The period is typed as MM.dd.yyyy; the dots are literal in a .NET custom format.
        Dim s = LoggedIn(db), d = Day.ToString("MM.dd.yyyy")
        s.GetPage("mobile/Mobile_form1_dialog.aspx")
        s.Post(command)
        ' Label/value pairs, period first; for example, "Сметка:", "411" is typed into the account
        ' field.
        Dim fields = {"Начало:", d, "Край:", d}.Concat(filter).ToArray()
        ' For each pair: select the label, open it for change, post the value and refresh. The
        ' shown line must then be the label followed by the value.
        For i = 0 To fields.Length - 1 Step 2
            Click(s, fields(i))
            Click(s, "Промяна")
            s.Post("Command_filter", "Editable", fields(i + 1))
            Click(s, "Обновяване")
            Assert.Contains(fields(i) & fields(i + 1), Lines(s.Html))
        Next
        ' Command1 prints the report, whose text lines are returned.
        s.Post("Command1")
        Return Lines(s.Html)
    End Function

    <Fact>
    Public Sub TurnoverReportsShowTheRowsOfTheDocumentsForTheFilterBuilt()
        Dim r = Report("acc", "Command_cint")
        ' Locates the line with the sub-account's description. The line before it is the account
        ' code, 411 followed by Sub411 unpadded.
        Dim i = r.IndexOf(T & "411")
        ' Only Day is in the period, so the payment of the day before becomes the opening credit
        ' of 100. The sale is the turnover debit of 240, giving a closing debit of 240 - 100 =
        ' 140.
        Assert.Equal({"411" & Sub411, T & "411", "Н.Д-т:0.00", "Н.К-т:100.00", "Н.Д-т:240.00", "Н.К-т:0.00", "Н.Д-т:140.00", "Н.К-т:0.00"}, r.Skip(i - 1).Take(8))

        ' Filtered on the 411 sub-account and the first analytic, which is T. The same opening
        ' credit 100, turnover 240 and closing debit 140 appear, followed by the analytic's line.
        r = Report("acc", "Command_anal", "Сметка:", "411", "Под.с-ка", Sub411.ToString, "АН1:", T)
        Assert.Equal({"Н.К-т:100.00", "Об.Д-т:240.00", "Об.К-т:0.00", "Кр.Д-т:140.00", "AH1.:" & T}, Starting(r, "Н.К-т:", "Об.Д-т:", "Об.К-т:", "Кр.Д-т:", "AH1.:"))

        ' Filtered by counterparty instead; the deal line T and the sale's number "S" & T follow
        ' the totals.
        r = Report("acc", "Command_anal40", "Сметка:", "411", "Под.с-ка", Sub411.ToString, "НДР:", Customer)
        Assert.Equal({"Н.К-т:100.00", "Об.Д-т:240.00", "Об.К-т:0.00", "Кр.Д-т:140.00", T, "N:S" & T}, Starting(r, "Н.К-т:", "Об.Д-т:", "Об.К-т:", "Кр.Д-т:", T, "N:"))
    End Sub
End Class
