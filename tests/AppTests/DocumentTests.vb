Imports System.Data
Imports System.Net
Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>The document pages through the running site. Setup by SQL: a counterparty, fresh sub-accounts with their
''' lots and three document types with their posting schemes (invoice, bank payment, distribution to group 61).</summary>
Public Class DocumentTests
    ''' <summary>
    ''' Every row this class creates carries this 7-character tag, so lookups by des, note or
    ''' doc_nom find only this run's rows.
    ''' </summary>
    Private Shared ReadOnly T As String = Tag(7)
    ''' <summary>
    ''' A 10-character tax number ("6" and nine random digits). The 411 and 401 lots use it as their
    ''' analytic p1_id, which ties them to the company inserted below.
    ''' </summary>
    Private Shared ReadOnly Tax As String = "6" & New Random().Next(100000000, 999999999).ToString()
    Private Shared ReadOnly Day As Date, Note As String = "Бележка " & T
    ''' <summary>
    ''' Acc maps each account to the code the forms list: the account followed by its sub-account in
    ''' three digits, e.g. 411 with sub-account 7 gives "411007". Substring(3) takes the sub-account
    ''' back.
    ''' </summary>
    Private Shared ReadOnly Acc As New Dictionary(Of Integer, String), Invoice, Bank, Distribution As Short

    Shared Sub New()
        ' Day is ten days after the start of the sa user's period, so D(0) and D(-1) both fall
        ' inside it.
        Day = CDate(Rows("select c_date1 from usersa where account_name = 'sa'")(0)(0)).AddDays(10)
        Run("insert into company (tax_number, name) values ('" & Tax & "', 'Клиент " & T & "')")
        Run("insert into notes (des) values ('" & Note & "')")
        For Each a In {411, 702, 503, 601, 611, 401, 304}
            ' Takes the smallest sub-account in 1..999 that neither accounts nor account_partidi
            ' uses for this account. If none is free, min gives NULL.
            Run("insert into accounts (account, sub_account, des) select " & a & ", min(n), '" & T & "' from generate_series(1, 999) n where not exists " &
                "(select 1 from accounts where account = " & a & " and sub_account = n) and not exists (select 1 from account_partidi where account = " & a & " and sub_account = n)")
            ' The read-back by des = T works because each account appears once in the list, so
            ' only one row per account carries that des.
            Acc(a) = a & CInt(Rows("select sub_account from accounts where account = " & a & " and des = '" & T & "'")(0)(0)).ToString("000")
            ' One lot per sub-account. On 411 and 401 the analytic is the tax number; on the
            ' others it is the account followed by T, e.g. "702" & T, as Postings shows it.
            Run("insert into account_partidi (account, sub_account, p1_id) values (" & a & ", " & Acc(a).Substring(3) & ", '" & If(a = 411 OrElse a = 401, Tax, a & T) & "')")
        Next
        ' Schemes come in account, flag_dk pairs, with 1 a debit (Postings lists flag 1 first).
        ' Invoice debits 411 and credits 702. Bank, a VAT-ledger type, debits 411 and credits 503.
        ' Distribution debits 611 only.
        Invoice = DocType(0, 411, 1, 702, 0)
        Bank = DocType(1, 411, 1, 503, 0)
        Distribution = DocType(0, 611, 1)
    End Sub

    ''' <summary>A document type (doc_type: 1 a VAT ledger) with its scheme as account, flag_dk pairs.</summary>
    Private Shared Function DocType(ByVal ledger As Integer, ByVal ParamArray scheme() As Integer) As Short
        ' The scheme digits keep each des distinct, e.g. "Вид " & T & " 41117020" for Invoice. An
        ' empty scheme gives "Вид " & T & " ".
        Dim des = "Вид " & T & " " & String.Join("", scheme)
        Run("insert into doctype (doc_id, des, doc_type) select coalesce(max(doc_id), 0) + 1, '" & des & "', " & ledger & " from doctype")
        Dim id As Short = Rows("select doc_id from doctype where des = '" & des & "'")(0)(0)
        ' With an empty scheme the loop adds no doc_account rows, which yields a type without a
        ' posting scheme.
        For i = 0 To scheme.Length - 1 Step 2
            Run("insert into doc_account (uniq_part, account, sub_account, flag_dk, doc_id, des) select uniq_part, account, sub_account, " &
                scheme(i + 1) & ", " & id & ", '" & des & "' from account_partidi where account = " & scheme(i) & " and sub_account = " & Acc(scheme(i)).Substring(3))
        Next
        Return id
    End Function

    ''' <summary>
    ''' The offset from Day, in the dd.MM.yyyy form the pages take.
    ''' </summary>
    Private Shared Function D(ByVal days As Integer) As String
        Return Day.AddDays(days).ToString("dd.MM.yyyy")
    End Function

    ''' <summary>Enters a document through the insert form; contir_date, fixing and the amounts may stay empty.</summary>
    Private Shared Sub NewDoc(ByVal s As Site, ByVal nom As String, Optional ByVal type As Short = 0, Optional ByVal suma As String = "",
                              Optional ByVal contirDate As String = "", Optional ByVal docDate As String = Nothing)
        s.GetPage("contir_form_new.aspx")
        ' NewDocButton switches Form_contir to insert mode; only then does InsertButton accept the
        ' fields. A type of 0 means Invoice, and a docDate of Nothing means D(0).
        s.Post("$Form_contir$NewDocButton")
        s.Post("$Form_contir$InsertButton", "Form_contir$DropDownListDoc_id", If(type = 0, Invoice, type).ToString(), "Form_contir$doc_nomTextBox", nom,
               "Form_contir$doc_dateTextBox", If(docDate, D(0)), "Form_contir$contir_dateTextBox", contirDate, "Form_contir$DropDownListCompany", Tax,
               "Form_contir$DropDownListPapki", "0", "Form_contir$DropDownListOrders", "0000000000", "Form_contir$sumaTextBox", suma,
               "Form_contir$DropDownListMeasure", "ЛВ.", "Form_contir$suma_valTextBox", "", "Form_contir$fixingTextBox", "", "Form_contir$TextBox_note", T)
    End Sub

    ''' <summary>Adds a posting through Form_chron: account (411, 702...), analytic text, amounts, credited quantity.</summary>
    Private Shared Sub AddPosting(ByVal s As Site, ByVal account As Integer, ByVal p1 As String, ByVal debit As String, ByVal kredit As String,
                                  Optional ByVal kreditMat As String = "")
        ' NewButton puts Form_chron in insert mode on the document the session shows, so a NewDoc
        ' or an opened document must come first.
        s.Post("$NewButton")
        s.Post("$Form_chron$InsertButton", "Form_chron$DropDownListAccount", Acc(account), "Form_chron$p1_idTextBox", p1, "Form_chron$p2_idTextBox", "",
               "Form_chron$p3_idTextBox", "", "Form_chron$debitTextBox", debit, "Form_chron$kreditTextBox", kredit, "Form_chron$debit_matTextBox", "",
               "Form_chron$kredit_matTextBox", kreditMat, "Form_chron$DropDownListKontragent", "")
    End Sub

    Private Shared Function Uniq(ByVal nom As String) As String
        Return Rows("select uniq_cont from contir where doc_nom = '" & nom & "'")(0)(0).ToString()
    End Function

    ''' <summary>The postings of a document as "account analytic debit kredit deal's doc_nom", debits first.</summary>
    Private Shared Function Postings(ByVal uniqCont As String) As String()
        ' Each row is formatted as account and sub-account, analytic, debit, kredit, deal. E.g.
        ' 411, 7, Tax, 100, 0 and no deal give "411007 " & Tax & " 100.00 0.00 ", and Trim drops
        ' the trailing space left by the null doc_nom.
        Return Rows("select h.debit, h.kredit, p.account, p.sub_account, p.p1_id, d.doc_nom from chron h join account_partidi p on p.uniq_part = h.uniq_part " &
                    "left join contir d on d.uniq_cont = h.uniq_cor where h.uniq_cont = '" & uniqCont & "' order by h.flag_dk desc, p.account").Cast(Of DataRowView)().
            Select(Function(r) String.Format("{2}{3:000} {4} {0:0.00} {1:0.00} {5}", r(0), r(1), r(2), r(3), r(4), r(5)).Trim()).ToArray()
    End Function

    ''' <summary>The naming container (ctlNN) of the GridViewContir row of an account.</summary>
    Private Shared Function RowOf(ByVal html As String, ByVal account As Integer) As String
        ' Gives "" when no row of the grid shows that account code.
        Return Regex.Match(html, "id=""GridViewContir_(ctl\d+)_label_account_\d+"">" & Acc(account) & "<").Groups(1).Value
    End Function

    Private Shared Function Message(ByVal html As String, Optional ByVal id As String = "MessageLabel") As String
        ' Gives "" when the span is missing or empty.
        Return WebUtility.HtmlDecode(Regex.Match(html, "<span id=""" & id & """[^>]*>([^<]*)</span>").Groups(1).Value)
    End Function

    <Fact>
    Public Sub FilterListsTheDocumentsOfACounterpartyAndOpensOne()
        Dim s = Site.LoggedIn()
        NewDoc(s, T & "F")
        s.GetPage("contir_filter_new.aspx")
        ' The day dropdown's option whose text starts with "днес" holds today's value.
        Dim today = Regex.Match(s.Html, "<option value=""([0-9.]+)"">днес").Groups(1).Value
        s.Post("Button1", "DropDownListCompany", Tax, "DropDownListDay", today)
        ' The link of the grid row whose fourth cell holds the document number.
        Dim link = Regex.Match(s.Html, "href=""(contir_form_new.aspx\?uniq_cont=[^""]+)"">\d+</a></td><td>[^<]*</td><td>[^<]*</td><td>" & T & "F<")
        Assert.True(link.Success)
        ' Filtering also by the Bank type must drop this Invoice document.
        s.Post("Button1", "DropDownListDoc", Bank.ToString())
        Assert.DoesNotContain(T & "F", s.Html)
        ' The href is HTML-encoded in the page, so it is decoded before the request.
        s.GetPage(WebUtility.HtmlDecode(link.Groups(1).Value))
        Assert.Contains("№ " & T & "F от " & D(0), s.Html)
    End Sub

    <Fact>
    Public Sub FormEntersEditsAndDeletesADocument()
        Dim s = Site.LoggedIn()
        NewDoc(s, T & "E", suma:="80")
        ' A new document's rate is 1.
        Assert.Contains("по курс <span id=""Form_contir_fixingLabel"">1</span>", s.Html)
        s.Post("$Form_contir$EditButton")
        s.Post("Form_contir$Button1", "Form_contir$DropDownList7", Note)
        ' Amount in currency 100 at rate 1.5 gives the shown suma 150.
        s.Post("$Form_contir$UpdateButton", "Form_contir$suma_valTextBox", "100", "Form_contir$textbox3", "1.5")
        Assert.Contains("<span id=""Form_contir_sumaLabel"">150</span>", s.Html)
        Assert.Contains("Основание " & Note, s.Html)
        s.Post("$Form_contir$EditButton")
        s.Post("$Form_contir$DeleteButton")
        Assert.Contains("Няма такъв документ", s.Html)
        Assert.Equal(0, Rows("select 1 from contir where doc_nom = '" & T & "E'").Count)
    End Sub

    <Fact>
    Public Sub PostingsAreResolvedToTheLotEditedWithDollarAndDeleted()
        Dim s = Site.LoggedIn()
        NewDoc(s, T & "P")
        s.Post("$Form_contir$EditButton")
        s.Post("$Form_contir$UpdateButton", "Form_contir$textbox3", "1.5")
        ' Only a five-character slice of the tax number is typed. The form still resolves it to
        ' the 411 lot, since the expected row shows the full Tax.
        AddPosting(s, 411, Tax.Substring(2, 5), "100", "")
        AddPosting(s, 702, "", "", "100")
        Dim doc = Uniq(T & "P")
        Assert.Equal({Acc(411) & " " & Tax & " 100.00 0.00", Acc(702) & " 702" & T & " 0.00 100.00"}, Postings(doc))
        ' "$" takes the amount as the quantity times the document's rate.
        Dim row = RowOf(s.Html, 411)
        s.Post("$GridViewContir$" & row & "$EditButton")
        ' "$" in the debit field with quantity 10 in debit_mat gives 10 × 1.5 = 15.00. On 702, "$"
        ' in kredit with 4 gives 6.00.
        s.Post("$GridViewContir$" & row & "$UpdateButton", "GridViewContir$" & row & "$ctl00", "$", "GridViewContir$" & row & "$ctl02", "10")
        ' Row names are looked up again each time, since the grid renders anew after every update.
        row = RowOf(s.Html, 702)
        s.Post("$GridViewContir$" & row & "$EditButton")
        s.Post("$GridViewContir$" & row & "$UpdateButton", "GridViewContir$" & row & "$ctl01", "$", "GridViewContir$" & row & "$ctl03", "4")
        Assert.Equal({Acc(411) & " " & Tax & " 15.00 0.00", Acc(702) & " 702" & T & " 0.00 6.00"}, Postings(doc))
        s.Post("$GridViewContir$" & RowOf(s.Html, 702) & "$DeleteButton")
        Assert.Equal({Acc(411) & " " & Tax & " 15.00 0.00"}, Postings(doc))
    End Sub

    <Fact>
    Public Sub PostingRunsTheChecksAndAPostedDocumentStays()
        Dim s = Site.LoggedIn()
        NewDoc(s, T & "U")
        AddPosting(s, 411, Tax, "60", "")
        AddPosting(s, 411, Tax, "40", "")
        ' Debits 60 + 40 = 100 against a credit of 110, so posting fails with a difference of 10
        ' and f_hron stays false.
        AddPosting(s, 503, "", "", "110")
        s.Post("$Form_contir$EditButton")
        s.Post("$Form_contir$UpdateButton", "Form_contir$f1", "on")
        Assert.Equal("Не мога да изравня автоматично. Неравнението е от много страната = 10.0000", Message(s.Html))
        Assert.False(CBool(Rows("select f_hron from contir where doc_nom = '" & T & "U'")(0)(0)))

        NewDoc(s, T & "B")
        AddPosting(s, 411, Tax, "100", "")
        AddPosting(s, 503, "", "", "100")
        s.Post("$Form_contir$EditButton")
        s.Post("$Form_contir$UpdateButton", "Form_contir$f1", "on")
        Assert.Equal("O.K.", Message(s.Html))
        Assert.True(CBool(Rows("select f_hron from contir where doc_nom = '" & T & "B'")(0)(0)))
        s.Post("$Form_contir$EditButton")
        ' The form is still in edit mode after the successful update, and a posted document
        ' refuses deletion.
        s.Post("$Form_contir$DeleteButton", "Form_contir$f1", "on")
        Assert.Equal("Документът не може да бъде изтрит понеже е осчетоводен!", Message(s.Html))
        Assert.Equal(1, Rows("select 1 from contir where doc_nom = '" & T & "B'").Count)
        ' An edit of the posted document keeps the lot that posting gave it.
        Dim lot = Rows("select uniq_part from contir where doc_nom = '" & T & "B'")(0)(0)
        ' Updating again with f1 on must keep the uniq_part that posting set, and that value must
        ' not be the empty GUID.
        s.Post("$Form_contir$UpdateButton", "Form_contir$f1", "on")
        Assert.Equal(lot, Rows("select uniq_part from contir where doc_nom = '" & T & "B'")(0)(0))
        Assert.NotEqual(Guid.Empty, lot)
    End Sub

    <Fact>
    Public Sub AutoContPostsTheSchemeOfTheDocumentType()
        Dim s = Site.LoggedIn()
        ' The Invoice scheme turns suma 120 into a 411 debit and a 702 credit of 120.
        NewDoc(s, T & "A", suma:="120")
        s.Post("$Form_contir$LinkButton_auto_cont")
        Assert.Equal({Acc(411) & " " & Tax & " 120.00 0.00", Acc(702) & " 702" & T & " 0.00 120.00"}, Postings(Uniq(T & "A")))
    End Sub

    <Fact>
    Public Sub TheDocumentsLinksShowTheirMessages()
        Dim s = Site.LoggedIn()
        ' A type with an empty scheme, so auto_cont has nothing to post.
        NewDoc(s, T & "L", DocType(0))
        s.Post("$Form_contir$LinkButton_auto_cont")
        Assert.Equal("Към документа няма контировки !!!", Message(s.Html))
        AddPosting(s, 411, Tax, "100", "")
        AddPosting(s, 503, "", "", "100")
        s.Post("$Form_contir$EditButton")
        s.Post("$Form_contir$UpdateButton", "Form_contir$f1", "on")
        ' Once the document is posted, all three links refuse with the same message.
        For Each link In {"LinkButton_auto_cont", "LinkButton_conn_doc", "LinkButton_tertip"}
            s.Post("$Form_contir$" & link)
            Assert.Equal("Kонтировката е вече осчетоводена !!!", Message(s.Html))
        Next
    End Sub

    <Fact>
    Public Sub FifoAndLifoPriceAnIssueFromTheReceiptsInTheirOrder()
        ' Data.NewDoc enters documents through altaNo.auto_sub directly, so it needs the test
        ' database's connection string.
        altaNo.auto_sub.ConnectionString = Site.Conn
        Dim lot = Rows("select uniq_part from account_partidi where p1_id = '304" & T & "'")(0)(0)
        ' Two posted receipts on the 304 lot: 10 units for 20 (2 each) on Day, then 10 for 30 (3
        ' each) a day later.
        Data.NewDoc(Invoice, T & "R1", Day, Tax, "", True, 20, 0, "0000000000", 0, {lot, 1, 20D, 0D, 10.0, 0.0})
        Data.NewDoc(Invoice, T & "R2", Day.AddDays(1), Tax, "", True, 30, 0, "0000000000", 0, {lot, 1, 30D, 0D, 10.0, 0.0})
        Dim s = Site.LoggedIn()
        NewDoc(s, T & "I")
        For Each method In {6, 7}
            ' Pricing method 6 and then 7 is set before each issue of 12 units. FIFO gives 10 × 2
            ' + 2 × 3 = 26 and LIFO gives 10 × 3 + 2 × 2 = 34. The lines are sorted, so which
            ' method gives which is not checked.
            Run("update accounts set type_id = 1, pr_prih = " & method & " where account = 304 and sub_account = " & Acc(304).Substring(3))
            AddPosting(s, 304, "", "", "", "12")
        Next
        Assert.Equal({Acc(304) & " 304" & T & " 0.00 26.00", Acc(304) & " 304" & T & " 0.00 34.00"}, Postings(Uniq(T & "I")).OrderBy(Function(x) x))
    End Sub

    <Fact>
    Public Sub DatesOutsideThePeriodOrBeforeTheDocumentAreRefused()
        Dim s = Site.LoggedIn()
        ' A posting date one day before the document date is refused.
        NewDoc(s, T & "D", contirDate:=D(-1))
        Assert.Equal("Датата на контиране е по-малка от датата на документа !!!", Message(s.Html))
        ' Here the dates are in order, but a year back lies outside the user's allowed range, so
        ' neither insert stores a row.
        NewDoc(s, T & "D", contirDate:=D(-365), docDate:=D(-366))
        Assert.Equal("Датата на контиране е извън разрешения Ви диапозон на контиране !!!", Message(s.Html))
        Assert.Equal(0, Rows("select 1 from contir where doc_nom = '" & T & "D'").Count)
        NewDoc(s, T & "D")
        s.Post("$Form_contir$EditButton")
        s.Post("$Form_contir$UpdateButton", "Form_contir$contir_dateTextBox", D(-1))
        Assert.Equal("Датата на контиране е по-малка от датата на документа !!!", Message(s.Html))
        s.Post("$Form_contir$UpdateButton", "Form_contir$contir_dateTextBox", D(400))
        Assert.Equal("Датата на контиране е извън разрешения Ви диапозон на контиране !!!", Message(s.Html))
        ' Both refused edits leave the posting date at Day, the date the document got when
        ' inserted with an empty posting date.
        Assert.Equal(Day, CDate(Rows("select contir_date from contir where doc_nom = '" & T & "D'")(0)(0)))
    End Sub

    <Fact>
    Public Sub ConnDocEntersThePaymentAndTheTransitPosting()
        Dim s = Site.LoggedIn()
        NewDoc(s, T & "C", suma:="200")
        ' The 601 debit of 50 is what the Distribution document must carry over, and suma 200 is
        ' what the Bank payment must take.
        AddPosting(s, 601, "", "50", "")
        AddPosting(s, 411, Tax, "", "50")
        Dim doc = Uniq(T & "C")
        s.Post("$Form_contir$LinkButton_conn_doc")
        s.Post("Button1")
        Assert.Equal("", Message(s.Html, "DetailsLabel"))
        For Each type In {Bank, Distribution}
            ' In conn_doc_list, the Select link of the row whose span shows that type id.
            Dim item = Regex.Match(s.Html, "__doPostBack\(&#39;(conn_doc_list\$ctl\d+\$SelectButton)&#39;[^<]*</a>\s*\(<span[^>]*>" & type & "<")
            s.Post("$" & item.Groups(1).Value)
            s.Post("Button1")
            Assert.Equal("Създадена е нова контировка свързана към документ " & T & "C", Message(s.Html, "DetailsLabel"))
        Next
        ' Finds the two new documents through their link to this document or their use of the 601
        ' lot. Bank's type was made before Distribution's, so ordering by doc_id puts the Bank
        ' document first.
        Dim made = Rows("select uniq_cont from contir where doc_id in (" & Bank & ", " & Distribution & ") and uniq_cont in " &
                        "(select uniq_cont from chron where uniq_cor = '" & doc & "' or uniq_part in (select uniq_part from account_partidi where p1_id = '601" & T & "')) " &
                        "and uniq_cont <> '" & doc & "' order by doc_id")
        ' The payment debits 411 by the document's 200 as a deal on T & "C" and credits 503. The
        ' transit posting moves the 601 debit of 50 to 611.
        Assert.Equal({Acc(411) & " " & Tax & " 200.00 0.00 " & T & "C", Acc(503) & " 503" & T & " 0.00 200.00"}, Postings(made(0)(0).ToString()))
        Assert.Equal({Acc(611) & " 611" & T & " 50.00 0.00", Acc(601) & " 601" & T & " 0.00 50.00"}, Postings(made(1)(0).ToString()))
    End Sub

    <Fact>
    Public Sub TertipCopiesThePostingsOfAnotherDocument()
        Dim s = Site.LoggedIn()
        NewDoc(s, T & "S", Bank)
        AddPosting(s, 503, "", "70", "")
        AddPosting(s, 411, Tax, "", "70")
        NewDoc(s, T & "T", Bank)
        s.Post("$Form_contir$LinkButton_tertip")
        s.Post("Button_copy")
        ' The postback argument (Select$N) of the filter grid row showing the source document.
        Dim row = Regex.Match(s.Html, "(Select\$\d+)&#39;\)"">Select</a></td><td>\d+</td><td>[^<]*</td><td>" & T & "S<")
        s.Post("$GridViewDoc_filter|" & row.Groups(1).Value)
        ' The preview lists the source's posting of 70.00 before Button_copy copies it.
        Assert.Contains("<td>70.00</td>", s.Html)
        s.Post("Button_copy")
        Assert.Equal(Postings(Uniq(T & "S")), Postings(Uniq(T & "T")))
        Assert.Contains("№ " & T & "T от", s.Html)
    End Sub

    ''' <summary>Opens a deal on account with a line (debit, kredit) of document opening, then closes it on the sdelka page from
    ''' a line of document closing, after checking the balance the page shows; with paymentTab, the payment page of the
    ''' closing document is opened in another tab of the session first.</summary>
    Private Shared Sub CloseDeal(ByVal s As Site, ByVal account As Integer, ByVal opening As String, ByVal openLine() As String,
                                 ByVal closing As String, ByVal closeLine() As String, ByVal balance As String, Optional ByVal paymentTab As Boolean = False)
        NewDoc(s, T & opening)
        AddPosting(s, account, Tax, openLine(0), openLine(1))
        ' The posting opens its deal as posting with the firm's flag_400 would.
        Run("update chron set uniq_cor = uniq_cont where uniq_cont = '" & Uniq(T & opening) & "'")
        NewDoc(s, T & closing)
        AddPosting(s, account, Tax, closeLine(0), closeLine(1))
        ' Opens the deal selection for the first posting row of the closing document.
        s.Post("$GridViewContir|sdelka$0")
        Dim deal = Regex.Match(s.Html, "(Select\$(\d+))&#39;\)"">Select</a></td><td>\d+</td><td>" & T & opening & "</td>")
        ' The deal's balance as the sdelka page shows it: a debit of 200 gives "200.0000", and a
        ' credit of 120 gives "-120.0000".
        Assert.Matches("label_ostatak_" & deal.Groups(2).Value & """>" & balance & "</span>", s.Html)
        If paymentTab Then
            ' The sdelka page is saved and restored, so the next post goes from it after another
            ' page of the same session has run.
            Dim html = s.Html, url = s.Url
            s.GetPage("contir_form_new.aspx?uniq_cont=" & Uniq(T & closing))
            s.Post("$Form_contir$LinkButton_conn_doc")
            s.Html = html : s.Url = url
        End If
        s.Post("$GridView1|" & deal.Groups(1).Value)
    End Sub

    <Fact>
    Public Sub SdelkaClosesTheOpenDealWithThePosting()
        Dim s = Site.LoggedIn()
        CloseDeal(s, 411, "O", {"200", ""}, "Q", {"", "30"}, "200.0000", paymentTab:=True)
        ' Closing replaces the typed credit of 30 with the deal's full 200 and links the posting
        ' to deal T & "O".
        Assert.Equal({Acc(411) & " " & Tax & " 0.00 200.00 " & T & "O"}, Postings(Uniq(T & "Q")))
    End Sub

    <Fact>
    Public Sub SdelkaClosesASuppliersDealWithADebitAndTheDocumentPosts()
        Dim s = Site.LoggedIn()
        CloseDeal(s, 401, "V", {"", "120"}, "W", {"30", ""}, "-120.0000")
        Assert.Equal({Acc(401) & " " & Tax & " 120.00 0.00 " & T & "V"}, Postings(Uniq(T & "W")))
        s.GetPage("contir_form_new.aspx?uniq_cont=" & Uniq(T & "W"))
        ' The 401 debit of 120 from closing and a 503 credit of 120 balance, so the document posts
        ' with "O.K.".
        AddPosting(s, 503, "", "", "120")
        s.Post("$Form_contir$EditButton")
        s.Post("$Form_contir$UpdateButton", "Form_contir$f1", "on")
        Assert.Equal("O.K.", Message(s.Html))
    End Sub
End Class
