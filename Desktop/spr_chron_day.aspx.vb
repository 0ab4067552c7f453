Partial Public Class spr_chron_day
    Inherits System.Web.UI.Page

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not Page.IsPostBack Then

            ' On the first load the date boxes come from the session and the temp keys copy them;
            ' on postbacks the temp keys follow the boxes instead.
            start_date.Text = Session("c_date1")
            end_date.Text = Session("c_date2")

            Session("c_date1_temp") = Session("c_date1")
            Session("c_date2_temp") = Session("c_date2")
        Else
            Session("c_date1_temp") = start_date.Text
            Session("c_date2_temp") = end_date.Text

        End If

        If Not (IsPostBack) Then

            ' The checkbox starts unchecked on every first load and is not restored from the
            ' session.
            CheckBox_mat.Checked = False

        End If
        SqlDataSourcePartidi.ConnectionString = altaNo.auto_sub.ConnectionString
        Me.Title = altaNo.auto_sub.f_my_name
    End Sub
    Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click


        ' The report page receives the filters through session keys p1 to p4, not through its URL.
        Session("p1") = start_date.Text
        Session("p2") = end_date.Text
        Session("p3") = DropDownList1.SelectedValue
        Session("p4") = CheckBox_mat.Checked

        Response.Redirect("Reports_build/chron_day_table.aspx")

    End Sub
    Protected Sub LinkButton1_Click(sender As Object, e As EventArgs) Handles LinkButton1.Click

        Dim url As String
        If (Not CheckBox_mat.Checked) Then
            ' The checkbox picks between two report paths; the server and database names travel as
            ' query parameters.
            url = "http://" & altaNo.auto_sub.db_Reportserver & "/Pages/ReportViewer.aspx?/velroLorReports/chron_day_table_r" & "&server=" & altaNo.auto_sub.db_server & "&database=" & altaNo.auto_sub.db_database
        Else
            url = "http://" & altaNo.auto_sub.db_Reportserver & "/Pages/ReportViewer.aspx?/velroLorReports/chron_day_table_mat_r" & "&server=" & altaNo.auto_sub.db_server & "&database=" & altaNo.auto_sub.db_database
        End If

        ' The dates and the dropdown value are appended as they stand, as p1 to p3; the checkbox
        ' state is not sent and only chooses the report.
        url = url & "&p1=" & start_date.Text
        url = url & "&p2=" & end_date.Text
        url = url & "&p3=" & DropDownList1.SelectedValue


        Response.Redirect(url)
    End Sub


End Class
