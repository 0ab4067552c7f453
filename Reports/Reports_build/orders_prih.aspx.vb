Imports System.Data.SqlClient

Partial Class Reports_build_orders_prih
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load


        Me.SqlDataSource1.ConnectionString = altaNo.auto_sub.ConnectionString
        Me.SqlDataSource2.ConnectionString = altaNo.auto_sub.ConnectionString
        If Not IsPostBack Then
            Dim query As String
            query = Request.QueryString.ToString()
            ' Mid counts from 1, so the first nine characters of the raw query string are dropped;
            ' "order_id=57" leaves "57".
            Me.order_id.Text = Mid(query, 10)

        End If


    End Sub


End Class
