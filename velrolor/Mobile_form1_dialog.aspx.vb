' Lets a mobile user pick one of three ledger reports, build a filter for it, then run it and read
' the result as a flat text list. All state lives in Session: vedomost_type (0, 1 or 2) selects
' the report, and start_date, end_date, account, sub_account, p1_id to p3_id and tax_number hold
' the filter values. A report button calls Filter_bind to list the fields. Picking a field opens
' Field_edit_item, where the value is typed, taken from the calendar or chosen from a lookup list,
' and Command_filter_Click saves it back to Session. Command1_Click then runs one of three
' binders, and each one flattens every result row into dosie_class entries shown in
' List_oborotna_c.
Imports System.Globalization
Imports System.Threading

Public Class Mobile_form1_dialog
    Inherits System.Web.UI.MobileControls.MobilePage
    Implements System.Web.SessionState.IRequiresSessionState

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Protected WithEvents Form1 As System.Web.UI.MobileControls.Form

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Starts with the configured value, but Page_Load replaces it on every request before Comp is
    ''' created, so the configured value is never the one used for queries.
    ''' </summary>
    Public ConnectionString = System.Configuration.ConfigurationSettings.AppSettings("connectionString_a1")
    ''' <summary>
    ''' Shared query helper: callers set its SQL text, then call Populate_dataset or
    ''' Populate_SqlDataReader. It is rebuilt on each Page_Load, so it holds no state between
    ''' requests.
    ''' </summary>
    Private Comp As sql.SQLClass
    Private SQL As String
    ''' <summary>
    ''' Rebuilt by Filter_bind and by the three report binders. Each entry becomes one line of the
    ''' list it is bound to, so one database row spans several lines.
    ''' </summary>
    Public arr As ArrayList
    Public flag_type As Int16
    Public m_egn 'приема или дава
    ''' <summary>
    ''' Culture settings are per thread and per request, so they must be set on every load before
    ''' any value is turned into text. They control how Cal.SelectedDate and the money values
    ''' appear.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Пще ъчреме формата за дата тъй, какъто е зададен в уеб.конфига
        Thread.CurrentThread.CurrentCulture = CultureInfo.CreateSpecificCulture("bg-BG")
        'Пще ъчреме позицията на дробната част, тъй, какъто е зададена в уеб.конфига
        Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator = "."
        Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalSeparator = "."
        Thread.CurrentThread.CurrentCulture.NumberFormat.NumberGroupSeparator = ""
        ' The "/" in this pattern stands for DateSeparator, so short dates come out as
        ' month.day.year joined by dots rather than slashes.
        Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortDatePattern = "MM/dd/yyyy"
        Thread.CurrentThread.CurrentCulture.DateTimeFormat.DateSeparator = "."
        '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
        '<< КОСТОТО, КОЕТО ВРЪЩА ДАТАТА >>
        ConnectionString = altaNo.auto_sub.ConnectionString
        '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
        Comp = New sql.SQLClass
        ' The connection string must be assigned before any method sets Comp.SQL and runs a query.
        Comp.ConnStr = ConnectionString
        ' This runs on every first, non-postback request, not only the first visit of a session.
        ' Each time, the period is reset to c_date1/c_date2 and tax_number to the fixed default,
        ' while account, sub_account and p1_id to p3_id keep their earlier values.
        If Not IsPostBack Then
            Session("start_date") = CType(Session("c_date1"), String)
            Session("end_date") = CType(Session("c_date2"), String)
            Session("tax_number") = "0000000000"
        End If
    End Sub
    ''' <summary>
    ''' Receives the commands of the filter field list built by Filter_bind. "Filter" opens one
    ''' field for editing, "Main" rebuilds the list and shows it in list view, and "Spravki" goes
    ''' back to the report choice.
    ''' </summary>
    Public Sub ObjectList_spr_dialog_Click(ByVal sender As Object, _
       ByVal e As System.Web.UI.MobileControls.ObjectListCommandEventArgs)
        If e.CommandName = "Filter" Then
            Dim i As Integer
            i = ObjectList_spr_dialog.SelectedIndex
            ' NomId keeps the session key of the field being edited. Command_filter_Click and
            ' Command_select_from_nomen_Click read it later, so it must be set before this form is
            ' shown.
            Editable.Text = e.ListItem.Item("Editable").ToString
            NomId.Text = e.ListItem.Item("id").ToString()
            ' key2 decides how the value can be entered: 0 allows typing only, 1 adds the
            ' calendar, and 2 adds the lookup button. Any other value leaves both controls as they
            ' were on the last request.
            If e.ListItem.Item("key2") = 0 Then
                Command_select_from_nomen.Visible = False
                Cal.Visible = False
            ElseIf e.ListItem.Item("key2") = 1 Then
                Command_select_from_nomen.Visible = False
                Cal.Visible = True
            ElseIf e.ListItem.Item("key2") = 2 Then
                Command_select_from_nomen.Visible = True
                Cal.Visible = False
            End If
            Me.ActiveForm = Me.Field_edit_item
        ElseIf e.CommandName = "Main" Then
            Filter_bind()
            ObjectList_spr_dialog.ViewMode = System.Web.UI.MobileControls.ObjectListViewMode.List
            Me.ActiveForm = Me.Form1_dialog
        ElseIf e.CommandName = "Spravki" Then
            Me.ActiveForm = Me.Form_choice
        ElseIf e.CommandName = "Default" Then
        End If
    End Sub
    ''' <summary>
    ''' Copies the edited text into the session key named by NomId, and then returns to the filter
    ''' list. A name that matches no branch stores nothing.
    ''' </summary>
    Private Sub Command_filter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command_filter.Click
        Dim b_filter As String = CType(Me.Session("b_filter"), String)
        Dim columnName As String = NomId.Text

        If (columnName = "start_date") Then
            Me.Session("start_date") = Editable.Text
        ElseIf (columnName = "end_date") Then
            Me.Session("end_date") = Editable.Text
        ElseIf (columnName = "account") Then
            Me.Session("account") = Editable.Text
        ElseIf (columnName = "sub_account") Then
            Me.Session("sub_account") = Editable.Text
        ElseIf (columnName = "p1_id") Then
            Me.Session("p1_id") = Editable.Text
        ElseIf (columnName = "p2_id") Then
            Me.Session("p2_id") = Editable.Text
        ElseIf (columnName = "p3_id") Then
            Me.Session("p3_id") = Editable.Text
        ElseIf (columnName = "tax_number") Then
            Me.Session("tax_number") = Editable.Text
        End If
        Me.Session("b_filter") = b_filter
        Me.ActiveForm = Me.Form1_dialog

    End Sub
    Private Sub Command_select_from_nomen_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command_select_from_nomen_cancel.Click
        Me.ActiveForm = Me.Form1_dialog
    End Sub
    ''' <summary>
    ''' The lookup list shows c_name and returns c_code. Both names are fixed by the column aliases
    ''' in GetNomenData.
    ''' </summary>
    Private Sub Command_select_from_nomen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command_select_from_nomen.Click
        Me.ObjectList_nomen.DataSource = GetNomenData(NomId.Text)
        Me.ObjectList_nomen.LabelField = "c_name"
        Me.ObjectList_nomen.DataBind()
        Me.ActiveForm = Me.Select_nomen
    End Sub
    ''' <summary>
    ''' Builds the lookup query for the field in i. Every query renames its columns to c_name and
    ''' c_code, so one list layout and one select handler can serve accounts, sub-accounts and
    ''' companies.
    ''' </summary>
    Function GetNomenData(ByVal i As String) As DataSet

        Dim sqlCommand As String
        If (i = "account") Then

            sqlCommand = "SELECT des as c_name , account as c_code from accounts"
        ElseIf (i = "sub_account") Then

            sqlCommand = "SELECT des as c_name , sub_account as c_code from accounts"
        ElseIf (i = "p1_id") Then

        ElseIf (i = "p2_id") Then

        ElseIf (i = "p3_id") Then

        ElseIf (i = "tax_number") Then

            sqlCommand = "SELECT name as c_name , tax_number as c_code from company"
        End If
        ' The query runs as soon as the text is set, and the DataSet is returned as is, with no
        ' check for empty results.
        Comp.SQL = sqlCommand
        Dim ds As DataSet = Comp.Populate_dataset()
        Return ds

    End Function
    ''' <summary>
    ''' "Select" puts the chosen c_code into the edit box. Any other command returns to the edit
    ''' form and leaves the text unchanged.
    ''' </summary>
    Public Sub ObjectList_Select_Nomen_Click(ByVal sender As Object, _
       ByVal e As System.Web.UI.MobileControls.ObjectListCommandEventArgs)
        If e.CommandName = "Select" Then
            Dim i As Integer
            i = ObjectList_nomen.SelectedIndex
            Editable.Text = e.ListItem.Item("c_code").ToString
            Me.ActiveForm = Me.Field_edit_item
        Else
            Me.ActiveForm = Me.Field_edit_item
        End If
    End Sub

    Protected Sub Calendar_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' The date is converted to text with the culture set in Page_Load. That text is what gets
        ' saved as start_date or end_date and later placed in the report SQL.
        Editable.Text = Cal.SelectedDate
        Me.ActiveForm = Me.Field_edit_item
    End Sub
    Public Sub loadNow(ByVal sender As Object, _
               ByVal e As System.Web.UI.MobileControls.LoadItemsEventArgs)
    End Sub

    ''' <summary>
    ''' Joins each non-empty p1_id to p3_id value into a LIKE condition ending in " And ". An unset
    ''' session value compares as empty and is skipped.
    ''' </summary>
    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        Dim sWhere As String = ""

        If (Me.Session("p1_id") > "") Then
            sWhere = sWhere & "p1_id like N'%" & SqlText(Me.Session("p1_id")) & "%' And "
        End If
        If (Me.Session("p2_id") > "") Then
            sWhere = sWhere & "p2_id like N'%" & SqlText(Me.Session("p2_id")) & "%' And "
        End If
        If (Me.Session("p3_id") > "") Then
            sWhere = sWhere & "p3_id like N'%" & SqlText(Me.Session("p3_id")) & "%' And "
        End If

        ' Drops the trailing " And " (5 characters). For example, "p1_id like N'%A%' And " becomes
        ' "p1_id like N'%A%'". If no value was set, sWhere stays empty.
        If (Trim(sWhere) > "") Then sWhere = Mid(sWhere, 1, Len(sWhere) - 5)
        ' Only PAM_bind places sWhere into its query. This matches Filter_bind, which offers p1_id
        ' to p3_id only for type 1.
        If (Me.Session("vedomost_type") = 0) Then
            OborotnaC_bind(sWhere)
        ElseIf (Me.Session("vedomost_type") = 1) Then
            PAM_bind(sWhere)
        ElseIf (Me.Session("vedomost_type") = 2) Then
            PAM40_bind(sWhere)
        End If
        Me.ActiveForm = Me.spravka
    End Sub
    ''' <summary>
    ''' Summary report by account. Each result row becomes eight list lines: the account code, its
    ''' description, and then three pairs of debit and credit amounts.
    ''' </summary>
    Public Function OborotnaC_bind(ByVal b_filter) ' oborotna vedomost sintetichna
        ' Start and end dates are placed inside quotes through SqlText. Rows are sorted by account
        ' and then sub_account, so lines from the same account stay together.
        Comp.SQL = "SELECT * FROM dbo.funcal(1, 0,'" & SqlText(Me.Session("start_date")) & "','" & SqlText(Me.Session("end_date")) & "')" & " order by account,sub_account"
        Dim dr As SqlClient.SqlDataReader = Comp.Populate_SqlDataReader
        If dr.HasRows = True Then

            arr = New ArrayList
            While dr.Read
                ' Joins the two numeric columns with no separator. For example, 50 and 1 give
                ' "501". It starts with "" so that string concatenation is used.
                arr.Add(New sql.dosie_class("account", "" & dr.GetSqlInt16(7).ToString & dr.GetSqlInt16(8).ToString, "", 1, "", 0))
                arr.Add(New sql.dosie_class("des", "" & dr.GetString(6), "", 1, "", 0))
                arr.Add(New sql.dosie_class("debit_s", "Н.Д-т:" & dr.GetSqlMoney(3).ToString(), "", 1, "", 0))
                arr.Add(New sql.dosie_class("kredit_s", "Н.К-т:" & dr.GetSqlMoney(4).ToString(), "", 1, "", 0))
                arr.Add(New sql.dosie_class("debit2", "Н.Д-т:" & dr.GetSqlMoney(1).ToString(), "", 1, "", 0))
                arr.Add(New sql.dosie_class("kredit2", "Н.К-т:" & dr.GetSqlMoney(2).ToString(), "", 1, "", 0))
                arr.Add(New sql.dosie_class("debit_e", "Н.Д-т:" & dr.GetSqlMoney(0).ToString(), "", 1, "", 0))
                arr.Add(New sql.dosie_class("kredit_e", "Н.К-т:" & dr.GetSqlMoney(5).ToString(), "", 1, "", 0))
            End While

        End If
        ' The reader must be closed before Comp runs another query. When there are no rows, arr is
        ' not replaced, so the list binds whatever arr already held.
        dr.Close()
        Me.List_oborotna_c.DataTextField = "TaskName"
        Me.List_oborotna_c.DataSource = arr
        Me.List_oborotna_c.DataBind()
        Me.Label1.Text = "Синт.Обор." & Me.Session("start_date") & "'-'" & Me.Session("end_date") 'Печатаме наименование и съратка на документа
    End Function
    ''' <summary>
    ''' Detail report for one account and sub-account. Each row gives twelve money lines and up to
    ''' three p lines, and a p line is left out when its column is DBNull.
    ''' </summary>
    Public Function PAM_bind(ByVal filterValue) ' analiticna vedomost
        ' With a non-empty filter, the text from Command1_Click is added after "where". An empty
        ' or blank filter sends the query with no WHERE clause.
        If Trim(CStr(filterValue)) > "" Then
            ' SqlNumber writes NULL when account or sub_account is unset or not a whole number, so
            ' the call still has all six arguments.
            Comp.SQL = "SELECT * FROM dbo.funcal_anal(1, 0,'" & SqlText(Me.Session("start_date")) & "','" & SqlText(Me.Session("end_date")) & "'," & SqlNumber(Me.Session("account")) & "," & SqlNumber(Me.Session("sub_account")) & ") where " & filterValue
        Else
            Comp.SQL = "SELECT * FROM dbo.funcal_anal(1, 0,'" & SqlText(Me.Session("start_date")) & "','" & SqlText(Me.Session("end_date")) & "'," & SqlNumber(Me.Session("account")) & "," & SqlNumber(Me.Session("sub_account")) & ")"
        End If


        Dim dr As SqlClient.SqlDataReader = Comp.Populate_SqlDataReader
        If dr.HasRows = True Then
            arr = New ArrayList
            While dr.Read
                arr.Add(New sql.dosie_class("debit_s", "Н.Д-т:" & dr.GetSqlMoney(5).ToString(), "", 1, "", 0))
                arr.Add(New sql.dosie_class("kredit_s", "Н.К-т:" & dr.GetSqlMoney(6).ToString(), "", 1, "", 0))
                arr.Add(New sql.dosie_class("debit_s_mat", "Н.Д-т Мат.:" & dr.GetSqlMoney(9).ToString(), "", 1, "", 0))
                arr.Add(New sql.dosie_class("kredit_s_mat", "Н.К-т Мат.:" & dr.GetSqlMoney(10).ToString(), "", 1, "", 0))
                arr.Add(New sql.dosie_class("debit2", "Об.Д-т:" & dr.GetSqlMoney(1).ToString(), "", 1, "", 0))
                arr.Add(New sql.dosie_class("kredit2", "Об.К-т:" & dr.GetSqlMoney(2).ToString(), "", 1, "", 0))
                arr.Add(New sql.dosie_class("debit2_mat", "Об.Д-т Мат.:" & dr.GetSqlMoney(3).ToString(), "", 1, "", 0))
                arr.Add(New sql.dosie_class("kredit2_mat", "Об.К-т Мат.:" & dr.GetSqlMoney(4).ToString(), "", 1, "", 0))
                arr.Add(New sql.dosie_class("debit_e", "Кр.Д-т:" & dr.GetSqlMoney(7).ToString(), "", 1, "", 0))
                arr.Add(New sql.dosie_class("kredit_e", "Кр.К-т:" & dr.GetSqlMoney(8).ToString(), "", 1, "", 0))
                arr.Add(New sql.dosie_class("debit_e_mat", "Кр.Д-т Мат.:" & dr.GetSqlMoney(11).ToString(), "", 1, "", 0))
                arr.Add(New sql.dosie_class("kredit_e_mat", "Кр.К-т Мат.:" & dr.GetSqlMoney(12).ToString(), "", 1, "", 0))
                If Not IsDBNull(dr(16)) Then arr.Add(New sql.dosie_class("p1_id", "AH1.:" & dr.GetString(16).ToString(), "", 1, "", 0))
                If Not IsDBNull(dr(17)) Then arr.Add(New sql.dosie_class("p2_id", "AH2.:" & dr.GetString(17).ToString(), "", 1, "", 0))
                If Not IsDBNull(dr(18)) Then arr.Add(New sql.dosie_class("p3_id", "AH3.:" & dr.GetString(18).ToString(), "", 1, "", 0))
            End While

        End If
        dr.Close()
        Me.List_oborotna_c.DataTextField = "TaskName"
        Me.List_oborotna_c.DataSource = arr
        Me.List_oborotna_c.DataBind()
        Me.Label1.Text = "Ан.Обор." & Me.Session("start_date") & "'-'" & Me.Session("end_date") 'Печатаме наименование и съратка на документа
    End Function
    ''' <summary>
    ''' Runs a stored procedure with the period, the account pair and tax_number. Each row gives
    ''' fifteen lines: twelve money lines, then the name, the document number and the document date.
    ''' </summary>
    Public Function PAM40_bind(ByVal filterValue) ' stored proc analiticna vedomost po NDR
        ' tax_number is quoted through SqlText. Page_Load resets it to its default on each first
        ' request, so the procedure always gets a value.
        Comp.SQL = "EXEC dbo.stored_anal_40 1,0,'" & SqlText(Me.Session("start_date")) & "','" & SqlText(Me.Session("end_date")) & "'," & SqlNumber(Me.Session("account")) & "," & SqlNumber(Me.Session("sub_account")) & ",'" & SqlText(Me.Session("tax_number")) & "'"
        Dim dr As SqlClient.SqlDataReader = Comp.Populate_SqlDataReader
        If dr.HasRows = True Then
            arr = New ArrayList
            While dr.Read()
                arr.Add(New sql.dosie_class("debit_s", "Н.Д-т:" & dr.GetSqlMoney(2).ToString(), "", 1, "", 0))
                arr.Add(New sql.dosie_class("kredit_s", "Н.К-т:" & dr.GetSqlMoney(3).ToString(), "", 1, "", 0))
                arr.Add(New sql.dosie_class("debit_s_mat", "Н.Д-т Мат.:" & dr.GetSqlMoney(8).ToString(), "", 1, "", 0))
                arr.Add(New sql.dosie_class("kredit_s_mat", "Н.К-т Мат.:" & dr.GetSqlMoney(9).ToString(), "", 1, "", 0))

                arr.Add(New sql.dosie_class("debit2", "Об.Д-т:" & dr.GetSqlMoney(4).ToString(), "", 1, "", 0))
                arr.Add(New sql.dosie_class("kredit2", "Об.К-т:" & dr.GetSqlMoney(5).ToString(), "", 1, "", 0))
                arr.Add(New sql.dosie_class("debit2_mat", "Об.Д-т Мат.:" & dr.GetSqlMoney(10).ToString(), "", 1, "", 0))
                arr.Add(New sql.dosie_class("kredit2_mat", "Об.К-т Мат.:" & dr.GetSqlMoney(11).ToString(), "", 1, "", 0))

                arr.Add(New sql.dosie_class("debit_e", "Кр.Д-т:" & dr.GetSqlMoney(6).ToString(), "", 1, "", 0))
                arr.Add(New sql.dosie_class("kredit_e", "Кр.К-т:" & dr.GetSqlMoney(7).ToString(), "", 1, "", 0))
                arr.Add(New sql.dosie_class("debit_e_mat", "Кр.Д-т Мат.:" & dr.GetSqlMoney(12).ToString(), "", 1, "", 0))
                arr.Add(New sql.dosie_class("kredit_e_mat", "Кр.К-т Мат.:" & dr.GetSqlMoney(13).ToString(), "", 1, "", 0))

                arr.Add(New sql.dosie_class("name", "" & dr.GetString(17).ToString, "", 1, "", 0))
                arr.Add(New sql.dosie_class("doc_nom", "N:" & dr.GetString(18).ToString, "", 1, "", 0))
                ' The date is turned into text with the thread culture set in Page_Load.
                arr.Add(New sql.dosie_class("doc_date", "Дата:" & dr.GetSqlDateTime(19).ToString, "", 1, "", 0))
            End While
        End If
        dr.Close()
        Me.List_oborotna_c.DataTextField = "TaskName"
        Me.List_oborotna_c.DataSource = arr
        Me.List_oborotna_c.DataBind()
        Me.Label1.Text = "Ан.Обор." & Me.Session("start_date") & "'-'" & Me.Session("end_date") 'Печатаме наименование и съратка на документа
    End Function
    ''' <summary>
    ''' Rebuilds the list of editable filter fields for the current report type, with the current
    ''' session values both in the label and as the value to edit. The start and end dates are
    ''' always listed.
    ''' </summary>
    Public Function Filter_bind()
        arr = New ArrayList
        arr.Add(New sql.dosie_class("start_date", "Начало:" + Me.Session("start_date"), Me.Session("start_date"), 1, "", 1))
        arr.Add(New sql.dosie_class("end_date", "Край:" + Me.Session("end_date"), Me.Session("end_date"), 1, "", 1))
        ' Account and sub_account apply to both detail reports (types 1 and 2). An unset type
        ' compares as 0, so only the two dates are shown.
        If (Me.Session("vedomost_type") > 0) Then
            ' The last constructor argument is 2 for account and tax_number, 1 for the dates and 0
            ' for the rest.
            arr.Add(New sql.dosie_class("account", "Сметка:" + Me.Session("account"), Me.Session("account"), 1, "", 2))
            arr.Add(New sql.dosie_class("sub_account", "Под.с-ка" + Me.Session("sub_account"), Me.Session("sub_account"), 1, "", 0))
        End If
        If (Me.Session("vedomost_type") = 1) Then

            arr.Add(New sql.dosie_class("p1_id", "АН1:" + Me.Session("p1_id"), Me.Session("p1_id"), 1, "", 0))
            arr.Add(New sql.dosie_class("p2_id", "АН2:" + Me.Session("p2_id"), Me.Session("p2_id"), 1, "", 0))
            arr.Add(New sql.dosie_class("p3_id", "АН3:" + Me.Session("p3_id"), Me.Session("p3_id"), 1, "", 0))
        End If
        If (Me.Session("vedomost_type") = 2) Then

            arr.Add(New sql.dosie_class("tax_number", "НДР:" + Me.Session("tax_number"), Me.Session("tax_number"), 1, "", 2))
        End If
        ' A single space is used so each item still gets a details link without showing any text
        ' for it.
        ObjectList_spr_dialog.MoreText = " "
        Me.ObjectList_spr_dialog.DataSource = arr
        Me.ObjectList_spr_dialog.LabelField = "TaskName"
        Me.ObjectList_spr_dialog.DataBind()
    End Function

    ''' <summary>
    ''' Each report button sets vedomost_type first, because Filter_bind and Command1_Click both
    ''' read it. Then the matching filter list is shown.
    ''' </summary>
    Private Sub Command_cint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command_cint.Click
        Me.Session("vedomost_type") = 0
        Filter_bind()
        Me.ActiveForm = Me.Form1_dialog
    End Sub

    Private Sub Command_anal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command_anal.Click
        Me.Session("vedomost_type") = 1
        Filter_bind()
        Me.ActiveForm = Me.Form1_dialog
    End Sub

    Private Sub Command_anal40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command_anal40.Click
        Me.Session("vedomost_type") = 2
        Filter_bind()
        Me.ActiveForm = Me.Form1_dialog
    End Sub

    ''' <summary>
    ''' Server.Transfer moves to the other page on the server during this same request.
    ''' </summary>
    Private Sub Command3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
        Me.Server.Transfer("MobileDefault.aspx")
    End Sub

    ''' <summary>
    ''' Shows the usage help on the error form, which is used here as a plain message screen.
    ''' </summary>
    Private Sub Command2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click
        TextView_error.Text = "Choose the report. You will see next the first Filter menu. Choose the field , write down the value for it and apply filter. Try this again for another field. After construction of the whole filter press print to see the report."
        Me.ActiveForm = Me.Form_error
    End Sub

    ' value for use inside a quoted SQL literal
    Private Function SqlText(ByVal value As Object) As String
        ' Doubling each single quote keeps the value inside its literal. For example, "a'b"
        ' becomes "a''b". Nothing becomes an empty string.
        Return Convert.ToString(value).Replace("'", "''")
    End Function

    ' value for use as an unquoted SQL number
    Private Function SqlNumber(ByVal value As Object) As String
        ' Accepts only whole numbers that fit in a Long. For example, "12" gives "12", while "",
        ' "1.5" and "12a" give NULL.
        Dim number As Long
        ' The output uses the invariant culture, so no group separator or culture sign can enter
        ' the SQL text.
        If Long.TryParse(Convert.ToString(value), number) Then Return number.ToString(CultureInfo.InvariantCulture)
        Return "NULL"
    End Function
End Class
