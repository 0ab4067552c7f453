Imports altaNo

Partial Class contir_chron_40_sdelka
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' On the first load only, fills TextBox_Kontragent from the query string, then on every
    ''' request, postbacks included, sets the data source connection and the page title.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If IsPostBack = False Then
            Dim str As Object = Request.QueryString.ToString
            ' Mid is 1-based, so this keeps the text from character 99 onward, past the two
            ' 36-character guids read at fixed offsets in GridView1_SelectedIndexChanged; a
            ' shorter query string gives empty text.
            TextBox_Kontragent.Text = Mid(str, 99)
        End If
        SqlDataSource1.ConnectionString = auto_sub.ConnectionString
        Me.Title = auto_sub.f_my_name
    End Sub

    Protected Sub GridView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridView1.SelectedIndexChanged


        Dim row As GridViewRow = GridView1.SelectedRow
        Dim debit As Object
        Dim kredit As Object

        Dim ostatok As Object
        Dim debit_minor As Object
        Dim kredit_minor As Object
        Dim ostatok_minor As Object

        debit = CType(row.FindControl("label_debit"), Label).Text
        kredit = CType(row.FindControl("label_kredit"), Label).Text
        ostatok = CType(row.FindControl("label_ostatak"), Label).Text

        debit_minor = CType(row.FindControl("label_debitm"), Label).Text
        kredit_minor = CType(row.FindControl("label_kreditm"), Label).Text
        ostatok_minor = CType(row.FindControl("label_ostatakm"), Label).Text

        ' The label texts compare through late-bound conversion. A balance of 150 gives credit 150
        ' and debit 0, while -40 gives debit 40 and credit 0; zero takes the Else branch and
        ' leaves both at 0.
        If ostatok > 0 Then
            kredit = ostatok
            kredit_minor = ostatok_minor
            debit = 0
            debit_minor = 0
        Else
            debit = -ostatok
            debit_minor = -ostatok_minor
            kredit = 0
            kredit_minor = 0
        End If

        Dim uniq_cor As New Guid
        Dim str As Object
        uniq_cor = GridView1.DataKeys.Item(GridView1.SelectedIndex).Value

        Dim uniq_part As New Guid

        Dim uniq_part_text As Object
        Dim uniq_chro_text As Object

        str = Request.QueryString.ToString
        ' This assumes a fixed layout, with one 36-character guid starting at character 13 and
        ' another at character 62.
        uniq_part_text = Mid(str, 13, 36)
        uniq_chro_text = Mid(str, 62, 36)

        uniq_part = System.ComponentModel.TypeDescriptor.GetConverter(uniq_part).ConvertFrom(uniq_part_text)

        Dim uniq_chro As New Guid
        uniq_chro = System.ComponentModel.TypeDescriptor.GetConverter(uniq_chro).ConvertFrom(uniq_chro_text)

        ' The fifth argument is True only when the balance is negative, which is the debit-side
        ' case set above.
        ChronsDB.UpdateChron(debit, kredit, debit_minor, kredit_minor, ostatok < 0, uniq_part, uniq_cor, uniq_chro)

        ' Server.Transfer keeps the browser URL unchanged and builds the target from uniq_cont in
        ' the session.
        Server.Transfer("contir_form_new.aspx?uniq_cont=" + System.Convert.ToString(Session("uniq_cont")))
    End Sub
End Class
