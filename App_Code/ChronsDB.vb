' Runs the SQL Server queries behind ChronsComponent: reads come from chron_debit_kredit_internet,
' while update, insert and delete act on table chron. Every method builds its own SqlConnection
' from altaNo.auto_sub.ConnectionString, so no connection is shared between calls. The write
' methods open the connection, execute, close it in Finally and return the rows affected.
' GetChrons leaves opening and closing to the data adapter.
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient

Public Class ChronsDB

    Public Shared Function GetChrons(ByVal filter As Object) As DataSet


        Dim strSQLSelect As String
        Dim connectionString As String = altaNo.auto_sub.ConnectionString

        ' Create the ADO.NET objects
        Dim conn As IDbConnection = New SqlConnection(connectionString)
        Dim comm As IDbCommand = New SqlCommand()
        If filter = "" Then
            strSQLSelect = "select * from chron_debit_kredit_internet"
            comm.CommandText = strSQLSelect
        Else
            strSQLSelect = "select * from chron_debit_kredit_internet where uniq_cont = @uniq_cont"
            comm.CommandText = strSQLSelect
            Dim param As IDbDataParameter = comm.CreateParameter()
            param.ParameterName = "@uniq_cont"
            ' The generic parameter has no explicit DbType, so its type is inferred from the value
            ' passed in, here the string from GetChrons.
            param.Value = filter
            comm.Parameters.Add(param)
        End If

        comm.Connection = conn

        ' Execute the query and return the data
        Dim sqlDataAdapter As IDbDataAdapter = New SqlDataAdapter()
        sqlDataAdapter.SelectCommand = comm

        Dim dataSet As New DataSet()
        ' Fill opens the closed connection itself and closes it afterwards; results land in
        ' Tables(0), the table GetChrons reads.
        sqlDataAdapter.Fill(dataSet)

        Return dataSet
    End Function

    ''' <summary>
    ''' Overwrites amounts, flag and the part and cor keys of the row whose uniq_chro matches.
    ''' Account, p ids and uniq_cont are not touched, and 0 comes back when no row matches.
    ''' </summary>
    Public Shared Function UpdateChron(ByVal debit As Double, _
                                        ByVal kredit As Double, _
                                        ByVal debit_mat As Double, _
                                        ByVal kredit_mat As Double, _
                                        ByVal flag_dk As Boolean, _
                                        ByVal uniq_part As Guid, _
                                        ByVal uniq_cor As Guid, _
                                        ByVal uniq_chro As Guid _
                                        ) As Integer

        ' Create Instance of Connection and Command Object
        Dim connectionString As String = altaNo.auto_sub.ConnectionString

        ' Create the ADO.NET objects
        Dim conn As IDbConnection = New SqlConnection(connectionString)
        Dim comm As New SqlCommand()

        ' Assign SQL statement tocommand 
        Dim sqlquery As String = "UPDATE chron set flag_dk=@flag_dk,debit=@debit,kredit=@kredit,debit_mat=@debit_mat,kredit_mat=@kredit_mat,uniq_part=@uniq_part,uniq_cor=@uniq_cor WHERE uniq_chro = @uniq_chro"
        comm.CommandText = sqlquery
        ' Money holds four decimal places, so digits of a Double amount beyond that scale are not
        ' kept.
        comm.Parameters.Add("@flag_dk", SqlDbType.Bit).Value = flag_dk
        comm.Parameters.Add("@debit", SqlDbType.Money).Value = debit
        comm.Parameters.Add("@kredit", SqlDbType.Money).Value = kredit
        comm.Parameters.Add("@debit_mat", SqlDbType.Money).Value = debit_mat
        comm.Parameters.Add("@kredit_mat", SqlDbType.Money).Value = kredit_mat
        comm.Parameters.Add("@uniq_part", SqlDbType.UniqueIdentifier).Value = uniq_part
        comm.Parameters.Add("@uniq_cor", SqlDbType.UniqueIdentifier).Value = uniq_cor
        comm.Parameters.Add("@uniq_chro", SqlDbType.UniqueIdentifier).Value = uniq_chro
        ' associate connection with command
        comm.Connection = conn

        ' Execute the command
        Dim rowsAffected As Integer = 0
        ' Open sits before Try, so a failed open throws with nothing to close. Once the connection
        ' is open, Finally closes it even when ExecuteNonQuery throws, and the exception still
        ' reaches the caller.
        conn.Open()
        Try
            rowsAffected = comm.ExecuteNonQuery()
        Finally
            conn.Close()
        End Try

        ' Return number of rows affected
        Return rowsAffected
    End Function

    ''' <summary>
    ''' uniq_chro is absent from the column list, so the new row's key is left to the database;
    ''' uniq_cont is the value the component passes from auto_sub.myguid.
    ''' </summary>
    Public Shared Function InsertChron(ByVal debit As Double, _
                                       ByVal kredit As Double, _
                                       ByVal debit_mat As Double, _
                                       ByVal kredit_mat As Double, _
                                       ByVal flag_dk As Boolean, _
                                       ByVal uniq_cont As Guid, _
                                       ByVal uniq_part As Guid, _
                                       ByVal uniq_cor As Guid _
                                       ) As Integer


        Dim connectionString As String = altaNo.auto_sub.ConnectionString

        ' Create the ADO.NET objects
        Dim conn As IDbConnection = New SqlConnection(connectionString)
        Dim comm As New SqlCommand()

        ' Assign SQL statement tocommand 
        Dim sqlquery As String = "INSERT INTO chron(flag_dk,debit, kredit,debit_mat,kredit_mat,uniq_part,uniq_cont,uniq_cor) VALUES (@flag_dk,@debit, @kredit,@debit_mat,@kredit_mat,@uniq_part,@uniq_cont,@uniq_cor)"
        comm.CommandText = sqlquery
        comm.Parameters.Add("@flag_dk", SqlDbType.Bit).Value = flag_dk
        comm.Parameters.Add("@debit", SqlDbType.Money).Value = debit
        comm.Parameters.Add("@kredit", SqlDbType.Money).Value = kredit
        comm.Parameters.Add("@debit_mat", SqlDbType.Money).Value = debit_mat
        comm.Parameters.Add("@kredit_mat", SqlDbType.Money).Value = kredit_mat
        comm.Parameters.Add("@uniq_part", SqlDbType.UniqueIdentifier).Value = uniq_part
        comm.Parameters.Add("@uniq_cont", SqlDbType.UniqueIdentifier).Value = uniq_cont
        comm.Parameters.Add("@uniq_cor", SqlDbType.UniqueIdentifier).Value = uniq_cor
        ' associate connection with command
        comm.Connection = conn

        ' Execute the command
        Dim rowsAffected As Integer = 0
        conn.Open()
        Try
            rowsAffected = comm.ExecuteNonQuery()
        Finally
            conn.Close()
        End Try

        ' Return number of rows affected
        Return rowsAffected
    End Function

    ''' <summary>
    ''' Removes rows by uniq_chro alone and returns how many were deleted.
    ''' </summary>
    Public Shared Function DeleteChron(ByVal uniq_chro As Guid) As Integer

        Dim connectionString As String = altaNo.auto_sub.ConnectionString
        Dim conn As IDbConnection = New SqlConnection(connectionString)
        ' Guid.ToString yields the hyphenated 36-character form, which is placed between quotes in
        ' the command text; unlike the other methods, no command parameter is used.
        Dim comm As New SqlCommand("DELETE from chron where uniq_chro='" + uniq_chro.ToString() + "'", conn)
        conn.Open()
        Try
            ' Assigning to the function name sets the return value.
            DeleteChron = comm.ExecuteNonQuery()
        Finally
            conn.Close()
        End Try
    End Function


End Class
