' Connects SqlDataSource1 through altaNo.auto_sub on each load and keeps FormView1 hidden except
' after the New button, until an insert or cancel hides it again.
Imports System
Imports System.Configuration.ConfigurationManager

Public Class notes
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        SqlDataSource1.ConnectionString = altaNo.auto_sub.ConnectionString
        Me.Title = altaNo.auto_sub.f_my_name

    End Sub
    Protected Sub InsertButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Hiding the form here means New must be clicked again before another record can be
        ' entered.
        FormView1.Visible = False
    End Sub
    Protected Sub InsertCancelButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        FormView1.Visible = False
    End Sub
    Protected Sub NewButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles NewButton.Click
        FormView1.Visible = True
    End Sub
End Class
