' Keeps connection settings, session values and the open readers and datasets of one database
' session in module-wide fields, with routines that read and write its tables. The open_* subs run
' a query and leave a live SqlDataReader in a module field; that reader's connection closes only
' when the reader is closed. The find_* functions each run one lookup and return a single value.
' add_chron and add_contir stage new rows in the datasets hrst and crst, which must already exist,
' and save_chron and save_contir_add later insert them. Existing rows are changed through
' open_chron_account followed by update_chron_account, and through upd_contir_old, which calls
' save_contir_update itself.
Imports system.convert
Imports System.Data
Imports System.Data.SqlClient
Public Module auto_sub
    ''' <summary>
    ''' Read by every routine below to open its own SqlConnection, so it must be set before any of
    ''' them runs. The fields here have no As clause, so they are typed Object and compile only with
    ''' Option Strict Off.
    ''' </summary>
    Public ConnectionString
    Public db_Reportserver
    Public db_server
    Public db_database
    Public t_date
    Public c_date1
    Public c_date2
    Public t_date_e
    Public c_date1_e
    Public c_date2_e
    Public flag_of
    Public flag_ck
    Public f_flag_order
    Public f_flag_611
    Public f_flag_400
    Public f_flag_lang
    Public f_flag_dbase
    Public f_administrator
    Public f_contir
    Public f_edit_contir
    Public f_auto_contir
    Public f_aspravki
    Public f_pspravki
    Public f_spravki_type
    Public f_contir_date_mode
    Public f_anomen
    Public f_pnomen
    Public f_red_out

    Public myguid
    Public mypart

    Public message_text

    Public f_hron_old
    Public account_old
    Public p1_id_old
    Public p2_id_old
    Public p3_id_old

    ''' <summary>
    ''' These readers are left open by open_users, open_doc, open_doc_account and open_chron_dsum.
    ''' Each was opened with CommandBehavior.CloseConnection, so the caller must close the reader to
    ''' release its connection. Calling the same open_* sub again replaces the field without closing
    ''' the earlier reader.
    ''' </summary>
    Public f_rst As SqlDataReader
    Public drst As SqlDataReader
    Public docrst As SqlDataReader
    Public craca As SqlDataReader
    ''' <summary>
    ''' Filled by open_chron_account; update_chron_account writes back its changed rows.
    ''' </summary>
    Public crac_all As chron_account
    ''' <summary>
    ''' add_chron appends rows here and save_chron inserts them. Nothing in this module creates it,
    ''' so it must be assigned first.
    ''' </summary>
    Public hrst As chron
    ''' <summary>
    ''' add_contir appends rows here and save_contir_add inserts them. Like hrst, it must be
    ''' assigned before use.
    ''' </summary>
    Public crst As contir
    ''' <summary>
    ''' Rebuilt on every call to upd_contir_old and read by save_contir_update.
    ''' </summary>
    Public crst1 As contir

    Public f_my_street
    Public f_my_city
    Public f_my_zip
    Public f_my_shef
    Public f_my_shef_dlaz
    Public f_my_shef_egn
    Public f_my_vat_number
    Public f_my_tax_number
    Public f_my_name
    Public f_my_bulstat
    Public f_page_size
    ''' <summary>
    ''' Leaves the first usersa row for m_user in f_rst. Concatenating with "" turns Nothing into an
    ''' empty string, so the parameter always gets a value.
    ''' </summary>
    Public Sub open_users(ByVal m_user)
        Dim conn As New SqlConnection(ConnectionString)
        Dim SQLString As String = "select top 1 * from usersa where account_name=@account_name"
        Dim cmd As New SqlCommand(SQLString, conn)
        cmd.Parameters.AddWithValue("@account_name", m_user & "")
        conn.Open()
        f_rst = cmd.ExecuteReader(CommandBehavior.CloseConnection)
    End Sub

    ''' <summary>
    ''' A true flag looks up doctype by numeric doc_id, and a false one by the text in des; m_doc_id
    ''' carries the value for either case. The result stays open in drst.
    ''' </summary>
    Public Sub open_doc(ByVal m_doc_id, ByVal flag)
        Dim conn As New SqlConnection(ConnectionString)
        Dim SQLString As String
        If flag Then
            SQLString = "select * from doctype where doc_id=@doc_id"
        Else
            SQLString = "select * from doctype where des=@des"
        End If
        Dim cmd As New SqlCommand(SQLString, conn)
        If flag Then
            cmd.Parameters.AddWithValue("@doc_id", m_doc_id)
        Else
            cmd.Parameters.AddWithValue("@des", m_doc_id & "")
        End If
        conn.Open()
        drst = cmd.ExecuteReader(CommandBehavior.CloseConnection)
    End Sub

    ''' <summary>
    ''' Same selection rule as open_doc, applied to the doc_account table; the reader is left in
    ''' docrst.
    ''' </summary>
    Public Sub open_doc_account(ByVal m_doc_id, ByVal flag)
        Dim conn As New SqlConnection(ConnectionString)
        Dim SQLString As String
        If flag Then
            SQLString = "select * from doc_account where doc_id=@doc_id"
        Else
            SQLString = "select * from doc_account where des=@des"
        End If
        Dim cmd As New SqlCommand(SQLString, conn)
        If flag Then
            cmd.Parameters.AddWithValue("@doc_id", m_doc_id)
        Else
            cmd.Parameters.AddWithValue("@des", m_doc_id & "")
        End If
        conn.Open()
        docrst = cmd.ExecuteReader(CommandBehavior.CloseConnection)
    End Sub

   

    Public Sub open_chron_dsum(ByVal m_uniq_cont As Guid)
      
        ' The Guid is wrapped in braces, so the stored procedure receives text such as
        ' "{xxxxxxxx-xxxx-xxxx-xxxx-xxxxxxxxxxxx}" inside a quoted literal. Because the argument
        ' is typed Guid, only that fixed pattern of hex digits and dashes can reach the query
        ' text.
        Dim t_uniq_chron As String = "{" + m_uniq_cont.ToString() + "}"
        Dim conn As New SqlConnection(ConnectionString)
        Dim SQLString As String
        SQLString = "EXEC chron_stored @p1='" + t_uniq_chron + "'"
        Dim cmd As New SqlCommand(SQLString, conn)
        conn.Open()
        ' craca stays open for the caller, and its connection closes when the reader does.
        craca = cmd.ExecuteReader(CommandBehavior.CloseConnection)
    End Sub

    ''' <summary>
    ''' Loads the stored procedure's rows into a new crac_all.chron_account1 table, so rows from an
    ''' earlier call are dropped. Fill opens and closes the connection itself when it starts closed.
    ''' </summary>
    Public Sub open_chron_account(ByVal m_uniq_cont As Guid)
        Dim t_uniq_chron As String = "{" + m_uniq_cont.ToString() + "}"
        Dim conn As New SqlConnection(ConnectionString)
        Dim SQLString As String
        SQLString = "EXEC chron_account_stored @Въведи_партида='" + t_uniq_chron + "'"
        Dim adapter As New SqlDataAdapter(SQLString, conn)
        crac_all = New chron_account
        adapter.Fill(crac_all.chron_account1)
        adapter.Dispose()
        conn.Close()
    End Sub

    Public Sub update_chron_account(ByVal m_uniq_cont)
        Dim adapter As SqlDataAdapter
        Dim myconnection As SqlConnection
        Dim select_sql As String
        Dim update_sql As String
        Dim myrow As DataRow
        Dim changed_rows As New ArrayList


       
        ' Only rows the caller touched since loading are collected; rows that were not changed are
        ' never sent.
        For Each myrow In crac_all.chron_account1.Rows
            If myrow.RowState <> DataRowState.Unchanged Then
                changed_rows.Add(myrow)
            End If
        Next

        ' When nothing changed, no connection is created at all.
        If changed_rows.Count <> 0 Then

        Dim t_uniq_chron As String = "{" + m_uniq_cont.ToString() + "}"
        myconnection = New SqlConnection(ConnectionString)
            ' This select text is never run by Update. The adapter only needs its update command
            ' here.
            select_sql = "EXEC chron_account_stored @Въведи_партида=@partida"

            update_sql = "UPDATE chron set flag_dk=@flag_dk,debit=@debit,kredit=@kredit,debit_mat=@debit_mat,kredit_mat=@kredit_mat,uniq_cor=@uniq_cor WHERE uniq_chro = @uniq_chro"
            adapter = New SqlDataAdapter(select_sql, myconnection)
            adapter.SelectCommand.Parameters.AddWithValue("@partida", t_uniq_chron)
        ' The adapter gets only an update command, so every collected row is expected to be in the
        ' Modified state.
        adapter.UpdateCommand = New SqlCommand(update_sql, myconnection)

            adapter.UpdateCommand.Parameters.Add("@debit", SqlDbType.Money, 8, "debit")
            adapter.UpdateCommand.Parameters.Add("@kredit", SqlDbType.Money, 8, "kredit")
            adapter.UpdateCommand.Parameters.Add("@debit_mat", SqlDbType.Money, 8, "debit_mat")
            adapter.UpdateCommand.Parameters.Add("@kredit_mat", SqlDbType.Money, 8, "kredit_mat")
            adapter.UpdateCommand.Parameters.Add("@flag_dk", SqlDbType.Bit, 1, "flag_dk")
            adapter.UpdateCommand.Parameters.Add("@uniq_cor", SqlDbType.UniqueIdentifier, 16, "uniq_cor")
            ' uniq_chro is bound to the row's Original version, so the WHERE clause finds the
            ' stored row by the key it was loaded with. The other parameters use the Current
            ' version, which holds the new values.
            Dim param = adapter.UpdateCommand.Parameters.Add("@uniq_chro", SqlDbType.UniqueIdentifier, 16)
            param.SourceColumn = "uniq_chro"
            param.SourceVersion = DataRowVersion.Original

            ' Update accepts the changes of each row it writes, so those rows count as unchanged
            ' on the next call.
            adapter.Update(CType(changed_rows.ToArray(GetType(DataRow)), DataRow()))

            adapter.Dispose()
            myconnection.Close()

        End If

        
    End Sub
    ''' <summary>
    ''' Returns 1 when order_calc holds a row for this order and part, and 0 otherwise. The row's
    ''' contents are never read.
    ''' </summary>
    Public Function find_order_calc(ByVal m_order_id, ByVal m_uniq_part) As Integer
        Dim SQLstring As String

        SQLstring = "SELECT TOP 1 order_id FROM order_calc WHERE order_id = @order_id And uniq_part = @uniq_part"
        Dim myconnection As New SqlConnection(ConnectionString)
        Dim mycommand As New SqlCommand(SQLstring, myconnection)
        mycommand.Parameters.AddWithValue("@order_id", m_order_id & "")
        ' m_uniq_part is sent as text, so SQL Server converts it to compare with uniq_part.
        mycommand.Parameters.AddWithValue("@uniq_part", m_uniq_part.ToString())
        Dim myreader As SqlDataReader

        myconnection.Open()
        myreader = mycommand.ExecuteReader()
        If myreader.HasRows Then
            find_order_calc = 1
        Else
            find_order_calc = 0
        End If
        myreader.Close()
        myconnection.Close()
    End Function
    ''' <summary>
    ''' Only adds the row to hrst in memory; save_chron writes it. Each call gets a fresh uniq_chro,
    ''' so calling twice with the same arguments stages two separate rows.
    ''' </summary>
    Public Sub add_chron(ByVal m_uniq_cont, ByVal m_uniq_part, ByVal m_flag_dk, ByVal m_debit, ByVal m_kredit, ByVal m_debit_mat, ByVal m_kredit_mat, ByVal m_uniq_cor)
        Dim drow As DataRow
        drow = hrst.Tables(0).NewRow()
        drow("uniq_cont") = m_uniq_cont
        drow("uniq_part") = m_uniq_part

        drow("flag_dk") = m_flag_dk
        drow("debit") = m_debit
        drow("kredit") = m_kredit
        drow("debit_mat") = m_debit_mat
        drow("kredit_mat") = m_kredit_mat
        drow("uniq_cor") = m_uniq_cor
        drow("uniq_chro") = System.Guid.NewGuid
        hrst.Tables(0).Rows.Add(drow)

    End Sub
    ''' <summary>
    ''' Stages a new contir row in crst. It hands the row's new uniq_cont back through the ByRef
    ''' m_uniq_cont_new, so callers can pass it as m_uniq_cont to add_chron for the same document.
    ''' </summary>
    Public Sub add_contir(ByVal m_uniq_part, ByVal m_contir_date, ByVal m_doc_id, ByVal m_doc_nom, ByVal m_doc_date, _
                   ByVal m_tax_number, ByVal m_note, ByVal m_f_hron, ByVal m_val_id, ByVal m_fixing, ByVal m_suma, _
                    ByVal m_flag_dk, ByVal m_order_id, ByVal m_doc_papka_id, ByVal m_flag_auto, ByRef m_uniq_cont_new)


        Dim drow As DataRow
        drow = crst.Tables(0).NewRow()
        drow("uniq_part") = m_uniq_part

        drow("contir_date") = m_contir_date
        drow("doc_id") = m_doc_id
        drow("doc_nom") = m_doc_nom
        drow("doc_date") = m_doc_date
        drow("tax_number") = m_tax_number
        drow("note") = m_note
        drow("f_hron") = m_f_hron
        drow("val_id") = m_val_id
        drow("fixing") = m_fixing
        drow("suma") = m_suma
        drow("flag_dk") = m_flag_dk
        drow("flag_auto") = m_flag_auto
        drow("papka_id") = m_doc_papka_id
        ' order_id, dds_base, dds_basep and dds_suma are set on the row but are not among the
        ' columns that save_contir_add inserts.
        drow("order_id") = 0
        drow("uniq_cont") = System.Guid.NewGuid
        drow("dds_base") = 0
        drow("dds_basep") = 0
        drow("dds_suma") = 0
        ' The tax date starts out equal to the posting date.
        drow("dds_date") = m_contir_date
        drow("i_chain") = 0


        crst.Tables(0).Rows.Add(drow)

        m_uniq_cont_new = drow("uniq_cont")

    End Sub
    ''' <summary>
    ''' Changes suma and s_note of an existing contir row, identified by uniq_cont_new, by building
    ''' a one-row table and passing it to save_contir_update.
    ''' </summary>
    Public Sub upd_contir_old(ByVal suma, ByVal s_note, ByVal uniq_cont_new)

        Dim myrow As DataRow, uniq_cont As Guid
        ' The Guid type converter parses uniq_cont_new, so text in a GUID format is accepted. Text
        ' that is not a GUID makes this line throw before any database work.
        uniq_cont = System.ComponentModel.TypeDescriptor.GetConverter(uniq_cont).ConvertFrom(uniq_cont_new)

        ' A new contir dataset is built on each call, so only this one row is written.
        crst1 = New contir
        myrow = crst1.Tables(0).NewRow()
        ' Fixed values fill the remaining columns so the row can be added. The statement run later
        ' binds only suma, s_note and uniq_cont.
        myrow("contir_date") = "01.01.1900"
        myrow("doc_id") = 1
        myrow("doc_nom") = "00"
        myrow("doc_date") = "01.01.1900"
        myrow("tax_number") = ""
        myrow("note") = ""
        myrow("f_hron") = 0
        myrow("val_id") = "USD"
        myrow("fixing") = 1
        myrow("suma") = suma
        myrow("flag_dk") = 1
        myrow("flag_auto") = 1
        myrow("papka_id") = 1
        myrow("order_id") = "0"
        myrow("dds_base") = suma
        myrow("dds_basep") = suma
        myrow("dds_suma") = suma
        myrow("s_note") = s_note
        myrow("uniq_cont") = uniq_cont
        crst1.Tables(0).Rows.Add(myrow)
      

        save_contir_update(uniq_cont, uniq_cont_new)


    End Sub
    ''' <summary>
    ''' crst1 rows were added in memory, so Update runs the adapter's InsertCommand for them. That
    ''' command holds the UPDATE statement, so an existing contir row is changed and no row is
    ''' inserted.
    ''' </summary>
    Public Sub save_contir_update(ByVal uniq_cont, ByVal filterValue)

        Dim oRowAdapter As SqlDataAdapter
        Dim objConn As SqlConnection
        objConn = New SqlConnection(ConnectionString)

        'Spremi zagolovok
        Dim SQLString1 As String, SQLString2 As String

        ' Update never executes this select; filterValue is only bound to it.
        SQLString1 = "select * from contir where uniq_cont = @filter_value"
        SQLString2 = "UPDATE contir " + " SET suma=@suma,s_note=@s_note " + "WHERE uniq_cont = @uniq_cont"
        oRowAdapter = New SqlDataAdapter(SQLString1, objConn)
        oRowAdapter.SelectCommand.Parameters.AddWithValue("@filter_value", filterValue & "")
        oRowAdapter.InsertCommand = New SqlCommand(SQLString2, objConn)

        oRowAdapter.InsertCommand.Parameters.Add("@suma", SqlDbType.Money, 8, "suma")
        oRowAdapter.InsertCommand.Parameters.Add("@s_note", SqlDbType.NVarChar, 50, "s_note")
        oRowAdapter.InsertCommand.Parameters.Add("@uniq_cont", SqlDbType.UniqueIdentifier, 16, "uniq_cont")

        oRowAdapter.Update(crst1.Tables(0))
        oRowAdapter.Dispose()
        objConn.Close()

    End Sub
    ''' <summary>
    ''' Inserts every row of crst that is still in the Added state. Rows already written by an
    ''' earlier call are no longer Added, so calling again does not insert them twice.
    ''' </summary>
    Public Sub save_contir_add()

        Dim oRowAdapter As SqlDataAdapter
        Dim objConn As SqlConnection
        objConn = New SqlConnection(ConnectionString)

        'Spremi zagolovok
        Dim SQLString1 As String, SQLString2 As String

        SQLString1 = "Select * from contir"
        ' The column list must stay matched to the parameters bound below. Any column left out,
        ' such as order_id, takes its table default.
        SQLString2 = "INSERT INTO contir(uniq_cont,uniq_part,contir_date, doc_id,doc_nom,doc_date,tax_number,note,f_hron,val_id,fixing,suma,flag_dk,flag_auto,papka_id,dds_date,i_chain)"
        SQLString2 = SQLString2 + " VALUES (@uniq_cont,@uniq_part,@contir_date,@doc_id,@doc_nom,@doc_date,@tax_number,@note,@f_hron,@val_id,@fixing,@suma,@flag_dk,@flag_auto,@papka_id,@dds_date,@i_chain)"

        oRowAdapter = New SqlDataAdapter(SQLString1, objConn)
        oRowAdapter.InsertCommand = New SqlCommand(SQLString2, objConn)

        oRowAdapter.InsertCommand.Parameters.Add("@uniq_part", SqlDbType.UniqueIdentifier, 16, "uniq_part")

        oRowAdapter.InsertCommand.Parameters.Add("@contir_date", SqlDbType.SmallDateTime, 4, "contir_date")
        oRowAdapter.InsertCommand.Parameters.Add("@doc_id", SqlDbType.SmallInt, 2, "doc_id")
        oRowAdapter.InsertCommand.Parameters.Add("@doc_nom", SqlDbType.Char, 10, "doc_nom")
        oRowAdapter.InsertCommand.Parameters.Add("@doc_date", SqlDbType.SmallDateTime, 4, "doc_date")
        oRowAdapter.InsertCommand.Parameters.Add("@tax_number", SqlDbType.Char, 10, "tax_number")
        oRowAdapter.InsertCommand.Parameters.Add("@note", SqlDbType.NVarChar, 100, "note")
        oRowAdapter.InsertCommand.Parameters.Add("@f_hron", SqlDbType.Bit, 1, "f_hron")
        oRowAdapter.InsertCommand.Parameters.Add("@val_id", SqlDbType.Char, 3, "val_id")
        oRowAdapter.InsertCommand.Parameters.Add("@fixing", SqlDbType.Real, 4, "fixing")
        oRowAdapter.InsertCommand.Parameters.Add("@suma", SqlDbType.Money, 8, "suma")
        oRowAdapter.InsertCommand.Parameters.Add("@flag_dk", SqlDbType.Bit, 1, "flag_dk")
        oRowAdapter.InsertCommand.Parameters.Add("@flag_auto", SqlDbType.Bit, 1, "flag_auto")

        oRowAdapter.InsertCommand.Parameters.Add("@papka_id", SqlDbType.TinyInt, 1, "papka_id")

        oRowAdapter.InsertCommand.Parameters.Add("@dds_date", SqlDbType.SmallDateTime, 4, "dds_date")
        oRowAdapter.InsertCommand.Parameters.Add("@i_chain", SqlDbType.SmallInt, 2, "i_chain")
        oRowAdapter.InsertCommand.Parameters.Add("@uniq_cont", SqlDbType.UniqueIdentifier, 16, "uniq_cont")

        ' Select with DataViewRowState.Added picks only the new rows, so loaded or modified rows
        ' in crst are ignored.
        oRowAdapter.Update(crst.Tables(0).Select(Nothing, Nothing, DataViewRowState.Added))
        oRowAdapter.Dispose()
        objConn.Close()

    End Sub
    ''' <summary>
    ''' Inserts the rows staged by add_chron, with the same Added-only rule as save_contir_add.
    ''' </summary>
    Public Sub save_chron()
        Dim oRowAdapter As SqlDataAdapter
        Dim objConn As SqlConnection
        objConn = New SqlConnection(ConnectionString)

        Dim SQLString1 As String, SQLString2 As String

        SQLString1 = "Select * from chron"
        SQLString2 = "INSERT INTO chron(uniq_chro,flag_dk,debit, kredit,debit_mat,kredit_mat,uniq_part,uniq_cont,uniq_cor)"
        SQLString2 = SQLString2 + " VALUES (@uniq_chro,@flag_dk,@debit, @kredit,@debit_mat,@kredit_mat,@uniq_part,@uniq_cont,@uniq_cor)"

        oRowAdapter = New SqlDataAdapter(SQLString1, objConn)
        oRowAdapter.InsertCommand = New SqlCommand(SQLString2, objConn)

        oRowAdapter.InsertCommand.Parameters.Add("@debit", SqlDbType.Money, 8, "debit")
        oRowAdapter.InsertCommand.Parameters.Add("@kredit", SqlDbType.Money, 8, "kredit")
        oRowAdapter.InsertCommand.Parameters.Add("@debit_mat", SqlDbType.Money, 8, "debit_mat")
        oRowAdapter.InsertCommand.Parameters.Add("@kredit_mat", SqlDbType.Money, 8, "kredit_mat")
        oRowAdapter.InsertCommand.Parameters.Add("@flag_dk", SqlDbType.Bit, 1, "flag_dk")
        oRowAdapter.InsertCommand.Parameters.Add("@uniq_part", SqlDbType.UniqueIdentifier, 16, "uniq_part")
        oRowAdapter.InsertCommand.Parameters.Add("@uniq_cont", SqlDbType.UniqueIdentifier, 16, "uniq_cont")
        oRowAdapter.InsertCommand.Parameters.Add("@uniq_cor", SqlDbType.UniqueIdentifier, 16, "uniq_cor")
        oRowAdapter.InsertCommand.Parameters.Add("@uniq_chro", SqlDbType.UniqueIdentifier, 16, "uniq_chro")
        oRowAdapter.Update(hrst.Tables(0).Select(Nothing, Nothing, DataViewRowState.Added))
        oRowAdapter.Dispose()
        objConn.Close()
    End Sub
    ''' <summary>
    ''' The first three characters of account are the account, and the rest is the sub-account; for
    ''' example "4111234" gives "411" and "1234". An account shorter than three characters makes
    ''' Substring throw. With exactly three characters the sub-account is empty.
    ''' </summary>
    Public Function find_uniq_part(ByVal account As String, ByVal m_AH1 As String, ByVal m_AH2 As String, ByVal m_AH3 As String) As Guid
        Dim m_account, m_sub_account As String
        m_account = account.Substring(0, 3)
        m_sub_account = account.Substring(3)
        Dim SQLstring As String

        SQLstring = "SELECT     TOP 1 uniq_part FROM account_partidi WHERE account = @account And sub_account = @sub_account"
        ' Each analytic filter is added only when its value is not empty. All three parameters are
        ' still bound below, and the query uses only the ones it names.
        If m_AH1 <> "" Then
            SQLstring = SQLstring + " AND p1_id=@p1_id"
        End If
        If m_AH2 <> "" Then
            SQLstring = SQLstring + " AND p2_id=@p2_id"
        End If
        If m_AH3 <> "" Then
            SQLstring = SQLstring + " AND p3_id=@p3_id"
        End If
        Dim myconnection As New SqlConnection(ConnectionString)
        Dim mycommand As New SqlCommand(SQLstring, myconnection)
        mycommand.Parameters.AddWithValue("@account", m_account)
        mycommand.Parameters.AddWithValue("@sub_account", m_sub_account)
        mycommand.Parameters.AddWithValue("@p1_id", m_AH1 & "")
        mycommand.Parameters.AddWithValue("@p2_id", m_AH2 & "")
        mycommand.Parameters.AddWithValue("@p3_id", m_AH3 & "")
        Dim myreader As SqlDataReader

        myconnection.Open()
        myreader = mycommand.ExecuteReader()
        ' When no row matches, the function returns Nothing, the default Guid.
        If myreader.HasRows Then
            myreader.Read()
            find_uniq_part = myreader.GetGuid(0)
        End If
        myreader.Close()
        myconnection.Close()
    End Function
    ''' <summary>
    ''' Works like find_uniq_part, but each given value only needs to appear somewhere in its
    ''' column. For example, "12" matches p1_id "A120". A % or _ in the input acts as a LIKE
    ''' wildcard too.
    ''' </summary>
    Public Function find_uniq_part_like(ByVal account As String, ByVal m_AH1 As String, ByVal m_AH2 As String, ByVal m_AH3 As String) As Guid
        Dim m_account, m_sub_account As String
        m_account = account.Substring(0, 3)
        m_sub_account = account.Substring(3)
        Dim SQLstring As String

        SQLstring = "SELECT     TOP 1 uniq_part FROM account_partidi WHERE account = @account And sub_account = @sub_account"
        If m_AH1 <> "" Then
            SQLstring = SQLstring + " AND p1_id LIKE '%' + @p1_id + '%'"
        End If
        If m_AH2 <> "" Then
            SQLstring = SQLstring + " AND p2_id LIKE '%' + @p2_id + '%'"
        End If
        If m_AH3 <> "" Then
            SQLstring = SQLstring + " AND p3_id LIKE '%' + @p3_id + '%'"
        End If
        Dim myconnection As New SqlConnection(ConnectionString)
        Dim mycommand As New SqlCommand(SQLstring, myconnection)
        mycommand.Parameters.AddWithValue("@account", m_account)
        mycommand.Parameters.AddWithValue("@sub_account", m_sub_account)
        mycommand.Parameters.AddWithValue("@p1_id", m_AH1 & "")
        mycommand.Parameters.AddWithValue("@p2_id", m_AH2 & "")
        mycommand.Parameters.AddWithValue("@p3_id", m_AH3 & "")
        Dim myreader As SqlDataReader

        myconnection.Open()
        myreader = mycommand.ExecuteReader()
        If myreader.HasRows Then
            myreader.Read()
            find_uniq_part_like = myreader.GetGuid(0)
        End If
        myreader.Close()
        myconnection.Close()

    End Function
    ''' <summary>
    ''' Only the first ten characters are used, and they must form an Integer. For example,
    ''' "0000001234XY" gives 1234. A shorter string, non-digits or a value out of Integer range
    ''' throws. An empty string skips the lookup and returns the default Guid.
    ''' </summary>
    Public Function find_uniq_cor(ByVal kontragent_num As String) As Guid
        If kontragent_num <> "" Then
            Dim SQLstring As String
            Dim m_cert As Integer
            m_cert = CType(kontragent_num.Substring(0, 10), Integer)

            ' m_cert is an Integer, so only its digits are placed into the query text.
            SQLstring = "SELECT uniq_cor from contir_chron_40_sdelka WHERE i_cert = " + CStr(m_cert)
            Dim myconnection As New SqlConnection(ConnectionString)
            Dim mycommand As New SqlCommand(SQLstring, myconnection)
            Dim myreader As SqlDataReader

            myconnection.Open()
            myreader = mycommand.ExecuteReader()
            If myreader.HasRows Then
                myreader.Read()
                find_uniq_cor = myreader.GetGuid(0)
            End If
            myreader.Close()
            myconnection.Close()
        End If
    End Function
    ''' <summary>
    ''' Returns the tax_number of the matching contir row, or Nothing when there is none. GetString
    ''' throws when that column holds NULL.
    ''' </summary>
    Public Function find_uniq_tax_number(ByVal uniq_cont As String) As String
        Dim SQLstring As String
        SQLstring = "SELECT tax_number from contir WHERE uniq_cont = @uniq_cont"
        Dim myconnection As New SqlConnection(ConnectionString)
        Dim mycommand As New SqlCommand(SQLstring, myconnection)
        mycommand.Parameters.AddWithValue("@uniq_cont", uniq_cont)
        Dim myreader As SqlDataReader

        myconnection.Open()
        Try
            myreader = mycommand.ExecuteReader()
            If myreader.HasRows Then
                myreader.Read()
                find_uniq_tax_number = myreader.GetString(0)
            End If
            myreader.Close()
        Finally
            myconnection.Close()
        End Try
    End Function

End Module
