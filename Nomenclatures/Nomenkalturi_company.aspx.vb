' Sets the data source connection and the page title from auto_sub on every load.
Imports altaNo

Partial Class Nomenkalturi_company
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        SqlDataSource1.ConnectionString = auto_sub.ConnectionString
        Me.Title = auto_sub.f_my_name
    End Sub
End Class
