' Shows a report grid whose filter controls are refilled from session on each load, with footer
' totals of its money columns. Page_Load points SqlDataSource1 at a shared connection string and
' copies five session values into the text boxes and CheckBox_mat. While GridView1 binds,
' RowDataBound adds each data row's twelve column values into page fields. When the footer row
' arrives, it writes those totals into footer labels. CheckBox_mat decides whether the "mat"
' labels show, in both the data rows and the footer.
Imports Microsoft.VisualBasic
Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Class Reports_build_Oborotna_anal
    Inherits System.Web.UI.Page

    Protected WithEvents HyperLink1 As Global.System.Web.UI.WebControls.HyperLink
    Protected WithEvents data1 As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents data2 As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents account As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents sub_account As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents CheckBox_mat As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents GridView1 As Global.System.Web.UI.WebControls.GridView
    Protected WithEvents SqlDataSource1 As Global.System.Web.UI.WebControls.SqlDataSource
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    ''' <summary>
    ''' Running totals for the six general columns. They start at zero on each request, because
    ''' every request builds a new page instance. They hold the full sums only after every data row
    ''' has been bound.
    ''' </summary>
    Dim debit_s_sum As Decimal = 0
    Dim kredit_s_sum As Decimal = 0
    Dim debit2_sum As Decimal = 0
    Dim kredit2_sum As Decimal = 0
    Dim debit_e_sum As Decimal = 0
    Dim kredit_e_sum As Decimal = 0

    ''' <summary>
    ''' The same six totals for the columns whose names carry the mat suffix. They are always
    ''' accumulated, but they are displayed only when CheckBox_mat is checked.
    ''' </summary>
    Dim debit_mat_s_sum As Decimal = 0
    Dim kredit_mat_s_sum As Decimal = 0
    Dim debit2_mat_sum As Decimal = 0
    Dim kredit2_mat_sum As Decimal = 0
    Dim debit_mat_e_sum As Decimal = 0
    Dim kredit_mat_e_sum As Decimal = 0


    ''' <summary>
    ''' Casts the current context's profile and application instance to their generated types.
    ''' </summary>
    Protected ReadOnly Property Profile() As Global.System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, Global.System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected Shadows ReadOnly Property ApplicationInstance() As Global.ASP.global_asax
        Get
            Return CType(Me.Context.ApplicationInstance, Global.ASP.global_asax)
        End Get
    End Property

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Assigned on every request, postbacks included, so the data source always uses the
        ' connection string read here.
        SqlDataSource1.ConnectionString = altaNo.auto_sub.ConnectionString

        ' Session keys p1 to p5 are copied on every load, postbacks included, so anything typed
        ' into these controls is replaced by the session values. A missing session entry yields
        ' Nothing, which leaves Text empty and Checked False.
        data1.Text = Session("p1")
        data2.Text = Session("p2")
        account.Text = Session("p3")
        sub_account.Text = Session("p4")
        CheckBox_mat.Checked = Session("p5")


    End Sub

    Protected Sub GridView1_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles GridView1.RowDataBound
        ' Only data rows feed the totals. The footer row is bound after all data rows, so every
        ' sum is final by the time it is written there. Header and other row types are skipped.
        If e.Row.RowType = DataControlRowType.DataRow Then


            ' Each value is turned into text, parsed with CDbl, then added back into the Decimal
            ' total. For example, debit_s cells of 10.5 and 4.25 leave debit_s_sum at 14.75.
            debit_s_sum += CDbl(DataBinder.Eval(e.Row.DataItem, "debit_s").ToString)
            kredit_s_sum += CDbl(DataBinder.Eval(e.Row.DataItem, "kredit_s").ToString)
            debit2_sum += CDbl(DataBinder.Eval(e.Row.DataItem, "debit2").ToString)
            kredit2_sum += CDbl(DataBinder.Eval(e.Row.DataItem, "kredit2").ToString)
            debit_e_sum += CDbl(DataBinder.Eval(e.Row.DataItem, "debit_e").ToString)
            kredit_e_sum += CDbl(DataBinder.Eval(e.Row.DataItem, "kredit_e").ToString)

            debit_mat_s_sum += CDbl(DataBinder.Eval(e.Row.DataItem, "debit_s_mat").ToString)
            kredit_mat_s_sum += CDbl(DataBinder.Eval(e.Row.DataItem, "kredit_s_mat").ToString)
            debit2_mat_sum += CDbl(DataBinder.Eval(e.Row.DataItem, "debit2_mat").ToString)
            kredit2_mat_sum += CDbl(DataBinder.Eval(e.Row.DataItem, "kredit2_mat").ToString)
            debit_mat_e_sum += CDbl(DataBinder.Eval(e.Row.DataItem, "debit_e_mat").ToString)
            kredit_mat_e_sum += CDbl(DataBinder.Eval(e.Row.DataItem, "kredit_e_mat").ToString)

            ' Each named label must exist in the row, because a missing one makes FindControl
            ' return Nothing and the assignment throw. Unchecking hides the mat values in the row,
            ' but they are still summed above.
            CType(e.Row.FindControl("Label_debit_s_mat"), Label).Visible = CheckBox_mat.Checked
            CType(e.Row.FindControl("Label_kredit_s_mat"), Label).Visible = CheckBox_mat.Checked
            CType(e.Row.FindControl("Label_debit2_mat"), Label).Visible = CheckBox_mat.Checked
            CType(e.Row.FindControl("Label_kredit2_mat"), Label).Visible = CheckBox_mat.Checked
            CType(e.Row.FindControl("Label_debit_e_mat"), Label).Visible = CheckBox_mat.Checked
            CType(e.Row.FindControl("Label_kredit_e_mat"), Label).Visible = CheckBox_mat.Checked

        ElseIf e.Row.RowType = DataControlRowType.Footer Then

            ' Fixed captions for the general and mat total lines. The mat caption is hidden
            ' together with the mat totals.
            CType(e.Row.FindControl("Label_sum"), Label).Text = "Общо:"
            CType(e.Row.FindControl("Label_sum_mat"), Label).Text = "Общо материални:"
            CType(e.Row.FindControl("Label_sum_mat"), Label).Visible = CheckBox_mat.Checked


            ' The "f" format prints fixed-point with the current culture's default number of
            ' decimals. With two decimals, a total of 1234.5 shows as 1234.50.
            CType(e.Row.FindControl("Label_sd"), Label).Text = debit_s_sum.ToString("f")
            CType(e.Row.FindControl("Label_sd_m"), Label).Text = debit_mat_s_sum.ToString("f")
            CType(e.Row.FindControl("Label_sd_m"), Label).Visible = CheckBox_mat.Checked

            CType(e.Row.FindControl("Label_sk"), Label).Text = kredit_s_sum.ToString("f")
            CType(e.Row.FindControl("Label_sk_m"), Label).Text = kredit_mat_s_sum.ToString("f")
            CType(e.Row.FindControl("Label_sk_m"), Label).Visible = CheckBox_mat.Checked

            CType(e.Row.FindControl("Label_od"), Label).Text = debit2_sum.ToString("f")
            CType(e.Row.FindControl("Label_od_m"), Label).Text = debit2_mat_sum.ToString("f")
            CType(e.Row.FindControl("Label_od_m"), Label).Visible = CheckBox_mat.Checked

            CType(e.Row.FindControl("Label_ok"), Label).Text = kredit2_sum.ToString("f")
            CType(e.Row.FindControl("Label_ok_m"), Label).Text = kredit2_mat_sum.ToString("f")
            CType(e.Row.FindControl("Label_ok_m"), Label).Visible = CheckBox_mat.Checked

            CType(e.Row.FindControl("Label_kd"), Label).Text = debit_e_sum.ToString("f")
            CType(e.Row.FindControl("Label_kd_m"), Label).Text = debit_mat_e_sum.ToString("f")
            CType(e.Row.FindControl("Label_kd_m"), Label).Visible = CheckBox_mat.Checked

            CType(e.Row.FindControl("Label_kk"), Label).Text = kredit_e_sum.ToString("f")
            CType(e.Row.FindControl("Label_kk_m"), Label).Text = kredit_mat_e_sum.ToString("f")
            CType(e.Row.FindControl("Label_kk_m"), Label).Visible = CheckBox_mat.Checked

            ' Only footer cells 1 to 6 are right-aligned, and the whole footer row is set bold.
            ' Cell 0 keeps its default alignment.
            e.Row.Cells(1).HorizontalAlign = HorizontalAlign.Right
            e.Row.Cells(2).HorizontalAlign = HorizontalAlign.Right
            e.Row.Cells(3).HorizontalAlign = HorizontalAlign.Right
            e.Row.Cells(4).HorizontalAlign = HorizontalAlign.Right
            e.Row.Cells(5).HorizontalAlign = HorizontalAlign.Right
            e.Row.Cells(6).HorizontalAlign = HorizontalAlign.Right
            e.Row.Font.Bold = True
        End If


    End Sub
End Class
