' Shows records for one account and sub-account read from the query string. The New button reveals
' the insert form, and each insert is stamped with both codes.
Imports altaNo

Partial Class Nomenkalturi_accounts_partidi
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        SqlDataSource1.ConnectionString = auto_sub.ConnectionString
        SqlDataSourcePartidi.ConnectionString = auto_sub.ConnectionString

        ' The codes are read only on first load, so the labels keep their values across postbacks.
        If Not IsPostBack Then
            Dim query As String
            query = Request.QueryString.ToString
            ' Mid counts from 1 at fixed offsets. For account=101&sub_account=202, position 9
            ' gives 101 and position 25 gives 202, so both values must be three characters long.
            account.Text = Mid(query, 9, 3)
            sub_account.Text = Mid(query, 25, 3)

        End If

    End Sub

    Protected Sub FormView1_ItemInserting(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.FormViewInsertEventArgs) Handles FormView1.ItemInserting
        e.Values("account") = account.Text
        e.Values("sub_account") = sub_account.Text

    End Sub

    Protected Sub InsertButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        FormView1.Visible = False
    End Sub

    Protected Sub InsertCancelButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        FormView1.Visible = False
    End Sub

    Protected Sub NewButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles NewButton.Click
        FormView1.Visible = True
    End Sub

End Class
