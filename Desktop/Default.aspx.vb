Partial Class _Default
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        altaNo.auto_sub.message_text = ""

        Dim link As String

        If Not Page.IsPostBack Then

            ' The raw query string is read only on the first request; on a postback link stays
            ' Nothing, so the redirect target gets nothing after its question mark.
            link = Request.ServerVariables("QUERY_STRING")


        End If

        ' The browser capability value is compared as the string "true".
        If Request.Browser("IsMobileDevice") = "true" Then
            Response.Redirect("mobile\Mobile_File_connection.aspx?" & link)
        Else
            Response.Redirect("File_connection.aspx?" & link)
        End If

    End Sub

End Class
