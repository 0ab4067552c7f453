Imports System.Data.SqlClient
Imports altaNo.auto_sub

Public Class DesktopDefault
    Inherits System.Web.UI.Page

    Protected WithEvents sys_user As Label
    Protected WithEvents firm As Label
    Protected WithEvents period As Label

    ' Loads the user's period and rights and the firm into auto_sub, as MobileDefault does; the
    ' desktop pages read the period from Session as dates and from auto_sub as "dd.MM.yyyy" text.
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' A SqlException from this call is treated as a failed connection with the stored
            ' settings.
            sys_user.Text = altaNo.return_users.return_user
        Catch ex As SqlException
            ' A failed login goes back to File_connection, which shows the database's message.
            message_text = ex.Errors(0).Message
            Dim csb As New SqlConnectionStringBuilder(ConnectionString)
            ' File_connection splits the query string on & and reads server, port, user and
            ' database by position, so a data source "srv,1433" becomes "srv&1433" and the parts
            ' line up. Redirect ends the response, so nothing below runs after a failure.
            Response.Redirect("File_connection.aspx?" & csb.DataSource.Replace(",", "&") & "&" & csb.UserID & "&" & csb.InitialCatalog)
        End Try
        ' open_users leaves its rows in f_rst, read by ordinal; only the first row is used, and
        ' with no row nothing is assigned, so earlier values stay.
        open_users(sys_user.Text)
        If f_rst.Read() Then
            Session("c_date1") = f_rst.GetDateTime(1)
            Session("c_date2") = f_rst.GetDateTime(2)
            Session("t_date") = f_rst.GetDateTime(3)
            c_date1 = f_rst.GetDateTime(1).ToString("dd.MM.yyyy")
            c_date2 = f_rst.GetDateTime(2).ToString("dd.MM.yyyy")
            t_date = f_rst.GetDateTime(3).ToString("dd.MM.yyyy")
            ' The _e copies put the month first, e.g. day 31 of month 12 gives "31.12" in the
            ' plain fields and "12.31" here.
            c_date1_e = f_rst.GetDateTime(1).ToString("MM.dd.yyyy")
            c_date2_e = f_rst.GetDateTime(2).ToString("MM.dd.yyyy")
            t_date_e = f_rst.GetDateTime(3).ToString("MM.dd.yyyy")
            f_contir = f_rst.GetBoolean(4)
            f_edit_contir = f_rst.GetBoolean(5)
            f_auto_contir = f_rst.GetBoolean(6)
            f_administrator = f_rst.GetBoolean(7)
            f_aspravki = f_rst.GetBoolean(8)
            f_anomen = f_rst.GetBoolean(9)
            f_pspravki = f_rst.GetBoolean(10)
            f_pnomen = f_rst.GetBoolean(11)
            f_red_out = f_rst.GetBoolean(12)
            ' Stored as 1 or 0 rather than as Boolean.
            flag_of = If(f_rst.GetBoolean(16), 1, 0)
            flag_ck = If(f_rst.GetBoolean(17), 1, 0)
            f_spravki_type = f_rst.GetBoolean(19)
            f_contir_date_mode = f_rst.GetBoolean(21)
        End If
        f_rst.Close()

        Dim conn As New SqlConnection(ConnectionString)
        conn.Open()
        ' CloseConnection ties conn to the reader, so firma.Close() also closes the connection
        ' opened here.
        Dim firma As SqlDataReader = New SqlCommand("select top 1 * from firma", conn).ExecuteReader(CommandBehavior.CloseConnection)
        If firma.Read() Then
            f_my_name = firma("name")
            f_my_tax_number = firma("tax_number")
            f_my_vat_number = firma("vat_number")
            f_my_bulstat = firma("bulstat")
            f_my_street = firma("street")
            f_my_city = firma("city")
            f_my_zip = firma("zip")
            f_my_shef = firma("shef")
            f_my_shef_dlaz = firma("shef_dlaz")
            f_my_shef_egn = firma("shef_egn")
            f_page_size = firma("page_size")
            f_flag_order = firma("flag_order")
            f_flag_611 = firma("flag_611")
            f_flag_400 = firma("flag_400")
            f_flag_lang = firma("flag_lang")
        End If
        firma.Close()

        firm.Text = f_my_name & " " & f_my_tax_number
        period.Text = c_date1 & " - " & c_date2 & ", " & t_date
        Title = f_my_name
    End Sub
End Class
