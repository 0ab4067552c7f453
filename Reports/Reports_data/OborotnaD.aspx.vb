' Shows a turnover grid with a bold footer of column totals. Page_Load sets the data source
' connection and copies the period bounds p1 and p2 from session into data1 and data2 on every
' request. GridView1_RowDataBound adds each data row's opening, period and closing debit and
' credit values to the fields. When the footer row binds after all the data rows, it writes those
' fields into cells 3–8.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Class Reports_data_OborotnaD
    Inherits System.Web.UI.Page


    ''' <summary>
    ''' Per-request running totals for the debit_s, kredit_s, debit2, kredit2, debit_e and kredit_e
    ''' columns.
    ''' </summary>
    Private debit_s_sum As Decimal = 0
    Private kredit_s_sum As Decimal = 0
    Private debit2_sum As Decimal = 0
    Private kredit2_sum As Decimal = 0
    Private debit_e_sum As Decimal = 0
    Private kredit_e_sum As Decimal = 0


    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        SqlDataSource1.ConnectionString = altaNo.auto_sub.ConnectionString

        ' The labels are refreshed from session on every request, not only on the first load.
        data1.Text = Session("p1")
        data2.Text = Session("p2")



    End Sub

    Protected Sub GridView1_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles GridView1.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then

            ' Each value is converted through its string form with CDbl, so every row needs a
            ' numeric value in all six columns.
            debit_s_sum += CDbl(DataBinder.Eval(e.Row.DataItem, "debit_s").ToString())
            kredit_s_sum += CDbl(DataBinder.Eval(e.Row.DataItem, "kredit_s").ToString())

            debit2_sum += CDbl(DataBinder.Eval(e.Row.DataItem, "debit2").ToString())
            kredit2_sum += CDbl(DataBinder.Eval(e.Row.DataItem, "kredit2").ToString())

            debit_e_sum += CDbl(DataBinder.Eval(e.Row.DataItem, "debit_e").ToString())
            kredit_e_sum += CDbl(DataBinder.Eval(e.Row.DataItem, "kredit_e").ToString())

        ElseIf e.Row.RowType = DataControlRowType.Footer Then

            ' The label goes in cell 0. Cells 1 and 2 stay empty and the totals start at cell 3,
            ' matching the grid's column order.
            e.Row.Cells(0).Text = "Totals:"

            e.Row.Cells(3).Text = debit_s_sum.ToString("f")
            e.Row.Cells(4).Text = kredit_s_sum.ToString("f")

            e.Row.Cells(5).Text = debit2_sum.ToString("f")
            e.Row.Cells(6).Text = kredit2_sum.ToString("f")

            e.Row.Cells(7).Text = debit_e_sum.ToString("f")
            e.Row.Cells(8).Text = kredit_e_sum.ToString("f")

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
