Imports System.Data.SqlClient
Imports System.Web.UI.WebControls

Partial Class Reports_build_contir_chronshort
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Running total of the suma column over the data rows bound so far. The footer cell shows it,
    ''' and the footer is bound after every data row.
    ''' </summary>
    Private suma_sum As Decimal = 0

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load


        Me.SqlDataSource1.ConnectionString = altaNo.auto_sub.ConnectionString
        ' Session p1 to p5 come from the Case 3, 4 branch of spr_reports.Button1_Click: p3 is the
        ' document, p4 the counterpart and p5 the folder, matching these labels.
        Me.data1.Text = Session("p1")
        Me.data2.Text = Session("p2")
        Me.dokument.Text = Session("p3")
        Me.kontragent.Text = Session("p4")
        Me.papka.Text = Session("p5")


    End Sub

    Protected Sub GridView1_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles GridView1.RowDataBound


        Select Case e.Row.RowType
            Case DataControlRowType.DataRow
                e.Row.Cells(0).Text = (e.Row.RowIndex + 1)
                ' The value passes through its text and is converted implicitly to Decimal, so it
                ' is parsed with the current thread culture's number format.
                suma_sum += System.Web.UI.DataBinder.Eval(e.Row.DataItem, "suma").ToString
            Case DataControlRowType.Footer
                e.Row.Cells(1).Text = "Общо:"
                e.Row.Cells(5).Text = suma_sum.ToString("f")
                e.Row.Cells(5).HorizontalAlign = HorizontalAlign.Right
        End Select

    End Sub


End Class
