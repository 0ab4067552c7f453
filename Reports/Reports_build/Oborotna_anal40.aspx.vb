' Shows a report page whose grid is filled by a stored procedure picked from session values, and
' adds totals for each amount column in the grid footer. Page_Load copies the session filters into
' the on-page controls and picks the query text before the grid binds. GridView1_RowDataBound then
' runs once per row: data rows add to the running totals in the instance fields and hide or show
' the material columns, and the footer row writes those totals out. The totals are correct only
' because the grid binds the footer after every data row.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls

Public Class Reports_build_Oborotna_anal40
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' These fields are tied to the markup controls with the same IDs, and WithEvents lets the
    ''' Handles clauses below attach to their events.
    ''' </summary>
    Protected WithEvents HyperLink1 As Global.System.Web.UI.WebControls.HyperLink
    Protected WithEvents data1 As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents data2 As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents account As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents sub_account As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents kontragent As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents CheckBox_mat As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents GridView1 As Global.System.Web.UI.WebControls.GridView
    Protected WithEvents SqlDataSource1 As Global.System.Web.UI.WebControls.SqlDataSource
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    ''' <summary>
    ''' Running totals of the general amounts. They start at zero on each request because a new page
    ''' instance is built for every request, so totals never carry over between requests.
    ''' </summary>
    Private debit_s_sum As Decimal = 0
    Private kredit_s_sum As Decimal = 0
    Private debit2_sum As Decimal = 0
    Private kredit2_sum As Decimal = 0
    Private debit_e_sum As Decimal = 0
    Private kredit_e_sum As Decimal = 0

    ''' <summary>
    ''' Running totals of the material amounts. They are added up even when the material columns are
    ''' hidden.
    ''' </summary>
    Private debit_mat_s_sum As Decimal = 0
    Private kredit_mat_s_sum As Decimal = 0
    Private debit2_mat_sum As Decimal = 0
    Private kredit2_mat_sum As Decimal = 0
    Private debit_mat_e_sum As Decimal = 0
    Private kredit_mat_e_sum As Decimal = 0


    ''' <summary>
    ''' Gives typed access to the request's profile object by casting Context.Profile, and hides the
    ''' base member of the same name.
    ''' </summary>
    Protected Shadows ReadOnly Property Profile() As Global.System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, Global.System.Web.Profile.DefaultProfile)
        End Get
    End Property

    ''' <summary>
    ''' Gives the page the application object cast to the site's global class type.
    ''' </summary>
    Protected Shadows ReadOnly Property ApplicationInstance() As Global.ASP.global_asax
        Get
            Return CType(Me.Context.ApplicationInstance, Global.ASP.global_asax)
        End Get
    End Property

    ''' <summary>
    ''' Runs on every request, postbacks included, so the controls always reflect the current
    ''' session values rather than anything the user typed into them.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        SqlDataSource1.ConnectionString = altaNo.auto_sub.ConnectionString
        data1.Text = Session("p1")
        data2.Text = Session("p2")
        account.Text = Session("p3")
        sub_account.Text = Session("p4")
        kontragent.Text = Session("p5")

        ' Session("p7") is converted to Boolean implicitly. The same flag later decides whether
        ' material labels and totals are shown.
        CheckBox_mat.Checked = Session("p7")


        ' Session("p6") picks between the two stored procedures. Both receive the same seven
        ' parameters in the same order.
        If CBool(Session("p6")) Then
            SqlDataSource1.SelectCommand = "exec stored_anal_40_zero @p1,@p2,@p3,@p4,@p5,@p6,@p7"
        Else
            SqlDataSource1.SelectCommand = "exec stored_anal_40 @p1,@p2,@p3,@p4,@p5,@p6,@p7"
        End If


    End Sub

    ''' <summary>
    ''' Runs once for every row the grid binds. Data rows add up the totals, and the footer row
    ''' shows them.
    ''' </summary>
    Protected Sub GridView1_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles GridView1.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            ' Each value is turned into text and then implicitly converted back to a number when
            ' added to the Decimal total. For example, row values 10.5 and 4 leave a total of
            ' 14.5.
            debit_s_sum = debit_s_sum + DataBinder.Eval(e.Row.DataItem, "debit_s").ToString()
            kredit_s_sum = kredit_s_sum + DataBinder.Eval(e.Row.DataItem, "kredit_s").ToString()
            debit2_sum = debit2_sum + DataBinder.Eval(e.Row.DataItem, "debit2").ToString()
            kredit2_sum = kredit2_sum + DataBinder.Eval(e.Row.DataItem, "kredit2").ToString()
            debit_e_sum = debit_e_sum + DataBinder.Eval(e.Row.DataItem, "debit_e").ToString()
            kredit_e_sum = kredit_e_sum + DataBinder.Eval(e.Row.DataItem, "kredit_e").ToString()

            debit_mat_s_sum = debit_mat_s_sum + DataBinder.Eval(e.Row.DataItem, "debit_s_mat").ToString()
            kredit_mat_s_sum = kredit_mat_s_sum + DataBinder.Eval(e.Row.DataItem, "kredit_s_mat").ToString()
            debit2_mat_sum = debit2_mat_sum + DataBinder.Eval(e.Row.DataItem, "debit2_mat").ToString()
            kredit2_mat_sum = kredit2_mat_sum + DataBinder.Eval(e.Row.DataItem, "kredit2_mat").ToString()
            debit_mat_e_sum = debit_mat_e_sum + DataBinder.Eval(e.Row.DataItem, "debit_e_mat").ToString()
            kredit_mat_e_sum = kredit_mat_e_sum + DataBinder.Eval(e.Row.DataItem, "kredit_e_mat").ToString()

            ' Each material label in the row is shown only when the material checkbox is checked,
            ' so the columns match the footer's material totals.
            Dim label_debit_s_mat As Label = CType(e.Row.FindControl("Label_debit_s_mat"), Label)
            label_debit_s_mat.Visible = CheckBox_mat.Checked
            Dim label_kredit_s_mat As Label = CType(e.Row.FindControl("Label_kredit_s_mat"), Label)
            label_kredit_s_mat.Visible = CheckBox_mat.Checked
            Dim label_debit2_mat As Label = CType(e.Row.FindControl("Label_debit2_mat"), Label)
            label_debit2_mat.Visible = CheckBox_mat.Checked
            Dim label_kredit2_mat As Label = CType(e.Row.FindControl("Label_kredit2_mat"), Label)
            label_kredit2_mat.Visible = CheckBox_mat.Checked
            Dim label_debit_e_mat As Label = CType(e.Row.FindControl("Label_debit_e_mat"), Label)
            label_debit_e_mat.Visible = CheckBox_mat.Checked
            Dim label_kredit_e_mat As Label = CType(e.Row.FindControl("Label_kredit_e_mat"), Label)
            label_kredit_e_mat.Visible = CheckBox_mat.Checked

        ElseIf e.Row.RowType = DataControlRowType.Footer Then

            ' The footer's caption labels are set in code rather than in markup. The material
            ' caption follows the same checkbox rule as the material totals.
            Dim temp_label As Label = CType(e.Row.FindControl("Label_sum"), Label)
            temp_label.Text = "Общо:"

            temp_label = CType(e.Row.FindControl("Label_sum_mat"), Label)
            temp_label.Text = "Общо материални:"
            temp_label.Visible = CheckBox_mat.Checked
            temp_label = CType(e.Row.FindControl("Label_sd"), Label)
            ' The "f" format gives fixed-point text using the current culture's default number of
            ' decimal digits. With two digits, a total of 1234.5 is shown as "1234.50".
            temp_label.Text = debit_s_sum.ToString("f")
            temp_label = CType(e.Row.FindControl("Label_sd_m"), Label)
            temp_label.Text = debit_mat_s_sum.ToString("f")
            temp_label.Visible = CheckBox_mat.Checked

            temp_label = CType(e.Row.FindControl("Label_sk"), Label)
            temp_label.Text = kredit_s_sum.ToString("f")
            temp_label = CType(e.Row.FindControl("Label_sk_m"), Label)
            temp_label.Text = kredit_mat_s_sum.ToString("f")
            temp_label.Visible = CheckBox_mat.Checked

            temp_label = CType(e.Row.FindControl("Label_od"), Label)
            temp_label.Text = debit2_sum.ToString("f")
            temp_label = CType(e.Row.FindControl("Label_od_m"), Label)
            temp_label.Text = debit2_mat_sum.ToString("f")
            temp_label.Visible = CheckBox_mat.Checked

            temp_label = CType(e.Row.FindControl("Label_ok"), Label)
            temp_label.Text = kredit2_sum.ToString("f")
            temp_label = CType(e.Row.FindControl("Label_ok_m"), Label)
            temp_label.Text = kredit2_mat_sum.ToString("f")
            temp_label.Visible = CheckBox_mat.Checked

            temp_label = CType(e.Row.FindControl("Label_kd"), Label)
            temp_label.Text = debit_e_sum.ToString("f")
            temp_label = CType(e.Row.FindControl("Label_kd_m"), Label)
            temp_label.Text = debit_mat_e_sum.ToString("f")
            temp_label.Visible = CheckBox_mat.Checked

            temp_label = CType(e.Row.FindControl("Label_kk"), Label)
            temp_label.Text = kredit_e_sum.ToString("f")
            temp_label = CType(e.Row.FindControl("Label_kk_m"), Label)
            temp_label.Text = kredit_mat_e_sum.ToString("f")
            temp_label.Visible = CheckBox_mat.Checked

            ' Cells 1 through 6 hold the six total pairs and are right-aligned to line up the
            ' numbers. Cell 0 keeps the caption, and the whole footer is shown in bold.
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
