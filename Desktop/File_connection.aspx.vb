Imports System.Web.HttpBrowserCapabilities

Imports System.Web.Configuration
Imports System.Configuration

Partial Public Class File_connection
    Inherits System.Web.UI.Page


    ''' <summary>
    ''' On first load, fills the server, user and database boxes from the query string that
    ''' DesktopDefault sends after a failed login. On every request, it shows message_text when that
    ''' is non-empty.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim qstr(10) As String
        If Not Page.IsPostBack Then
            Dim qstr_or As String
            qstr_or = Request.ServerVariables("QUERY_STRING")

            If qstr_or <> "" Then
                qstr = qstr_or.Split("&")
                ' Split yields only as many parts as the string has; padding to 11 slots keeps
                ' qstr(3) in range, so a short query string leaves boxes empty instead of
                ' throwing.
                ReDim Preserve qstr(10)
                t_server.Text = qstr(0) & "," & qstr(1)
                t_sa.Text = qstr(2)
                t_database.Text = qstr(3)
            End If

        End If

        If altaNo.auto_sub.message_text <> "" Then
            Messagelabel.Visible = True
            Messagelabel.Text = altaNo.auto_sub.message_text
        Else
            Messagelabel.Visible = False
        End If

    End Sub

    Protected Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK.Click
        ' The string built here replaces auto_sub.ConnectionString, which the data and report
        ' pages read; DesktopDefault then tries it. PersistSecurityInfo keeps the password in the
        ' connection's string after it opens.
        Dim csb As New System.Data.SqlClient.SqlConnectionStringBuilder()
        csb.DataSource = t_server.Text
        csb.InitialCatalog = t_database.Text
        csb.PersistSecurityInfo = True
        csb.UserID = t_sa.Text
        csb.Password = t_password.Text
        altaNo.auto_sub.ConnectionString = csb.ConnectionString
        altaNo.auto_sub.db_server = t_server.Text
        altaNo.auto_sub.db_database = t_database.Text
        If t_reportserver.Text = "" Then
            ' An empty box falls back to a fixed report server.
            altaNo.auto_sub.db_Reportserver = "reports.example/ReportServer_2008"
        Else
            altaNo.auto_sub.db_Reportserver = t_reportserver.Text
        End If
        Response.Redirect("DesktopDefault.aspx")
    End Sub

    ''' <summary>
    ''' Replaces the SQLConnectionString entry in the site's web.config with prodConnStr whenever
    ''' the two differ. The loop keeps the last entry with that name. Remove then Add swaps the
    ''' entry, and Minimal mode writes only modified settings.
    ''' </summary>
    Private Function MembershipConfig()
        'Der [prod server name] wird mit dem Produktionsservernamen ersetzt. [userid] und [password] sind die Anmeldeinformationen für den Produktionsserver.

        Dim config As Configuration = WebConfigurationManager.OpenWebConfiguration("~")
        Dim connectionStringSection As New ConnectionStringSettings()

        Dim currentConnStr As String = String.Empty
        Dim prodConnStr As String = String.Empty

        For Each connectionStringSection In config.ConnectionStrings.ConnectionStrings
            If connectionStringSection.Name = "SQLConnectionString" Then
                currentConnStr = connectionStringSection.ConnectionString.ToString()
            End If
        Next

        prodConnStr = "Server=[prod server name];Database=aspnetdb;UID=[userid];Pwd=[password];"

        If currentConnStr <> prodConnStr Then
            config.ConnectionStrings.ConnectionStrings.Remove("SQLConnectionString")

            connectionStringSection = New ConnectionStringSettings("SQLConnectionString", prodConnStr)

            config.ConnectionStrings.ConnectionStrings.Add(connectionStringSection)
            config.Save(ConfigurationSaveMode.Minimal, False)
        End If
    End Function
End Class
