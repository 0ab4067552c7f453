Imports System.Data.SqlClient
Imports altaNo
Imports altaNo.auto_sub
Imports System.Web
Imports System.Globalization
Imports System.Threading
Imports System.Web.UI

Partial Public Class Mobile_MobileDefault
    Inherits System.Web.UI.MobileControls.MobilePage

    ''' <summary>
    ''' Sets up the page for the current user: it fixes the thread culture, fills the user's period
    ''' dates and permission flags, then shows the firm's tax number and name. User settings come
    ''' from f_rst after open_users is called with the user name from return_users; firm settings
    ''' come from a separate one-row query on the firma table. Dates are shown as two-digit-year
    ''' text on the page but stored in Session as month-first strings. Firm flags go into Session
    ''' for other pages, while f_flag_lang is kept in a field.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Starts from the bg-BG culture, then forces a dot decimal separator and no grouping, so
        ' 1234.5 formats as "1234.5". Dates format as "05.03.2024", because the "/" in the pattern
        ' is replaced by the "." date separator.
        Thread.CurrentThread.CurrentCulture = CultureInfo.CreateSpecificCulture("bg-BG")
        Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator = "."
        Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalSeparator = "."
        Thread.CurrentThread.CurrentCulture.NumberFormat.NumberGroupSeparator = ""
        Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
        Thread.CurrentThread.CurrentCulture.DateTimeFormat.DateSeparator = "."

        sys_user.Text = return_users.return_user
        open_users(sys_user.Text)
        ' With no row, the labels and flags keep their earlier values.
        If f_rst.HasRows = True Then
            f_rst.Read()

            start_date.Text = f_rst.GetDateTime(1).ToString("dd.MM.yy") & "-"
            end_date.Text = f_rst.GetDateTime(2).ToString("dd.MM.yy")
            tdate.Text = "Тек.дата:" & f_rst.GetDateTime(3).ToString("dd.MM.yy")
            ' Session keeps month-first text such as "03.05.2024" for 5 March 2024, separate from
            ' the day-first labels.
            c_date1_e = f_rst.GetDateTime(1).ToString("MM.dd.yyyy")
            c_date2_e = f_rst.GetDateTime(2).ToString("MM.dd.yyyy")
            t_date_e = f_rst.GetDateTime(3).ToString("MM.dd.yyyy")
            c_date1 = start_date.Text
            c_date2 = end_date.Text
            ' "Тек.дата:" is 9 characters long, so Mid from position 10 keeps only the date part.
            t_date = Mid(tdate.Text, 10)
            Session("c_date1") = c_date1_e
            Session("c_date2") = c_date2_e
            Session("t_date") = t_date_e

            f_contir = f_rst.GetBoolean(4)
            f_edit_contir = f_rst.GetBoolean(5)
            f_auto_contir = f_rst.GetBoolean(6)
            f_administrator = f_rst.GetBoolean(7)
            f_aspravki = f_rst.GetBoolean(8)
            f_anomen = f_rst.GetBoolean(9)
            f_pspravki = f_rst.GetBoolean(10)
            f_pnomen = f_rst.GetBoolean(11)
            f_red_out = f_rst.GetBoolean(12)
            flag_of = f_rst.GetBoolean(16)
            flag_ck = f_rst.GetBoolean(17)
            f_spravki_type = f_rst.GetBoolean(19)
            f_contir_date_mode = f_rst.GetBoolean(21)
            If flag_of Then
                flag_of = 1
            Else
                flag_of = 0
            End If
            If flag_ck Then
                flag_ck = 1
            Else
                flag_ck = 0
            End If
        End If
        ' The reader is closed whether or not a row was found.
        f_rst.Close()

        Dim firma As String = "select top 1 tax_number,name,flag_order,flag_611,flag_400,flag_lang,flag_order from firma"

        Dim cmd_firma As SqlCommand
        Dim firma_connection As New SqlConnection(ConnectionString)
        cmd_firma = New SqlCommand(firma, firma_connection)
        firma_connection.Open()
        Try
            ' CloseConnection closes the connection when the reader closes. The Finally block
            ' still closes it if reading throws.
            Dim firma_reader As SqlDataReader = cmd_firma.ExecuteReader(CommandBehavior.CloseConnection)
            If firma_reader.HasRows = True Then
                ' With "top 1", this loop body runs at most once.
                While firma_reader.Read()
                    tax_number.Text = firma_reader.GetString(0)
                    name.Text = firma_reader.GetString(1)
                    Session.Item("f_flag_order") = firma_reader.GetBoolean(2)
                    Session.Item("f_flag_611") = firma_reader.GetBoolean(3)
                    Session.Item("f_flag_400") = firma_reader.GetBoolean(4)
                    f_flag_lang = firma_reader.GetBoolean(5)
                    Session.Item("f_flag_order") = firma_reader.GetBoolean(6)
                End While
            End If
            firma_reader.Close()
        Finally
            firma_connection.Close()
        End Try

    End Sub

End Class
