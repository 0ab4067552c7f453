Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Threading

Partial Class Reports_build_dec_dds
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim select_sql As String
        select_sql = "exec contir_dds_stored_decl @p1,@p2,@p3"
        ' The parameter is added only when the data source defines no p3; later loads update its
        ' default instead of adding a second parameter of the same name.
        If SqlDataSource1.SelectParameters("p3") Is Nothing Then
            ' Session l_73 must already be set, since ToString on a missing value throws before
            ' the query is ever built.
            SqlDataSource1.SelectParameters.Add("p3", Session("l_73").ToString)
        Else
            SqlDataSource1.SelectParameters("p3").DefaultValue = Session("l_73").ToString
        End If
        SqlDataSource1.SelectCommand = select_sql
        Me.SqlDataSource1.ConnectionString = altaNo.auto_sub.ConnectionString

        If Not IsPostBack Then
            Thread.CurrentThread.CurrentCulture = CultureInfo.CreateSpecificCulture("bg-BG")
            '' смяна на десетичен разделител от запетая на точка
            Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator = "."
            Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalSeparator = "."
            Thread.CurrentThread.CurrentCulture.NumberFormat.NumberGroupSeparator = ""
            ' The / in the pattern stands for the date separator, so with "." set below dates
            ' render as dd.MM.yyyy, and CType of data1.Text below parses that same form.
            Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
            Thread.CurrentThread.CurrentCulture.DateTimeFormat.DateSeparator = "."

            Session("l_name") = altaNo.auto_sub.f_my_name
            Session("l_city") = altaNo.auto_sub.f_my_city
            Session("l_address") = altaNo.auto_sub.f_my_street
            Session("l_klon") = 0
            Session("l_vat") = altaNo.auto_sub.f_my_vat_number
            Session("l_bulstat") = altaNo.auto_sub.f_my_bulstat
            Session("l_shef") = altaNo.auto_sub.f_my_shef
            Session("l_dlaz") = altaNo.auto_sub.f_my_shef_dlaz

            data1.Text = altaNo.utility.compose_date("01", Session("m_month"), Session("m_year"))

            ' Starting from 1 March, adding one month gives 1 April and taking away one day gives
            ' 31 March. Assigning the Date to data2.Text formats it with the short date pattern.
            Dim last_day
            Dim first_day As Object = CType(data1.Text, Date)
            last_day = DateAdd("m", 1, first_day)
            last_day = DateAdd("d", -1, last_day)
            data2.Text = last_day

        End If

    End Sub
End Class
