' Sets SqlDataSource1's connection on each load and toggles the insert form: New shows FormView1,
' while the insert and cancel handlers hide it.
Imports altaNo

Partial Class dyn_anal
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        SqlDataSource1.ConnectionString = auto_sub.ConnectionString

    End Sub


    ''' <summary>
    ''' This handler has no Handles clause, so it runs only when the markup attaches it.
    ''' </summary>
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
