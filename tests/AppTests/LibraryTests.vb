Imports System.Data
Imports altaNo
Imports Xunit

''' <summary>The libraries altaNo and sql against the SQL Server stand-in and the database, each test on rows of its own
''' (fresh sub-accounts, lots and document types; documents dated 2079, the last year a smalldatetime holds).</summary>
Public Class LibraryTests
    ''' <summary>
    ''' Every document gets this date, so the month filters in other tests never see these rows.
    ''' </summary>
    Private Shared ReadOnly Day As New Date(2079, 1, 5)

    ''' <summary>
    ''' auto_sub must point at the test database before any test calls it. The pool test swaps it
    ''' and then restores it.
    ''' </summary>
    Shared Sub New()
        auto_sub.ConnectionString = Site.Conn
    End Sub

    ''' <summary>A document type (doc_kind 1, 2 invoices; VAT rate) with its posting scheme: lot, account, sub-account, flag_dk, proc.</summary>
    Private Shared Function NewDocType(ByVal kind As Integer, ByVal rate As Integer, ByVal ParamArray scheme()() As Object) As Short
        ' Tag's text becomes the des, so the new row can be found again by that value.
        Dim t = Tag()
        Run("insert into doctype (doc_id, des, doc_kind, rate_bp) select coalesce(max(doc_id), 0) + 1, '" & t & "', " & kind & ", " & rate & " from doctype")
        ' The insert returns nothing, so the id is read back by des.
        Dim id As Short = Rows("select doc_id from doctype where des = '" & t & "'")(0)(0)
        ' Each scheme entry is {lot, account, sub-account, flag_dk, proc}, and every line of the
        ' scheme shares the type's des.
        For Each a In scheme
            Run(String.Format("insert into doc_account (uniq_part, account, sub_account, flag_dk, doc_id, des, proc) values ('{0}', {1}, {2}, {3}, {4}, '{5}', {6})", a(0), a(1), a(2), a(3), id, t, a(4)))
        Next
        Return id
    End Function

    ''' <summary>A posting: lot, flag_dk (1 debit, 0 credit), amounts, quantities and the deal's opening document.</summary>
    Private Shared Function Line(ByVal lot As Guid, ByVal dk As Integer, ByVal debit As Decimal, ByVal kredit As Decimal,
                                 Optional ByVal debitMat As Double = 0, Optional ByVal kreditMat As Double = 0, Optional ByVal cor As Object = Nothing) As Object()
        ' Leaving out cor stores a null uniq_cor. Postings then prints nothing after the last
        ' space.
        Return {lot, dk, debit, kredit, debitMat, kreditMat, If(cor, DBNull.Value)}
    End Function

    Private Shared Function NewDoc(ByVal docId As Short, ByVal posted As Boolean, ByVal ParamArray lines()() As Object) As Guid
        ' Only the type, the posted flag and the lines vary; number, date and the other fields are
        ' the same for every document.
        Return Data.NewDoc(docId, "N1", Day, "0000000000", "", posted, 0, 1, "0000000000", 1, lines)
    End Function

    Private Shared Function Postings(ByVal doc As Guid) As String()
        ' Debits come first (flag_dk true sorts first), then larger amounts. Each row prints as
        ' "account/sub flag debit kredit cor", for example "411/5 True 120.00 0.00 " with a
        ' trailing space when cor is null.
        Return Rows("select p.account, p.sub_account, h.flag_dk, h.debit, h.kredit, h.uniq_cor from chron h join account_partidi p on p.uniq_part = h.uniq_part " &
                    "where h.uniq_cont = '" & doc.ToString() & "' order by h.flag_dk desc, h.debit + h.kredit desc").Cast(Of DataRowView)().
            Select(Function(r) String.Format("{0}/{1} {2} {3:0.00} {4:0.00} {5}", r(0), r(1), r(2), r(3), r(4), r(5))).ToArray()
    End Function

    <Fact>
    Public Sub SqlClassRunsAStatementAndReadsItsRowsBack()
        Dim q As New sql.SQLClass With {.ConnStr = Site.Conn}, t = Tag()
        ' RunSql returns Nothing when the statement succeeds.
        Assert.Null(q.RunSql("insert into notes (des) values (N'" & t & "')"))
        q.SQL = "select note_id, des from notes where des = '" & t & "'"
        Dim view = q.Populate_view()
        Assert.Equal(1, view.Count)
        Assert.Equal(t, view(0)("des"))
        Dim r = q.Populate_SqlDataReader()
        Assert.True(r.Read())
        Assert.Equal(view(0)("note_id"), r.GetInt32(0))
        ' The reader must give exactly the one row the view showed, and it is closed because it
        ' holds its connection.
        Assert.False(r.Read())
        r.Close()
    End Sub

    <Fact>
    Public Sub RunSqlGivesTheDatabasesMessageForABadStatement()
        Dim q As New sql.SQLClass With {.ConnStr = Site.Conn}
        ' The failure comes back as returned text rather than an exception: a fixed prefix, the
        ' database's message and a trailing space.
        Assert.Equal("SQL Error.Details follow:<br/><br/>relation ""no_such_table"" does not exist ", q.RunSql("insert into no_such_table values (1)"))
    End Sub

    <Fact>
    Public Sub ReturnUserGivesTheLogin()
        Assert.Equal("sa", return_users.return_user())
    End Sub

    ''' <summary>On a pool of two connections, a connection kept after a call would leave a later call waiting for one.</summary>
    <Fact>
    Public Sub CallsGiveTheirConnectionBackAlsoWhenTheStatementFails()
        ' With at most two pooled connections and a 3-second timeout, any call that kept its
        ' connection would make a later call in the three rounds time out rather than succeed.
        Dim q As New sql.SQLClass With {.ConnStr = Site.Conn & ";Max Pool Size=2;Connect Timeout=3", .SQL = "select * from no_such_table"}
        ' auto_sub is pointed at the same small pool, so return_user competes for the same two
        ' connections. Finally restores the normal string even when an assertion fails.
        auto_sub.ConnectionString = q.ConnStr
        Try
            For i = 1 To 3
                Assert.StartsWith("SQL Error", q.RunSql("insert into no_such_table values (1)"))
                q.SQL = "select * from no_such_table"
                ' Unlike RunSql, Populate_SqlDataReader lets the SqlException through.
                Assert.Throws(Of SqlClient.SqlException)(Function() q.Populate_SqlDataReader())
                Assert.Equal("sa", return_users.return_user())
            Next
        Finally
            auto_sub.ConnectionString = Site.Conn
        End Try
    End Sub

    <Fact>
    Public Sub OpenUsersReadsTheUsersRowAndNothingForAnUnknownOne()
        Dim t = Tag()
        Run("insert into usersa (account_name, c_date1, c_date2, t_date, name, f_contir) values ('" & t & "', '2079-02-01', '2079-02-28', '2079-02-10', 'Тест', 1)")
        ' open_users leaves its reader in the shared field f_rst, and the caller must close it
        ' before the next call.
        auto_sub.open_users(t)
        Assert.True(auto_sub.f_rst.Read())
        Assert.Equal(New Date(2079, 2, 1), auto_sub.f_rst("c_date1"))
        Assert.Equal(New Date(2079, 2, 28), auto_sub.f_rst("c_date2"))
        Assert.Equal(True, auto_sub.f_rst("f_contir"))
        Assert.Equal("Тест", auto_sub.f_rst("name"))
        auto_sub.f_rst.Close()
        auto_sub.open_users(t & "x")
        ' An unknown account gives an empty reader, not Nothing.
        Assert.False(auto_sub.f_rst.HasRows)
        auto_sub.f_rst.Close()
    End Sub

    <Fact>
    Public Sub OpenDocAndOpenDocAccountFindATypeByIdAndByName()
        Dim subAcc = NewSub(702), lot = NewLot(702, subAcc)
        Dim id = NewDocType(1, 20, New Object() {lot, 702, subAcc, 0, 0})
        Dim des As String = Rows("select des from doctype where doc_id = " & id)(0)(0)
        For Each byId In {True, False}
            ' byId chooses whether the type is looked up by its Short id or by its des text; both
            ' passes must give the same row.
            auto_sub.open_doc(If(byId, CObj(id), des), byId)
            Assert.True(auto_sub.drst.Read())
            Assert.Equal(id, auto_sub.drst.GetInt16(0))
            ' Column 3 is the type's kind (1) and column 4 its rate (20) as a Single.
            Assert.Equal(CByte(1), auto_sub.drst.GetSqlByte(3).Value)
            Assert.Equal(20.0F, auto_sub.drst.GetSqlSingle(4).Value)
            auto_sub.drst.Close()
            auto_sub.open_doc_account(If(byId, CObj(id), des), byId)
            Assert.True(auto_sub.docrst.Read())
            Assert.Equal(lot, auto_sub.docrst.GetGuid(0))
            Assert.Equal(702S, auto_sub.docrst.GetSqlInt16(1).Value)
            Assert.Equal(CByte(0), auto_sub.docrst.GetSqlByte(3).Value)
            ' The type has one scheme line, so a second Read must fail.
            Assert.False(auto_sub.docrst.Read())
            auto_sub.docrst.Close()
        Next
    End Sub

    <Fact>
    Public Sub FindUniqPartAndItsLikeFormPickTheLotOfTheAnalyticsGiven()
        Dim subAcc = NewSub(304), p = Tag()
        ' The two lots share account and sub-account and differ only by the last letter of their
        ' analytic.
        Dim a = NewLot(304, subAcc, p & "A"), b = NewLot(304, subAcc, p & "B")
        ' The account argument joins account and sub-account digits, for example 304 and 12 give
        ' "30412".
        Dim acc = "304" & subAcc
        Assert.Equal(b, auto_sub.find_uniq_part(acc, p & "B", "", ""))
        ' With no analytic given, either lot may come back.
        Assert.Contains(auto_sub.find_uniq_part(acc, "", "", ""), {a, b})
        ' The bare prefix p matches neither analytic, so the exact lookup gives Guid.Empty.
        Assert.Equal(Guid.Empty, auto_sub.find_uniq_part(acc, p, "", ""))
        ' The like form matches on a part of the analytic, here its tail. "B" & p is not part of
        ' either analytic.
        Assert.Equal(b, auto_sub.find_uniq_part_like(acc, p.Substring(3) & "B", "", ""))
        Assert.Equal(Guid.Empty, auto_sub.find_uniq_part_like(acc, "B" & p, "", ""))
    End Sub

    <Fact>
    Public Sub SavedPostingsAreTotalledAndAnEditedOneIsWrittenBack()
        Dim subAcc = NewSub(411, 4), c702 = NewSub(702), cust = NewLot(411, subAcc, "К1"), sale = NewLot(702, c702)
        ' The type has no scheme, so only the two lines given are saved: 120 debit with 2 units,
        ' and 100 credit.
        Dim doc = NewDoc(NewDocType(0, 0), False, Line(cust, 1, 120, 0, 2, 0), Line(sale, 0, 0, 100))
        auto_sub.open_chron_dsum(doc)
        Assert.True(auto_sub.craca.Read())
        ' The debit and credit totals are 120 and 100, and the quantities total 2 and 0.
        Assert.Equal({120D, 100D}, {auto_sub.craca.GetSqlMoney(0).Value, auto_sub.craca.GetSqlMoney(1).Value})
        Assert.Equal({1, 2}, {auto_sub.craca.GetSqlInt32(2).Value, auto_sub.craca.GetSqlInt32(3).Value})
        Assert.Equal({2.0, 0.0}, {auto_sub.craca.GetSqlDouble(4).Value, auto_sub.craca.GetSqlDouble(5).Value})
        auto_sub.craca.Close()

        auto_sub.open_chron_account(doc)
        Dim rows = auto_sub.crac_all.chron_account1.Rows
        Assert.Equal(2, rows.Count)
        ' type_id 4 is the second argument given to NewSub for account 411.
        Assert.Equal(New Object() {cust, 411S, CShort(subAcc), "К1", CByte(4), CByte(1)},
                     {rows(0)("uniq_part"), rows(0)("account"), rows(0)("sub_account"), rows(0)("p1_id"), rows(0)("type_id"), rows(0)("flag_dk")})
        ' Editing the credit row in the in-memory table to 120 and calling update_chron_account
        ' writes it back to chron.
        rows(1)("kredit") = 120
        auto_sub.update_chron_account(doc)
        Assert.Equal({"411/" & subAcc & " True 120.00 0.00 ", "702/" & c702 & " False 0.00 120.00 "}, Postings(doc))
    End Sub

    <Fact>
    Public Sub FindUniqCorGivesTheDealOfARegistrationNumber()
        Dim lot = NewLot(411, NewSub(411, 4)), id = NewDocType(0, 0)
        Dim opening = NewDoc(id, False)
        ' The second document's line points its uniq_cor at the opening document.
        NewDoc(id, False, Line(lot, 0, 0, 50, 0, 0, opening))
        Dim cert As Integer = Rows("select i_cert from contir where uniq_cont = '" & opening.ToString() & "'")(0)(0)
        ' The lookup string is i_cert padded to ten digits plus trailing text, for example 42
        ' gives "0000000042 Клиент".
        Assert.Equal(opening, auto_sub.find_uniq_cor(cert.ToString("0000000000") & " Клиент"))
        Assert.Equal(Guid.Empty, auto_sub.find_uniq_cor(""))
    End Sub

    <Fact>
    Public Sub CheckUniqPricesAnIssueAtTheAveragePriceOfWhatIsPosted()
        Dim lot = NewLot(304, NewSub(304, 1)), id = NewDocType(0, 0)
        NewDoc(id, True, Line(lot, 1, 300, 0, 10, 0))
        NewDoc(id, True, Line(lot, 1, 210, 0, 6, 0))
        ' Posted stock is 300 + 210 − 127.5 = 382.5 for 10 + 6 − 4 = 12 units, so 31.875 per unit.
        NewDoc(id, True, Line(lot, 0, 0, 127.5D, 0, 4))
        ' This unposted 1000 for 1 unit leaves the price untouched.
        Dim unposted = NewDoc(id, False, Line(lot, 0, 0, 1000, 0, 1))
        Dim msg As String = Nothing
        ' For 2 units the result is 2 × 31.875 = 63.75. Passing the unposted document's own id
        ' adds no warning.
        Assert.Equal(63.75F, document_sub.check_uniq(lot.ToString(), unposted.ToString(), 2, msg))
        Assert.Equal("Максимално количество= 12 кг  на цена=  31.875", msg)
        ' With any other document id, the unposted posting adds a warning to the message.
        Assert.Equal(63.75F, document_sub.check_uniq(lot.ToString(), Guid.NewGuid().ToString(), 2, msg))
        Assert.Equal("Максимално количество= 12 кг  на цена=  31.875 Има неосчетоводени контировки за тази партида , което ще повлияе на цената на изписване!!!", msg)
    End Sub

    <Fact>
    Public Sub CheckUniqLeavesTheSumOfALotWithNothingPosted()
        Dim lot = NewLot(304, NewSub(304, 1))
        NewDoc(NewDocType(0, 0), False, Line(lot, 1, 300, 0, 10, 0))
        Dim msg As String = Nothing
        ' When no posted rows exist, the third argument (7) comes back as the result.
        Assert.Equal(7.0F, document_sub.check_uniq(lot.ToString(), Guid.NewGuid().ToString(), 7, msg))
        Assert.Equal("Липсват записи за тази партида !", msg)
    End Sub

    <Fact>
    Public Sub AutoContPostsTheSchemeWithTheVatPartOnce()
        Dim c411 = NewSub(411), c702 = NewSub(702)
        Dim cust = NewLot(411, c411), vat = NewLot(453, 2), sale = NewLot(702, c702)
        ' The scheme debits the customer and credits VAT on 453/2 at proc 20 and the rest to
        ' sales.
        Dim id = NewDocType(1, 20, New Object() {cust, 411, c411, 1, 0}, New Object() {vat, 453, 2, 0, 20}, New Object() {sale, 702, c702, 0, 0})
        Dim doc = NewDoc(id, False)
        Dim msg As Object = Nothing
        ' From 120: 120 / 1.2 = 100 base to 702, 20 VAT to 453, and the full 120 to 411.
        cont_subroutine.auto_cont(False, id, 120, doc, msg)
        Assert.Null(msg)
        Dim posted = {"411/" & c411 & " True 120.00 0.00 ", "702/" & c702 & " False 0.00 100.00 ", "453/2 False 0.00 20.00 "}
        Assert.Equal(posted, Postings(doc))
        ' A first argument of True is refused with the "already posted" message.
        cont_subroutine.auto_cont(True, id, 120, doc, msg)
        Assert.Equal("Kонтировката е вече осчетоводена !!!", msg)
        ' A type without a scheme posts nothing, and the earlier postings stay as they were.
        cont_subroutine.auto_cont(False, NewDocType(0, 0), 120, doc, msg)
        Assert.Equal("Към документа няма контировки !!!", msg)
        Assert.Equal(posted, Postings(doc))

        ' A debit on 456 takes its excise part and leaves the rest to the next debit.
        Dim c456 = NewSub(456), c601 = NewSub(601), c401 = NewSub(401)
        Dim excise = NewDocType(0, 0)
        ' The 456 line has max_proc 10 and the 601 debit has no limit.
        Run(String.Format("insert into doc_account (uniq_part, account, sub_account, flag_dk, doc_id, max_proc) values ('{0}', 456, {1}, 1, {6}, 10), " &
                          "('{2}', 601, {3}, 1, {6}, 0), ('{4}', 401, {5}, 0, {6}, 0)", NewLot(456, c456), c456, NewLot(601, c601), c601, NewLot(401, c401), c401, excise))
        doc = NewDoc(excise, False)
        ' 110 splits as 10 on 456 and 100 on 601, which fits 110 = 100 plus 10%.
        cont_subroutine.auto_cont(False, excise, 110, doc, msg)
        Assert.Equal({"601/" & c601 & " True 100.00 0.00 ", "456/" & c456 & " True 10.00 0.00 ", "401/" & c401 & " False 0.00 110.00 "}, Postings(doc))
    End Sub

    <Fact>
    Public Sub ConContEntersAPaymentLinkedToThePaidDocument()
        Dim c503 = NewSub(503), c411 = NewSub(411, 4)
        Dim bank = NewLot(503, c503), cust = NewLot(411, c411)
        ' The payment type debits the bank and credits the customer.
        Dim pay = NewDocType(0, 0, New Object() {bank, 503, c503, 1, 0}, New Object() {cust, 411, c411, 0, 0})
        Dim invoice = NewDoc(NewDocType(1, 20), False)
        Dim paid As Object = invoice, msg As Object = Nothing
        ' paid goes in as the invoice and comes back as the id of the new payment document, whose
        ' postings are checked below.
        cont_subroutine.con_cont(0, "F77", "05.01.2079", "ЛВ.", invoice, 240, pay, 1, Day.AddDays(10), paid, msg)
        Assert.Equal("Създадена е нова контировка свързана към документ F77", msg)
        Dim h = Rows("select doc_id, note, contir_date, uniq_part, flag_dk from contir where uniq_cont = '" & paid.ToString() & "'")(0)
        ' The header gets the payment type, a note built from number and date, the date ten days
        ' on, the bank lot, and flag_dk True.
        Assert.Equal({CObj(pay), "Пл.ф-ра -F77-05.01.2079", Day.AddDays(10), bank, True}, {h(0), h(1), h(2), h(3), h(4)})
        ' The bank debit carries the invoice in uniq_cor, which links the payment to the paid
        ' document.
        Assert.Equal({"503/" & c503 & " True 240.00 0.00 " & invoice.ToString(), "411/" & c411 & " False 0.00 240.00 "}, Postings(paid))

        ' A payment type of four accounts enters the first three.
        Dim c501 = NewSub(501), c502 = NewSub(502)
        Dim four = NewDocType(0, 0, New Object() {bank, 503, c503, 1, 0}, New Object() {cust, 411, c411, 0, 0},
                              New Object() {NewLot(501, c501), 501, c501, 1, 0}, New Object() {NewLot(502, c502), 502, c502, 1, 0})
        ' The previous call replaced paid, so it is set to the invoice again.
        paid = invoice
        cont_subroutine.con_cont(0, "F78", "05.01.2079", "ЛВ.", invoice, 60, four, 1, Day.AddDays(10), paid, msg)
        ' 501 is entered with zero amounts and 502 is left out. By the sort order, 503 (60) comes
        ' before 501 (0), and both come before the credit.
        Assert.Equal({"503/" & c503 & " True 60.00 0.00 " & invoice.ToString(), "501/" & c501 & " True 0.00 0.00 ", "411/" & c411 & " False 0.00 60.00 "}, Postings(paid))
    End Sub

    ''' <summary>oschet with the company's flags (invoice checks on) for a document of type docType.</summary>
    Private Shared Function Oschet(ByVal docType As Short, ByVal doc As Guid, ByRef msg As Object, Optional ByRef suma As Object = 0,
                                   Optional ByRef ddsSuma As Object = 0, Optional ByRef base As Object = 0, Optional ByVal basep As Object = 0,
                                   Optional ByRef account As Object = Nothing, Optional ByRef dmaPart As Object = Nothing) As Boolean
        ' The excise, flag_dk and auto-flag outputs are not checked by any test. msg starts empty
        ' on each call.
        Dim akciz As Object = 0, flagDk As Object = Nothing, flagAuto As Object = 0
        msg = ""
        ' The caller reads a result of True as a refusal and False as a pass.
        Return cont_checkbox.oschet(True, False, False, False, docType, doc, "F1", Day, "0000000000", "1234567890",
                                    suma, ddsSuma, akciz, basep, base, flagDk, account, dmaPart, "ЛВ.", msg, flagAuto)
    End Function

    <Fact>
    Public Sub OschetPassesABalancedInvoiceAndSavesTheDealLink()
        Dim c411 = NewSub(411, 4), c702 = NewSub(702)
        Dim cust = NewLot(411, c411), vat = NewLot(453, 2), sale = NewLot(702, c702), inv = NewDocType(1, 20)
        Dim doc = NewDoc(inv, False, Line(cust, 1, 120, 0), Line(sale, 0, 0, 100), Line(vat, 0, 0, 20))
        Dim msg, suma, dds, base, account, deal As Object
        ' On failure the message explains why.
        Assert.False(Oschet(inv, doc, msg, suma, dds, base, 0, account, deal), CStr(msg))
        ' The outputs are 120 total, 20 VAT and 100 base. The account is the customer's lot, and
        ' the deal is the document itself.
        Assert.Equal({120D, 20D, 100D}, {CDec(suma), CDec(dds), CDec(base)})
        Assert.Equal(cust, account)
        Assert.Equal(doc, deal)
        ' The pass saves the document as the customer posting's uniq_cor.
        Assert.Equal("411/" & c411 & " True 120.00 0.00 " & doc.ToString(), Postings(doc)(0))
    End Sub

    <Fact>
    Public Sub OschetRefusesOneToNothingManyToManyAndAVatMismatch()
        Dim c411 = NewSub(411, 4), c702 = NewSub(702), c501 = NewSub(501)
        Dim cust = NewLot(411, c411), vat = NewLot(453, 2), sale = NewLot(702, c702), cash = NewLot(501, c501)
        Dim plain = NewDocType(0, 0), inv = NewDocType(1, 20), msg As Object = Nothing

        ' A single debit line with zero amounts is refused as one to nothing.
        Assert.True(Oschet(plain, NewDoc(plain, False, Line(cash, 1, 0, 0)), msg))
        Assert.Equal("Неправилно контиране -едно към нищо!", msg)

        ' Two debits against two credits are refused as many to many.
        Assert.True(Oschet(plain, NewDoc(plain, False, Line(cash, 1, 60, 0), Line(cust, 1, 40, 0), Line(sale, 0, 0, 70), Line(vat, 0, 0, 30)), msg))
        Assert.Equal("Неправилно контиране много-много !", msg)

        Dim doc = NewDoc(inv, False, Line(cust, 1, 120, 0), Line(sale, 0, 0, 100), Line(vat, 0, 0, 20))
        ' Base 100 and basep 50 call for 20% × 150 = 30 (shown as 20+10) against the 20 on 453.
        ' The refusal leaves the deal link unsaved.
        Assert.True(Oschet(inv, doc, msg, 0, 0, 100, 50))
        Assert.Matches("^ДДС по 453 с-ка не е равно на сумата на 20%\(ПК \+ ЧДК\)  : 20(\.0*)?<>20\+10$", CStr(msg))
        Assert.Equal("411/" & c411 & " True 120.00 0.00 ", Postings(doc)(0))
    End Sub

    <Fact>
    Public Sub DocumentsComponentListsTheFolderAskedForInTheOrderAskedAndDeletes()
        Dim tax = "L" & Tag(9), id = NewDocType(0, 0)
        Run("insert into company (tax_number, name) values ('" & tax & "', 'L')")
        ' The folder id is the smallest one in 1–250 not yet taken, and RETURNING hands it back.
        Dim folder As Integer = Scalar("insert into papki (papka_id, des) select min(n), 'L' from generate_series(1, 250) n where n not in (select papka_id from papki) returning papka_id")
        Data.NewDoc(id, "B", Day, tax, "", False, 0, 1, "0000000000", folder)
        Data.NewDoc(id, "A", Day, tax, "", False, 0, 1, "0000000000", folder)
        ' C goes to folder 0, so the folder filter must leave it out.
        Dim other = Data.NewDoc(id, "C", Day, tax, "", False, 0, 1, "0000000000", 0)
        ' The list reads its date range and flags from auto_sub's shared fields, so they are set
        ' first. The dates look like 01.05.2079.
        auto_sub.c_date1_e = Day.ToString("MM.dd.yyyy")
        auto_sub.c_date2_e = Day.ToString("MM.dd.yyyy")
        auto_sub.flag_of = 1
        auto_sub.flag_ck = 0
        Dim listed = Function(sort As String) New DocumentsComponent().GetDocumentsFilter(tax, -99, folder, -99, sort).Select(Function(d) d.doc_nom.Trim())
        ' Only the folder's two documents come back, in the order the sort string asks for.
        Assert.Equal({"A", "B"}, listed("doc_nom"))
        Assert.Equal({"B", "A"}, listed("doc_nom DESC"))
        ' Deleting the one document gives a count of 1.
        Assert.Equal(1, DocumentsDB.DeleteDocument(other))
    End Sub
End Class
