Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>The ten nomenclature pages (issue 7): a row is added, listed, edited and deleted through each.</summary>
Public Class NomenclatureTests
    ''' <summary>
    ''' Ticks are 100 ns units, so \ 10000000 gives whole seconds. The last eight digits of that,
    ''' zero-padded, tell one run's rows from another's.
    ''' </summary>
    Private Shared ReadOnly U As String = (DateTime.Now.Ticks \ 10000000 Mod 100000000).ToString("00000000")

    <Fact> Public Sub Accounts()
        ' The first argument is the text searched for in the grid: here the description. The
        ' remaining arguments are field/value pairs for the insert form, with an empty value left
        ' blank.
        AddListEditDelete("Nomenkalturi_accounts.aspx", "С" & U, "accountTextBox", FreeId("accounts", "account", 900), "sub_accountTextBox", "1",
                          "desTextBox", "С" & U, "type_idTextBox", "", "pr_prihTextBox", "")
    End Sub

    <Fact> Public Sub AccountLots()
        ' The query string fixes the account and sub-account, so only the lot's own fields are
        ' typed.
        AddListEditDelete("Nomenkalturi_accounts_partidi.aspx?account=999&sub_account=001", "p" & U, "p1_idTextBox", "p" & U, "p2_idTextBox", "x")
    End Sub

    <Fact> Public Sub Companies()
        AddListEditDelete("Nomenkalturi_company.aspx", "К" & U, "tax_numberTextBox", "T" & U, "nameTextBox", "К" & U, "vat_numberTextBox", "BG" & U)
    End Sub

    <Fact> Public Sub DocumentTypes()
        AddListEditDelete("Nomenkalturi_doctype.aspx", "Д" & U, "doc_idTextBox", FreeId("doctype", "doc_id", 9000), "desTextBox", "Д" & U,
                          "doc_kindTextBox", "1", "rate_bpTextBox", "20", "doc_typeTextBox", "2", "doc_parTextBox", "")
    End Sub

    <Fact> Public Sub Orders()
        AddListEditDelete("Nomenkalturi_orders.aspx", "Р" & U, "order_idTextBox", "O" & U, "desTextBox", "Р" & U, "cenaTextBox", "12.50")
    End Sub

    <Fact> Public Sub Notes()
        AddListEditDelete("Notes.aspx", "Б" & U, "desTextBox", "Б" & U)
    End Sub

    <Fact> Public Sub AnalyticCodes()
        AddListEditDelete("dyn_anal.aspx", "А" & U, "anal_idTextBox", "a" & U, "desTextBox", "А" & U)
    End Sub

    <Fact> Public Sub MeasureUnits()
        AddListEditDelete("measure.aspx", "М" & U, "measure_idTextBox", "m" & U, "desTextBox", "М" & U)
    End Sub

    <Fact> Public Sub Folders()
        AddListEditDelete("papki.aspx", "П" & U, "papka_idTextBox", FreeId("papki", "papka_id", 200), "desTextBox", "П" & U)
    End Sub

    <Fact> Public Sub PaymentTypes()
        AddListEditDelete("payment.aspx", "В" & U, "payment_idTextBox", FreeId("payment", "payment_id", 9000), "desTextBox", "В" & U)
    End Sub

    ''' <summary>Fills the insert form (shown by NewButton where the page has one) with the given field/value pairs,
    ''' finds the grid row showing `shown`, edits that text to `shown & "2"`, then deletes the row.</summary>
    Private Shared Sub AddListEditDelete(ByVal page As String, ByVal shown As String, ByVal ParamArray fields() As String)
        Dim s = Site.LoggedIn()
        s.GetPage(page)
        ' Pages with a NewButton keep their insert form in FormView1 behind that button. Other
        ' pages show FormView2 directly.
        Dim form = If(s.Html.Contains("id=""NewButton"""), "FormView1", "FormView2")
        If form = "FormView1" Then s.Post("$NewButton")
        ' Even positions are field names and get the form prefix; odd positions are values. For
        ' example, {"desTextBox", "Б1"} becomes {"FormView2$desTextBox", "Б1"}.
        s.Post("$" & form & "$InsertButton", fields.Select(Function(f, i) If(i Mod 2 = 0, form & "$" & f, f)).ToArray())
        s.Post("$GridView1|Edit$" & RowOf(s.Html, shown))
        ' In edit mode, the input box holding the shown text gives the field name to post the new
        ' value under.
        Dim box = Regex.Match(s.Html, "<input[^>]*value=""" & shown & """[^>]*>").Value
        ' The Update link is the GridView1 postback with an empty argument.
        Dim update = Regex.Match(s.Html, "__doPostBack\(&#39;(GridView1\$[^&]+)&#39;,&#39;&#39;\)").Groups(1).Value
        s.Post("$" & update, Site.Attr(box, "name"), shown & "2")
        ' Searched with the cell brackets, so a leftover cell holding exactly the old text fails
        ' the test.
        Assert.DoesNotContain(">" & shown & "<", s.Html)
        s.Post("$GridView1|Delete$" & RowOf(s.Html, shown & "2"))
        Assert.DoesNotContain(shown & "2", s.Html)
    End Sub

    ''' <summary>Index of the GridView1 row with a cell showing v (fails when no row shows it).</summary>
    Private Shared Function RowOf(ByVal html As String, ByVal v As String) As Integer
        ' Splitting on "<tr" leaves the text before the first row and then the header row.
        ' Skipping both makes index 0 the first data row, as GridView's Edit$ and Delete$
        ' arguments count them.
        Dim rows = Regex.Match(html, "<table[^>]*id=""GridView1""[\s\S]*?</table>").Value.Split({"<tr"}, StringSplitOptions.None).Skip(2).ToList()
        ' Matches whole cell text only; for example, ">x<" does not match a cell showing "x2".
        Dim i = rows.FindIndex(Function(r) r.Contains(">" & v & "<"))
        Assert.True(i >= 0, v & " not listed")
        Return i
    End Function

    Private Shared Function FreeId(ByVal table As String, ByVal column As String, ByVal from As Integer) As String
        Using c As New SqlConnection(Site.Conn)
            c.Open()
            ' Searches from to from + 50 inclusive, so 51 candidates. The result is the smallest
            ' one not already in the column.
            Return New SqlCommand("SELECT min(n) FROM generate_series(" & from & ", " & from + 50 & ") n WHERE n NOT IN (SELECT " & column & " FROM " & table & ")", c).ExecuteScalar().ToString()
        End Using
    End Function
End Class
