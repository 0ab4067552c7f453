' Builds tax-reporting output for one calendar month chosen on the page. It writes fixed-width
' text files and a semicolon-separated CSV into the site's Files folder, or sends the user to
' report pages and a report server. On Button1, one firm record is read into page fields. sell_dds
' and buy_dds then each write one line per row of a stored procedure and keep their row counts,
' and declar_dds writes a single summary line that uses the firm fields and both counts. Button2
' writes the CSV through declar_vies. Every handler first derives the month's first and last day
' from m_month and m_year. The culture set in Page_Load controls how those dates and all amounts
' are turned into text.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.WebParts
Imports System.Web.UI.HtmlControls
Imports System.Configuration.ConfigurationManager
Imports altaNo.ConnectionsStrings
Imports altaNo.stored_procedures
Imports altaNo.stored_functions
Imports altaNo.utility
Imports altaNo.stored_data_sets
Imports altaNo.connections
Imports altaNo.auto_sub
Imports system.threading
Imports System.Globalization
Imports System.Text

Imports System.IO

Partial Public Class dds_new
    Inherits System.Web.UI.Page

    Protected WithEvents Menu2 As Menu
    ''' <summary>
    ''' m_month and m_year hold the period that every export and report uses. They are filled from
    ''' Session("c_date1") on the first request and read back as text on each postback.
    ''' </summary>
    Protected WithEvents m_month As TextBox
    Protected WithEvents m_year As TextBox
    Protected WithEvents cell73 As TextBox
    Protected WithEvents cell70 As TextBox
    Protected WithEvents cell71 As TextBox
    Protected WithEvents cell80 As TextBox
    Protected WithEvents cell81 As TextBox
    Protected WithEvents cell82 As TextBox
    Protected WithEvents RadioButtonList1 As RadioButtonList
    Protected WithEvents Button3 As Button
    Protected WithEvents LinkButton2 As LinkButton
    Protected WithEvents Button1 As Button
    Protected WithEvents HyperLink1 As HyperLink
    Protected WithEvents HyperLink2 As HyperLink
    Protected WithEvents HyperLink3 As HyperLink
    Protected WithEvents Button2 As Button
    Protected WithEvents HyperLink4 As HyperLink
    Protected WithEvents form1 As HtmlForm

    ''' <summary>
    ''' Page-level fields share state between a click handler and the export methods it calls.
    ''' ASP.NET creates a new page object per request, so these values last only for the current
    ''' request.
    ''' </summary>
    Public mef_tax_number As String
    Public mef_klon As String
    Public start_date As String
    Public end_date As String
    Public mef_bulstat As String
    Public mef_vat_number As String
    ''' <summary>
    ''' These are declared without a type, so they are Object. Calls such as PadRight on them are
    ''' late-bound and work only after Button1_Click has filled them from the firm row.
    ''' </summary>
    Public mef_name, mef_contact, mef_phone_1, mef_lastdr, mef_laster, mef_shef_egn
    Public col_i(30) As Double
    Public col_g(30) As Double
    ''' <summary>
    ''' number_g and number_i hold the line counts written by sell_dds and buy_dds. declar_dds
    ''' prints them, so it must run after both. If a query returns no rows, the matching count is
    ''' never assigned and stays 0.
    ''' </summary>
    Public number_i, number_g As Integer
    ''' <summary>
    ''' Set to Windows code page 1251 at the start of each export click, before any method calls
    ''' GetBytes on it.
    ''' </summary>
    Public targetEncoding As System.Text.Encoding
    Public encodedChars() As Byte
    Public s_date, e_date As String
    Public s_d, e_d As Date

    ''' <summary>
    ''' Runs before any click handler of the same request, so the culture set here governs date
    ''' parsing and number formatting in all the export methods.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
            ' Uses Bulgarian culture with a "." decimal separator and no group separator, so a
            ' format such as "###########0.00" gives "1234.50", not "1.234,50". The short date
            ' pattern dd/MM/yyyy, with "." as the separator, makes dates format as dd.MM.yyyy. The
            ' export methods rely on this when they take the first 10 characters of a date.
            Thread.CurrentThread.CurrentCulture = CultureInfo.CreateSpecificCulture("bg-BG")
            Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator = "."
            Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalSeparator = "."
            Thread.CurrentThread.CurrentCulture.NumberFormat.NumberGroupSeparator = ""
            Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
            Thread.CurrentThread.CurrentCulture.DateTimeFormat.DateSeparator = "."
        ' The defaults are applied only on the first request, so values the user typed survive
        ' postbacks.
        If Not IsPostBack Then

            m_month.Text = Month(Session("c_date1"))
            m_year.Text = Year(Session("c_date1"))

            ' cell73 starts at 1 and the other manual cells at 0. declar_dds and the reports read
            ' them with Val, which turns non-numeric text into 0.
            cell73.Text = 1
            cell70.Text = 0
            cell71.Text = 0
            cell80.Text = 0
            cell81.Text = 0
            cell82.Text = 0
        End If
        ' The page title is set on every request, including postbacks.
        Me.Title = altaNo.auto_sub.f_my_name
    End Sub

    ''' <summary>
    ''' Runs the whole text-file export for the chosen month in a fixed order. First the firm row is
    ''' read, because later steps need it. Then sell_dds and buy_dds each set a line count.
    ''' declar_dds comes last: it needs both counts, and it pads mef_vat_number to 15 characters in
    ''' place, which would put spaces into the other two file names if it ran earlier.
    ''' </summary>
    Protected Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        targetEncoding = System.Text.Encoding.GetEncoding(1251)

        ' The month end is found by adding one month to day 01 and stepping back one day. For
        ' example, month 4 gives a last day of 30, and month 2 gives 28 or 29 depending on the
        ' year. CType parses s_date with the culture set in Page_Load.
        s_date = altaNo.utility.compose_date("01", m_month.Text, m_year.Text)
        s_d = CType(s_date, Date)
        e_d = DateAdd("m", 1, s_d)
        e_d = DateAdd("d", -1, e_d)
        ' Turning the Date back into text uses the current short date pattern, so e_date takes the
        ' form dd.MM.yyyy.
        e_date = CType(e_d, String)

        Dim m_my_sql_select As String
        ' TOP 1 returns at most one row, so the While loop below runs once at most. If the table
        ' is empty, the mef_ fields stay Nothing and the later PadRight calls on them cannot work.
        m_my_sql_select = _
            "select top 1 tax_number, name, contact, phone_1, lastdr, laster, bulstat,shef_egn,vat_number " & _
            "from firma"

        Dim m_my_sql_comand As SqlClient.SqlCommand
        Dim m_my_connection As SqlClient.SqlConnection
        Dim reader As SqlClient.SqlDataReader

        m_my_connection = New SqlClient.SqlConnection(altaNo.auto_sub.ConnectionString)
        m_my_sql_comand = New SqlClient.SqlCommand(m_my_sql_select, m_my_connection)

        m_my_connection.Open()
        ' With CloseConnection, closing the reader also closes the connection, so no separate
        ' Close is needed here.
        reader = m_my_sql_comand.ExecuteReader(System.Data.CommandBehavior.CloseConnection)

        If reader.HasRows() Then
            While reader.Read
                ' Column 0 (tax_number) is selected but not read. GetString and GetSqlDateTime
                ' need columns of matching SQL types. GetString also needs a non-null value in
                ' each column it reads.
                mef_name = reader.GetSqlString(1).ToString
                mef_contact = reader.GetString(2)
                mef_phone_1 = reader.GetString(3)
                mef_lastdr = reader.GetSqlDateTime(4).ToString
                mef_laster = reader.GetSqlDateTime(5).ToString
                mef_bulstat = reader.GetString(6)
                mef_shef_egn = reader.GetString(7)
                mef_vat_number = reader.GetString(8)
            End While
        End If
        reader.Close()
        ' The download links use the unpadded VAT number, which must match the file names built in
        ' the three export methods that follow.
        HyperLink1.NavigateUrl = "~/Files/DEKLAR_" + mef_vat_number + ".TXT"
        HyperLink2.NavigateUrl = "~/Files/POKUPKI_" + mef_vat_number + ".TXT"
        HyperLink3.NavigateUrl = "~/Files/PRODAGBI_" + mef_vat_number + ".TXT"

        sell_dds()
        buy_dds()
        declar_dds()
    End Sub

    ''' <summary>
    ''' Writes the CSV export for the chosen month. It uses the same month-bounds calculation as
    ''' Button1_Click, but takes the VAT number from auto_sub instead of reading the firm row.
    ''' </summary>
    Protected Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        targetEncoding = System.Text.Encoding.GetEncoding(1251)

        s_date = altaNo.utility.compose_date("01", m_month.Text, m_year.Text)
        s_d = CType(s_date, Date)
        e_d = DateAdd("m", 1, s_d)
        e_d = DateAdd("d", -1, e_d)
        e_date = CType(e_d, String)

        ' declar_vies builds its file name from this value, so it must be set before that call.
        mef_vat_number = altaNo.auto_sub.f_my_vat_number
        HyperLink4.NavigateUrl = "~/Files/VIES_" + mef_vat_number + ".CSV"
        declar_vies()
    End Sub

    ''' <summary>
    ''' Writes a one-line summary file. It combines the firm fields, the line counts left by
    ''' sell_dds and buy_dds, 25 amounts from contir_dds_stored_decl and the five manual cells.
    ''' FileMode.Create replaces any earlier file with the same name. The Finally block closes the
    ''' file and connection even if a read or a format step throws.
    ''' </summary>
    Private Function declar_dds()
        Dim my_file_name As String
        ' Server.MapPath("") points to the folder of this page, so the file goes into its Files
        ' subfolder. The name uses mef_vat_number before it is padded a few lines below.
        my_file_name = Server.MapPath("") & "\Files\DEKLAR_" & mef_vat_number & ".TXT"
        Dim my_file_stream As New FileStream(my_file_name, FileMode.Create)
        Dim my_binary_writer As New BinaryWriter(my_file_stream)

        Dim m_my_sql_select As String
        m_my_sql_select = "EXEC contir_dds_stored_decl @s_date, @e_date, @p3"

        Dim my_sting As StringBuilder
        Dim m_my_sql_comand As SqlClient.SqlCommand
        Dim m_my_connection As SqlClient.SqlConnection
        Dim reader As SqlClient.SqlDataReader
        Dim sav_val As String

        Try
        m_my_connection = New SqlClient.SqlConnection(altaNo.auto_sub.ConnectionString)
        m_my_sql_comand = New SqlClient.SqlCommand(m_my_sql_select, m_my_connection)
        m_my_sql_comand.Parameters.AddWithValue("@s_date", s_date)
        m_my_sql_comand.Parameters.AddWithValue("@e_date", e_date)
        ' Val reads the leading number using "." as the decimal point whatever the culture. Empty
        ' or non-numeric text gives 0.
        m_my_sql_comand.Parameters.AddWithValue("@p3", Val(cell73.Text))
        m_my_connection.Open()
        reader = m_my_sql_comand.ExecuteReader(System.Data.CommandBehavior.CloseConnection)


        ' The result of Read is not checked. The procedure is expected to return one row with at
        ' least 25 numeric columns.
        reader.Read()
        my_sting = New System.Text.StringBuilder("")

        ' This replaces the shared field with its padded form. Later uses of mef_vat_number in the
        ' same request therefore see 15 characters.
        mef_vat_number = mef_vat_number.PadRight(15)
        my_sting.Append(mef_vat_number)

        mef_name = mef_name.PadRight(50)
        my_sting.Append(mef_name)

        ' PadLeft with "0" gives fixed widths such as year 4 → "0004" or month 3 → "03". PadLeft
        ' never shortens, so longer text keeps its full length.
        sav_val = m_year.Text.PadLeft(4, "0")
        my_sting.Append(sav_val)
        sav_val = m_month.Text.PadLeft(2, "0")
        my_sting.Append(sav_val)
        ' mef_shef_egn is written without padding, so the width of this field depends on the
        ' stored value.
        my_sting.Append(mef_shef_egn)

        my_sting.Append("/")

        ' PadRight adds spaces on the right but never truncates. A contact longer than 39
        ' characters would push every later field to the right.
        mef_contact = mef_contact.PadRight(39)
        my_sting.Append(mef_contact)

        ' The counts are right-aligned in 15-character fields. For example, 7 sales lines give "7"
        ' with 14 spaces before it.
        sav_val = number_g.ToString("##############0")
        sav_val = sav_val.PadLeft(15)
        my_sting.Append(sav_val)

        sav_val = number_i.ToString("##############0")
        sav_val = sav_val.PadLeft(15)
        my_sting.Append(sav_val)

        ' Each amount is formatted with two decimals and right-aligned to 15 characters. For
        ' example, 1234.5 becomes "1234.50" with 8 leading spaces, and -3 becomes "-3.00".
        sav_val = reader.GetDouble(0).ToString("###########0.00")
        sav_val = sav_val.PadLeft(15)
        my_sting.Append(sav_val)

        sav_val = reader.GetDouble(1).ToString("###########0.00")
        sav_val = sav_val.PadLeft(15)
        my_sting.Append(sav_val)

        sav_val = reader.GetDouble(2).ToString("###########0.00")
        sav_val = sav_val.PadLeft(15)
        my_sting.Append(sav_val)

        sav_val = reader.GetDouble(3).ToString("###########0.00")
        sav_val = sav_val.PadLeft(15)
        my_sting.Append(sav_val)

        sav_val = reader.GetDouble(4).ToString("###########0.00")
        sav_val = sav_val.PadLeft(15)
        my_sting.Append(sav_val)

        sav_val = reader.GetDouble(5).ToString("###########0.00")
        sav_val = sav_val.PadLeft(15)
        my_sting.Append(sav_val)

        sav_val = reader.GetDouble(6).ToString("###########0.00")
        sav_val = sav_val.PadLeft(15)
        my_sting.Append(sav_val)

        sav_val = reader.GetDouble(7).ToString("###########0.00")
        sav_val = sav_val.PadLeft(15)
        my_sting.Append(sav_val)

        sav_val = reader.GetDouble(8).ToString("###########0.00")
        sav_val = sav_val.PadLeft(15)
        my_sting.Append(sav_val)

        sav_val = reader.GetDouble(9).ToString("###########0.00")
        sav_val = sav_val.PadLeft(15)
        my_sting.Append(sav_val)

        sav_val = reader.GetDouble(10).ToString("###########0.00")
        sav_val = sav_val.PadLeft(15)
        my_sting.Append(sav_val)

        sav_val = reader.GetDouble(11).ToString("###########0.00")
        sav_val = sav_val.PadLeft(15)
        my_sting.Append(sav_val)

        sav_val = reader.GetDouble(12).ToString("###########0.00")
        sav_val = sav_val.PadLeft(15)
        my_sting.Append(sav_val)

        sav_val = reader.GetDouble(13).ToString("###########0.00")
        sav_val = sav_val.PadLeft(15)
        my_sting.Append(sav_val)

        sav_val = reader.GetDouble(14).ToString("###########0.00")
        sav_val = sav_val.PadLeft(15)
        my_sting.Append(sav_val)

        sav_val = reader.GetDouble(15).ToString("###########0.00")
        sav_val = sav_val.PadLeft(15)
        my_sting.Append(sav_val)

        sav_val = reader.GetDouble(16).ToString("###########0.00")
        sav_val = sav_val.PadLeft(15)
        my_sting.Append(sav_val)

        sav_val = reader.GetDouble(17).ToString("###########0.00")
        sav_val = sav_val.PadLeft(15)
        my_sting.Append(sav_val)

        sav_val = reader.GetDouble(18).ToString("###########0.00")
        sav_val = sav_val.PadLeft(15)
        my_sting.Append(sav_val)

        sav_val = reader.GetDouble(19).ToString("###########0.00")
        sav_val = sav_val.PadLeft(15)
        my_sting.Append(sav_val)

        sav_val = reader.GetDouble(20).ToString("###########0.00")
        sav_val = sav_val.PadLeft(15)
        my_sting.Append(sav_val)

        ' This column uses a 4-character field. Values from 10 upward format to five characters,
        ' such as "20.00", and PadLeft leaves them as they are.
        sav_val = reader.GetDouble(21).ToString("#0.00")
        sav_val = sav_val.PadLeft(4)
        my_sting.Append(sav_val)

        sav_val = reader.GetDouble(22).ToString("###########0.00")
        sav_val = sav_val.PadLeft(15)
        my_sting.Append(sav_val)

        sav_val = reader.GetDouble(23).ToString("###########0.00")
        sav_val = sav_val.PadLeft(15)
        my_sting.Append(sav_val)

        sav_val = reader.GetDouble(24).ToString("###########0.00")
        sav_val = sav_val.PadLeft(15)
        my_sting.Append(sav_val)

        ' The five manual cells end the record, in the order 70, 71, 80, 81, 82, each formatted
        ' like the database amounts.
        sav_val = Val(cell70.Text).ToString("###########0.00")
        sav_val = sav_val.PadLeft(15)
        my_sting.Append(sav_val)

        sav_val = Val(cell71.Text).ToString("###########0.00")
        sav_val = sav_val.PadLeft(15)
        my_sting.Append(sav_val)

        sav_val = Val(cell80.Text).ToString("###########0.00")
        sav_val = sav_val.PadLeft(15)
        my_sting.Append(sav_val)

        sav_val = Val(cell81.Text).ToString("###########0.00")
        sav_val = sav_val.PadLeft(15)
        my_sting.Append(sav_val)

        sav_val = Val(cell82.Text).ToString("###########0.00")
        sav_val = sav_val.PadLeft(15)
        my_sting.Append(sav_val)
        ' The line is encoded as code page 1251 bytes and passed through altaNo.utility.strdos
        ' before being written. The line ending is written afterwards as separate CR and LF bytes.
        encodedChars = targetEncoding.GetBytes(my_sting.ToString)
        encodedChars = altaNo.utility.strdos(encodedChars)
        my_binary_writer.Write(encodedChars)
        encodedChars = targetEncoding.GetBytes(vbCr)
        my_binary_writer.Write(encodedChars)
        encodedChars = targetEncoding.GetBytes(vbLf)
        my_binary_writer.Write(encodedChars)

        my_binary_writer.Close()
        my_file_stream.Close()

        reader.Close()
        Finally
            ' Closing a stream that is already closed has no effect. The file is therefore
            ' released both on success and when an exception left it open.
            my_file_stream.Close()
            If m_my_connection IsNot Nothing Then m_my_connection.Close()
        End Try
    End Function


    ''' <summary>
    ''' Writes one fixed-width line per row returned by contir_dds_stored with selector 2. The
    ''' sequence number restarts at 1 for each file. The final count goes to number_i for
    ''' declar_dds.
    ''' </summary>
    Private Function buy_dds()
        Dim m_my_sql_select As String
        m_my_sql_select = "EXEC contir_dds_stored @s_date, @e_date, 2"

        Dim m_my_connection As SqlClient.SqlConnection
        Dim m_my_sql_comand As SqlClient.SqlCommand
        Dim reader As SqlClient.SqlDataReader
        m_my_connection = New SqlClient.SqlConnection(altaNo.auto_sub.ConnectionString)
        m_my_sql_comand = New SqlClient.SqlCommand(m_my_sql_select, m_my_connection)
        m_my_sql_comand.Parameters.AddWithValue("@s_date", s_date)
        m_my_sql_comand.Parameters.AddWithValue("@e_date", e_date)
        m_my_connection.Open()
        reader = m_my_sql_comand.ExecuteReader(System.Data.CommandBehavior.CloseConnection)

        Dim my_file_name As String
        my_file_name = Server.MapPath("") & "\Files\POKUPKI_" & mef_vat_number & ".TXT"
        Dim vid_red
        Dim poreden_nomer As Integer
        Dim suma As Double
        Dim col01 As Double
        Dim col02 As Double
        Dim col03 As Double
        Dim col04 As Double
        Dim col05 As Double
        Dim col06 As Double
        Dim col07 As Double
        Dim my_note
        Dim my_doc_date
        Dim my_factura_number
        Dim kontr_name
        Dim doc_kind
        Dim kontr_vat_number
        Dim kontr_vat_val
        Dim sav_val As String
        Dim my_sting As StringBuilder

        ' The branch field is always written as "0" padded to 4 characters.
        mef_klon = "0"

        poreden_nomer = 0


        ' The file is created before the rows are checked. An empty result therefore still leaves
        ' an empty file that replaces any earlier one.
        Dim my_file_stream As New FileStream(my_file_name, FileMode.Create)
        Dim my_binary_writer As New BinaryWriter(my_file_stream)


        If reader.HasRows Then
            While reader.Read
                '-----------------------------------------------------217530--------------------

                my_factura_number = reader.GetString(0)
                ' SqlDateTime.ToString formats with the page culture as date then time. The date
                ' part is therefore the first 10 characters, dd.MM.yyyy, and the date field below
                ' uses only those.
                my_doc_date = reader.GetSqlDateTime(1).ToString()
                my_note = reader.GetString(2)
                kontr_vat_number = reader.GetString(3).PadRight(10)

                ' Amount columns come back as Decimal and are stored as Double for formatting.
                ' Column 4 is read into suma but is not written to the line.
                suma = reader.GetDecimal(4)
                col01 = reader.GetDecimal(5)
                col02 = reader.GetDecimal(6)
                col03 = reader.GetDecimal(7)
                col04 = reader.GetDecimal(8)
                col05 = reader.GetDecimal(9)
                col06 = reader.GetDecimal(10)
                col07 = reader.GetDecimal(11)

                ' Column 20 must be a tinyint (SqlByte), and column 26 holds the counterparty
                ' name.
                doc_kind = reader.GetSqlByte(20).value()
                kontr_name = reader.GetString(26)
                poreden_nomer = poreden_nomer + 1

                ' Maps the document kind to a row kind. For example, 4 becomes 1 and is written as
                ' "01", 99 becomes 9 and is written as "09", and any other value such as 2 is kept
                ' and written as "02".
                If doc_kind = 4 Then
                    vid_red = doc_kind - 3
                ElseIf doc_kind = 99 Then
                    vid_red = 9
                Else
                    vid_red = doc_kind
                End If

                If kontr_vat_number = "" Then
                    kontr_vat_val = " "
                Else
                    kontr_vat_val = kontr_vat_number
                End If

                ' --------------------------------------------запълване имената
                my_sting = New System.Text.StringBuilder("")

                'Номер на регистрация 13-27           
                my_sting.Append(mef_vat_number.PadRight(15))
                'Година 28-31
                sav_val = m_year.Text.PadLeft(4, "0")
                my_sting.Append(sav_val)

                ' Месец  32-33
                sav_val = m_month.Text.PadLeft(2, "0")
                my_sting.Append(sav_val)

                'Клон   34-37
                my_sting.AppendFormat(mef_klon.PadRight(4))

                'Поредеи номер 38-45
                my_sting.AppendFormat(poreden_nomer.ToString.PadLeft(15))

                'Вид на ред  46-47
                vid_red = vid_red.ToString.PadLeft(2, "0")
                my_sting.Append(vid_red)

                '49-68     Номер на документа
                my_factura_number = my_factura_number.PadRight(20)
                my_sting.Append(my_factura_number)

                ' 69-76 Дата документ
                my_doc_date = my_doc_date.Replace(".", "/")

                ' After the dots become slashes, Substring(0, 10) keeps "dd/MM/yyyy" and drops the
                ' time. This depends on the short date pattern set in Page_Load being exactly 10
                ' characters.
                my_sting.Append(my_doc_date.Substring(0, 10))

                'данъчен номер 77-91
                my_sting.Append(kontr_vat_val.ToString.PadRight(15))

                'Място на издаване 93-142
                kontr_name = kontr_name.PadRight(50)
                my_sting.Append(kontr_name)

                'ЕИК 143-172
                my_note = my_note.PadRight(30)
                my_sting.Append(my_note)

                ' Цена енд изчисляване:
                sav_val = col01.ToString("###########0.00")
                sav_val = sav_val.PadLeft(15)
                my_sting.Append(sav_val)

                sav_val = col02.ToString("###########0.00")
                sav_val = sav_val.PadLeft(15)
                my_sting.Append(sav_val)

                sav_val = col03.ToString("###########0.00")
                sav_val = sav_val.PadLeft(15)
                my_sting.Append(sav_val)

                sav_val = col04.ToString("###########0.00")
                sav_val = sav_val.PadLeft(15)
                my_sting.Append(sav_val)

                sav_val = col05.ToString("###########0.00")
                sav_val = sav_val.PadLeft(15)
                my_sting.Append(sav_val)

                sav_val = col06.ToString("###########0.00")
                sav_val = sav_val.PadLeft(15)
                my_sting.Append(sav_val)

                sav_val = col07.ToString("###########0.00")
                sav_val = sav_val.PadLeft(15)
                my_sting.Append(sav_val)


                ' Same encoding and CR LF handling as in declar_dds, repeated for every row.
                encodedChars = targetEncoding.GetBytes(my_sting.ToString)
                encodedChars = altaNo.utility.strdos(encodedChars)
                my_binary_writer.Write(encodedChars)
                encodedChars = targetEncoding.GetBytes(vbCr)
                my_binary_writer.Write(encodedChars)
                encodedChars = targetEncoding.GetBytes(vbLf)
                my_binary_writer.Write(encodedChars)


            End While
            ' This is assigned only when at least one row was read. Otherwise number_i keeps its
            ' default of 0.
            number_i = poreden_nomer
        End If
        my_binary_writer.Close()
        my_file_stream.Close()
        reader.Close()

    End Function


    ''' <summary>
    ''' Writes one fixed-width line per row returned by contir_dds_stored with selector 1. The
    ''' layout of the line's start matches buy_dds, followed by two computed row totals and 15
    ''' amount fields. The line count goes to number_g.
    ''' </summary>
    Private Function sell_dds()
        Dim m_my_sql_select As String
        m_my_sql_select = "EXEC contir_dds_stored @s_date, @e_date, 1"

        Dim m_my_connection As SqlClient.SqlConnection
        Dim m_my_sql_comand As SqlClient.SqlCommand
        Dim reader As SqlClient.SqlDataReader
        m_my_connection = New SqlClient.SqlConnection(altaNo.auto_sub.ConnectionString)
        m_my_sql_comand = New SqlClient.SqlCommand(m_my_sql_select, m_my_connection)
        m_my_sql_comand.Parameters.AddWithValue("@s_date", s_date)
        m_my_sql_comand.Parameters.AddWithValue("@e_date", e_date)
        m_my_connection.Open()
        reader = m_my_sql_comand.ExecuteReader(System.Data.CommandBehavior.CloseConnection)

        Dim my_file_name As String
        my_file_name = Server.MapPath("") & "\Files\PRODAGBI_" & mef_vat_number & ".TXT"
        Dim vid_red
        Dim poreden_nomer As Integer
        Dim col01 As Double
        Dim col02 As Double
        Dim col03 As Double
        Dim col04 As Double
        Dim col05 As Double
        Dim col06 As Double
        Dim col07 As Double
        Dim col08 As Double
        Dim col09 As Double
        Dim col10 As Double
        Dim my_note
        Dim my_doc_date
        Dim col11 As Double
        Dim my_factura_number
        Dim kontr_name

        Dim kontr_vat_number
        Dim kontr_vat_val
        Dim doc_kind
        Dim col12 As Double
        Dim col13 As Double
        Dim col14 As Double
        Dim col15 As Double
        Dim my_sum_row_1_7 As Double
        Dim my_sum_row_8_13 As Double
        Dim my_empty_sum As Double
        Dim sav_val As String
        Dim my_sting As StringBuilder


        mef_klon = "0"

        poreden_nomer = 0


        Dim my_file_stream As New FileStream(my_file_name, FileMode.Create)
        Dim my_binary_writer As New BinaryWriter(my_file_stream)


        If reader.HasRows Then
            While reader.Read
                '-----------------------------------------------------217530--------------------

                my_factura_number = reader.GetString(0)
                my_doc_date = reader.GetSqlDateTime(1).ToString()
                my_note = reader.GetString(2)
                ' In this method the counterparty VAT number is not padded on reading. The empty
                ' check below can therefore match, and an empty value becomes a single space
                ' before being padded to 15.
                kontr_vat_number = reader.GetString(3)

                ' Columns 5 to 19 are read as col01 to col15. Column 4 is not read here, and col15
                ' is not written to the line.
                col01 = reader.GetDecimal(5)  ' база не за кредит 23
                col02 = reader.GetDecimal(6) ' дан не за кредит 23
                col03 = reader.GetDecimal(7) ' вкл важно 23
                col04 = reader.GetDecimal(8) ' база глаза 20
                col05 = reader.GetDecimal(9) ' дан 20
                col06 = reader.GetDecimal(10) ' акцизз глава 20
                col07 = reader.GetDecimal(11) ' лимит 20
                col08 = reader.GetDecimal(12) ' акч глава 20
                col09 = reader.GetDecimal(13) ' ано глава 20
                col10 = reader.GetDecimal(14) ' остроф сделки
                col11 = reader.GetDecimal(15)
                col12 = reader.GetDecimal(16)
                col13 = reader.GetDecimal(17)
                col14 = reader.GetDecimal(18)
                col15 = reader.GetDecimal(19)

                doc_kind = reader.GetSqlByte(20).value()

                kontr_name = reader.GetString(26)
                ' Row total of the base columns. For example, with col01 = 100, col04 = 50 and all
                ' others 0, this gives 150 and prints as "150.00" left-padded to 15.
                my_sum_row_1_7 = col01 + col03 + col04 + col07 + col09 + col10 + col11
                ' The second total adds col02, col05, col06 and col08. For example, col02 = 20 and
                ' col05 = 10 give "30.00".
                my_sum_row_8_13 = col02 + col05 + col06 + col08

                poreden_nomer = poreden_nomer + 1

                ' The row kind mapping is the same as in buy_dds: 4 becomes 01, 99 becomes 09, and
                ' other kinds are kept, padded to two digits.
                If doc_kind = 4 Then
                    vid_red = doc_kind - 3
                ElseIf doc_kind = 99 Then
                    vid_red = 9
                Else
                    vid_red = doc_kind
                End If

                If kontr_vat_number = "" Then
                    kontr_vat_val = " "
                Else
                    kontr_vat_val = kontr_vat_number
                End If

                ' --------------------------------------------запълване имената
                my_sting = New System.Text.StringBuilder("")

                'Номер на регистрация 13-27           
                my_sting.Append(mef_vat_number.PadRight(15))
                'Година 28-31
                sav_val = m_year.Text.PadLeft(4, "0")
                my_sting.Append(sav_val)

                ' Месец  32-33
                sav_val = m_month.Text.PadLeft(2, "0")
                my_sting.Append(sav_val)

                'Клон   34-37
                my_sting.AppendFormat(mef_klon.PadRight(4))

                'Поредеи номер 38-45
                my_sting.AppendFormat(poreden_nomer.ToString.PadLeft(15))

                'Вид на ред  46-47
                vid_red = vid_red.ToString.PadLeft(2, "0")
                my_sting.Append(vid_red)

                '49-68     Номер на документа
                my_factura_number = my_factura_number.PadRight(20)
                my_sting.Append(my_factura_number)

                ' 69-76 Дата документ
                my_doc_date = my_doc_date.Replace(".", "/")

                ' The date field keeps dd/MM/yyyy from the culture-formatted value, exactly as in
                ' buy_dds.
                my_sting.Append(my_doc_date.Substring(0, 10))

                'ik 78 - 94
                my_sting.Append(kontr_vat_val.ToString.PadRight(15))

                'Място на издаване 95-141
                kontr_name = kontr_name.PadRight(50)
                my_sting.Append(kontr_name)

                'ЕИК 142-171
                my_note = my_note.PadRight(30)
                my_sting.Append(my_note)

                ' Сума на редове
                sav_val = my_sum_row_1_7.ToString("###########0.00")
                sav_val = sav_val.PadLeft(15)
                my_sting.Append(sav_val)

                sav_val = my_sum_row_8_13.ToString("###########0.00")
                sav_val = sav_val.PadLeft(15)
                my_sting.Append(sav_val)


                'Цена енд изчисляване:
                sav_val = col01.ToString("###########0.00")
                sav_val = sav_val.PadLeft(15)
                my_sting.Append(sav_val)

                sav_val = col02.ToString("###########0.00")
                sav_val = sav_val.PadLeft(15)
                my_sting.Append(sav_val)

                sav_val = col03.ToString("###########0.00")
                sav_val = sav_val.PadLeft(15)
                my_sting.Append(sav_val)

                sav_val = col04.ToString("###########0.00")
                sav_val = sav_val.PadLeft(15)
                my_sting.Append(sav_val)

                sav_val = col05.ToString("###########0.00")
                sav_val = sav_val.PadLeft(15)
                my_sting.Append(sav_val)

                sav_val = col06.ToString("###########0.00")
                sav_val = sav_val.PadLeft(15)
                my_sting.Append(sav_val)

                sav_val = col07.ToString("###########0.00")
                sav_val = sav_val.PadLeft(15)
                my_sting.Append(sav_val)

                ' my_empty_sum is never assigned, so it keeps the Double default of 0 and always
                ' writes "0.00" right-aligned to 15 characters.
                sav_val = my_empty_sum.ToString("###########0.00")
                sav_val = sav_val.PadLeft(15)
                my_sting.Append(sav_val)

                sav_val = col08.ToString("###########0.00")
                sav_val = sav_val.PadLeft(15)
                my_sting.Append(sav_val)

                sav_val = col09.ToString("###########0.00")
                sav_val = sav_val.PadLeft(15)
                my_sting.Append(sav_val)

                sav_val = col10.ToString("###########0.00")
                sav_val = sav_val.PadLeft(15)
                my_sting.Append(sav_val)

                sav_val = col11.ToString("###########0.00")
                sav_val = sav_val.PadLeft(15)
                my_sting.Append(sav_val)

                sav_val = col12.ToString("###########0.00")
                sav_val = sav_val.PadLeft(15)
                my_sting.Append(sav_val)

                sav_val = col13.ToString("###########0.00")
                sav_val = sav_val.PadLeft(15)
                my_sting.Append(sav_val)

                sav_val = col14.ToString("###########0.00")
                sav_val = sav_val.PadLeft(15)
                my_sting.Append(sav_val)


                ' Each line is encoded to code page 1251, passed through strdos and ended with CR
                ' LF.
                encodedChars = targetEncoding.GetBytes(my_sting.ToString)
                encodedChars = altaNo.utility.strdos(encodedChars)
                my_binary_writer.Write(encodedChars)
                encodedChars = targetEncoding.GetBytes(vbCr)
                my_binary_writer.Write(encodedChars)
                encodedChars = targetEncoding.GetBytes(vbLf)
                my_binary_writer.Write(encodedChars)

            End While
            ' The number of sales lines written is kept for the declaration line that declar_dds
            ' writes next.
            number_g = poreden_nomer
        End If
        my_binary_writer.Close()
        my_file_stream.Close()
        reader.Close()
    End Function

    ''' <summary>
    ''' Writes a semicolon-separated file. It first writes four header lines from the totals row of
    ''' contir_dds_stored_vies_sum, then one numbered line per row of contir_dds_stored_vies. If the
    ''' totals query returns no row or a null first column, the file is still created but stays
    ''' empty.
    ''' </summary>
    Private Function declar_vies()

        Dim my_file_name As String
        my_file_name = Server.MapPath("") & "\Files\VIES_" & mef_vat_number & ".CSV"
        ' FileMode.Create truncates any file already there before anything is written.
        Dim my_file_stream As New FileStream(my_file_name, FileMode.Create)
        Dim my_binary_writer As New BinaryWriter(my_file_stream)

        '***************************************************************************************************
        Dim m_my_sql_select As String

        m_my_sql_select = _
            "EXEC contir_dds_stored_vies_sum @s_date, @e_date, 1"

        Dim my_sting As StringBuilder
        Dim m_my_sql_comand As SqlClient.SqlCommand
        Dim m_my_connection As SqlClient.SqlConnection
        Dim reader As SqlClient.SqlDataReader
        Dim my_tax_number, my_doc_date, my_name, my_contact As Object
        Dim my_count As Integer


        m_my_connection = New SqlClient.SqlConnection(altaNo.auto_sub.ConnectionString)
        m_my_sql_comand = New SqlClient.SqlCommand(m_my_sql_select, m_my_connection)
        m_my_sql_comand.Parameters.AddWithValue("@s_date", s_date)
        m_my_sql_comand.Parameters.AddWithValue("@e_date", e_date)
        m_my_connection.Open()
        reader = m_my_sql_comand.ExecuteReader(System.Data.CommandBehavior.CloseConnection)

        ' Read is called before HasRows is checked. When there are no rows, HasRows is false and
        ' none of the columns is accessed.
        reader.Read()
        my_sting = New System.Text.StringBuilder("")
        If reader.HasRows Then
            If Not IsDBNull(reader(0)) Then
                Dim total_0, total_1, total_2, total_3
                Dim my_decl_tax_number, my_mult_tax_number, my_mult_name, my_mult_city
                Dim my_mult_contact, my_mult_phone_cont, my_mult_address_cont
                Dim my_hold

                ' Columns 0 to 3 are Decimal totals and columns 5 to 11 are strings. Column 4 is
                ' not read.
                total_0 = reader.GetDecimal(0)
                total_1 = reader.GetDecimal(1)
                total_2 = reader.GetDecimal(2)
                total_3 = reader.GetDecimal(3)

                my_decl_tax_number = reader.GetString(5)
                my_mult_tax_number = reader.GetString(6)
                my_mult_name = reader.GetString(7)

                my_mult_city = reader.GetString(8)

                my_mult_contact = reader.GetString(9)
                my_mult_phone_cont = reader.GetString(10)
                my_mult_address_cont = reader.GetString(11)

                ' The Decimal is used as a Boolean, so any nonzero value is true. For example, 0
                ' gives "A" and 2.5 gives "R".
                If total_3 Then
                    my_hold = "R"
                Else
                    my_hold = "A"
                End If




                ' The first line is VHR; then the period as MM/YYYY with zero padding, for example
                ' 03/0123 for month 3 and year 123; then total_2 formatted with the page culture,
                ' so its decimal point is ".".
                my_sting.Append("VHR;")
                my_sting.Append(m_month.Text.PadLeft(2, "0") + "/" + m_year.Text.PadLeft(4, "0") + ";")
                my_sting.Append(total_2.ToString)

                encodedChars = targetEncoding.GetBytes(my_sting.ToString)
                encodedChars = altaNo.utility.strdos(encodedChars)
                my_binary_writer.Write(encodedChars)
                encodedChars = targetEncoding.GetBytes(vbCr)
                my_binary_writer.Write(encodedChars)
                encodedChars = targetEncoding.GetBytes(vbLf)
                my_binary_writer.Write(encodedChars)
                '*******************************************************
                my_sting = New System.Text.StringBuilder("")
                my_sting.Append("VDR;")
                ' Fields are joined with ";" and nothing is quoted. A semicolon inside a value
                ' would add an extra field.
                my_sting.Append(my_mult_address_cont + ";" + my_mult_phone_cont + ";" + my_mult_city + ";" + my_mult_contact + ";")
                my_sting.Append(my_mult_name + ";" + my_hold)

                encodedChars = targetEncoding.GetBytes(my_sting.ToString)
                encodedChars = altaNo.utility.strdos(encodedChars)
                my_binary_writer.Write(encodedChars)
                encodedChars = targetEncoding.GetBytes(vbCr)
                my_binary_writer.Write(encodedChars)
                encodedChars = targetEncoding.GetBytes(vbLf)
                my_binary_writer.Write(encodedChars)
                '*******************************************************
                my_sting = New System.Text.StringBuilder("")
                my_sting.Append("VTR;")
                ' The VTR line puts city, contact and name in a single field separated by spaces,
                ' followed by the same R or A flag.
                my_sting.Append(my_mult_tax_number + ";" + my_decl_tax_number + ";")
                my_sting.Append(my_mult_city + " " + my_mult_contact + " " + my_mult_name)
                my_sting.Append(";" + my_hold)

                encodedChars = targetEncoding.GetBytes(my_sting.ToString)
                encodedChars = altaNo.utility.strdos(encodedChars)
                my_binary_writer.Write(encodedChars)
                encodedChars = targetEncoding.GetBytes(vbCr)
                my_binary_writer.Write(encodedChars)
                encodedChars = targetEncoding.GetBytes(vbLf)
                my_binary_writer.Write(encodedChars)
                '*******************************************************
                my_sting = New System.Text.StringBuilder("")
                ' The TTR line carries total_0 and total_1, written with Decimal.ToString under
                ' the page culture.
                my_sting.Append("TTR;" + total_0.ToString + ";" + total_1.ToString)

                encodedChars = targetEncoding.GetBytes(my_sting.ToString)
                encodedChars = altaNo.utility.strdos(encodedChars)
                my_binary_writer.Write(encodedChars)
                encodedChars = targetEncoding.GetBytes(vbCr)
                my_binary_writer.Write(encodedChars)
                encodedChars = targetEncoding.GetBytes(vbLf)
                my_binary_writer.Write(encodedChars)

                ' Closing the reader also closes the connection because of CloseConnection. That
                ' is what lets the Open call below succeed, since opening a connection that is
                ' already open throws.
                reader.Close()
                m_my_sql_select = _
                   "EXEC contir_dds_stored_vies @s_date, @e_date, 1"
                ' The same command object is reused, so the @s_date and @e_date parameters added
                ' earlier still apply to the second procedure.
                m_my_sql_comand.CommandText = m_my_sql_select
                m_my_connection.Open()

                reader = m_my_sql_comand.ExecuteReader(System.Data.CommandBehavior.CloseConnection)
                ' The item lines are numbered from 1 in the order the procedure returns them.
                my_count = 1
                While reader.Read()
                    my_tax_number = reader.GetString(0)
                    ' This is kept as SqlDateTime, so ToString in the line below writes the
                    ' culture's date and time, not just the date.
                    my_doc_date = reader.GetSqlDateTime(1)
                    my_name = reader.GetString(2)
                    my_contact = reader.GetString(3)

                    my_sting = New System.Text.StringBuilder("")
                    ' Each VIR line ends with ";" followed by an empty string, so the last field
                    ' is empty.
                    my_sting.Append("VIR;" + my_count.ToString + ";" + my_tax_number + ";" + my_doc_date.ToString + ";" + my_name.ToString + ";" + _
                                    my_contact.ToString + ";" + "")

                    encodedChars = targetEncoding.GetBytes(my_sting.ToString)
                    encodedChars = altaNo.utility.strdos(encodedChars)
                    my_binary_writer.Write(encodedChars)
                    encodedChars = targetEncoding.GetBytes(vbCr)
                    my_binary_writer.Write(encodedChars)
                    encodedChars = targetEncoding.GetBytes(vbLf)
                    my_binary_writer.Write(encodedChars)
                    my_count = my_count + 1
                End While
            End If
        End If
        ' The reader variable is always assigned by this point. Closing an already closed reader
        ' has no effect.
        my_binary_writer.Close()
        my_file_stream.Close()
        reader.Close()
    End Function

    ''' <summary>
    ''' Passes the month and year, plus the manual cells for option 2, to another page through the
    ''' session and then redirects there. With nothing selected (index -1), none of the branches
    ''' runs and the page simply posts back.
    ''' </summary>
    Protected Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        If RadioButtonList1.SelectedIndex = 0 Then
            Session("m_month") = m_month.Text
            Session("m_year") = m_year.Text
            Response.Redirect("~/Reports_build/dds_buy.aspx")
        ElseIf RadioButtonList1.SelectedIndex = 1 Then
            Session("m_month") = m_month.Text
            Session("m_year") = m_year.Text
            Response.Redirect("~/Reports_build/dds_sell.aspx")
        ElseIf RadioButtonList1.SelectedIndex = 2 Then
            ' The cells are normalised with Val and "0.00". For example, "12.5" becomes "12.50"
            ' and "abc" becomes "0.00".
            Session("l_73") = Val(cell73.Text).ToString("0.00")
            Session("l_70") = Val(cell70.Text).ToString("0.00")
            Session("l_71") = Val(cell71.Text).ToString("0.00")
            Session("l_80") = Val(cell80.Text).ToString("0.00")
            Session("l_81") = Val(cell81.Text).ToString("0.00")
            Session("l_82") = Val(cell82.Text).ToString("0.00")
            Session("m_month") = m_month.Text
            Session("m_year") = m_year.Text
            Response.Redirect("~/Reports_build/dds_dec.aspx")
        End If
    End Sub

    ''' <summary>
    ''' Builds a report-server URL with the month bounds and, for option 2, the manual cells, then
    ''' redirects the browser to it.
    ''' </summary>
    Protected Sub LinkButton2_Click(sender As Object, e As EventArgs) Handles LinkButton2.Click
        ' This repeats the culture setup from Page_Load, so e_date below is again built in the
        ' dd.MM.yyyy form.
        Thread.CurrentThread.CurrentCulture = CultureInfo.CreateSpecificCulture("bg-BG")
        Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator = "."
        Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalSeparator = "."
        Thread.CurrentThread.CurrentCulture.NumberFormat.NumberGroupSeparator = ""
        Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
        Thread.CurrentThread.CurrentCulture.DateTimeFormat.DateSeparator = "."


        s_date = altaNo.utility.compose_date("01", m_month.Text, m_year.Text)
        s_d = CType(s_date, Date)
        e_d = DateAdd("m", 1, s_d)
        e_d = DateAdd("d", -1, e_d)
        e_date = CType(e_d, String)

        Dim report_url
        ' The report path, server and database are chosen by the selected option. The dates are
        ' added to the query string as raw text.
        If RadioButtonList1.SelectedIndex = 0 Then
            report_url = "http://" + altaNo.auto_sub.db_Reportserver + "/Pages/ReportViewer.aspx?/velroLorReports/dds_buy&server=" + _
                 altaNo.auto_sub.db_server + "&database=" + altaNo.auto_sub.db_database + _
                "&p1=" + s_date + "&p2=" + e_date
        ElseIf RadioButtonList1.SelectedIndex = 1 Then
            report_url = "http://" + altaNo.auto_sub.db_Reportserver + "/Pages/ReportViewer.aspx?/velroLorReports/dds_sell&server=" + _
               altaNo.auto_sub.db_server + "&database=" + altaNo.auto_sub.db_database + _
               "&p1=" + s_date + "&p2=" + e_date
        ElseIf RadioButtonList1.SelectedIndex = 2 Then
            report_url = "http://" + altaNo.auto_sub.db_Reportserver + "/Pages/ReportViewer.aspx?/velroLorReports/dds_dec&server=" + _
               altaNo.auto_sub.db_server + "&database=" + altaNo.auto_sub.db_database + _
               "&p1=" + s_date + "&p2=" + e_date
            ' The cell texts are added exactly as typed, without Val and without URL encoding.
            ' Note that cell73 is sent under the parameter name p33.
            report_url = report_url + _
                "&p33=" + cell73.Text + "&p70=" + cell70.Text + _
                "&p71=" + cell71.Text + "&p80=" + cell80.Text + _
                "&p81=" + cell81.Text + "&p82=" + cell82.Text
        End If

        ' Response.Redirect ends processing of this request once the redirect is sent.
        Response.Redirect(report_url)

    End Sub
End Class
