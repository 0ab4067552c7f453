' Builds a monthly report grid and adds a bold totals footer. Page_Load points SqlDataSource1 at
' the shared connection string. On the first request it also sets the thread culture and fills
' data1 and data2 with the first and last day of the month held in session. During binding,
' GridView1_RowDataBound numbers each data row and adds its col01–col07 values to the class
' fields. The footer row is bound after the data rows, so by then those fields hold the grid
' totals.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Class Reports_build_dds_buy
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Running totals for col01–col07. A new page instance is created for each request, so they
    ''' start from zero on every bind.
    ''' </summary>
    Private col01_sum As Decimal = 0
    Private col02_sum As Decimal = 0
    Private col03_sum As Decimal = 0
    Private col04_sum As Decimal = 0
    Private col05_sum As Decimal = 0
    Private col06_sum As Decimal = 0
    Private col07_sum As Decimal = 0


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on every request, postbacks included, so the data source never binds with a
        ' design-time connection.
        SqlDataSource1.ConnectionString = altaNo.auto_sub.ConnectionString

        If IsPostBack = False Then
            ' The culture is changed only for this first-load request. CDate below and the
            ' implicit date-to-string conversion both use these separators and patterns.
            System.Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.CreateSpecificCulture("bg-BG")

            System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator = "."
            System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalSeparator = "."
            System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberGroupSeparator = ""
            System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
            System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.DateSeparator = "."

            ' data1 holds the month's first day, built from the session month and year.
            data1.Text = altaNo.utility.compose_date("01", Session("m_month"), Session("m_year"))
            ' Adding one month and then subtracting one day gives the month's last day, so months
            ' of 28, 29, 30 or 31 days all need no table. From day 1 of a 30-day month this lands
            ' on day 30.
            Dim last_day As Object = DateAdd("m", 1, CDate(data1.Text))
            last_day = DateAdd("d", -1, last_day)
            data2.Text = last_day
        End If




    End Sub

    Protected Sub GridView1_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles GridView1.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then

            ' RowIndex is zero-based, so the first data row shows 1.
            e.Row.Cells(0).Text = e.Row.RowIndex + 1

                ' The value goes through its string form and CDbl, which parse with the current
                ' culture, before being added to the Decimal total.
                col01_sum += CDbl(DataBinder.Eval(e.Row.DataItem, "col01").ToString())
                col02_sum += CDbl(DataBinder.Eval(e.Row.DataItem, "col02").ToString())
                col03_sum += CDbl(DataBinder.Eval(e.Row.DataItem, "col03").ToString())
                col04_sum += CDbl(DataBinder.Eval(e.Row.DataItem, "col04").ToString())
                col05_sum += CDbl(DataBinder.Eval(e.Row.DataItem, "col05").ToString())
                col06_sum += CDbl(DataBinder.Eval(e.Row.DataItem, "col06").ToString())
                col07_sum += CDbl(DataBinder.Eval(e.Row.DataItem, "col07").ToString())

        ElseIf e.Row.RowType = DataControlRowType.Footer Then

            ' Cell 0 holds the row number and cell 1 the label, so the seven totals fill cells 2–8
            ' in column order.
            e.Row.Cells(1).Text = "Общо:"
            ' The "f" format gives fixed-point text with the culture's default number of decimals
            ' and no group separators.
            e.Row.Cells(2).Text = col01_sum.ToString("f")
            e.Row.Cells(3).Text = col02_sum.ToString("f")
            e.Row.Cells(4).Text = col03_sum.ToString("f")
            e.Row.Cells(5).Text = col04_sum.ToString("f")
            e.Row.Cells(6).Text = col05_sum.ToString("f")
            e.Row.Cells(7).Text = col06_sum.ToString("f")
            e.Row.Cells(8).Text = col07_sum.ToString("f")


            e.Row.Cells(2).HorizontalAlign = HorizontalAlign.Right
            e.Row.Cells(3).HorizontalAlign = HorizontalAlign.Right
            e.Row.Cells(4).HorizontalAlign = HorizontalAlign.Right
            e.Row.Cells(5).HorizontalAlign = HorizontalAlign.Right
            e.Row.Cells(6).HorizontalAlign = HorizontalAlign.Right
            e.Row.Cells(7).HorizontalAlign = HorizontalAlign.Right
            e.Row.Cells(8).HorizontalAlign = HorizontalAlign.Right

            e.Row.Font.Bold = True
        End If
    End Sub


End Class
