' Connects the order data and company list sources to the shared connection and titles the page.
' The New button shows FormView1, and no handler in this class hides it.
Imports altaNo

Partial Class Nomenkalturi_orders
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        SqlDataSource1.ConnectionString = auto_sub.ConnectionString
        SqlDataSourceCompany.ConnectionString = auto_sub.ConnectionString
        Me.Title = auto_sub.f_my_name

    End Sub

    Protected Sub cenaTextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Protected Sub NewButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles NewButton.Click
        FormView1.Visible = True

    End Sub
End Class
