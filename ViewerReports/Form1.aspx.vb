''' <summary>
''' Controls are declared in the designer partial class; the turnover sheet's data source gets the connection here, and the user's period until a filter page sets p1/p2.
''' </summary>
Public Class Form1
    Inherits System.Web.UI.Page

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        SqlDataSourceOborotna.ConnectionString = altaNo.auto_sub.ConnectionString
        If Session("p1") Is Nothing Then
            Session("p1") = Session("c_date1")
            Session("p2") = Session("c_date2")
        End If
    End Sub
End Class
