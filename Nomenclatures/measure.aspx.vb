' Page whose Load event points SqlDataSource1 at auto_sub.ConnectionString and sets the title from
' auto_sub.f_my_name; NewButton shows FormView1, while inserting or cancelling hides it again.
Imports altaNo

Partial Class measure
    Inherits System.Web.UI.Page
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on postbacks too, so the connection string is set before any button handler runs.
        SqlDataSource1.ConnectionString = auto_sub.ConnectionString

        Me.Title = auto_sub.f_my_name
    End Sub

    Protected Sub InsertButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        FormView1.Visible = False
    End Sub

    Protected Sub InsertCancelButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        FormView1.Visible = False
    End Sub

    Protected Sub NewButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewButton.Click
        FormView1.Visible = True
    End Sub

End Class
