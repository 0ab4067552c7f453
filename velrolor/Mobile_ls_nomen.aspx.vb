Imports System.Threading
Imports System.Globalization
Imports sql

Partial Public Class Mobile_ls_nomen
    Inherits System.Web.UI.MobileControls.MobilePage

    ''' <summary>
    ''' Shows the rows of several lookup tables on a mobile page as one flat list of field entries,
    ''' lets the user edit a single entry and writes that change back with an UPDATE. Each table
    ''' button queries one table, turns every row into one entry per column, and binds the list to
    ''' Objectlist_Field_edit. It stores the list in Session("MyArrayList") and a table number in
    ''' Session("flag_type"). Objectlist_Field_edit_Click saves the picked row's keys in the session
    ''' and opens the editor. Command_save reads the list, keys and table number back from the
    ''' session to build the SQL, because page fields are rebuilt on every request.
    ''' </summary>
    Public arr As Collections.ArrayList
    Public flag_type As Short

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents Label1 As System.Web.UI.MobileControls.Label
    Protected WithEvents Command_otdel As System.Web.UI.MobileControls.Command
    Protected WithEvents Command_zveno As System.Web.UI.MobileControls.Command
    Protected WithEvents Command_spec As System.Web.UI.MobileControls.Command
    Protected WithEvents Command_tresh As System.Web.UI.MobileControls.Command
    Protected WithEvents Command_dlaz As System.Web.UI.MobileControls.Command
    Protected WithEvents Label2 As System.Web.UI.MobileControls.Label
    Protected WithEvents Command_plus As System.Web.UI.MobileControls.Command
    Protected WithEvents Command_main As System.Web.UI.MobileControls.Command
    Protected WithEvents ls_nomen As System.Web.UI.MobileControls.Form
    Protected WithEvents Objectlist_Field_edit As System.Web.UI.MobileControls.ObjectList
    Protected WithEvents Field_edit As System.Web.UI.MobileControls.Form
    Protected WithEvents Editable As System.Web.UI.MobileControls.TextBox
    Protected WithEvents Command_save As System.Web.UI.MobileControls.Command
    Protected WithEvents Field_edit_item As System.Web.UI.MobileControls.Form
    Protected WithEvents Command_zvena As System.Web.UI.MobileControls.Command

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region
    
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The culture is reset on every request because the thread may serve other requests
        ' between postbacks.
        Thread.CurrentThread.CurrentCulture = CultureInfo.CreateSpecificCulture("bg-BG")

        ' A "." decimal separator makes a real value such as twelve and a half show as 12.5 rather
        ' than the Bulgarian 12,5, which matches what Val expects when the value is saved back.
        Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator = "." 'формат на дес. числа
        Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalSeparator = "." 'формат на дес. числа
        ' An empty group separator keeps large numbers such as 1234.5 as one unbroken token
        ' instead of splitting the thousands.
        Thread.CurrentThread.CurrentCulture.NumberFormat.NumberGroupSeparator = "" 'разделяне на 000-та
        Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
        ' In the short date pattern "/" is replaced by the DateSeparator, so dates show as
        ' day.month.year.
        Thread.CurrentThread.CurrentCulture.DateTimeFormat.DateSeparator = "." 'формат на датата
        '******************************************************************************************************


        'инициализация на старт на страницата
        Comp = New SQLClass
        ' Comp is rebuilt on every Load. Control click handlers run after Load, so each handler
        ' below can use it.
        Comp.ConnStr = altaNo.auto_sub.ConnectionString  ' връзка с базата

    End Sub
    ''' <summary>
    ''' Shared by every handler in one request. It holds the connection string and the current query
    ''' text.
    ''' </summary>
    Dim Comp As SQLClass
    Dim SQL As String

    Private Sub Command_otdel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command_otdel.Click
        ' Each row becomes two entries, the code and the description, and both carry the row's
        ' code so Command_save can find the row.
        Comp.SQL = "select otdel,otdel_des from otdel"

        Dim dr As System.Data.SqlClient.SqlDataReader = Comp.Populate_SqlDataReader
        ' With no rows arr is never assigned in this request, so Nothing is stored in the session
        ' and bound to the list.
        If dr.HasRows Then
            arr = New ArrayList

            Do While dr.Read
                ' The arguments are the column name, the shown label (prefix up to a colon), the
                ' raw value, the type flag 1 (text, quoted on save) and the row's code.
                arr.Add(New sql.dosie_class("otdel", "    Код:" & dr.GetString(0), dr.GetString(0), 1, dr.GetString(0), 0))
                ' A NULL description gives an entry with an empty value and a bare "Описание:"
                ' label.
                If (Not IsDBNull(dr(1))) Then
                    arr.Add(New sql.dosie_class("otdel_des", "Описание:" & dr.GetString(1), dr.GetString(1), 1, dr.GetString(0), 0))
                Else
                    arr.Add(New sql.dosie_class("otdel_des", "Описание:", "", 1, dr.GetString(0), 0))
                End If
            Loop
        End If
        ' The reader is closed before binding. arr already holds copies of the strings, so the
        ' list does not depend on the reader.
        dr.Close()

        ' The session copy is what the later click and save handlers read back. Their
        ' SelectedIndex is valid against it because it has the same order as the bound list.
        Session("MyArrayList") = arr
        Objectlist_Field_edit.DataSource = arr
        ' Each entry shows its TaskName, so the list shows the prefixed labels such as "    Код:"
        ' followed by the value.
        Objectlist_Field_edit.LabelField = "TaskName"
        Objectlist_Field_edit.DataBind()

        ' 0 tells Command_save to update the otdel table.
        Session("flag_type") = 0
        ' Switching to Field_edit shows the freshly bound list.
        Me.ActiveForm = Field_edit
    End Sub

    Private Sub Command_zveno_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command_zveno.Click
        Comp.SQL = "select zveno,zveno_des from zveno"

        Dim dr As System.Data.SqlClient.SqlDataReader = Comp.Populate_SqlDataReader
        If dr.HasRows Then
            arr = New ArrayList

            Do While dr.Read
                arr.Add(New sql.dosie_class("zveno", "    Код:" & dr.GetString(0), dr.GetString(0), 1, dr.GetString(0), 0))
                If (Not IsDBNull(dr(1))) Then
                    arr.Add(New sql.dosie_class("zveno_des", "Описание:" & dr.GetString(1), dr.GetString(1), 1, dr.GetString(0), 0))
                Else
                    arr.Add(New sql.dosie_class("zveno_des", "Описание:", "", 1, dr.GetString(0), 0))
                End If

            Loop
        End If
        dr.Close()

        Session("MyArrayList") = arr
        Objectlist_Field_edit.DataSource = arr
        Objectlist_Field_edit.LabelField = "TaskName"
        Objectlist_Field_edit.DataBind()

        Session("flag_type") = 1
        Me.ActiveForm = Field_edit
    End Sub

    Private Sub Command_spec_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command_spec.Click
        ' Same two-entry layout as otdel. Flag 2 points Command_save at spec.
        Comp.SQL = "select spec_id,spec_des from spec"

        Dim dr As System.Data.SqlClient.SqlDataReader = Comp.Populate_SqlDataReader
        If dr.HasRows Then
            arr = New ArrayList

            Do While dr.Read
                arr.Add(New sql.dosie_class("spec_id", "    Код:" & dr.GetString(0), dr.GetString(0), 1, dr.GetString(0), 0))
                arr.Add(New sql.dosie_class("spec_des", "Описание:" & dr.GetString(1), dr.GetString(1), 1, dr.GetString(0), 0))
            Loop
        End If
        dr.Close()

        Session("MyArrayList") = arr
        Objectlist_Field_edit.DataSource = arr
        Objectlist_Field_edit.LabelField = "TaskName"
        Objectlist_Field_edit.DataBind()

        Session("flag_type") = 2
        Me.ActiveForm = Field_edit
    End Sub

    Private Sub Command_tresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command_tresh.Click
        ' Four entries per row. The tinyint id and the real amount get type flag 2, so they are
        ' saved unquoted.
        Comp.SQL = "select tresh_id,tresh_des,tresh,val_date from tresh"

        Dim dr As System.Data.SqlClient.SqlDataReader = Comp.Populate_SqlDataReader
        If dr.HasRows Then
            arr = New ArrayList

            Do While dr.Read
                ' The tinyint key is carried as text. Command_save turns it back into a Short for
                ' the WHERE clause.
                arr.Add(New sql.dosie_class("tresh_id", "Код:" & dr.GetSqlByte(0).ToString, dr.GetSqlByte(0).ToString, 2, dr.GetSqlByte(0).ToString, 0))
                arr.Add(New sql.dosie_class("tresh_des", "Описание:" & dr.GetString(1), dr.GetString(1), 1, dr.GetSqlByte(0).ToString, 0))
                ' ToString follows the "." decimal separator set in Page_Load, for example 12.5.
                arr.Add(New sql.dosie_class("tresh", "Сума:" & dr.GetFloat(2).ToString, dr.GetFloat(2).ToString, 2, dr.GetSqlByte(0).ToString, 0))
                ' The date is shown with the culture's short date and long time, and it gets type
                ' flag 1, so any edit is saved as a quoted string.
                arr.Add(New sql.dosie_class("val_date", "Година:" & dr.GetDateTime(3).ToString, dr.GetDateTime(3).ToString, 1, dr.GetSqlByte(0).ToString, 0))
            Loop
        End If
        dr.Close()

        Session("MyArrayList") = arr
        Objectlist_Field_edit.DataSource = arr
        Objectlist_Field_edit.LabelField = "TaskName"
        Objectlist_Field_edit.DataBind()

        Session("flag_type") = 3
        Me.ActiveForm = Field_edit
    End Sub

    Private Sub Command_dlaz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command_dlaz.Click
        ' Four text entries per row (code, description, КДН code and its description), all keyed
        ' by dlaz_id. Flag 4 selects dlaz on save.
        Comp.SQL = "select dlaz_id,dlaz_des,kdn,kdn_des from dlaz"

        Dim dr As System.Data.SqlClient.SqlDataReader = Comp.Populate_SqlDataReader
        If dr.HasRows Then
            arr = New ArrayList

            Do While dr.Read
                arr.Add(New sql.dosie_class("dlaz_id", "    Код:" & dr.GetString(0), dr.GetString(0), 1, dr.GetString(0), 0))
                arr.Add(New sql.dosie_class("dlaz_des", "Описание:" & dr.GetString(1), dr.GetString(1), 1, dr.GetString(0), 0))
                arr.Add(New sql.dosie_class("kdn", "КДН:" & dr.GetString(2), dr.GetString(2), 1, dr.GetString(0), 0))
                arr.Add(New sql.dosie_class("kdn_des", "Описание:" & dr.GetString(3), dr.GetString(3), 1, dr.GetString(0), 0))

            Loop
        End If
        dr.Close()

        Session("MyArrayList") = arr
        Objectlist_Field_edit.DataSource = arr
        Objectlist_Field_edit.LabelField = "TaskName"
        Objectlist_Field_edit.DataBind()

        Session("flag_type") = 4
        Me.ActiveForm = Field_edit
    End Sub

    Private Sub Command_plus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command_plus.Click
        ' select * relies on column order: an int id first, then a description, then eleven bit
        ' columns in positions 2 to 12.
        Comp.SQL = "select * from plus"

        Dim dr As System.Data.SqlClient.SqlDataReader = Comp.Populate_SqlDataReader
        If dr.HasRows Then
            arr = New ArrayList

            Do While dr.Read
                ' The int key is shown and carried as text. Command_save converts it back with
                ' CType(key1, Integer).
                arr.Add(New sql.dosie_class("id", "Код:" & dr.GetSqlInt32(0).ToString, dr.GetSqlInt32(0).ToString, 2, dr.GetSqlInt32(0).ToString, 0))
                If (Not IsDBNull(dr(1))) Then
                    arr.Add(New sql.dosie_class("des", "Описание:" & dr.GetString(1), dr.GetString(1), 1, dr.GetSqlInt32(0).ToString, 0))
                Else
                    arr.Add(New sql.dosie_class("des", "Описание:", "", 1, dr.GetSqlInt32(0).ToString, 0))
                End If
                ' Each bit becomes 0 or 1 through ToInt16, and Str adds a leading space for
                ' non-negative numbers. True is therefore stored as " 1", and Str(Val(" 1")) gives
                ' the same text on save.
                arr.Add(New sql.dosie_class("copy", "Копиране:" & Str(System.Convert.ToInt16(dr.GetSqlBoolean(2).Value)), Str(System.Convert.ToInt16(dr.GetSqlBoolean(2).Value)), 2, dr.GetSqlInt32(0).ToString, 0))
                arr.Add(New sql.dosie_class("clear", "Нулиране:" & Str(System.Convert.ToInt16(dr.GetSqlBoolean(3).Value)), Str(System.Convert.ToInt16(dr.GetSqlBoolean(3).Value)), 2, dr.GetSqlInt32(0).ToString, 0))
                arr.Add(New sql.dosie_class("FRZ", "Суматор ФРЗ:" & Str(System.Convert.ToInt16(dr.GetSqlBoolean(4).Value)), Str(System.Convert.ToInt16(dr.GetSqlBoolean(4).Value)), 2, dr.GetSqlInt32(0).ToString, 0))
                arr.Add(New sql.dosie_class("OTP", "Суматор Отпуск:" & Str(System.Convert.ToInt16(dr.GetSqlBoolean(5).Value)), Str(System.Convert.ToInt16(dr.GetSqlBoolean(5).Value)), 2, dr.GetSqlInt32(0).ToString, 0))
                arr.Add(New sql.dosie_class("DOZ", "Суматор DOZ:" & Str(System.Convert.ToInt16(dr.GetSqlBoolean(6).Value)), Str(System.Convert.ToInt16(dr.GetSqlBoolean(6).Value)), 2, dr.GetSqlInt32(0).ToString, 0))
                arr.Add(New sql.dosie_class("DOP", "Суматор ПО:" & Str(System.Convert.ToInt16(dr.GetSqlBoolean(7).Value)), Str(System.Convert.ToInt16(dr.GetSqlBoolean(7).Value)), 2, dr.GetSqlInt32(0).ToString, 0))
                arr.Add(New sql.dosie_class("DOM", "Суматор DOM:" & Str(System.Convert.ToInt16(dr.GetSqlBoolean(8).Value)), Str(System.Convert.ToInt16(dr.GetSqlBoolean(8).Value)), 2, dr.GetSqlInt32(0).ToString, 0))
                arr.Add(New sql.dosie_class("SBO", "Суматор СБКО29:" & Str(System.Convert.ToInt16(dr.GetSqlBoolean(9).Value)), Str(System.Convert.ToInt16(dr.GetSqlBoolean(9).Value)), 2, dr.GetSqlInt32(0).ToString, 0))
                arr.Add(New sql.dosie_class("SBP", "Суматор СБКО:" & Str(System.Convert.ToInt16(dr.GetSqlBoolean(10).Value)), Str(System.Convert.ToInt16(dr.GetSqlBoolean(10).Value)), 2, dr.GetSqlInt32(0).ToString, 0))
                arr.Add(New sql.dosie_class("DOD", "Суматор ДОД:" & Str(System.Convert.ToInt16(dr.GetSqlBoolean(11).Value)), Str(System.Convert.ToInt16(dr.GetSqlBoolean(11).Value)), 2, dr.GetSqlInt32(0).ToString, 0))
                arr.Add(New sql.dosie_class("NAC", "Суматор Начисл.:" & Str(System.Convert.ToInt16(dr.GetSqlBoolean(12).Value)), Str(System.Convert.ToInt16(dr.GetSqlBoolean(12).Value)), 2, dr.GetSqlInt32(0).ToString, 0))
            Loop
        End If
        dr.Close()

        Session("MyArrayList") = arr
        Objectlist_Field_edit.DataSource = arr
        Objectlist_Field_edit.LabelField = "TaskName"
        Objectlist_Field_edit.DataBind()

        Session("flag_type") = 10
        Me.ActiveForm = Field_edit
    End Sub

    ''' <summary>
    ''' Same layout as Command_plus_Click over the minus table, with four bit columns in positions 2
    ''' to 5. It marks the list with flag 11.
    ''' </summary>
    Private Sub Command_minus_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Comp.SQL = "select * from minus"

        Dim dr As System.Data.SqlClient.SqlDataReader = Comp.Populate_SqlDataReader
        If dr.HasRows Then
            arr = New ArrayList

            Do While dr.Read
                arr.Add(New sql.dosie_class("id", "Код:" & dr.GetSqlInt32(0).ToString, dr.GetSqlInt32(0).ToString, 2, dr.GetSqlInt32(0).ToString, 0))
                If (Not IsDBNull(dr(1))) Then
                    arr.Add(New sql.dosie_class("des", "Описание:" & dr.GetString(1), dr.GetString(1), 1, dr.GetSqlInt32(0).ToString, 0))
                Else
                    arr.Add(New sql.dosie_class("des", "Описание:", "", 1, dr.GetSqlInt32(0).ToString, 0))
                End If
                arr.Add(New sql.dosie_class("copy", "Копиране:" & Str(System.Convert.ToInt16(dr.GetSqlBoolean(2).Value)), Str(System.Convert.ToInt16(dr.GetSqlBoolean(2).Value)), 2, dr.GetSqlInt32(0).ToString, 0))
                arr.Add(New sql.dosie_class("clear", "Нулиране:" & Str(System.Convert.ToInt16(dr.GetSqlBoolean(3).Value)), Str(System.Convert.ToInt16(dr.GetSqlBoolean(3).Value)), 2, dr.GetSqlInt32(0).ToString, 0))
                arr.Add(New sql.dosie_class("DOD", "Суматор ДОД:" & Str(System.Convert.ToInt16(dr.GetSqlBoolean(4).Value)), Str(System.Convert.ToInt16(dr.GetSqlBoolean(4).Value)), 2, dr.GetSqlInt32(0).ToString, 0))
                arr.Add(New sql.dosie_class("UDR", "Суматор Удръжки:" & Str(System.Convert.ToInt16(dr.GetSqlBoolean(5).Value)), Str(System.Convert.ToInt16(dr.GetSqlBoolean(5).Value)), 2, dr.GetSqlInt32(0).ToString, 0))
            Loop
        End If
        dr.Close()

        Session("MyArrayList") = arr
        Objectlist_Field_edit.DataSource = arr
        Objectlist_Field_edit.LabelField = "TaskName"
        Objectlist_Field_edit.DataBind()

        Session("flag_type") = 11
        Me.ActiveForm = Field_edit
    End Sub

    ''' <summary>
    ''' Handles commands on a list item. The item's key1 and key2 fields are put in the session
    ''' first, because the save happens on a later postback.
    ''' </summary>
    Public Sub Objectlist_Field_edit_Click(ByVal sender As Object, ByVal e As System.Web.UI.MobileControls.ObjectListCommandEventArgs)
        Dim key1 As String = e.ListItem("key1")
        Session("key1") = key1
        Dim key2 As String = e.ListItem("key2")
        Session("key2") = key2

        ' "Edit" copies the entry's current value into the text box and opens the edit form. The
        ' item's position is left in SelectedIndex for Command_save.
        If e.CommandName = "Edit" Then
            Dim i As Integer = Objectlist_Field_edit.SelectedIndex
            Editable.Text = e.ListItem("Editable").ToString

            Me.ActiveForm = Field_edit_item
        ElseIf e.CommandName = "default" Then
            ' This branch removes the selected entry from the session list only. No SQL is run, so
            ' the row stays in the database.
            arr = CType(Session("MyArrayList"), ArrayList)

            Dim i As Integer = Objectlist_Field_edit.SelectedIndex
            ' SelectedIndex is a position in the bound list. It matches the session list because
            ' both were built from the same ArrayList.
            arr.RemoveAt(i)
            Session("MyArrayList") = arr
            Objectlist_Field_edit.DataSource = arr
            Objectlist_Field_edit.LabelField = "TaskName"
            Objectlist_Field_edit.DataBind()
            Objectlist_Field_edit.ViewMode = System.Web.UI.MobileControls.ObjectListViewMode.List
        Else

            ' Any other command returns to the menu form with the table buttons.
            Me.ActiveForm = ls_nomen

        End If
    End Sub

    ''' <summary>
    ''' Saves the edited value of the entry chosen in Objectlist_Field_edit_Click, both to the
    ''' session list and to the database.
    ''' </summary>
    Private Sub Command_save_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command_save.Click
        arr = CType(Session("MyArrayList"), ArrayList)
        Dim i As Integer = Objectlist_Field_edit.SelectedIndex
        Dim field As sql.dosie_class = CType(arr.Item(i), sql.dosie_class)
        ' Nothing is written when the text is unchanged. The list only goes back to list view.
        If field.Editable <> Editable.Text Then
            field.Editable = Editable.Text
            ' The label keeps everything up to and including its first colon, so "Описание:old"
            ' edited to "new" becomes "Описание:new". The leading spaces of "    Код:" are kept as
            ' well.
            field.TaskName = field.TaskName.Substring(0, field.TaskName.IndexOf(":") + 1) & Editable.Text
            arr.Item(i) = field
            Dim Field_id As String = field.Id
            Dim Field_value As String = field.Editable
            Dim field_type As Integer = field.Type
            Dim text_sql As String
            ' The entry's Id is the column name. Its type flag picks how the new value is written
            ' into the SET clause.
            If field_type = 1 Then
                ' Text is sent as a Unicode literal with quotes doubled, so O'Brien becomes
                ' N'O''Brien'.
                text_sql = Field_id & "=N'" & Replace(Field_value, "'", "''") & "'"
            ElseIf field_type = 2 Then
                ' Val reads the leading number and ignores what follows, and Str prints it with
                ' "." and a leading space. "12.5abc" gives " 12.5" and "abc" gives " 0".
                text_sql = Field_id & "=" & Str(Val(Field_value))
            End If

            ' These keys come from the item last clicked in Objectlist_Field_edit_Click, not from
            ' the entry being saved.
            Dim key1 As String = CType(Session("key1"), String)
            Dim key2 As Integer = CType(Session("key2"), Integer)
            Dim condition As String

            ' The table number stored by the button that built the list picks the table and key
            ' column of the UPDATE.
            If Session("flag_type") = 0 Then
                condition = "otdel='" & Replace(key1, "'", "''") & "'"
                SQL = "Update otdel set " & text_sql & " where " & condition
                Comp.RunSql(SQL)

            ElseIf Session("flag_type") = 1 Then
                condition = "zveno='" & Replace(key1, "'", "''") & "'"
                SQL = "Update zveno set " & text_sql & " where " & condition
                Comp.RunSql(SQL)
            ElseIf Session("flag_type") = 2 Then
                condition = "spec_id='" & Replace(key1, "'", "''") & "'"
                SQL = "Update spec set " & text_sql & " where " & condition
                Comp.RunSql(SQL)
            ElseIf Session("flag_type") = 3 Then
                ' The tresh key is converted to Short before it goes into the WHERE clause, so a
                ' key that is not a number raises a cast error here before any SQL runs.
                condition = "tresh_id=" & CType(key1, Short)
                SQL = "Update tresh set " & text_sql & " where " & condition
                Comp.RunSql(SQL)
            ElseIf Session("flag_type") = 4 Then
                condition = "dlaz_id='" & Replace(key1, "'", "''") & "'"
                SQL = "Update dlaz set " & text_sql & " where " & condition
                Comp.RunSql(SQL)
            ElseIf Session("flag_type") = 10 Then
                ' The plus key is converted to Integer and written unquoted.
                condition = "id=" & CType(key1, Integer)
                SQL = "Update plus set " & text_sql & " where " & condition
                Comp.RunSql(SQL)
            End If

            ' The updated label and value are written back to the session and rebound, so the list
            ' shows the new text.
            Session("MyArrayList") = arr
            Objectlist_Field_edit.DataSource = arr
            Objectlist_Field_edit.LabelField = "TaskName"
            Objectlist_Field_edit.DataBind()
        End If
        ' Leaves the item's detail view so the whole list shows again.
        Objectlist_Field_edit.ViewMode = System.Web.UI.MobileControls.ObjectListViewMode.List
        Me.ActiveForm = Field_edit
    End Sub

    Private Sub Command_main_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command_main.Click
        ' Server.Transfer runs the main page within this request, without a round trip to the
        ' browser, so the browser's address still shows this page.
        Server.Transfer("MobileDefault.aspx")
    End Sub
End Class
