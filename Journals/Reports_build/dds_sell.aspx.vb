' Shows a grid of rows with fifteen numeric columns, col01 to col15, for one month taken from
' session, with two derived totals per row and a footer of sums. On first load Page_Load sets the
' thread culture to bg-BG with a dot decimal separator and no group separator. It then fills data1
' with the month's first day and data2 with its last day. GridView1_RowDataBound numbers each data
' row, writes two group sums into cells 2 and 3, and adds those sums and every raw column into
' page fields. The footer, bound after all data rows, prints the totals right-aligned and bold.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Microsoft.VisualBasic.CallType
Imports System.Globalization
Imports System.Threading
Imports System.Math
Imports altaNo

Partial Class Reports_build_dds_sell
    Inherits System.Web.UI.Page


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        SqlDataSource1.ConnectionString = auto_sub.ConnectionString

        If IsPostBack = False Then
            ' The culture is changed only when IsPostBack is False. A postback keeps the culture
            ' the request thread starts with.
            Thread.CurrentThread.CurrentCulture = CultureInfo.CreateSpecificCulture("bg-BG")
            ' ресетваме настройките на BG за да не са духнати национални като запетаи като .
            Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator = "."
            Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalSeparator = "."
            ' With a dot separator and an empty group separator, 1234.5 formats as 1234.50 rather
            ' than with a comma and a thousands separator. The same text parses back with CDbl.
            Thread.CurrentThread.CurrentCulture.NumberFormat.NumberGroupSeparator = ""
            ' In a custom pattern "/" stands for DateSeparator, so short dates come out as
            ' dd.MM.yyyy.
            Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
            Thread.CurrentThread.CurrentCulture.DateTimeFormat.DateSeparator = "."

            ' compose_date builds a date text from day "01" and the session month and year. CDate
            ' then parses it under the culture set above.
            data1.Text = compose_date("01", Session("m_month"), Session("m_year"))
            Dim first_day As Object = CDate(data1.Text)
            ' Adding one month and subtracting one day lands on the month's last day. For example,
            ' the first of a 30-day month goes to the first of the next month, then back to day
            ' 30. In a leap-year February it gives 29.
            Dim last_day As Object = DateAdd("m", 1, first_day)
            last_day = DateAdd("d", -1, last_day)

            ' The date object becomes text through VB conversion, using the current culture's date
            ' settings.
            data2.Text = last_day
        End If

    End Sub

    ''' <summary>
    ''' Page-level totals rebuilt on each request from the rows bound in that request.
    ''' </summary>
    Dim total_suma As Decimal = 0.0
    Dim total_dds As Decimal = 0.0
    ''' <summary>
    ''' Per-column totals, one for each of col01 to col15. They feed footer cells 4 to 18.
    ''' </summary>
    Dim col01_sum As Decimal = 0.0
    Dim col02_sum As Decimal = 0.0
    Dim col03_sum As Decimal = 0.0
    Dim col04_sum As Decimal = 0.0
    Dim col05_sum As Decimal = 0.0
    Dim col06_sum As Decimal = 0.0
    Dim col07_sum As Decimal = 0.0
    Dim col08_sum As Decimal = 0.0
    Dim col09_sum As Decimal = 0.0
    Dim col10_sum As Decimal = 0.0
    Dim col11_sum As Decimal = 0.0
    Dim col12_sum As Decimal = 0.0
    Dim col13_sum As Decimal = 0.0
    Dim col14_sum As Decimal = 0.0
    Dim col15_sum As Decimal = 0.0


    Protected Sub GridView1_RowDataBound(sender As Object, e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles GridView1.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            ' RowIndex counts from zero, so the first data row shows 1.
            e.Row.Cells(0).Text = e.Row.RowIndex + 1
            ' Val reads a leading number with a dot as the decimal point, whatever the culture.
            ' Cell 2 adds col01, 03, 04, 07, 09, 10 and 11, and cell 3 adds col02, 05, 06 and 08.
            ' col12 to col15 are in neither sum. For example, col01 = 10 and col03 = 5 with the
            ' rest zero gives "15.00" in cell 2.
            e.Row.Cells(2).Text = (Val(DataBinder.Eval(e.Row.DataItem, "col01")) _
                              + Val(DataBinder.Eval(e.Row.DataItem, "col03")) _
                              + Val(DataBinder.Eval(e.Row.DataItem, "col04")) _
                              + Val(DataBinder.Eval(e.Row.DataItem, "col07")) _
                              + Val(DataBinder.Eval(e.Row.DataItem, "col09")) _
                              + Val(DataBinder.Eval(e.Row.DataItem, "col10")) _
                              + Val(DataBinder.Eval(e.Row.DataItem, "col11"))).ToString("0.00")
            e.Row.Cells(3).Text = (Val(DataBinder.Eval(e.Row.DataItem, "col02")) _
                              + Val(DataBinder.Eval(e.Row.DataItem, "col05")) _
                              + Val(DataBinder.Eval(e.Row.DataItem, "col06")) _
                              + Val(DataBinder.Eval(e.Row.DataItem, "col08"))).ToString("0.00")


            e.Row.Cells(2).HorizontalAlign = HorizontalAlign.Right
            e.Row.Cells(3).HorizontalAlign = HorizontalAlign.Right

            ' The totals are re-read from the cell text already formatted with "0.00". Each row is
            ' therefore rounded to two decimals before it is added. A row sum of 15.004 adds
            ' 15.00.
            total_suma = total_suma + CDbl(e.Row.Cells(2).Text)
            total_dds = total_dds + CDbl(e.Row.Cells(3).Text)

            ' Raw column values are added without rounding. Footer column totals can therefore
            ' differ by cents from the totals built from the rounded cells 2 and 3.
            col01_sum = col01_sum + CDbl(DataBinder.Eval(e.Row.DataItem, "col01").ToString)
            col02_sum = col02_sum + CDbl(DataBinder.Eval(e.Row.DataItem, "col02").ToString)
            col03_sum = col03_sum + CDbl(DataBinder.Eval(e.Row.DataItem, "col03").ToString)
            col04_sum = col04_sum + CDbl(DataBinder.Eval(e.Row.DataItem, "col04").ToString)
            col05_sum = col05_sum + CDbl(DataBinder.Eval(e.Row.DataItem, "col05").ToString)
            col06_sum = col06_sum + CDbl(DataBinder.Eval(e.Row.DataItem, "col06").ToString)
            col07_sum = col07_sum + CDbl(DataBinder.Eval(e.Row.DataItem, "col07").ToString)
            col08_sum = col08_sum + CDbl(DataBinder.Eval(e.Row.DataItem, "col08").ToString)
            col09_sum = col09_sum + CDbl(DataBinder.Eval(e.Row.DataItem, "col09").ToString)
            col10_sum = col10_sum + CDbl(DataBinder.Eval(e.Row.DataItem, "col10").ToString)
            col11_sum = col11_sum + CDbl(DataBinder.Eval(e.Row.DataItem, "col11").ToString)
            col12_sum = col12_sum + CDbl(DataBinder.Eval(e.Row.DataItem, "col12").ToString)
            col13_sum = col13_sum + CDbl(DataBinder.Eval(e.Row.DataItem, "col13").ToString)
            col14_sum = col14_sum + CDbl(DataBinder.Eval(e.Row.DataItem, "col14").ToString)
            col15_sum = col15_sum + CDbl(DataBinder.Eval(e.Row.DataItem, "col15").ToString)

        ElseIf e.Row.RowType = DataControlRowType.Footer Then

            ' Footer cell index is the column number plus three: cell 4 holds col01 and cell 18
            ' holds col15.
            e.Row.Cells(1).Text = "Общо:"
            e.Row.Cells(2).Text = total_suma.ToString("f")
            e.Row.Cells(3).Text = total_dds.ToString("f")

            e.Row.Cells(4).Text = col01_sum.ToString("f")
            e.Row.Cells(5).Text = col02_sum.ToString("f")
            e.Row.Cells(6).Text = col03_sum.ToString("f")
            e.Row.Cells(7).Text = col04_sum.ToString("f")
            e.Row.Cells(8).Text = col05_sum.ToString("f")
            e.Row.Cells(9).Text = col06_sum.ToString("f")
            e.Row.Cells(10).Text = col07_sum.ToString("f")
            e.Row.Cells(11).Text = col08_sum.ToString("f")
            e.Row.Cells(12).Text = col09_sum.ToString("f")
            e.Row.Cells(13).Text = col10_sum.ToString("f")
            e.Row.Cells(14).Text = col11_sum.ToString("f")
            e.Row.Cells(15).Text = col12_sum.ToString("f")
            e.Row.Cells(16).Text = col13_sum.ToString("f")
            e.Row.Cells(17).Text = col14_sum.ToString("f")
            e.Row.Cells(18).Text = col15_sum.ToString("f")

            ' Right alignment is set only on the footer's numeric cells. Data rows align only
            ' cells 2 and 3.
            e.Row.Cells(2).HorizontalAlign = HorizontalAlign.Right
            e.Row.Cells(3).HorizontalAlign = HorizontalAlign.Right
            e.Row.Cells(4).HorizontalAlign = HorizontalAlign.Right
            e.Row.Cells(5).HorizontalAlign = HorizontalAlign.Right
            e.Row.Cells(6).HorizontalAlign = HorizontalAlign.Right
            e.Row.Cells(7).HorizontalAlign = HorizontalAlign.Right
            e.Row.Cells(8).HorizontalAlign = HorizontalAlign.Right
            e.Row.Cells(9).HorizontalAlign = HorizontalAlign.Right
            e.Row.Cells(10).HorizontalAlign = HorizontalAlign.Right
            e.Row.Cells(11).HorizontalAlign = HorizontalAlign.Right
            e.Row.Cells(12).HorizontalAlign = HorizontalAlign.Right
            e.Row.Cells(13).HorizontalAlign = HorizontalAlign.Right
            e.Row.Cells(14).HorizontalAlign = HorizontalAlign.Right
            e.Row.Cells(15).HorizontalAlign = HorizontalAlign.Right
            e.Row.Cells(16).HorizontalAlign = HorizontalAlign.Right
            e.Row.Cells(17).HorizontalAlign = HorizontalAlign.Right
            e.Row.Cells(18).HorizontalAlign = HorizontalAlign.Right

            e.Row.Font.Bold = True
        End If
    End Sub

End Class
