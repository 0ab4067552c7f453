Imports System.Data.SqlClient
Imports altaNo
Imports altaNo.auto_sub
Imports System.Web
Imports System.Web.UI

Partial Class Mobile_File_connection
    Inherits System.Web.UI.MobileControls.MobilePage

    ''' <summary>
    ''' Builds the connection from the four text boxes, stores it through the imported module
    ''' members, and leaves for MobileDefault.aspx; Mobile_documenti later reads its connection from
    ''' altaNo.auto_sub.ConnectionString.
    ''' </summary>
    Protected Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click

        Dim csb As New SqlConnectionStringBuilder()
        csb.DataSource = t_server.Text
        csb.InitialCatalog = t_database.Text
        csb.PersistSecurityInfo = True
        csb.UserID = t_sa.Text
        csb.Password = t_password.Text
        ' SqlConnectionStringBuilder quotes each value as needed, so a password containing ";" or
        ' "=" stays intact.
        ConnectionString = csb.ConnectionString
        db_server = t_server.Text
        db_database = t_database.Text
        db_Reportserver = "reports.example"
        Response.Redirect("MobileDefault.aspx")

    End Sub

    Protected Sub Form1_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Form1.Activate
        Dim pos(10) As String
        If Page.IsPostBack = False Then
            Dim query_string As String = Request.ServerVariables("QUERY_STRING")

            If query_string <> "" Then
                ' Split replaces the eleven-slot array with only as many parts as the query has.
                pos = query_string.Split("&"c)
                ReDim Preserve pos(10)
                t_server.Text = pos(0) & "," & pos(1)
                t_sa.Text = pos(2)
                t_database.Text = pos(3)
            End If
        End If
    End Sub

End Class
