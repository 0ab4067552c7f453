Imports System
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports altaNo


Partial Class contir_form_new
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Runs on every request. Only on the first GET does it take the document key from the query
    ''' string into session and show the grid and the new-posting button. On every request it then
    ''' resets the culture and gives each data source the shared connection string.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not IsPostBack Then
            Dim uniq_cont = Request.QueryString.ToString
            ' Mid from position 11 keeps everything after the first ten characters of the raw
            ' query string. For example, in "uniq_cont=ABC" the ten-character prefix "uniq_cont="
            ' is dropped and "ABC" is stored. A query string of ten characters or fewer leaves an
            ' empty string.
            Session("uniq_cont") = Mid(uniq_cont, 11)
            GridViewContir.Visible = True
            NewButton.Visible = True
            ' message_text is read by Form_contir_ItemUpdated and cleared by several handlers.
            ' Emptying it on first load stops leftover text from appearing in this page's label.
            auto_sub.message_text = ""
        End If

        ' The culture lives on the request thread, not in view state, so it is set again on every
        ' postback. The ParseExact calls in the insert and update handlers depend on it. Because
        ' "/" in a custom date format stands for the culture's date separator, typed dates must
        ' look like dd.MM.yyyy. Numbers format with a dot and no grouping, e.g. 1234.5.
        System.Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.CreateSpecificCulture("bg-BG")
        System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator = "."
        System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalSeparator = "."
        System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberGroupSeparator = ""
        System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
        System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.DateSeparator = "."

        ' All data sources must receive the connection string before they bind. Load runs before
        ' control data binding in the page life cycle, which is why this is done here.
        SqlDataSourcePapki.ConnectionString = auto_sub.ConnectionString
        SqlDataSourceCompany.ConnectionString = auto_sub.ConnectionString
        SqlDataSourceDocumenti.ConnectionString = auto_sub.ConnectionString
        SqlDataSourceMeasure.ConnectionString = auto_sub.ConnectionString
        SqlDataSourceOrders.ConnectionString = auto_sub.ConnectionString
        SqlDataSourceNotes.ConnectionString = auto_sub.ConnectionString
        SqlDataSourceContirovki.ConnectionString = auto_sub.ConnectionString
        SqlDataSourceAccount.ConnectionString = auto_sub.ConnectionString
        SqlDataSourceAH1.ConnectionString = auto_sub.ConnectionString
        SqlDataSourceAH2.ConnectionString = auto_sub.ConnectionString
        SqlDataSourceAH3.ConnectionString = auto_sub.ConnectionString
        SqlDataSourceKontragent.ConnectionString = auto_sub.ConnectionString

        Title = auto_sub.f_my_name

    End Sub

    Protected Sub Form_contir_DataBound(ByVal sender As Object, ByVal e As System.EventArgs) Handles Form_contir.DataBound

    End Sub

    ''' <summary>
    ''' "New" hides the grid of posting lines and the new-posting button while the header is in
    ''' insert mode. Any other command shows them again. An empty command name leaves the message
    ''' label untouched.
    ''' </summary>
    Protected Sub Form_contir_ItemCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.FormViewCommandEventArgs) Handles Form_contir.ItemCommand
        Dim commandName = e.CommandName.ToString
        If commandName = "New" Then
            GridViewContir.Visible = False
            NewButton.Visible = False
        Else
            GridViewContir.Visible = True
            NewButton.Visible = True
        End If
        If commandName <> "" Then MessageLabel.Text = ""
    End Sub

    ''' <summary>
    ''' Converts and validates an edited document header before it is saved. Each date arrives as
    ''' text and is parsed with the culture set in Page_Load. Text that is not in dd.MM.yyyy form
    ''' makes ParseExact throw a FormatException, and the update does not proceed.
    ''' </summary>
    Protected Sub Form_contir_ItemUpdating(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.FormViewUpdateEventArgs) Handles Form_contir.ItemUpdating

        Dim M_status As Object = "O.K."
        Dim newdate, olddate
        Dim Rate As Decimal

        Dim Suma As Decimal

        newdate = DateTime.ParseExact(CStr(e.NewValues("contir_date")), "dd/MM/yyyy", System.Globalization.CultureInfo.CurrentCulture)
        e.NewValues("contir_date") = newdate

        newdate = DateTime.ParseExact(CStr(e.NewValues("doc_date")), "dd/MM/yyyy", System.Globalization.CultureInfo.CurrentCulture)
        e.NewValues("doc_date") = newdate

        newdate = DateTime.ParseExact(CStr(e.NewValues("dds_date")), "dd/MM/yyyy", System.Globalization.CultureInfo.CurrentCulture)
        e.NewValues("dds_date") = newdate

        olddate = DateTime.ParseExact(CStr(e.OldValues("contir_date")), "dd/MM/yyyy", System.Globalization.CultureInfo.CurrentCulture)

        olddate = DateTime.ParseExact(CStr(e.OldValues("doc_date")), "dd/MM/yyyy", System.Globalization.CultureInfo.CurrentCulture)

        olddate = DateTime.ParseExact(CStr(e.OldValues("dds_date")), "dd/MM/yyyy", System.Globalization.CultureInfo.CurrentCulture)

        ' The posting date must lie between c_date1 and c_date2. Cancelling does not stop the
        ' checks that follow. If both checks fail, the label ends up showing the second message.
        If (e.NewValues("contir_date") < auto_sub.c_date1) _
        Or (e.NewValues("contir_date") > auto_sub.c_date2) Then
            e.Cancel = True
            MessageLabel.Text = "Датата на контиране е извън разрешения Ви диапозон на контиране !!!"
        End If

        If (e.NewValues("contir_date") < e.NewValues("doc_date")) Then
            e.Cancel = True
            MessageLabel.Text = "Датата на контиране е по-малка от датата на документа !!!"
        End If

        ' The local-currency amount is the foreign amount times the fixing, with no rounding. For
        ' example, 100 at a fixing of 1.95583 gives 195.583.
        Suma = e.NewValues("suma_val")
        Rate = e.NewValues("fixing")
        e.NewValues("suma") = Suma * Rate

        '------формиране на проводки за банкови документи------
        auto_sub.f_hron_old = e.OldValues("f_hron")
        ' Posting runs only when f_hron changes from false to true and no earlier check has
        ' cancelled the update. Re-saving an already posted header, or one with bad dates,
        ' therefore does not post again.
        If (e.NewValues("f_hron") And (Not (e.OldValues("f_hron"))) And (Not (e.Cancel))) Then
            auto_sub.myguid = Form_contir.DataKey.Value
            Dim Suma_all As Decimal = e.NewValues("suma")
            Dim Dds_suma As Decimal = e.NewValues("dds_suma")
            Dim Dds_akciz As Decimal = e.NewValues("dds_akciz")
            Dim Dds_basep As Decimal = e.NewValues("dds_basep")
            Dim Dds_base As Decimal = e.NewValues("dds_base")
            ' The amounts are passed in local variables and copied back into NewValues afterwards.
            ' Any change oschet makes through those variables therefore reaches the saved row.
            ' M_status starts as "O.K." and holds whatever status text oschet leaves in it.
            Dim rejected As Boolean = cont_checkbox.oschet(auto_sub.f_flag_400, auto_sub.f_flag_order, auto_sub.f_flag_611,
                                           auto_sub.f_flag_lang, e.NewValues("doc_id"),
                                           auto_sub.myguid, e.NewValues("doc_nom"),
                                           e.NewValues("doc_date"), e.NewValues("order_id"), e.NewValues("tax_number"),
                                           Suma_all, Dds_suma, Dds_akciz,
                                           Dds_basep, Dds_base,
                                           e.NewValues("flag_dk"), e.NewValues("a_account"), e.NewValues("dma_part"),
                                           e.NewValues("val_id"), M_status, e.NewValues("flag_auto"))
            ' The result of oschet replaces e.Cancel outright. An update that passed the date
            ' checks is cancelled only if oschet reports a rejection.
            e.Cancel = rejected
            e.NewValues("suma") = Suma_all
            e.NewValues("dds_suma") = Dds_suma
            e.NewValues("dds_akciz") = Dds_akciz
            e.NewValues("dds_basep") = Dds_basep
            e.NewValues("dds_base") = Dds_base
            MessageLabel.Text = M_status
            ' Rebinds the grid so that posting lines created by oschet appear at once.
            GridViewContir.DataBind()
        End If
        '------------------------------------------------
    End Sub

    ''' <summary>
    ''' If message_text contains a ":" followed later by a "!", the label shows only the text from
    ''' the colon through the first "!". For example, "Error: no account!" gives ": no account!".
    ''' Otherwise the whole text is appended to the label, which may already hold the status from
    ''' oschet.
    ''' </summary>
    Protected Sub Form_contir_ItemUpdated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.FormViewUpdatedEventArgs) Handles Form_contir.ItemUpdated

        Dim colon_pos As Integer
        Dim bang_pos As Integer

        colon_pos = InStr(1, auto_sub.message_text, ":", CompareMethod.Binary)
        bang_pos = InStr(1, auto_sub.message_text, "!", CompareMethod.Binary)
        If ((colon_pos = 0 Or bang_pos = 0) = False) And (bang_pos > colon_pos) Then
            MessageLabel.Text = Mid(auto_sub.message_text, colon_pos, bang_pos - colon_pos + 1)
        Else
            MessageLabel.Text += auto_sub.message_text
        End If
    End Sub


    Protected Sub Form_contir_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Form_contir.Load

    End Sub

    ''' <summary>
    ''' Makes auto_sub.myguid the current document key in session. Clearing the select parameters of
    ''' the documents source lets it rebind without the parameters it had before.
    ''' </summary>
    Protected Sub Form_contir_ItemInserted(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.FormViewInsertedEventArgs) Handles Form_contir.ItemInserted

        SqlDataSourceDocumenti.SelectParameters.Clear()
        Session("uniq_cont") = auto_sub.myguid.ToString
        auto_sub.message_text = ""

    End Sub

    ''' <summary>
    ''' Before a grid row enters edit mode, its account and three analytic labels are kept in
    ''' auto_sub as the old values and copied into session. The account text must have at least six
    ''' characters: "401002" splits into account "401" and sub-account "002". Shorter text throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Protected Sub GridViewContir_RowEditing(ByVal sender As Object, ByVal e As GridViewEditEventArgs) Handles GridViewContir.RowEditing

        auto_sub.account_old = CType(GridViewContir.Rows(e.NewEditIndex).FindControl("label_account"), Label).Text
        auto_sub.p1_id_old = CType(GridViewContir.Rows(e.NewEditIndex).FindControl("label_AH1"), Label).Text
        auto_sub.p2_id_old = CType(GridViewContir.Rows(e.NewEditIndex).FindControl("label_AH2"), Label).Text
        auto_sub.p3_id_old = CType(GridViewContir.Rows(e.NewEditIndex).FindControl("label_AH3"), Label).Text

        Session("account") = auto_sub.account_old.Substring(0, 3)
        Session("sub_account") = auto_sub.account_old.Substring(3, 3)
        Session("p1_id") = auto_sub.p1_id_old
        Session("p2_id") = auto_sub.p2_id_old
        Session("p3_id") = auto_sub.p3_id_old

    End Sub

    Protected Sub GridViewContir_RowUpdated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewUpdatedEventArgs) Handles GridViewContir.RowUpdated
        auto_sub.message_text = ""

    End Sub

    ''' <summary>
    ''' Shows the insert form for a new posting line under the current document.
    ''' </summary>
    Protected Sub NewButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewButton.Click

        Form_chron.Visible = True
        auto_sub.message_text = ""

    End Sub

    Protected Sub Form_chron_ItemInserted(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.FormViewInsertedEventArgs) Handles Form_chron.ItemInserted

        Form_chron.Visible = False
        auto_sub.message_text = ""

    End Sub

    Protected Sub Form_chron_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.FormViewPageEventArgs) Handles Form_chron.PageIndexChanging


    End Sub

    Protected Sub InsertCancelButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Form_chron.Visible = False
        MessageLabel.Text = ""
    End Sub

    ''' <summary>
    ''' Before a posting line is inserted, the current header key is stored in auto_sub.myguid and
    ''' the account in account_old. Empty debit, credit and quantity fields become 0; any other text
    ''' passes through unchanged.
    ''' </summary>
    Protected Sub Form_chron_ItemInserting(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.FormViewInsertEventArgs) Handles Form_chron.ItemInserting

        auto_sub.account_old = e.Values("account").ToString

        auto_sub.myguid = Form_contir.DataKey.Value
        e.Values("debit") = IIf((e.Values("debit") = ""), 0, e.Values("debit"))
        e.Values("kredit") = IIf((e.Values("kredit") = ""), 0, e.Values("kredit"))
        e.Values("debit_mat") = IIf((e.Values("debit_mat") = ""), 0, e.Values("debit_mat"))
        e.Values("kredit_mat") = IIf((e.Values("kredit_mat") = ""), 0, e.Values("kredit_mat"))

    End Sub

    Protected Sub UpdateCancelButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MessageLabel.Text = ""
    End Sub

    Protected Sub LinkButton_conn_doc_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MessageLabel.Text = ""
        ' The f1 checkbox marks a posted document. Only an unposted one can be linked.
        ' Server.Transfer ends processing of this page, so the key must be put in session before
        ' it.
        Dim f1 = CType(Form_contir.FindControl("f1"), CheckBox).Checked
        If Not f1 Then
            Session("uniq_cont") = Form_contir.DataKey.Value
            Server.Transfer("conn_doc_new.aspx")
        Else
            MessageLabel.Text = "Kонтировката е вече осчетоводена !!!"
        End If

    End Sub


    ''' <summary>
    ''' Passes the posted flag, the description and amount labels, and the header key to auto_cont.
    ''' The status text it leaves in M_status is then shown, and the grid is rebound to display any
    ''' new lines.
    ''' </summary>
    Protected Sub LinkButton_auto_cont_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MessageLabel.Text = ""
        Dim myguid = Form_contir.DataKey.Value
        Dim f1, desd, suma
        f1 = CType(Form_contir.FindControl("f1"), CheckBox).Checked
        desd = CType(Form_contir.FindControl("desdLabel"), Label).Text
        suma = CType(Form_contir.FindControl("sumaLabel"), Label).Text
        Dim M_status
        cont_subroutine.auto_cont(f1, desd, suma, myguid, M_status)
        MessageLabel.Text = M_status
        GridViewContir.DataBind()
    End Sub

    ''' <summary>
    ''' Prepares a new header before insert. doc_date is always parsed. An empty contir_date takes
    ''' the document date when f_contir_date_mode is set, or auto_sub.t_date otherwise; a typed
    ''' contir_date is parsed instead.
    ''' </summary>
    Protected Sub Form_contir_ItemInserting(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.FormViewInsertEventArgs) Handles Form_contir.ItemInserting

        MessageLabel.Text = ""
        Dim D_doc = DateTime.ParseExact(CStr(e.Values("doc_date")), "dd/MM/yyyy", System.Globalization.CultureInfo.CurrentCulture)
        e.Values("doc_date") = D_doc
        If e.Values("contir_date") = "" Then
            If auto_sub.f_contir_date_mode Then
                e.Values("contir_date") = D_doc
            Else
                e.Values("contir_date") = DateTime.ParseExact(CStr(auto_sub.t_date), "dd/MM/yyyy", System.Globalization.CultureInfo.CurrentCulture)
            End If
        Else
            D_doc = DateTime.ParseExact(CStr(e.Values("contir_date")), "dd/MM/yyyy", System.Globalization.CultureInfo.CurrentCulture)
            e.Values("contir_date") = D_doc
        End If

        ' D_doc holds the posting date in both the typed and the document-date cases. In the
        ' t_date case it still holds the document date, so dds_date follows the document date
        ' there.
        e.Values("dds_date") = D_doc
        Dim rate As Decimal
        ' Empty fields get defaults: fixing 1, and suma and suma_val 0. rate is only a holder for
        ' those values.
        If (e.Values("fixing") = "") Then
            rate = 1
            e.Values("fixing") = rate
        End If

        If (e.Values("suma") = "") Then
            rate = 0
            e.Values("suma") = rate
        End If

        If (e.Values("suma_val") = "") Then
            rate = 0
            e.Values("suma_val") = rate
        End If

        ' Every new header starts with i_chain 0.
        e.Values("i_chain") = 0

        ' These are the same range and order checks as on update. Cancelling keeps the insert from
        ' reaching the database, and the last failing check sets the message.
        If (e.Values("contir_date") < auto_sub.c_date1) _
        Or (e.Values("contir_date") > auto_sub.c_date2) Then
            e.Cancel = True
            MessageLabel.Text = "Датата на контиране е извън разрешения Ви диапозон на контиране !!!"
        End If
        If (e.Values("contir_date") < e.Values("doc_date")) Then
            e.Cancel = True
            MessageLabel.Text = "Датата на контиране е по-малка от датата на документа !!!"
        End If

    End Sub


    Protected Sub InsertCancelButton_Click1(ByVal sender As Object, ByVal e As System.EventArgs)
        MessageLabel.Text = ""

    End Sub

    Protected Sub UpdateCancelButton_Click1(ByVal sender As Object, ByVal e As System.EventArgs)
        MessageLabel.Text = ""
    End Sub

    Protected Sub Form_contir_ItemDeleted(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.FormViewDeletedEventArgs) Handles Form_contir.ItemDeleted

        ' The deleted row's f_hron decides the message. Otherwise the grid and the new-posting
        ' button are hidden, because no header remains to show postings for.
        If e.Values("f_hron") Then
            MessageLabel.Text = "Документът не може да бъде изтрит понеже е осчетоводен!"
        Else
            MessageLabel.Text = ""
            GridViewContir.Visible = False
            NewButton.Visible = False
        End If

    End Sub


    Protected Sub GridViewContir_RowUpdating(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewUpdateEventArgs) Handles GridViewContir.RowUpdating


        Dim key
        ' The common fixing comes from fixingLabel when the header is read-only, or from textbox3
        ' when the header is being edited.
        Dim common_fixing As Object = Form_contir.FindControl("fixingLabel")
        If common_fixing Is Nothing Then
            common_fixing = CType(Form_contir.FindControl("textbox3"), TextBox).Text
        Else
            common_fixing = CType(Form_contir.FindControl("fixingLabel"), Label).Text
        End If

        ' Typing "$" in debit or credit replaces it with fixing times the matching quantity,
        ' rounded to two places. For example, a fixing of 1.95583 and a quantity of 10 give
        ' 19.5583, which rounds to 19.56.
        If e.NewValues("kredit") = "$" Then
            e.NewValues("kredit") = Math.Round((common_fixing * e.NewValues("kredit_mat")), 2)
        End If
        If e.NewValues("debit") = "$" Then
            e.NewValues("debit") = Math.Round((common_fixing * e.NewValues("debit_mat")), 2)
        End If
        Dim entry As DictionaryEntry
        Dim entries(e.NewValues.Count - 1) As DictionaryEntry
        e.NewValues.CopyTo(entries, 0)
        Dim account, p1_id, p2_id, p3_id, debit, kredit, debit_mat, kredit_mat, uniq_part
        For Each entry In entries
            key = entry.Key
            If (key = "account") Then
                account = entry.Value
            ElseIf (key = "p1_id") Then
                p1_id = entry.Value
            ElseIf (key = "p2_id") Then
                p2_id = entry.Value
            ElseIf (key = "p3_id") Then
                p3_id = entry.Value
            ElseIf (key = "debit") Then
                debit = entry.Value
            ElseIf (key = "kredit") Then
                kredit = entry.Value
            ElseIf (key = "debit_mat") Then
                debit_mat = entry.Value
            ElseIf (key = "kredit_mat") Then
                kredit_mat = entry.Value
            ElseIf (key = "uniq_part") Then
                uniq_part = entry.Value
            End If
        Next

    End Sub

    Protected Sub GridViewContir_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridViewContir.SelectedIndexChanged

        Dim row As GridViewRow
        Dim account, uniq_part
        row = GridViewContir.SelectedRow
        account = CType(row.FindControl("label_account"), Label).Text
        uniq_part = CType(row.FindControl("label_uniq_part"), Label).Text
        MessageLabel.Text = ""

    End Sub

    ''' <summary>
    ''' Only the "sdelka" command is handled here. The command argument is the row index, and the
    ''' grid's data key for that row is the posting-line key.
    ''' </summary>
    Protected Sub GridViewContir_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles GridViewContir.RowCommand

        Dim account_label, account, sub_account, row_index, uniq_chron, uniq_part, tax_number, source
        Select Case e.CommandName
            Case "sdelka"
                row_index = CInt(e.CommandArgument.ToString())
                Dim row As GridViewRow = GridViewContir.Rows(row_index)
                uniq_chron = GridViewContir.DataKeys(row_index).Value.ToString
                account_label = row.FindControl("label_account")
                ' label_account exists only in the row's read-only template, so a row in edit mode
                ' yields Nothing.
                If account_label Is Nothing Then
                    MessageLabel.Text = "Излезте от режим на редактиране и тогава натиснете този бутон!"
                Else
                    ' Splits the account label into its first three characters and the next three.
                    ' These become the account and sub_account parameters of the transfer.
                    account = Mid(CType(row.FindControl("label_account"), Label).Text, 1, 3)
                    sub_account = Mid(CType(row.FindControl("label_account"), Label).Text, 4, 3)
                    uniq_part = CType(row.FindControl("label_uniq_part"), Label).Text

                    ' The tax number is looked up from the session's document key. It is added to
                    ' the target page's query string together with the line and part keys.
                    tax_number = auto_sub.find_uniq_tax_number(Session("uniq_cont").ToString)
                    source = "contir_chron_40_sdelka.aspx?m_uniq_part=" + uniq_part
                    source += "&m_uniq_chro=" + uniq_chron
                    source += "&tax_number=" + tax_number + "&account=" + account + "&sub_account=" + sub_account
                    Server.Transfer(source)
                    MessageLabel.Text = ""
                End If
        End Select

    End Sub

    Protected Sub LinkButton_tertip_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim f1, doc_id
        ' As with linking documents, this transfer to contir_tertip.aspx is allowed only while the
        ' f1 posted flag is clear.
        f1 = CType(Form_contir.FindControl("f1"), CheckBox).Checked
        If Not f1 Then
            doc_id = CType(Form_contir.FindControl("Label_doc_id"), Label).Text
            Dim source = "contir_tertip.aspx?doc_id=" + doc_id
            Server.Transfer(source)
        Else
            MessageLabel.Text = "Kонтировката е вече осчетоводена !!!"
        End If
    End Sub

    Protected Sub GridViewContir_RowCancelingEdit(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCancelEditEventArgs) Handles GridViewContir.RowCancelingEdit
        MessageLabel.Text = ""
    End Sub


    Protected Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Copies the selected value of the dropdown into the note textbox, then moves the dropdown
        ' back to its first item. The dropdown must have at least one item.
        Dim TextBox1 As TextBox = CType(Form_contir.FindControl("TextBox_note"), TextBox)
        Dim drp As DropDownList = CType(Form_contir.FindControl("DropDownList7"), DropDownList)
        TextBox1.Text = drp.SelectedItem.Value
        drp.SelectedIndex = 0
    End Sub
End Class
