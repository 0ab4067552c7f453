' Builds a page that links a second document to the document identified by the session's
' uniq_cont. Page_Load runs on every request: it reads that document's fields from contir and
' doctype into the public mef_ fields, and only on first load binds conn_doc_list and copies the
' guid into Session("uniq_cont_new"). Button1_Click then uses those freshly reloaded fields with
' the selected list item to pass an entry to cont_subroutine. It shows the returned message and
' keeps uniq_cont_new in session for the next click.
Imports System.ComponentModel
Imports System.Web.UI.WebControls

Public Class conn_doc_new
    Inherits System.Web.UI.Page

    Public mef_doc_id, mef_doc_nom, mef_doc_type, mef_doc_date, mef_val_id, mef_uniq_cont, mef_suma As Object
    Public m_doc_id, f_dk, myguid, uniq_cont_new As Object

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        myguid = CType(Session("uniq_cont"), Guid)
        ' The guid is sent to the query as its string form.
        mef_uniq_cont = TypeDescriptor.GetConverter(myguid).ConvertTo(myguid, GetType(String))
        Dim v_sql_str As String
        v_sql_str = "select contir.doc_id,doc_nom,doc_date, val_id,suma,doctype.doc_type from contir INNER JOIN doctype ON contir.doc_id = doctype.doc_id where uniq_cont = @uniq_cont"
        Dim conn As New SqlClient.SqlConnection(CStr(altaNo.auto_sub.ConnectionString))
        Dim reader As SqlClient.SqlDataReader
        Dim mycomm As New SqlClient.SqlCommand(v_sql_str, conn)
        mycomm.Parameters.AddWithValue("@uniq_cont", mef_uniq_cont)
        conn.Open()
        ' CloseConnection makes reader.Close also close conn.
        Try
            reader = mycomm.ExecuteReader(CommandBehavior.CloseConnection)
            If reader.HasRows Then
                ' Each row overwrites the fields, so only the last row's values remain; with no
                ' rows they stay Nothing.
                Do While reader.Read
                    mef_doc_id = reader.GetSqlInt16(0).Value
                    mef_doc_nom = reader.GetSqlString(1).Value
                    ' The date is kept as text, not as a DateTime.
                    mef_doc_date = reader.GetSqlDateTime(2).ToString
                    mef_val_id = reader.GetSqlString(3).Value
                    mef_suma = reader.GetSqlMoney(4).Value
                    mef_doc_type = reader.GetSqlByte(5).Value
                Loop
            End If
            reader.Close()
        Finally
            conn.Close()
        End Try

        ' Binding only on first load keeps the user's list selection across the postback that
        ' raises Button1_Click.
        If Not Page.IsPostBack Then
            Bind_conn_doc_list()
            Session("uniq_cont_new") = myguid
        End If
    End Sub

    Function Bind_conn_doc_list()
        Dim sql As String
        Dim doc_par As Object = 0
        ' Offers the counterpart types: type 1 lists doc_par 2, type 2 lists doc_par 1, any other
        ' type lists doc_par 0.
        If mef_doc_type = 1 Then doc_par = 2
        If mef_doc_type = 2 Then doc_par = 1
        sql = "select doc_id , des , dds_smetka , doc_par ,doc_type FROM doctype where doc_par=@doc_par"
        Dim mycd As New SqlClient.SqlConnection(CStr(altaNo.auto_sub.ConnectionString))
        Dim mydr As New SqlClient.SqlDataAdapter(sql, mycd)
        mydr.SelectCommand.Parameters.AddWithValue("@doc_par", doc_par)
        Dim mytableds As New DataSet
        ' Fill opens and closes the connection itself when it is closed.
        mydr.Fill(mytableds)
        mycd.Close()
        conn_doc_list.DataSource = mytableds
        conn_doc_list.DataBind()

    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim t_date As Object = CStr(Session("t_date"))
        ' Outside 1000 to 2999, f_dk stays Nothing.
        If mef_doc_id >= 1000 And mef_doc_id < 2000 Then f_dk = 0
        If mef_doc_id >= 2000 And mef_doc_id < 3000 Then f_dk = 1
        uniq_cont_new = Session("uniq_cont_new")

        Dim dds_smetka, suma, doc_type, sum_new As Object
        Dim str_msg As Object = Nothing
        ' With no item selected in conn_doc_list, nothing is entered.
        If conn_doc_list.SelectedItem Is Nothing Then Exit Sub
        m_doc_id = CType(conn_doc_list.SelectedItem.FindControl("Label1"), Label).Text
        dds_smetka = CType(conn_doc_list.SelectedItem.FindControl("Label3"), Label).Text
        doc_type = CType(conn_doc_list.SelectedItem.FindControl("Label5"), Label).Text
        ' The flag is compared as the text of a bit column, so only "False" takes this branch.
        If dds_smetka = "False" Then
            suma = mef_suma
            If doc_type <> 0 Then
                altaNo.cont_subroutine.con_cont(mef_doc_id, mef_doc_nom, mef_doc_date, mef_val_id, myguid, suma, m_doc_id, f_dk, t_date, uniq_cont_new, str_msg)
            Else
                altaNo.cont_subroutine.con_cont_611(mef_doc_id, mef_doc_nom, mef_doc_date, mef_val_id, myguid, suma, m_doc_id, f_dk, t_date, uniq_cont_new, str_msg)
            End If
        Else
            ' Passes only the part above suma/1.2, e.g. 120 - Round(100, 2) = 20, or 100 - 83.33 =
            ' 16.67.
            sum_new = mef_suma - Math.Round((mef_suma / 1.2), 2)
            altaNo.cont_subroutine.con_cont(mef_doc_id, mef_doc_nom, mef_doc_date, mef_val_id, myguid, sum_new, m_doc_id, f_dk, t_date, uniq_cont_new, str_msg)

        End If
        DetailsLabel.Text = CStr(str_msg)
        ' Whatever uniq_cont_new holds after the call is kept for the next click.
        Session("uniq_cont_new") = uniq_cont_new
    End Sub
End Class
