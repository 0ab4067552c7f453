Partial Public Class contir_tertip
    Inherits System.Web.UI.Page

    Protected Sub Button_copy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_copy.Click

        Dim uniq_cont_old As Object
        Dim uniq_cont_new As Object
        Dim qstr As String
        Dim main_row As GridViewRow

        ' TextBox_current holds the row index stored by GridViewDoc_filter_SelectedIndexChanged; a
        ' non-numeric value, or an index past the last row (5 with 5 rows), ends the click with
        ' nothing copied.
        If Not IsNumeric(TextBox_current.Text) OrElse CInt(TextBox_current.Text) >= GridViewDoc_filter.Rows.Count Then Exit Sub
        main_row = GridViewDoc_filter.Rows(TextBox_current.Text)
        uniq_cont_old = (CType(main_row.FindControl("label_uniq_cont"), Label)).Text
        uniq_cont_new = Session("uniq_cont")


        ' Single quotes in both keys are doubled so each stays inside its quoted argument: the
        ' selected row's key comes first, then the session's key.
        qstr = "exec chron_copy_to_empty '" & Replace(CStr(uniq_cont_old), "'", "''") & "','" & Replace(System.Convert.ToString(uniq_cont_new), "'", "''") & "'"
        Dim SqlConnector As sql.SQLClass = New sql.SQLClass
        SqlConnector.ConnStr = altaNo.auto_sub.ConnectionString
        SqlConnector.RunSql(qstr)


        ' After the procedure runs, control passes on the server to the form for the session's
        ' uniq_cont.
        Server.Transfer("contir_form_new.aspx?uniq_cont=" + System.Convert.ToString(Session("uniq_cont")))


    End Sub


    Protected Sub GridViewDoc_filter_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridViewDoc_filter.SelectedIndexChanged
        Dim myRow As GridViewRow = GridViewDoc_filter.SelectedRow
        ' The index is kept in the textbox so it is still there on the copy button's later
        ' postback.
        TextBox_current.Text = myRow.RowIndex
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load


        SqlDataSource1.ConnectionString = altaNo.auto_sub.ConnectionString
        SqlDataSource2.ConnectionString = altaNo.auto_sub.ConnectionString

    End Sub
End Class
