Imports System.ComponentModel
Imports System.Threading
Imports System.Globalization
Imports System.Math
Imports sql

Partial Class Mobile_Mobile_documenti
    Inherits System.Web.UI.MobileControls.MobilePage
    Implements System.Web.SessionState.IRequiresSessionState
    ''' <summary>
    ''' The current edit list, also kept in Session("MyArrayList"), because page fields do not
    ''' survive a postback. Documenti_bind adds eighteen entries per document (0 f_hron, 1 doc_id, 2
    ''' doc_nom, 3 doc_date, 4 suma, 7 tax_number, 9 order_id, 10 val_id, 13–16 the dds values).
    ''' Hron_bind adds eight per line (0 account, 1–3 p1–p3, 4 amount, 5 quantity, 6 name, 7
    ''' uniq_part). Other handlers reach into it by these fixed positions.
    ''' </summary>
    Public arr As ArrayList
    ''' <summary>
    ''' The choices built by Command_select_from_nomen_Click for the field being edited.
    ''' </summary>
    Public arr_nomen As ArrayList
    Public arr_conn As ArrayList
    Public flag_type As Short
    Public m_egn As Object 'global user identity
    ''' <summary>
    ''' Created anew on every request in Page_Load. Every query on this page goes through it, and
    ''' after RunSql a non-empty Comp.SQL is treated as the error text.
    ''' </summary>
    Private Comp As SQLClass
    Protected WithEvents Command_edit_back As System.Web.UI.MobileControls.Command
    Private SQL As String
    Protected WithEvents ObjectList1 As System.Web.UI.MobileControls.ObjectList
    Public start_date As Object
    Public end_date As Object
    Public f_of As Object
    Public f_ck As Object
    Public te_date As Object
    ''' <summary>
    ''' Guid form of the current document's uniq_cont, parsed from the selected list item or from
    ''' Session.
    ''' </summary>
    Private myguid As Object 'the document id of this request

    'Required by the Mobile Web Form Designer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: The Mobile Web Form Designer requires this call.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Runs on every request, because the culture belongs to the request thread and is not kept
    ''' between postbacks.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim myculture As CultureInfo
        ' CreateSpecificCulture returns a writable copy, so the separator changes below affect
        ' only this thread and not the shared bg-BG culture.
        myculture = CultureInfo.CreateSpecificCulture("bg-BG")
        Thread.CurrentThread.CurrentCulture = myculture
        ' A "." decimal separator and no group separator make doubles that are concatenated into
        ' SQL text read as numbers, for example 1234.5 rather than "1 234,5".
        Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator = "."
        Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalSeparator = "."
        Thread.CurrentThread.CurrentCulture.NumberFormat.NumberGroupSeparator = ""
        ' ToString("d") in the bind methods uses this pattern with "." as separator, so 5 March
        ' 2021 is shown as "03.05.2021".
        Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortDatePattern = "MM/dd/yyyy"
        Thread.CurrentThread.CurrentCulture.DateTimeFormat.DateSeparator = "."

        ' Dates and flags are copied from the shared module values on every load; BindMastergrid
        ' splices them into the stored procedure call.
        start_date = altaNo.auto_sub.c_date1_e
        end_date = altaNo.auto_sub.c_date2_e
        f_of = altaNo.auto_sub.flag_of
        f_ck = altaNo.auto_sub.flag_ck


        Comp = New SQLClass()
        Comp.ConnStr = altaNo.auto_sub.ConnectionString

        ' The document list is bound only on the first GET; on postbacks the command handlers
        ' rebind it when they need fresh rows.
        If Not IsPostBack Then
            ObjectList_Spisak.MoreText = " "
            ObjectList_Spisak.DataSource = BindMastergrid()
            ObjectList_Spisak.DataBind()
        End If
    End Sub
    Public Function BindMastergrid() As SqlClient.SqlDataReader
        Dim current_sql As String
        ' Arguments in order: the of and ck flags, start and end dates in quotes, and the
        ' accumulated filter. Quotes inside the filter are doubled so it arrives as one string
        ' literal; after one doc_id filter the tail reads ,'doc_id=5 And '.
        current_sql = "exec contir_stored_internet_mobile " & f_of & "," & f_ck & ",'" & start_date & "','" & end_date & "','" & Replace(Me.Session("a_filter") & "", "'", "''") & "'"
        Comp.SQL = current_sql
        BindMastergrid = Comp.Populate_SqlDataReader()
    End Function
    ''' <summary>
    ''' Maps a field name to a two-column query aliased c_name and c_code, so ObjectList_Nomen can
    ''' use c_name as its label and the select handler can read c_code. Any other name leaves sql as
    ''' Nothing before it is handed to Comp.
    ''' </summary>
    Public Function GetNomenData(ByVal i As String) As SqlClient.SqlDataReader
        Dim sql As String
        If i = "doc_id" Then
            sql = "SELECT des as c_name , doc_id as c_code from doctype"
        ElseIf i = "order_id" Then
            sql = "SELECT des as c_name , order_id as c_code from orders"
        ElseIf i = "papka_id" Then
            sql = "SELECT des as c_name , papka_id as c_code from papki"
        ElseIf i = "tax_number" Then
            sql = "select substring(name,1,30) as c_name ,tax_number as c_code from company"
        ElseIf i = "note" Then
            sql = "select substring(des,1,30) as c_name, des as c_code from notes"
        ElseIf i = "account" Then
            ' str(account,3) right-aligns the account number in three characters, so 41 shows as "
            ' 41".
            sql = "SELECT distinct str(account,3) as c_name, str(account,3) as c_code FROM account_account_partidi ORDER BY account"
        ElseIf i = "p1_id" Then
            Dim k As Integer, account, sub_account As Short
            arr = Me.Session("MyArrayList")
            k = Objectlist_Field_edit.SelectedIndex
            account = arr(k - 2).editable
            sub_account = arr(k - 1).editable
            sql = "SELECT p1_id as c_name , account as c_code FROM account_partidi where account=" & account & " and sub_account=" & sub_account & " ORDER BY account,sub_account"
        End If
        Comp.SQL = sql
        GetNomenData = Comp.Populate_SqlDataReader()
    End Function
    Public Sub ShowTaskDetail(ByVal sender As Object, ByVal e As System.Web.UI.MobileControls.ObjectListSelectEventArgs)
    End Sub
    ''' <summary>
    ''' Dispatches the document list's commands. The selected row's uniq_cont is stored in Session
    ''' first, because the posting-line handlers and Command_field_add_Click later rebuild their
    ''' queries from it.
    ''' </summary>
    Public Sub ObjectList_Spisak_Click(ByVal sender As Object, ByVal e As System.Web.UI.MobileControls.ObjectListCommandEventArgs)
        Dim i As Integer
        Dim uniq_cont, cont_where As String
        i = ObjectList_Spisak.SelectedIndex
        uniq_cont = e.ListItem("uniq_cont").ToString()
        Session("uniq_cont") = uniq_cont
        ' The guid is wrapped in braces, which SQL Server accepts when it converts the text to a
        ' uniqueidentifier.
        cont_where = "uniq_cont='{" & uniq_cont & "}'"
        If e.CommandName = "RemFilter" Then
            ' Clearing the filter string and rebinding lists all documents again. ApplyFilter
            ' rebinds with whatever Command_filter_Click has accumulated.
            Me.Session("a_filter") = ""
            ObjectList_Spisak.MoreText = " "
            ObjectList_Spisak.DataSource = BindMastergrid()
            ObjectList_Spisak.DataBind()
        ElseIf e.CommandName = "ApplyFilter" Then
            ObjectList_Spisak.MoreText = " "
            ObjectList_Spisak.DataSource = BindMastergrid()
            ObjectList_Spisak.DataBind()

        ElseIf e.CommandName = "Main" Then
            Me.Server.Transfer("MobileDefault.aspx")
        ElseIf e.CommandName = "Edit" Then
            Dim SQL As String
            SQL = "select uniq_cont as uniq,f_hron,doc_id,doc_nom,doc_date,suma,contir_date,note,tax_number,papka_id,order_id,val_id,fixing,suma_val,dds_suma,dds_akciz,dds_basep,dds_base,i_cert from contir where " & cont_where
            ' flag_type 0 marks the open item as a contir document; the list view mode (2) shows
            ' it on Dokument_edit.
            Documenti_bind(SQL, 0, 2)
        ElseIf e.CommandName = "Delete" Then
            Dim dSQL As String
            dSQL = "delete from contir where " & cont_where
            Comp.RunSql(dSQL)
            ' After RunSql, a value left in Comp.SQL is shown as the error; otherwise the list is
            ' rebound so the deleted row disappears.
            If Comp.SQL <> Nothing Then
                Me.TextView_error.Text = Comp.SQL
                Me.ActiveForm = Me.Form_error
            Else
                BindMastergrid().Close()
                ObjectList_Spisak.MoreText = " "
                ObjectList_Spisak.DataSource = BindMastergrid()
                ObjectList_Spisak.DataBind()
                Me.ActiveForm = Me.Spisak
            End If
        ElseIf e.CommandName = "Add" Then
            Me.ActiveForm = Me.Spisak_add
        ElseIf e.CommandName = "Spisak" Then
            Me.ActiveForm = Me.Spisak
        ElseIf e.CommandName = "Debit" Then
            Dim SQL As String
            SQL = "select * from chron_debit_kredit_internet where flag_dk=1 and " & cont_where
            ' Debit lines are flag_dk=1 and are tracked as flag_type 2, credit lines are flag_dk=0
            ' and flag_type 1; Command_field_add_Click relies on this by computing flag_dk as
            ' flag_type minus 1.
            Hron_bind(SQL, 2)
        ElseIf e.CommandName = "Kredit" Then
            Dim SQL As String
            SQL = "select * from chron_debit_kredit_internet where flag_dk=0 and " & cont_where
            Hron_bind(SQL, 1)
        ElseIf e.CommandName = "Cont_menu" Then
            Dim SQL As String
            SQL = "select uniq_cont as uniq,f_hron,doc_id,doc_nom,doc_date,suma,contir_date,note,tax_number,papka_id,order_id,val_id,fixing,suma_val,dds_suma,dds_akciz,dds_basep,dds_base,i_cert from contir where " & cont_where
            ' View mode 3 binds without switching forms, and it must run before
            ' Bind_conn_doc_object, which reads the document code from arr(1).
            Documenti_bind(SQL, 0, 3)
            myguid = TypeDescriptor.GetConverter(GetType(Guid)).ConvertFrom(uniq_cont)
            Session("uniq_cont_new") = myguid
            ObjectList_Spisak.MoreText = " "
            ' Lists the document types that can be linked, chosen by the current document's code
            ' range; conn_doc_object_Click handles the choice.
            Me.conn_doc_ObjectList.DataSource = Bind_conn_doc_object()
            Me.conn_doc_ObjectList.DataBind()
            Me.ActiveForm = Me.Form_conn

        ElseIf e.CommandName = "Auto_menu" Then
            Dim SQL As String
            Dim doc_id As Short
            Dim f_hron As Boolean
            Dim suma As Double
            Dim error_msg As String
            SQL = "select uniq_cont as uniq,f_hron,doc_id,doc_nom,doc_date,suma,contir_date,note,tax_number,papka_id,order_id,val_id,fixing,suma_val,dds_suma,dds_akciz,dds_basep,dds_base,i_cert from contir where " & cont_where
            ' The document is bound first so arr holds fresh values: arr(0) f_hron, arr(1) doc_id
            ' and arr(4) suma.
            Documenti_bind(SQL, 0, 3)

            f_hron = arr(0).Editable
            doc_id = arr(1).Editable
            suma = arr(4).Editable
            myguid = TypeDescriptor.GetConverter(GetType(Guid)).ConvertFrom(uniq_cont)
            ' error_msg is read after the call, and any text in it switches to the error form;
            ' with no text the page stays on the form Documenti_bind left active.
            altaNo.cont_subroutine.auto_cont(f_hron, doc_id, suma, myguid, error_msg)
            If error_msg <> Nothing Then
                Beep()
                Me.TextView_error.Text = error_msg
                Me.ActiveForm = Me.Form_error
            End If

        ElseIf e.CommandName = "FirstPage" Then
            BindMastergrid().Close()
            ObjectList_Spisak.MoreText = " "
            ObjectList_Spisak.DataSource = BindMastergrid()
            ObjectList_Spisak.DataBind()
            ObjectList_Spisak.ViewMode = System.Web.UI.MobileControls.ObjectListViewMode.List
            ' Jumps the paginated Spisak form back to its first page after rebinding.
            Spisak.CurrentPage = 1
            Me.ActiveForm = Me.Spisak
        ElseIf e.CommandName = "LastPage" Then
            BindMastergrid().Close()
            ObjectList_Spisak.MoreText = " "
            ObjectList_Spisak.DataSource = BindMastergrid()
            ObjectList_Spisak.DataBind()
            ObjectList_Spisak.ViewMode = System.Web.UI.MobileControls.ObjectListViewMode.List
            ' current_page holds Spisak.PageCount from Spisak_Paginated, so this jumps to the last
            ' page that form has.
            Spisak.CurrentPage = Me.Session("current_page")
            Me.ActiveForm = Me.Spisak
        Else
            Me.ActiveForm = Me.Spisak
        End If
    End Sub
    ''' <summary>
    ''' Handles commands on the document field list. key1 and key2 go into Session for
    ''' Command_save_Click, which runs on a later postback.
    ''' </summary>
    Public Sub Objectlist_Dokument_edit_Click(ByVal sender As Object, ByVal e As System.Web.UI.MobileControls.ObjectListCommandEventArgs)
        Dim k1, k2 As String
        Dim i As Integer
        Dim tdate, uniq_cont, egn As String
        tdate = Me.Session("tdate")
        egn = Me.Session("egn")
        k1 = e.ListItem("key1")
        Me.Session("key1") = k1
        k2 = e.ListItem("key2")
        Me.Session("key2") = k2
        If e.CommandName = "Edit" Then
            ' Only Edit marks Session("field") as "edit"; ObjectList_Select_Nomen_Click checks it
            ' to decide where a chosen value goes.
            Me.Session("field") = "edit" 'selected -> field to be edited
            i = Me.Objectlist_Field_edit.SelectedIndex
            Editable.Text = e.ListItem("Editable").ToString()
            NomId.Text = e.ListItem("id").ToString()
            ' Edit and Filter share the Field_edit_item form, and only the visible button differs:
            ' Save writes the value, Filter adds it to the list filter.
            Command_save.Visible = True
            Command_filter.Visible = False
            Me.ActiveForm = Field_edit_item
        ElseIf e.CommandName = "Filter" Then
            i = Me.Objectlist_Field_edit.SelectedIndex
            Editable.Text = e.ListItem("Editable").ToString()
            NomId.Text = e.ListItem("id").ToString()
            Command_save.Visible = False
            Command_filter.Visible = True
            Me.ActiveForm = Field_edit_item
        ElseIf e.CommandName = "Back" Then
            Me.ObjectList_Spisak.ViewMode = System.Web.UI.MobileControls.ObjectListViewMode.Commands
            Me.ActiveForm = Me.Spisak
        ElseIf e.CommandName = "Default" Then
        Else
            Me.ActiveForm = Me.Spisak
        End If
    End Sub
    ''' <summary>
    ''' Same as the document handler, but for posting lines, with Delete, Add and Debit/Kredit
    ''' added. The Session("flag_type") set by the last bind tells which table a row belongs to.
    ''' </summary>
    Public Sub Objectlist_Field_edit_Click(ByVal sender As Object, ByVal e As System.Web.UI.MobileControls.ObjectListCommandEventArgs)
        Dim k1, k2 As String
        Dim i As Integer
        Dim tdate, uniq_cont, egn As String
        tdate = Me.Session("tdate")
        egn = Me.Session("egn")
        k1 = e.ListItem("key1")
        Me.Session("key1") = k1
        k2 = e.ListItem("key2")
        Me.Session("key2") = k2

        If e.CommandName = "Edit" Then
            Me.Session("field") = "edit" 'selected -> field to be edited
            i = Me.Objectlist_Field_edit.SelectedIndex
            Editable.Text = e.ListItem("Editable").ToString()
            NomId.Text = e.ListItem("id").ToString()
            Command_save.Visible = True
            Command_filter.Visible = False
            Me.ActiveForm = Field_edit_item
        ElseIf e.CommandName = "Filter" Then
            i = Me.Objectlist_Field_edit.SelectedIndex
            Editable.Text = e.ListItem("Editable").ToString()
            NomId.Text = e.ListItem("id").ToString()
            Command_save.Visible = False
            Command_filter.Visible = True
            Me.ActiveForm = Field_edit_item
        ElseIf e.CommandName = "Delete" Then
            Dim changeWhere As String
            ' flag_type 0 means the rows came from Documenti_bind, so the key is a contir
            ' uniq_cont.
            If Me.Session("flag_type") = 0 Then 'come from contir 
                changeWhere = "uniq_cont='" & k1 & "'"
                SQL = "delete from contir where " & changeWhere
                Comp.RunSql(SQL)
                If Comp.SQL <> Nothing Then
                    Me.TextView_error.Text = Comp.SQL
                    Me.ActiveForm = Me.Form_error
                Else
                    BindMastergrid().Close()
                    ObjectList_Spisak.MoreText = " "
                    ObjectList_Spisak.DataSource = BindMastergrid()
                    ObjectList_Spisak.DataBind()
                    Me.ActiveForm = Me.Spisak
                End If
            ElseIf Me.Session("flag_type") = 2 Then 'come from chron
                changeWhere = "uniq_chro='" & k1 & "'"
                SQL = "Delete from chron where " & changeWhere
                Comp.RunSql(SQL)
                If Comp.SQL <> Nothing Then
                    Me.TextView_error.Text = Comp.SQL
                    Me.ActiveForm = Me.Form_error
                Else
                    Dim hron_sql As String
                    hron_sql = "select * from chron_debit_kredit_internet where flag_dk=1 and uniq_cont='{" & Me.Session("uniq_cont") & "}'"
                    Hron_bind(hron_sql, 2)
                End If
            ElseIf Me.Session("flag_type") = 1 Then 'come from chron
                changeWhere = "uniq_chro='" & k1 & "'"
                SQL = "Delete from chron where " & changeWhere
                Comp.RunSql(SQL)
                If Comp.SQL <> Nothing Then
                    Me.TextView_error.Text = Comp.SQL
                    Me.ActiveForm = Me.Form_error
                Else
                    Dim hron_sql As String
                    hron_sql = "select * from chron_debit_kredit_internet where flag_dk=0 and uniq_cont='{" & Me.Session("uniq_cont") & "}'"
                    Hron_bind(hron_sql, 1)
                End If
            End If

        ElseIf e.CommandName = "Add" Then

            ' On a document list Add opens the new-document form; on a posting list it opens
            ' Field_add, which Command_field_add_Click submits.
            If Me.Session("flag_type") = 0 Then
                Me.ActiveForm = Me.Spisak_add
            Else
                Me.ActiveForm = Me.Field_add
            End If

        ElseIf e.CommandName = "Debit" Then
            Dim SQL As String
            Dim cont_where As String
            cont_where = "uniq_cont='" & k1 & "'"
            SQL = "select * from chron_debit_kredit_internet where flag_dk=1 and " & cont_where
            Hron_bind(SQL, 2)
        ElseIf e.CommandName = "Kredit" Then
            Dim SQL As String
            Dim cont_where As String
            cont_where = "uniq_cont='" & k1 & "'"
            SQL = "select * from chron_debit_kredit_internet where flag_dk=0 and " & cont_where
            Hron_bind(SQL, 1)
        ElseIf e.CommandName = "Cont_menu" Then
        ElseIf e.CommandName = "Auto_menu" Then

        ElseIf e.CommandName = "Back" Then
            Me.ObjectList_Spisak.ViewMode = System.Web.UI.MobileControls.ObjectListViewMode.Commands
            Me.ActiveForm = Me.Spisak
        ElseIf e.CommandName = "LastPage" Then
            BindMastergrid().Close()
            ObjectList_Spisak.MoreText = " "
            ObjectList_Spisak.DataSource = BindMastergrid()
            ObjectList_Spisak.DataBind()

            ObjectList_Spisak.ViewMode = System.Web.UI.MobileControls.ObjectListViewMode.List
            Spisak.CurrentPage = Me.Session("current_page")
            Me.ActiveForm = Me.Spisak
        ElseIf e.CommandName = "Default" Then
        Else
            Me.ActiveForm = Me.Spisak
        End If
    End Sub
    ''' <summary>
    ''' Appends one condition ending in " And " to Session("a_filter"), so conditions accumulate
    ''' until RemFilter clears them. Numeric fields go through Val: "12abc" gives 12 and "abc" gives
    ''' 0. Fields not listed leave the filter unchanged. The filter takes effect only when
    ''' ApplyFilter rebinds the list.
    ''' </summary>
    Private Sub Command_filter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command_filter.Click
        Dim a_filter As String
        Dim id As String
        a_filter = Me.Session("a_filter")
        id = NomId.Text
        If id = "doc_id" Then
            a_filter = a_filter & "doc_id=" & Val(Editable.Text) & " And "
        ElseIf id = "papka_id" Then
            a_filter = a_filter & "papka_id=" & Val(Editable.Text) & " And "
        ElseIf id = "suma" Then
            a_filter = a_filter & "suma=" & Val(Editable.Text) & " And "
        ElseIf id = "val_id" Then
            a_filter = a_filter & "val_id='" & Replace(Editable.Text, "'", "''") & "' And "
        End If
        Me.Session("a_filter") = a_filter
        Me.ActiveForm = Me.Spisak
    End Sub
    ''' <summary>
    ''' Writes one edited value back. The entry comes from Session("MyArrayList") at the index
    ''' selected in whichever list matches flag_type, and nothing happens unless the text differs
    ''' from the stored value.
    ''' </summary>
    Private Sub Command_save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command_save.Click
        Dim field_name, conc As String
        Dim set_clause, uniq_cont As String
        Dim doss_cl As dosie_class
        Dim i As Integer
        Dim suma As Object
        Dim account, sub_account, sql_part, uniq_part As Object
        Dim f_flag_400, f_flag_order, f_flag_611 As Boolean
        Dim doc_id, doc_nom As String
        Dim doc_date, tax_number, order_id, val_id As Object
        Dim dds_suma, dds_akciz, dds_basep As Double
        Dim dma_part As Guid
        Dim a_account As Guid
        Dim str_msg As String
        Dim doc_number As Integer
        Dim dds_base As Double
        Dim flag_dk As Integer
        Dim rejected As Boolean

        If Me.Session("flag_type") = 0 Then
            i = Me.Objectlist_Dokument_edit.SelectedIndex
            arr = Me.Session("MyArrayList")
            doss_cl = arr(i)
        Else
            i = Me.Objectlist_Field_edit.SelectedIndex
            arr = Me.Session("MyArrayList")
            doss_cl = arr(i)
        End If
        If doss_cl.Editable <> Editable.Text Then
            doss_cl.Editable = Editable.Text
            ' Keeps the label up to and including the first ":" and appends the new value:
            ' "Сума:12.00" edited to 15 becomes "Сума:15". With no ":" IndexOf gives -1, so the
            ' whole label becomes the value.
            doss_cl.TaskName = doss_cl.TaskName.Substring(0, doss_cl.TaskName.IndexOf(":") + 1) & Editable.Text
            field_name = doss_cl.Id
            conc = doss_cl.Editable
            ' Some fields are stored under another column: account resolves to a uniq_part through
            ' find_uniq_part, p1–p3 write the uniq_part guid kept in keyID, and name writes the
            ' uniq_cor guid kept in keyID.
            Select Case field_name
                Case "account"
                    uniq_part = altaNo.auto_sub.find_uniq_part(doss_cl.Editable, account, sub_account, sql_part)
                    field_name = "uniq_part"
                    conc = uniq_part.ToString
                Case "p1_id", "p2_id", "p3_id"
                    field_name = "uniq_part"
                    conc = keyID.Text
                Case "name"
                    field_name = "uniq_cor"
                    conc = keyID.Text

            End Select
            ' Types 1 and 2 build the same quoted N'' clause; any other type leaves set_clause
            ' empty.
            If doss_cl.Type = 1 Then
                set_clause = field_name & "=N'" & Replace(conc, "'", "''") & "'"
            ElseIf doss_cl.Type = 2 Then
                set_clause = field_name & "=N'" & Replace(conc, "'", "''") & "'"
            End If
            Dim key1 As String
            Dim key2 As Integer
            key1 = Me.Session("key1")
            key2 = Me.Session("key2")
            uniq_cont = Me.Session("uniq")
            If Me.Session("flag_type") = 0 Then
                ' Setting f_hron to 1 on a document goes through oschet and a parameterized update
                ' of several columns; any other field or value takes the plain update below.
                If field_name = "f_hron" Then
                    If CDbl(conc) = 1 Then
                        f_flag_400 = Me.Session("f_flag_400")
                        f_flag_order = Me.Session("f_flag_order")
                        f_flag_611 = Me.Session("f_flag_611")
                        myguid = TypeDescriptor.GetConverter(GetType(Guid)).ConvertFrom(key1)

                        doc_id = arr(1).Editable
                        doc_nom = arr(2).Editable


                        ' A numeric document number is zero-padded to ten digits for codes below
                        ' 300, so "123" becomes "0000000123".
                        If IsNumeric(doc_nom) = True Then
                            doc_number = doc_nom
                            If doc_id < 300 Then

                                doc_nom = doc_number.ToString("0000000000")
                            End If
                        End If
                        doc_date = arr(3).Editable
                        suma = arr(4).Editable
                        tax_number = arr(7).Editable
                        order_id = arr(9).Editable
                        val_id = arr(10).Editable

                        dds_suma = CDbl(arr(13).Editable)
                        dds_akciz = CDbl(arr(14).Editable)
                        dds_basep = CDbl(arr(15).Editable)
                        dds_base = CDbl(arr(16).Editable)
                        ' The values oschet checks are read from arr by their Documenti_bind
                        ' positions, so that layout must not change.
                        rejected = altaNo.cont_checkbox.oschet(f_flag_400, f_flag_order, f_flag_611, altaNo.auto_sub.f_flag_lang, doc_id, myguid, doc_nom, doc_date, order_id, tax_number, suma, dds_suma, dds_akciz, dds_basep, dds_base, flag_dk, a_account, dma_part, val_id, str_msg, 0)
                        If Not rejected Then

                            uniq_cont = "uniq_cont='{" & key1 & "}'"
                            Me.SQL = "Update contir set f_hron=@f_hron,doc_nom=@doc_nom,suma=@suma,dds_suma=@dds_suma,dds_akciz=@dds_akciz,dds_basep=@dds_basep,dds_base=@dds_base,flag_dk=@flag_dk,uniq_part=@uniq_part,dma_part=@dma_part where uniq_cont=@uniq_cont"
                            ' flag_dk, a_account and dma_part are sent as they stand after the
                            ' oschet call.
                            Comp.RunSql(Me.SQL, New SqlClient.SqlParameter("@f_hron", conc), New SqlClient.SqlParameter("@doc_nom", doc_nom), New SqlClient.SqlParameter("@suma", suma),
                                New SqlClient.SqlParameter("@dds_suma", dds_suma), New SqlClient.SqlParameter("@dds_akciz", dds_akciz), New SqlClient.SqlParameter("@dds_basep", dds_basep),
                                New SqlClient.SqlParameter("@dds_base", dds_base), New SqlClient.SqlParameter("@flag_dk", flag_dk), New SqlClient.SqlParameter("@uniq_part", a_account),
                                New SqlClient.SqlParameter("@dma_part", dma_part), New SqlClient.SqlParameter("@uniq_cont", key1))
                            If Comp.SQL <> Nothing Then
                                Beep()
                                Me.TextView_error.Text = Comp.SQL
                                Me.ActiveForm = Me.Form_error

                            ElseIf str_msg <> Nothing Then
                                Beep()
                                Me.TextView_inform.Text = str_msg
                                Me.ActiveForm = Me.Form_error_inform
                            Else
                                Dim SQL As String
                                SQL = "select uniq_cont as uniq,f_hron,doc_id,doc_nom,doc_date,suma,contir_date,note,tax_number,papka_id,order_id,val_id,fixing,suma_val,dds_suma,dds_akciz,dds_basep,dds_base,i_cert from contir where " & uniq_cont
                                Documenti_bind(SQL, 0, 2)
                            End If
                        Else
                            ' When oschet rejects the change with no message, no form is switched.
                            If str_msg <> Nothing Then
                                Beep()
                                Me.TextView_error.Text = str_msg
                                Me.ActiveForm = Me.Form_error
                            End If
                        End If

                    Else
                        uniq_cont = "uniq_cont='{" & key1 & "}'"
                        Me.SQL = "Update contir set " & set_clause & " where " & uniq_cont
                        Comp.RunSql(Me.SQL)
                        If Comp.SQL <> Nothing Then
                            Me.TextView_error.Text = Comp.SQL
                            Me.ActiveForm = Me.Form_error
                        Else
                            Dim SQL As String
                            SQL = "select uniq_cont as uniq,f_hron,doc_id,doc_nom,doc_date,suma,contir_date,note,tax_number,papka_id,order_id,val_id,fixing,suma_val,dds_suma,dds_akciz,dds_basep,dds_base,i_cert  from contir where " & uniq_cont
                            Documenti_bind(SQL, 0, 2)
                        End If

                    End If
                Else
                    uniq_cont = "uniq_cont='{" & key1 & "}'"
                    Me.SQL = "Update contir set " & set_clause & " where " & uniq_cont
                    Comp.RunSql(Me.SQL)
                    If Comp.SQL <> Nothing Then
                        Me.TextView_error.Text = Comp.SQL
                        Me.ActiveForm = Me.Form_error
                    Else
                        Dim SQL As String
                        SQL = "select uniq_cont as uniq,f_hron,doc_id,doc_nom,doc_date,suma,contir_date,note,tax_number,papka_id,order_id,val_id,fixing,suma_val,dds_suma,dds_akciz,dds_basep,dds_base,i_cert  from contir where " & uniq_cont
                        Documenti_bind(SQL, 0, 2)
                    End If
                End If

            ElseIf Me.Session("flag_type") = 2 Then
                uniq_cont = "uniq_chro='{" & key1 & "}'"
                Me.SQL = "Update chron set " & set_clause & " where " & uniq_cont
                Comp.RunSql(Me.SQL)
                If Comp.SQL <> Nothing Then
                    Me.TextView_error.Text = Comp.SQL
                    Me.ActiveForm = Me.Form_error
                Else
                    Dim SQL As String
                    SQL = "select * from chron_debit_kredit_internet where flag_dk=1 and " & uniq_cont
                    ' The debit view is rebound with the same uniq_chro condition, so the list
                    ' then shows the edited line.
                    Hron_bind(SQL, 2)
                    Me.ActiveForm = Me.Field_edit
                End If

            ElseIf Me.Session("flag_type") = 1 Then
                If field_name = "kredit_mat" Then
                    ' A nonzero credit quantity is checked through check_uniq against the entry
                    ' two places later, which in Hron_bind's layout is uniq_part.
                    If doss_cl.Editable <> 0 Then
                        Dim lot_item As dosie_class
                        lot_item = arr(i + 2)
                        Dim kredit As Single
                        Dim check_msg As String
                        kredit = altaNo.document_sub.check_uniq(lot_item.Editable, Me.Session("uniq_cont"), doss_cl.Editable, check_msg)
                        If check_msg <> Nothing Then
                            set_clause = set_clause & ",kredit=" & kredit
                            uniq_cont = "uniq_chro='{" & key1 & "}'"
                            Me.SQL = "Update chron set " & set_clause & " where " & uniq_cont
                            ' When check_uniq returns a message, the update including the computed
                            ' kredit is not run here. It is parked in Session("sql_text"), and
                            ' Command_continue_Click executes it once the user confirms from the
                            ' inform form; Command_cancel_Click drops it.
                            Me.Session("sql_text") = Me.SQL
                            'here pop-up windows with sql-instruction for inserting kredit
                            Me.TextView_inform.Text = check_msg
                            Me.ActiveForm = Me.Form_error_inform
                            Exit Sub

                        End If

                    End If

                End If

                uniq_cont = "uniq_chro='{" & key1 & "}'"
                Me.SQL = "Update chron set " & set_clause & " where " & uniq_cont
                Comp.RunSql(Me.SQL)
                If Comp.SQL <> Nothing Then
                    Me.TextView_error.Text = Comp.SQL
                    Me.ActiveForm = Me.Form_error
                Else
                    Dim SQL As String
                    SQL = "select * from chron_debit_kredit_internet where flag_dk=0 and " & uniq_cont
                    Hron_bind(SQL, 1)
                    Me.ActiveForm = Me.Field_edit
                End If
            Else
                Me.ActiveForm = Me.Field_edit
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the pick list for the field named in NomId. Each choice keeps a display label, a
    ''' value and a key, and for p1_id, p2_id, p3_id and name the key is the guid that
    ''' Command_save_Click later writes through keyID.
    ''' </summary>
    Private Sub Command_select_from_nomen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command_select_from_nomen.Click
        Dim flag_select As Integer
        flag_select = 0
        Dim f_field As String
        Dim strSQL As String
        Dim sql_all As String
        Dim account, sub_account As String
        Dim rdr1 As SqlClient.SqlDataReader
        Dim account_num, m, n As String
        Dim k As Integer
        f_field = NomId.Text
        arr_nomen = New ArrayList
        If f_field = "doc_id" Then
            strSQL = "SELECT des , doc_id from doctype"
            Comp.SQL = strSQL
            rdr1 = Comp.Populate_SqlDataReader()
            If rdr1.HasRows Then
                Do While rdr1.Read
                    arr_nomen.Add(New dosie_class("doc_id", "О-е:" & rdr1.GetSqlString(0).ToString, rdr1.GetSqlInt16(1).ToString, 2, rdr1.GetSqlInt16(1).ToString, 0))
                Loop
            End If
            rdr1.Close()
            flag_select = 1
        ElseIf f_field = "order_id" Then
            strSQL = "SELECT des,order_id from orders"
            Comp.SQL = strSQL
            rdr1 = Comp.Populate_SqlDataReader()
            If rdr1.HasRows Then
                Do While rdr1.Read
                    arr_nomen.Add(New dosie_class("order_id", "О-е:" & rdr1.GetSqlString(0).ToString, rdr1.GetSqlString(1).ToString, 1, rdr1.GetSqlString(1).ToString, 0))
                Loop
            End If
            rdr1.Close()
            flag_select = 1

        ElseIf f_field = "papka_id" Then
            strSQL = "SELECT des,papka_id  from papki"
            Comp.SQL = strSQL
            rdr1 = Comp.Populate_SqlDataReader()
            If rdr1.HasRows Then
                Do While rdr1.Read
                    arr_nomen.Add(New dosie_class("papka_id", "О-е:" & rdr1.GetSqlString(0).ToString, rdr1.GetByte(1).ToString, 2, rdr1.GetByte(1).ToString, 0))
                Loop
            End If
            rdr1.Close()
            flag_select = 1
        ElseIf f_field = "tax_number" Then
            strSQL = "select name  ,tax_number from company"
            Comp.SQL = strSQL
            rdr1 = Comp.Populate_SqlDataReader()
            If rdr1.HasRows Then
                Do While rdr1.Read
                    arr_nomen.Add(New dosie_class("tax_number", "О-е:" & rdr1.GetSqlString(0).ToString, rdr1.GetSqlString(1).ToString, 1, rdr1.GetSqlString(1).ToString, 0))
                Loop
            End If
            rdr1.Close()
            flag_select = 1
        ElseIf f_field = "note" Then
            strSQL = "select des, des from notes"
            Comp.SQL = strSQL
            rdr1 = Comp.Populate_SqlDataReader()
            If rdr1.HasRows Then
                Do While rdr1.Read
                    arr_nomen.Add(New dosie_class("des", "О-е:" & rdr1.GetSqlString(0).ToString, rdr1.GetSqlString(1).ToString, 1, rdr1.GetSqlString(1).ToString, 0))
                Loop
            End If
            rdr1.Close()
            flag_select = 1
        ElseIf f_field = "account" Then
            strSQL = "SELECT distinct (str(account,3)+str(sub_account,3)+des) as account,(str(account,3)+str(sub_account,3)) as account_num  FROM account_account_partidi ORDER BY account"
            Comp.SQL = strSQL
            rdr1 = Comp.Populate_SqlDataReader()
            If rdr1.HasRows Then
                Do While rdr1.Read
                    arr_nomen.Add(New dosie_class("account", rdr1.GetSqlString(0).ToString, rdr1.GetSqlString(1).ToString, 1, rdr1.GetSqlString(1).ToString, 0))
                Loop
            End If
            rdr1.Close()
            flag_select = 1
        ElseIf f_field = "p1_id" Then
            arr = Me.Session("MyArrayList")
            k = Objectlist_Field_edit.SelectedIndex
            account_num = arr(k - 1).editable
            ' The account entry holds str(account,3)+str(sub_account,3), so the first three
            ' characters are the account and the rest the sub-account: "411  2" splits into "411"
            ' and "  2".
            account = account_num.Substring(0, 3)
            sub_account = account_num.Substring(3)
            sql_all = "account=N'" & Replace(account, "'", "''") & "' and sub_account=N'" & Replace(sub_account, "'", "''") & "' ORDER BY p1_id"
            strSQL = "SELECT p1_id,uniq_part FROM account_account_partidi where " & sql_all
            Comp.SQL = strSQL
            rdr1 = Comp.Populate_SqlDataReader()
            If rdr1.HasRows Then
                Do While rdr1.Read
                    arr_nomen.Add(New dosie_class("p1_id", rdr1.GetSqlString(0).ToString, rdr1.GetSqlGuid(1).ToString, 1, rdr1.GetSqlGuid(1).ToString, 0))
                Loop
            End If
            rdr1.Close()
            flag_select = 1
        ElseIf f_field = "p2_id" Then
            arr = Me.Session("MyArrayList")
            k = Objectlist_Field_edit.SelectedIndex
            ' For p2_id the account sits two entries before the selected field and p1_id one
            ' before, following Hron_bind's eight-entry layout; p3_id reaches three back.
            m = arr(k - 2).editable
            account = m.Substring(0, 3)
            sub_account = m.Substring(3)
            n = arr(k - 1).editable
            sql_all = "account=N'" & Replace(account, "'", "''") & "' and sub_account=N'" & Replace(sub_account, "'", "''") & "' and p1_id=N'" & Replace(n, "'", "''") & "' ORDER BY p2_id"
            strSQL = "SELECT p2_id,uniq_part FROM account_account_partidi where " & sql_all
            Comp.SQL = strSQL
            rdr1 = Comp.Populate_SqlDataReader()
            If rdr1.HasRows Then
                Do While rdr1.Read
                    arr_nomen.Add(New dosie_class("p1_id", rdr1.GetSqlString(0).ToString, rdr1.GetSqlGuid(1).ToString, 1, rdr1.GetSqlGuid(1).ToString, 0))
                Loop
            End If
            rdr1.Close()
            flag_select = 1

        ElseIf f_field = "p3_id" Then
            arr = Me.Session("MyArrayList")
            k = Objectlist_Field_edit.SelectedIndex
            account_num = arr(k - 3).editable
            account = account_num.Substring(0, 3)
            sub_account = account_num.Substring(3)
            m = arr(k - 2).editable
            n = arr(k - 1).editable
            sql_all = "account=N'" & Replace(account, "'", "''") & "' and sub_account=N'" & Replace(sub_account, "'", "''") & "' and p1_id=N'" & Replace(m, "'", "''") & "' and p2_id=N'" & Replace(n, "'", "''") & "' ORDER BY p3_id"
            strSQL = "SELECT p3_id,uniq_part FROM account_account_partidi where " & sql_all
            Comp.SQL = strSQL
            rdr1 = Comp.Populate_SqlDataReader()
            If rdr1.HasRows Then
                Do While rdr1.Read
                    arr_nomen.Add(New dosie_class("p1_id", rdr1.GetSqlString(0).ToString, rdr1.GetSqlGuid(1).ToString, 1, rdr1.GetSqlGuid(1).ToString, 0))
                Loop
            End If
            rdr1.Close()
            flag_select = 1
        ElseIf f_field = "name" Then
            arr = Me.Session("MyArrayList")
            k = Objectlist_Field_edit.SelectedIndex
            ' name is six entries after account in Hron_bind's layout, hence k - 6.
            account_num = arr(k - 6).editable
            account = account_num.Substring(0, 3)
            sub_account = account_num.Substring(3)
            strSQL = "SELECT ((str(i_cert))+substring(name,1,5)+doc_nom +(str(balance)))as name,uniq_cor FROM contir_chron_40_sdelka where account=N'" & Replace(account, "'", "''") & "' AND sub_account=N'" & Replace(sub_account, "'", "''") & "'"
            Comp.SQL = strSQL
            rdr1 = Comp.Populate_SqlDataReader()
            If rdr1.HasRows Then
                Do While rdr1.Read
                    arr_nomen.Add(New dosie_class("name", rdr1.GetSqlString(0).ToString, rdr1.GetSqlString(0).ToString, 1, rdr1.GetSqlGuid(1).ToString, 0))
                Loop
            End If
            rdr1.Close()
            flag_select = 1
        End If

        ' Only the fields listed above set flag_select, so any other field ends on the error form
        ' instead of an empty list.
        If flag_select = 1 Then
            Me.Session("MyArrayNomenList") = arr_nomen
            ObjectList_Nomen.DataSource = arr_nomen
            ObjectList_Nomen.LabelField = "TaskName"
            Me.ObjectList_Nomen.DataBind()
            Me.ActiveForm = Me.Select_nomen

        Else
            Me.TextView_error.Text = "There is no choice for this field!"
            Me.ActiveForm = Me.Form_error
        End If
    End Sub
    ''' <summary>
    ''' For p-fields the box shows the label text while keyID keeps the uniq_part guid.
    ''' Session("field") = "doc_id" means the list was opened by Command_doc_id_Click from the add
    ''' form, so the chosen code goes back there.
    ''' </summary>
    Public Sub ObjectList_Select_Nomen_Click(ByVal sender As Object, ByVal e As System.Web.UI.MobileControls.ObjectListCommandEventArgs)
        Dim i As Integer
        If e.CommandName = "Select" Then
            i = ObjectList_Nomen.SelectedIndex
            If Me.Session("field") = "edit" Then
                If e.ListItem("id") = "p1_id" Or e.ListItem("id") = "p2_id" Or e.ListItem("id") = "p3_id" Then
                    keyID.Text = e.ListItem("key1").ToString()
                    Editable.Text = e.ListItem("TaskName").ToString()
                Else
                    keyID.Text = e.ListItem("key1").ToString()
                    Editable.Text = e.ListItem("Editable").ToString()
                End If
                Me.ActiveForm = Me.Field_edit_item
            ElseIf Me.Session("field") = "doc_id" Then
                TextBox_doc_id.Text = e.ListItem("c_code").ToString()
                Me.ActiveForm = Me.Spisak_add
            End If
        Else
            Me.ActiveForm = Me.Field_edit_item
        End If
    End Sub
    Protected Sub Calendar_add__SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim i As Integer
        i = ObjectList_Nomen.SelectedIndex
        If Me.Session("field") = "doc_date" Then
        ElseIf Me.Session("field") = "contir_date" Then
        End If
    End Sub
    ''' <summary>
    ''' Loads the posting lines of a document into arr, eight entries per line, and shows them on
    ''' Field_edit. Columns are read by position: 0 debit, 1 credit, 2 and 3 the quantities, 4 the
    ''' side flag, 6 uniq_part, 8 the line key, 9 account, 10–12 analytics, 14 counterpart.
    ''' </summary>
    Public Function Hron_bind(ByVal commandText As Object, ByVal f_type As Object)
        Dim field As Integer
        Me.Session("flag_type") = f_type

        Comp.SQL = commandText
        Dim rdr As SqlClient.SqlDataReader
        ' Execute the command
        rdr = Comp.Populate_SqlDataReader()

        ' Display the data from each row
        If rdr.HasRows Then
            arr = New ArrayList
            Do While rdr.Read
                arr.Add(New dosie_class("account", "СМЕТКА:" & rdr.GetString(9), rdr.GetString(9), 1, rdr.GetSqlGuid(8).ToString, 0))
                If IsDBNull(rdr.Item(10)) Then
                    arr.Add(New dosie_class("p1_id", "ан1:", "", 1, rdr.GetSqlGuid(8).ToString, 0))
                Else
                    arr.Add(New dosie_class("p1_id", "ан1:" & rdr.GetString(10), rdr.GetString(10), 1, rdr.GetSqlGuid(8).ToString, 0))
                End If
                If IsDBNull(rdr.Item(11)) Then

                    arr.Add(New dosie_class("p2_id", "ан2:", "", 1, rdr.GetSqlGuid(8).ToString, 0))

                Else
                    arr.Add(New dosie_class("p2_id", "ан2:" & rdr.GetString(11), rdr.GetString(11), 1, rdr.GetSqlGuid(8).ToString, 0))
                End If
                If IsDBNull(rdr.Item(12)) Then
                    arr.Add(New dosie_class("p3_id", "ан3:", "", 1, rdr.GetSqlGuid(8).ToString, 0))
                Else
                    arr.Add(New dosie_class("p3_id", "ан3:" & rdr.GetString(12), rdr.GetString(12), 1, rdr.GetSqlGuid(8).ToString, 0))
                End If
                ' Column 4 set to 1 shows the debit amount and quantity; any other value shows the
                ' credit pair, so each line contributes exactly one amount and one quantity.
                field = rdr.GetSqlByte(4).Value
                If field = 1 Then
                    arr.Add(New dosie_class("debit", "сума:" & rdr.GetDecimal(0).ToString("f"), rdr.GetDecimal(0).ToString("f"), 2, rdr.GetSqlGuid(8).ToString, 0))
                    arr.Add(New dosie_class("debit_mat", "к-во:" & rdr.GetSqlDouble(2).ToString(), rdr.GetSqlDouble(2).ToString(), 1, rdr.GetSqlGuid(8).ToString, 0))
                Else
                    arr.Add(New dosie_class("kredit", "сума:" & rdr.GetDecimal(1).ToString("f"), rdr.GetDecimal(1).ToString("f"), 2, rdr.GetSqlGuid(8).ToString, 0))
                    arr.Add(New dosie_class("kredit_mat", "к-во:" & rdr.GetSqlDouble(3).ToString(), rdr.GetSqlDouble(3).ToString(), 1, rdr.GetSqlGuid(8).ToString, 0))
                End If

                If IsDBNull(rdr.Item(14)) Then
                    arr.Add(New dosie_class("name", "Контр.:", "", 1, rdr.GetSqlGuid(8).ToString, 0))
                Else
                    arr.Add(New dosie_class("name", "Контр.:" & rdr.GetString(14), rdr.GetString(14), 1, rdr.GetSqlGuid(8).ToString, 0))
                End If
                arr.Add(New dosie_class("uniq_part", "uniq_part:" & rdr.GetSqlGuid(6).ToString, rdr.GetSqlGuid(6).ToString, 1, rdr.GetSqlGuid(8).ToString, 0))
            Loop
        Else
            ' With no lines the user goes straight to Field_add, and arr and
            ' Session("MyArrayList") keep their previous contents; the function returns 1 here and
            ' Nothing otherwise, and callers ignore it.
            Me.ActiveForm = Me.Field_add
            Hron_bind = 1
            rdr.Close()
            Exit Function
        End If
        rdr.Close()

        ' The list goes into Session because the edit, select and save handlers run on later
        ' postbacks and read it back from there.
        Session("MyArrayList") = arr
        Objectlist_field_edit.DataSource = arr
        Objectlist_field_edit.LabelField = "TaskName"
        Objectlist_field_edit.DataBind()
        Me.Session("flag_type") = f_type
        Me.ActiveForm = Me.Field_edit
    End Function
    ''' <summary>
    ''' Loads a document into arr as eighteen field entries and binds them to
    ''' Objectlist_Dokument_edit. f_list selects the view: 0 commands, 1 details, 2 list, all on
    ''' Dokument_edit; 3 shows a list but leaves the active form to the caller.
    ''' </summary>
    Public Function Documenti_bind(ByVal commandText As Object, ByVal f_type As Object, ByVal f_list As Object)
        Dim dss As String
        Me.Session("flag_type") = f_type
        Comp.SQL = commandText
        Dim rdr As SqlClient.SqlDataReader
        ' Execute the command
        rdr = Comp.Populate_SqlDataReader()

        ' Display the data from each row
        If rdr.HasRows Then
            arr = New ArrayList

            Do While rdr.Read
                ' A checkbox is shown as a text marker, while the stored value stays "True" or
                ' "False" from SqlBoolean.
                If rdr.GetSqlBoolean(1).Value = True Then
                    dss = "...CHECKED..."
                Else
                    dss = "..UNCHECKED.."
                End If
                arr.Add(New dosie_class("f_hron", dss, rdr.GetSqlBoolean(1).ToString, 1, rdr.GetSqlGuid(0).ToString, 0))
                arr.Add(New dosie_class("doc_id", "Код:" & rdr.GetSqlInt16(2).ToString(), rdr.GetSqlInt16(2).ToString(), 1, rdr.GetSqlGuid(0).ToString, 0))
                If IsDBNull(rdr.Item(3)) Then
                    arr.Add(New dosie_class("doc_nom", "No:", "", 1, rdr.GetSqlGuid(0).ToString, 0))
                Else
                    arr.Add(New dosie_class("doc_nom", "No:" & rdr.GetString(3), rdr.GetString(3), 1, rdr.GetSqlGuid(0).ToString, 0))
                End If
                If IsDBNull(rdr.Item(4)) Then
                    arr.Add(New dosie_class("doc_date", "Дата:", "", 1, rdr.GetSqlGuid(0).ToString, 0))
                Else
                    ' ToString("d") uses the culture set in Page_Load, giving day and month with
                    ' "." between them.
                    arr.Add(New dosie_class("doc_date", "Дата:" & rdr.GetDateTime(4).ToString("d"), rdr.GetDateTime(4).ToString("d"), 1, rdr.GetSqlGuid(0).ToString, 0))
                End If

                arr.Add(New dosie_class("suma", "Сума:" & rdr.GetDecimal(5).ToString("f"), rdr.GetDecimal(5).ToString("f"), 2, rdr.GetSqlGuid(0).ToString, 0))
                arr.Add(New dosie_class("contir_date", "Дкон:" & rdr.GetDateTime(6).ToString("d"), rdr.GetDateTime(6).ToString("d"), 1, rdr.GetSqlGuid(0).ToString, 0))
                If IsDBNull(rdr.Item(7)) Then
                    arr.Add(New dosie_class("note", "О-е:", "", 1, rdr.GetSqlGuid(0).ToString, 0))
                Else
                    arr.Add(New dosie_class("note", "О-е:" & rdr.GetString(7).ToString(), rdr.GetString(7).ToString(), 1, rdr.GetSqlGuid(0).ToString, 0))
                End If
                arr.Add(New dosie_class("tax_number", "ДН:" & rdr.GetString(8), rdr.GetString(8), 1, rdr.GetSqlGuid(0).ToString, 0))
                arr.Add(New dosie_class("papka_id", "Папка:" & rdr.GetByte(9).ToString(), rdr.GetByte(9).ToString(), 1, rdr.GetSqlGuid(0).ToString, 0))
                arr.Add(New dosie_class("order_id", "Пор.:" & rdr.GetString(10).ToString(), rdr.GetString(10).ToString(), 1, rdr.GetSqlGuid(0).ToString, 0))
                arr.Add(New dosie_class("val_id", "Валута:" & rdr.GetString(11).ToString(), rdr.GetString(11).ToString(), 2, rdr.GetSqlGuid(0).ToString, 0))
                arr.Add(New dosie_class("fixing", "Фиксинг:" & rdr.GetFloat(12).ToString(), rdr.GetFloat(12).ToString(), 2, rdr.GetSqlGuid(0).ToString, 0))
                arr.Add(New dosie_class("suma_val", "В.сума:" & rdr.GetDecimal(13).ToString("f"), rdr.GetDecimal(13).ToString("f"), 2, rdr.GetSqlGuid(0).ToString, 0))
                arr.Add(New dosie_class("dds_suma", "ДДС:" & rdr.GetDecimal(14).ToString("f"), rdr.GetDecimal(14).ToString("f"), 2, rdr.GetSqlGuid(0).ToString, 0))
                arr.Add(New dosie_class("dds_akciz", "Акциз:" & rdr.GetDecimal(15).ToString("f"), rdr.GetDecimal(15).ToString("f"), 2, rdr.GetSqlGuid(0).ToString, 0))
                arr.Add(New dosie_class("dds_basep", "ДДСЧК:" & rdr.GetDecimal(16).ToString("f"), rdr.GetDecimal(16).ToString("f"), 2, rdr.GetSqlGuid(0).ToString, 0))
                arr.Add(New dosie_class("dds_base", "ДДСбаза:" & rdr.GetDecimal(17).ToString("f"), rdr.GetDecimal(17).ToString("f"), 2, rdr.GetSqlGuid(0).ToString, 0))
                arr.Add(New dosie_class("i_cert", "Рег.No:" & rdr.GetSqlInt32(18).ToString(), rdr.GetSqlInt32(18).ToString(), 2, rdr.GetSqlGuid(0).ToString, 0))

            Loop
        Else
            ' When the document is not found, the add form opens and arr keeps whatever it held
            ' before.
            Me.ActiveForm = Me.Spisak_add
            rdr.Close()
            Exit Function
        End If
        rdr.Close()
        Session("MyArrayList") = arr
        Objectlist_Dokument_edit.DataSource = arr
        Objectlist_Dokument_edit.LabelField = "TaskName"
        Objectlist_Dokument_edit.DataBind()
        Me.Session("flag_type") = f_type
        If f_list = 0 Then
            Objectlist_Dokument_edit.ViewMode = System.Web.UI.MobileControls.ObjectListViewMode.Commands
            Me.ActiveForm = Dokument_edit
        ElseIf f_list = 1 Then
            Objectlist_Dokument_edit.ViewMode = System.Web.UI.MobileControls.ObjectListViewMode.Details
            Me.ActiveForm = Dokument_edit
        ElseIf f_list = 2 Then
            Objectlist_Dokument_edit.ViewMode = System.Web.UI.MobileControls.ObjectListViewMode.List
            Me.ActiveForm = Dokument_edit
        ElseIf f_list = 3 Then
            Objectlist_Dokument_edit.ViewMode = System.Web.UI.MobileControls.ObjectListViewMode.List
        End If

    End Function
    Public Sub SelectCommand(ByVal sender As Object, ByVal e As System.Web.UI.MobileControls.ObjectListCommandEventArgs)
    End Sub
    ''' <summary>
    ''' Fills the nomenclature list with the absolute item numbers for the requested slice:
    ''' ItemIndex 20 and ItemCount 10 give 20 to 29. The loop reuses i, so the value read from
    ''' LastPage is overwritten.
    ''' </summary>
    Public Sub loadNow(ByVal sender As Object, ByVal e As System.Web.UI.MobileControls.LoadItemsEventArgs)
        ObjectList_Nomen.Items.Clear()
        Dim items As ArrayList
        items = New ArrayList
        Dim i, n, k As Integer
        i = ObjectList_Nomen.LastPage
        k = 0
        n = e.ItemCount
        For i = k To n - 1
            items.Add(e.ItemIndex + i)

        Next i
        ObjectList_Nomen.DataSource = items
        ObjectList_Nomen.DataBind()
    End Sub
    ''' <summary>
    ''' Opens the pick list for a document code from the add form. Setting Session("field") to
    ''' "doc_id" tells the select handler to return to Spisak_add.
    ''' </summary>
    Private Sub Command_doc_id_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command_doc_id.Click
        ObjectList_Nomen.DataSource = GetNomenData("doc_id")
        ObjectList_Nomen.LabelField = "c_name"
        Me.ObjectList_Nomen.DataBind()
        Me.Session("field") = "doc_id"
        Me.ActiveForm = Me.Select_nomen
    End Sub
    Private Sub Command_save_doc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command_save_doc.Click
        Dim SQL, uniq_cont As String
        Dim str_value As String
        ' The new row's key is made here so the document can be opened straight after the insert
        ' without searching for it.
        uniq_cont = System.Guid.NewGuid.ToString()
        ' The insert carries only the code, the shared t_date_e date and the key; every other
        ' field is then filled in through the edit list.
        str_value = " Values('" & Replace(TextBox_doc_id.Text, "'", "''") & "','" & altaNo.auto_sub.t_date_e & "','" & uniq_cont & "')"
        SQL = "insert into contir (doc_id,contir_date,uniq_cont) "
        SQL &= str_value
        Comp.RunSql(SQL)
        If Comp.SQL <> Nothing Then
            Me.TextView_error.Text = Comp.SQL
            Me.ActiveForm = Me.Form_error
        Else

            uniq_cont = "uniq_cont='{" & uniq_cont & "}'"
            Dim strsql As String
            strsql = "select uniq_cont as uniq,f_hron,doc_id,doc_nom,doc_date,suma,contir_date,note,tax_number,papka_id,order_id,val_id,fixing,suma_val,dds_suma,dds_akciz,dds_basep,dds_base,i_cert  from contir where " & uniq_cont
            Documenti_bind(strsql, 0, 2)

        End If

    End Sub
    Private Sub Command_field_add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command_field_add.Click
        Dim commandText, uniq_cont, selwhere As String
        Dim flag_dk As Short
        uniq_cont = Me.Session("uniq_cont")
        ' Turns the list type back into a side: flag_type 2 gives flag_dk 1 (debit) and 1 gives 0
        ' (credit). flag_type 0 gives -1, which the check below skips.
        flag_dk = Me.Session("flag_type") - 1

        If flag_dk = 0 Or flag_dk = 1 Then
            commandText = "exec chron_insert_mobile '" & uniq_cont & "',N'" & Replace(TextBox_account.Text, "'", "''") & "',N'" & Replace(TextBox_sub_account.Text, "'", "''") & "'," & flag_dk
            Comp.RunSql(commandText)
            If Comp.SQL <> Nothing Then
                Me.TextView_error.Text = Comp.SQL
                Me.ActiveForm = Me.Form_error
            Else
                selwhere = "uniq_cont='{" & Me.Session("uniq_cont") & "}'"
                commandText = "select * from chron_debit_kredit_internet where flag_dk=" & flag_dk & " and " & selwhere
                ' Rebinding with flag_dk + 1 restores the same flag_type, so the new line appears
                ' in the list it was added from.
                Hron_bind(commandText, flag_dk + 1)
            End If
        End If
    End Sub
    Public Sub Spisak_Paginated(ByVal sender As Object, ByVal e As System.EventArgs)
        'This Event fires when you go to the next page in the form
        'This code simply sets a session to store the last visited page
        Me.Session("current_page") = Spisak.PageCount
    End Sub
    ''' <summary>
    ''' Chooses which document types may be linked, from the current document's code in arr(1):
    ''' below 199 gives 1, below 299 gives 2, otherwise 0. For example 150 gives 1, 199 gives 2, 300
    ''' gives 0. Documenti_bind must have filled arr first.
    ''' </summary>
    Public Function Bind_conn_doc_object() As SqlClient.SqlDataReader
        Dim c_sql As String
        Dim s_doc_id As Short
        Dim doc_par As Object
        s_doc_id = arr(1).Editable
        If s_doc_id < 199 Then
            doc_par = 1
        ElseIf s_doc_id < 299 Then
            doc_par = 2
        Else
            doc_par = 0
        End If
        c_sql = "select (str(doc_id)+des) as c_name , doc_id,dds_smetka , doc_par ,doc_type FROM doctype where doc_par=" & doc_par
        Comp.SQL = c_sql
        Bind_conn_doc_object = Comp.Populate_SqlDataReader()
    End Function
    ''' <summary>
    ''' Creates the linked postings for the chosen document type. The paid document's values come
    ''' from arr in Session at Documenti_bind's positions, and the result message is always shown on
    ''' the error form.
    ''' </summary>
    Public Sub conn_doc_object_Click(ByVal sender As Object, ByVal e As System.Web.UI.MobileControls.ObjectListCommandEventArgs)

        Dim i As Integer
        Dim f_dk As Object
        Dim dds_sm, doc_p, doc_id, doc_type As String
        Dim paid_doc_id, paid_doc_nom, paid_doc_date, paid_val_id, paid_suma As Object
        Dim tt_date, pay_suma, uniq_cont, str_msg As Object
        myguid = TypeDescriptor.GetConverter(GetType(Guid)).ConvertFrom(Me.Session("uniq_cont"))
        Me.Session("uniq_cont_new") = myguid
        arr = Me.Session("MyArrayList")
        paid_doc_id = arr(1).Editable
        paid_doc_nom = arr(2).Editable
        paid_doc_date = arr(3).Editable
        paid_suma = arr(4).Editable
        paid_val_id = arr(10).Editable
        i = conn_doc_ObjectList.SelectedIndex
        doc_id = e.ListItem("doc_id").ToString
        dds_sm = e.ListItem("dds_smetka").ToString
        doc_p = e.ListItem("doc_par").ToString
        doc_type = e.ListItem("doc_type").ToString

        If e.CommandName = "Select" Then

            ' Codes below 199 post on side 0 and below 299 on side 1; higher codes leave f_dk
            ' unset.
            If paid_doc_id < 199 Then
                f_dk = 0
            ElseIf paid_doc_id < 299 Then
                f_dk = 1
            End If
            tt_date = CStr(Me.Session("t_date"))
            uniq_cont = Me.Session("uniq_cont_new")
            ' Without a VAT account the net amount is used: code 110 pays the full sum, paid code
            ' 210 pays sum / 1.2 (120 gives 100), and other types pay net unless doc_type is 3 or
            ' 4.
            If dds_sm = "False" Then
                If doc_id = 110 Then
                    pay_suma = paid_suma
                ElseIf paid_doc_id = 210 Then
                    pay_suma = Math.Round(paid_suma / 1.2, 2)
                Else
                    If doc_type <> 3 And doc_type <> 4 Then
                        pay_suma = Math.Round(paid_suma / 1.2, 2)
                    Else
                        pay_suma = paid_suma
                    End If
                End If
                ' doc_type 0 goes through con_cont_611; every other type goes through con_cont.
                If doc_type <> 0 Then
                    altaNo.cont_subroutine.con_cont(paid_doc_id, paid_doc_nom, paid_doc_date, paid_val_id, myguid, pay_suma, doc_id, f_dk, tt_date, uniq_cont, str_msg)
                Else
                    altaNo.cont_subroutine.con_cont_611(paid_doc_id, paid_doc_nom, paid_doc_date, paid_val_id, myguid, pay_suma, doc_id, f_dk, tt_date, uniq_cont, str_msg)
                End If
            Else
                Dim vat_suma As Object
                ' With a VAT account only the VAT share is posted: 120 minus round(120 / 1.2, 2)
                ' gives 20.
                vat_suma = paid_suma - Math.Round(paid_suma / 1.2, 2)
                altaNo.cont_subroutine.con_cont(paid_doc_id, paid_doc_nom, paid_doc_date, paid_val_id, myguid, vat_suma, doc_id, f_dk, tt_date, uniq_cont, str_msg)
            End If
            Me.TextView_error.Text = str_msg
            Me.ActiveForm = Me.Form_error
        ElseIf e.CommandName = "Back" Then
            Me.ObjectList_Spisak.ViewMode = System.Web.UI.MobileControls.ObjectListViewMode.Commands
            Me.ActiveForm = Me.Spisak

        End If
    End Sub
    ''' <summary>
    ''' Resumes after the inform form. For a document it just reopens it; for posting lines it runs
    ''' the update parked in Session("sql_text") by Command_save_Click and rebinds the credit list,
    ''' because only the credit-quantity check parks a statement.
    ''' </summary>
    Private Sub Command_continue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command_continue.Click
        If Me.Session("flag_type") = 0 Then
            Dim SQL As String
            Dim cont_where As Object
            Dim key1 As Object
            key1 = Me.Session("key1")
            cont_where = "uniq_cont='{" & key1 & "}'"
            SQL = "select uniq_cont as uniq,f_hron,doc_id,doc_nom,doc_date,suma,contir_date,note,tax_number,papka_id,order_id,val_id,fixing,suma_val,dds_suma,dds_akciz,dds_basep,dds_base,i_cert from contir where " & cont_where
            Documenti_bind(SQL, 0, 2)

        Else
            Me.SQL = Me.Session("sql_text")
            Comp.RunSql(Me.SQL)
            If Comp.SQL <> Nothing Then
                Me.TextView_error.Text = Comp.SQL
                Me.ActiveForm = Me.Form_error
            Else
                Dim cont_where As Object
                Dim SQL As String
                cont_where = "uniq_cont='{" & Me.Session("uniq_cont") & "}'"
                SQL = "select * from chron_debit_kredit_internet where flag_dk=0 and " & cont_where
                Hron_bind(SQL, 1)
                Me.ActiveForm = Me.Field_edit
            End If

        End If
    End Sub
    Private Sub Command_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command_cancel.Click
        ' Cancel discards any parked statement by simply returning to the edit form that matches
        ' flag_type.
        If Me.Session("flag_type") = 0 Then
            Me.ActiveForm = Me.Dokument_edit
        Else
            Me.ActiveForm = Me.Field_edit
        End If
    End Sub
End Class
