''' <summary>
''' Controls are declared in the designer partial class; the turnover sheet's data source gets the connection here.
''' </summary>
Public Class Form1
    Inherits System.Web.UI.Page

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        SqlDataSourceOborotna.ConnectionString = altaNo.auto_sub.ConnectionString
    End Sub
End Class
