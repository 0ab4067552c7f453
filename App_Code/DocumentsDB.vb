Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports altaNo.auto_sub
Imports System.Data.SqlClient.SqlException

''' <summary>
''' Reads and writes rows of the contir table in SQL Server through shared functions, each of which
''' creates its own connection from the shared ConnectionString. The two readers return a DataSet
''' that a data adapter fills. One reader runs a stored procedure; the other runs a fixed join of
''' contir with doctype, company, orders and papki. UpdateDocument, InsertDocument and
''' DeleteDocument send parameterized statements keyed by the uniq_cont GUID and return the affected
''' row count. Only UpdateDocument catches errors, returning 0 and leaving the text in message_text;
''' the insert and delete let exceptions reach the caller.
''' </summary>
Public Class DocumentsDB
    Public Shared Function GetDocuments(ByVal filter) As _
       DataSet

        ' Строка с запросом SQL

        ' Объект DbConnection

        Dim con As IDbConnection = New  _
           SqlConnection(ConnectionString)

        ' Объект DbCommend 
        Dim cmd As IDbCommand = _
           New SqlCommand()

        Dim strSQL As String
        ' An empty filter runs the stored procedure with fixed literal arguments in the command
        ' text; any other value takes the second procedure with the filter's text as its only
        ' argument.
        If filter = "" Then
            strSQL = "exec contir_stored_internet 1,0,'01.01.2005','01.01.2007'"
            cmd.CommandText = strSQL
        Else
            strSQL = "exec contir_stored_internet_uniq @filter"
            cmd.CommandText = strSQL
            ' The value travels as a parameter, so quotes in the filter text reach the procedure
            ' as data instead of changing the command.
            Dim prm As IDbDataParameter = cmd.CreateParameter()
            prm.ParameterName = "@filter"
            prm.Value = Convert.ToString(filter)
            cmd.Parameters.Add(prm)
        End If
        cmd.Connection = con

        ' Объект DataAdapter, заполняющий DataSet
        Dim da As IDbDataAdapter = _
           New SqlDataAdapter()
        da.SelectCommand = cmd

        'Объект DataSet, заполняемый с помощью 
        'DataAdapter'а
        Dim ds As DataSet = New DataSet()

        ' Fill opens the closed connection itself and closes it again when done, which is why no
        ' Open or Close appears here; each result set the command produces becomes one table in
        ' ds.
        da.Fill(ds)
        Return ds
    End Function
    Public Shared Function GetDocumentsFilter(ByVal filter) As _
      DataSet

        ' Объект DbConnection
        Dim con As IDbConnection = New  _
           SqlConnection(ConnectionString)

        ' Объект DbCommend 
        Dim cmd As IDbCommand = _
           New SqlCommand()
        Dim strSQL As String
        ' An empty filter returns every joined row; any other value must be a complete SQL
        ' condition, with columns qualified because of the join.
        If filter = "" Then
            ' Inner joins keep only contir rows that match a row in each of the four joined
            ' tables, and the company name comes back cut to its first 30 characters.
            strSQL = "SELECT     dbo.contir.uniq_cont, dbo.contir.contir_date, dbo.contir.i_cert, dbo.contir.doc_id, " & _
         "dbo.contir.doc_nom, dbo.contir.doc_date, dbo.contir.papka_id," & _
       "dbo.contir.tax_number, dbo.contir.note, dbo.contir.f_hron, dbo.contir.suma, dbo.contir.order_id, " & _
        "dbo.contir.val_id," & _
      "dbo.contir.fixing, dbo.contir.suma_val, dbo.doctype.des AS desd, " & _
        "SUBSTRING(dbo.company.name, 1, 30) AS name, dbo.orders.des AS deso," & _
        "dbo.papki.des AS desp, dbo.contir.dds_base, dbo.contir.dds_basep, " & _
        "dbo.contir.dds_suma, dbo.contir.dds_akciz, dbo.contir.flag_auto," & _
           "dbo.contir.flag_of, dbo.contir.flag_ck, dbo.contir.create_date, dbo.contir.anul_date, dbo.contir.s_note, " & _
         "dbo.contir.hostname, dbo.contir.susername, dbo.contir.flag_tertip,dbo.contir.dds_date,dbo.contir.i_chain " & _
        "FROM dbo.contir INNER JOIN dbo.doctype ON dbo.contir.doc_id = dbo.doctype.doc_id INNER JOIN " & _
          "dbo.company ON dbo.contir.tax_number = dbo.company.tax_number INNER JOIN dbo.orders ON dbo.contir.order_id = dbo.orders.order_id INNER JOIN dbo.papki ON dbo.contir.papka_id = dbo.papki.papka_id"
            cmd.CommandText = strSQL
        Else
            strSQL = "SELECT     dbo.contir.uniq_cont, dbo.contir.contir_date, dbo.contir.i_cert, dbo.contir.doc_id, " & _
             "dbo.contir.doc_nom, dbo.contir.doc_date, dbo.contir.papka_id," & _
           "dbo.contir.tax_number,dbo.contir.note, dbo.contir.f_hron, dbo.contir.suma, dbo.contir.order_id, " & _
            "dbo.contir.val_id," & _
          "dbo.contir.fixing, dbo.contir.suma_val, dbo.doctype.des AS desd, " & _
            "SUBSTRING(dbo.company.name, 1, 30) AS name, dbo.orders.des AS deso," & _
            "dbo.papki.des AS desp, dbo.contir.dds_base, dbo.contir.dds_basep, " & _
            "dbo.contir.dds_suma, dbo.contir.dds_akciz, dbo.contir.flag_auto," & _
        "dbo.contir.flag_of, dbo.contir.flag_ck, dbo.contir.create_date, dbo.contir.anul_date, dbo.contir.s_note, " & _
      "dbo.contir.hostname, dbo.contir.susername, dbo.contir.flag_tertip,dbo.contir.dds_date,dbo.contir.i_chain " & _
        "FROM dbo.contir INNER JOIN dbo.doctype ON dbo.contir.doc_id = dbo.doctype.doc_id INNER JOIN " & _
          "dbo.company ON dbo.contir.tax_number = dbo.company.tax_number INNER JOIN dbo.orders ON dbo.contir.order_id = dbo.orders.order_id INNER JOIN dbo.papki ON dbo.contir.papka_id = dbo.papki.papka_id"
            ' The filter is appended verbatim, e.g. "dbo.contir.doc_id = 3" yields "...
            ' papki.papka_id where dbo.contir.doc_id = 3".
            cmd.CommandText = (strSQL & " where ") + filter

        End If

        cmd.Connection = con


        Dim da As IDbDataAdapter = _
           New SqlDataAdapter()
        da.SelectCommand = cmd

        'Объект DataSet, заполняемый с помощью 
        'DataAdapter'а
        Dim ds As DataSet = New DataSet()

        da.Fill(ds)
        Return ds
    End Function


    ''' <summary>
    ''' Rewrites the contir row found by uniq_cont and returns the count of rows changed: 0 when no
    ''' row has that key, or when opening or executing fails.
    ''' </summary>
    Public Shared Function UpdateDocument(ByVal uniq_cont As _
   System.Guid, ByVal contir_date As DateTime, _
   ByVal i_cert As Integer, ByVal doc_id As Integer, ByVal doc_date As DateTime, ByVal doc_nom As String, _
   ByVal papka_id As Integer, ByVal tax_number As String, ByVal note As String, ByVal f_hron As Boolean, _
   ByVal suma As Double, ByVal order_id As String, ByVal val_id As String, _
    ByVal fixing As Double, ByVal suma_val As Double, _
   ByVal desd As String, ByVal name As String, ByVal deso As String, _
     ByVal desp As String, _
   ByVal dds_base As Double, ByVal dds_basep As Double, ByVal dds_suma As Double, ByVal dds_akciz As Double, _
    ByVal flag_of As Boolean, ByVal flag_ck As Boolean, ByVal create_date As DateTime, ByVal anul_date As DateTime, _
     ByVal s_note As String, ByVal hostname As String, ByVal susername As String, ByVal flag_dk As Boolean, ByVal a_account As Guid, ByVal dma_part As Guid, _
       ByVal flag_tertip As Boolean, ByVal dds_date As DateTime, ByVal i_chain As Integer, ByVal flag_auto As Integer) As Integer


        Dim con As IDbConnection = New  _
        SqlConnection(ConnectionString)
        ' Объект SqlCommand для вставки данных, сохраненных в DataSet
        Dim cmd As New SqlCommand()


        ' Создание параметризованной инструкции SQL для добавления строк
        Dim strCmd As String

        ' f_hron is written only when it differs from f_hron_old, which this method reads but does
        ' not set; when they are equal the column keeps its stored value.
        If f_hron_old = f_hron Then
            strCmd = "UPDATE contir SET doc_id = @doc_id,doc_nom=@doc_nom,doc_date=@doc_date,suma=@suma,suma_val=@suma_val,fixing=@fixing," & _
              "contir_date=@contir_date,note=@note,tax_number=@tax_number," & _
            "papka_id=@papka_id,order_id=@order_id,dds_suma=@dds_suma,dds_akciz=@dds_akciz," & _
              "dds_basep=@dds_basep,dds_base=@dds_base,val_id=@val_id,i_chain=@i_chain,flag_tertip=@flag_tertip,dds_date=@dds_date,flag_auto=@flag_auto"

        Else
            strCmd = "UPDATE contir SET f_hron=@f_hron,doc_id = @doc_id,doc_nom=@doc_nom,doc_date=@doc_date,suma=@suma,suma_val=@suma_val,fixing=@fixing," & _
             "contir_date=@contir_date,note=@note,tax_number=@tax_number," & _
           "papka_id=@papka_id,order_id=@order_id,dds_suma=@dds_suma,dds_akciz=@dds_akciz," & _
             "dds_basep=@dds_basep,dds_base=@dds_base,val_id=@val_id,i_chain=@i_chain,flag_tertip=@flag_tertip,dds_date=@dds_date,flag_auto=@flag_auto"

        End If
        ' An empty GUID leaves its column alone: a_account goes to the uniq_part column and
        ' dma_part to dma_part only when non-empty, so passing Guid.Empty for both updates
        ' neither.
        If a_account <> Guid.Empty Then
            strCmd = strCmd + ",uniq_part=@a_account"
        End If
        If dma_part <> Guid.Empty Then
            strCmd = strCmd + ",dma_part=@dma_part"
        End If

        ' The WHERE clause must follow every optional SET item, so it is appended last.
        strCmd = strCmd + " WHERE uniq_cont = @uniq_cont"

        cmd.CommandText = strCmd

        ' Добавление параметров
        cmd.Parameters.Add("@uniq_cont", SqlDbType.UniqueIdentifier).Value = uniq_cont
        ' Every parameter is added whatever text was built; any that the text does not name, such
        ' as @f_hron when it was left out, do not change the row.
        cmd.Parameters.Add("@f_hron", SqlDbType.Bit).Value = f_hron
        cmd.Parameters.Add("@doc_id", SqlDbType.SmallInt).Value = doc_id
        ' Sizes cap the text sent: longer strings are cut, e.g. an 11-character doc_nom goes as
        ' its first 10.
        cmd.Parameters.Add("@doc_nom", SqlDbType.Char, 10).Value = doc_nom
        ' SmallDateTime accepts only 1900-01-01 through 2079-06-06, so a date such as
        ' DateTime.MinValue makes the execute fail, which here ends as a 0 result.
        cmd.Parameters.Add("@doc_date", SqlDbType.SmallDateTime).Value = doc_date
        cmd.Parameters.Add("@contir_date", SqlDbType.SmallDateTime).Value = contir_date
        cmd.Parameters.Add("@suma", SqlDbType.Money).Value = suma
        cmd.Parameters.Add("@note", SqlDbType.NVarChar, 100).Value = note
        cmd.Parameters.Add("@tax_number", SqlDbType.Char, 11).Value = tax_number
        ' TinyInt holds 0 to 255 and SmallInt -32768 to 32767; out-of-range values make the
        ' command fail rather than wrap.
        cmd.Parameters.Add("@papka_id", SqlDbType.TinyInt).Value = papka_id
        cmd.Parameters.Add("@order_id", SqlDbType.NVarChar, 10).Value = order_id
        cmd.Parameters.Add("@val_id", SqlDbType.NVarChar, 3).Value = val_id
        cmd.Parameters.Add("@fixing", SqlDbType.Real).Value = fixing
        cmd.Parameters.Add("@suma_val", SqlDbType.Money).Value = suma_val
        cmd.Parameters.Add("@dds_suma", SqlDbType.Money).Value = dds_suma
        cmd.Parameters.Add("@dds_akciz", SqlDbType.Money).Value = dds_akciz
        cmd.Parameters.Add("@dds_basep", SqlDbType.Money).Value = dds_basep
        cmd.Parameters.Add("@dds_base", SqlDbType.Money).Value = dds_base
        cmd.Parameters.Add("@a_account", SqlDbType.UniqueIdentifier).Value = a_account
        cmd.Parameters.Add("@dma_part", SqlDbType.UniqueIdentifier).Value = dma_part
        cmd.Parameters.Add("@flag_dk", SqlDbType.Bit).Value = flag_dk
        cmd.Parameters.Add("@flag_tertip", SqlDbType.Bit).Value = flag_tertip
        cmd.Parameters.Add("@dds_date", SqlDbType.SmallDateTime).Value = dds_date
        cmd.Parameters.Add("@i_chain", SqlDbType.SmallInt).Value = i_chain
        cmd.Parameters.Add("@flag_auto", SqlDbType.TinyInt).Value = flag_auto

        cmd.Connection = con


        Dim numRec As Integer = 0
        Try
            ' Open sits inside the Try, so a connection failure is also caught and reported
            ' through message_text with a 0 result.
            con.Open()

            numRec = cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' The full exception text, stack included, replaces any earlier message, and the
            ' method returns 0 instead of throwing.
            message_text = ex.ToString
        Finally
            ' This also runs when Open failed; closing a connection that never opened does
            ' nothing.
            con.Close()
        End Try

        Return numRec
    End Function

    ''' <summary>
    ''' Adds one contir row under a newly generated uniq_cont and returns the inserted row count;
    ''' columns not listed get whatever the table gives them.
    ''' </summary>
    Public Shared Function InsertDocument(ByVal doc_id As Integer, ByVal doc_date As DateTime, _
    ByVal doc_nom As String, ByVal suma As Double, ByVal contir_date As DateTime, _
    ByVal note As String, ByVal tax_number As String, ByVal papka_id As Integer, _
    ByVal order_id As String, ByVal val_id As String, ByVal fixing As Double, _
    ByVal suma_val As Double, ByVal dds_date As DateTime) As Integer

        ' Объект соединения с базой данных
        Dim con As IDbConnection = New  _
           SqlConnection(ConnectionString)

        ' Объект SqlCommand для вставки данных, сохраненных в DataSet
        Dim cmd As New SqlCommand()

        ' Создание параметризованной инструкции SQL для добавления строк

        Dim strCmd As String = "INSERT INTO contir (doc_id,doc_nom,doc_date,suma,contir_date,note,tax_number,papka_id,order_id,val_id,fixing,suma_val,dds_date,uniq_cont) " & _
            "VALUES (@doc_id,@doc_nom,@doc_date,@suma,@contir_date,@note,@tax_number,@papka_id,@order_id,@val_id,@fixing,@suma_val,@dds_date,@uniq_cont)"
        cmd.CommandText = strCmd

        cmd.Parameters.Add("@doc_id", SqlDbType.SmallInt).Value = doc_id
        cmd.Parameters.Add("@doc_nom", SqlDbType.Char, 10).Value = doc_nom
        cmd.Parameters.Add("@doc_date", SqlDbType.SmallDateTime).Value = doc_date
        cmd.Parameters.Add("@contir_date", SqlDbType.SmallDateTime).Value = contir_date
        cmd.Parameters.Add("@suma", SqlDbType.Money).Value = suma
        cmd.Parameters.Add("@note", SqlDbType.NVarChar, 100).Value = note
        cmd.Parameters.Add("@tax_number", SqlDbType.Char, 11).Value = tax_number
        cmd.Parameters.Add("@papka_id", SqlDbType.TinyInt).Value = papka_id
        cmd.Parameters.Add("@order_id", SqlDbType.NVarChar, 10).Value = order_id
        cmd.Parameters.Add("@val_id", SqlDbType.NVarChar, 3).Value = val_id
        cmd.Parameters.Add("@fixing", SqlDbType.Real).Value = fixing
        cmd.Parameters.Add("@suma_val", SqlDbType.Money).Value = suma_val
        cmd.Parameters.Add("@dds_date", SqlDbType.SmallDateTime).Value = dds_date
        ' The new key is kept in myguid, which is not local to this method, so a caller can read
        ' it afterwards to find the row just inserted.
        myguid = NewGuid()
        cmd.Parameters.Add("@uniq_cont", SqlDbType.UniqueIdentifier).Value = myguid
        cmd.Connection = con
        Dim numRec As Integer = 0
        ' Open is outside the Try, so a failed open throws straight to the caller; errors from the
        ' insert also propagate, with the Finally closing the connection first.
        con.Open()
        Try
            numRec = cmd.ExecuteNonQuery()
        Finally
            con.Close()
        End Try


        Return numRec
    End Function

    ''' <summary>
    ''' Deletes rows whose uniq_cont equals the key and returns how many went, 0 when none matched;
    ''' errors propagate after the connection closes.
    ''' </summary>
    Public Shared Function DeleteDocument(ByVal uniq_cont As Guid) As Integer
        Dim cn As New SqlConnection(ConnectionString)
        Dim cm As SqlCommand
        Dim nrecords As Integer

        cm = New SqlCommand("DELETE from contir where uniq_cont=@uniq_cont", cn)
        cm.Parameters.Add("@uniq_cont", SqlDbType.UniqueIdentifier).Value = uniq_cont


        cn.Open()
        Try
            nrecords = cm.ExecuteNonQuery()
        Finally
            cn.Close()
        End Try

        Return nrecords

    End Function
    ''' <summary>
    ''' Each call yields a fresh random GUID; InsertDocument takes its keys from here.
    ''' </summary>
    Public Shared Function NewGuid() As Guid
        Return Guid.NewGuid()
    End Function


End Class
