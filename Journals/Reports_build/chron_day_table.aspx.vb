' Shows a grid of debit and credit amounts, in plain and material (mat) form, filtered by values
' read from session keys p1 to p4, and adds their totals in the grid footer. Page_Load fills the
' filter controls from session and points both SqlDataSource controls at
' auto_sub.ConnectionString. GridView1_RowDataBound adds each data row's four amounts into page
' fields. The footer, bound after the data rows, prints those sums. The material checkbox decides
' whether the material labels show in rows and footer.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Microsoft.VisualBasic.CallType
Imports System.Math
Imports altaNo


Partial Class Reports_build_chron_day_table
    Inherits System.Web.UI.Page


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If IsPostBack = False Then
            CheckBox_mat.Checked = False
        End If

        data1.Text = Session("p1")
        data2.Text = Session("p2")
        partida.Text = Session("p3")

        ' Whatever the first-load branch set, the checkbox state is taken from session on every
        ' request.
        CheckBox_mat.Checked = Session("p4")
        SqlDataSource1.ConnectionString = auto_sub.ConnectionString
        SqlDataSource2.ConnectionString = auto_sub.ConnectionString

    End Sub

    Dim saldo_start_sum As Decimal = 0.0
    Dim saldo_end_sum As Decimal = 0.0
    ''' <summary>
    ''' Running totals filled per data row and printed in the footer. A new page instance is built
    ''' for each request, so these start at zero and cover only the rows bound in that request.
    ''' </summary>
    Dim debit_sum As Decimal = 0.0
    Dim kredit_sum As Decimal = 0.0
    Dim saldo_start_mat_sum As Decimal = 0.0
    Dim saldo_end_mat_sum As Decimal = 0.0
    Dim debit_mat_sum As Decimal = 0.0
    Dim kredit_mat_sum As Decimal = 0.0


    Protected Sub GridView1_RowDataBound(sender As Object, e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles GridView1.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then

            ' Each value is turned into text and parsed with CDbl, so it is read with the current
            ' culture's number format. For example, debit values 10.50 and 4.25 leave debit_sum at
            ' 14.75.
            debit_sum = debit_sum + CDbl(DataBinder.Eval(e.Row.DataItem, "debit").ToString)
            kredit_sum = kredit_sum + CDbl(DataBinder.Eval(e.Row.DataItem, "kredit").ToString)
            debit_mat_sum = debit_mat_sum + CDbl(DataBinder.Eval(e.Row.DataItem, "debit_mat").ToString)
            kredit_mat_sum = kredit_mat_sum + CDbl(DataBinder.Eval(e.Row.DataItem, "kredit_mat").ToString)

            Dim LabelX As Label = CType(e.Row.FindControl("Label_s_m"), Label)
            ' Visibility is set one row at a time, so the four material labels follow the checkbox
            ' in every data row.
            LabelX.Visible = CheckBox_mat.Checked
            LabelX = CType(e.Row.FindControl("Label_d_m"), Label)
            LabelX.Visible = CheckBox_mat.Checked
            LabelX = CType(e.Row.FindControl("Label_k_m"), Label)
            LabelX.Visible = CheckBox_mat.Checked
            LabelX = CType(e.Row.FindControl("Label_e_m"), Label)
            LabelX.Visible = CheckBox_mat.Checked

        ElseIf e.Row.RowType = DataControlRowType.Footer Then

            ' The footer fires after all data rows, so the sums are complete when they are written
            ' here.
            Dim LabelX As Label = CType(e.Row.FindControl("Label_sum"), Label)
            LabelX.Text = "Общо:"
            LabelX = CType(e.Row.FindControl("Label_sum_mat"), Label)
            LabelX.Text = "Общо мат.:"
            LabelX.Visible = CheckBox_mat.Checked


            LabelX = CType(e.Row.FindControl("Label_debit"), Label)
            ' The "f" format gives fixed-point text with the culture's default number of decimals,
            ' for example 14.75.
            LabelX.Text = debit_sum.ToString("f")
            LabelX = CType(e.Row.FindControl("Label_debit_mat"), Label)
            LabelX.Text = debit_mat_sum.ToString("f")
            LabelX.Visible = CheckBox_mat.Checked
            LabelX = CType(e.Row.FindControl("Label_kredit"), Label)
            LabelX.Text = kredit_sum.ToString("f")
            LabelX = CType(e.Row.FindControl("Label_kredit_mat"), Label)
            LabelX.Text = kredit_mat_sum.ToString("f")
            LabelX.Visible = CheckBox_mat.Checked

            ' Only the footer's cells 4 and 5 are right-aligned here, and the whole footer is
            ' bolded.
            e.Row.Cells(4).HorizontalAlign = HorizontalAlign.Right
            e.Row.Cells(5).HorizontalAlign = HorizontalAlign.Right
            e.Row.Font.Bold = True
        End If
    End Sub
End Class
