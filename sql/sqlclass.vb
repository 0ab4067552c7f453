' Runs SQL Server statements against the ConnStr connection string. The three Populate methods and
' test read their statement from the SQL property, so SQL and ConnStr must be set first. Each call
' makes its own connection, and only the returned data reader keeps one open past return. RunSql
' takes its statement and parameters as arguments instead and reports failure as text.
Imports System.Text


Public Class SQLClass



    Private ls_sql As String = ""

    Private ls_ConnStr As String = ""



    Public Property SQL() As String
        'define properties.
        Get
            Return ls_sql
        End Get

        Set(ByVal Value As String)
            ls_sql = Value
        End Set

    End Property

    Public Property ConnStr() As String
        'define properties.
        Get
            Return ls_ConnStr
        End Get

        Set(ByVal Value As String)
            ls_ConnStr = Value
        End Set
    End Property


    ''' <summary>
    ''' Fill opens and closes the connection itself. The result is the default, unfiltered view of
    ''' the table named vTable.
    ''' </summary>
    Public Function Populate_view() As DataView

        Dim ds As New DataSet()
        Dim conn As New SqlClient.SqlConnection(ls_ConnStr)
        Dim da As New SqlClient.SqlDataAdapter(ls_sql, conn)
        da.Fill(ds, "vTable")
        conn.Close()
        da.Dispose()
        Return ds.Tables("vTable").DefaultView


    End Function

    ''' <summary>
    ''' With no table name, Fill calls the first result table Table and adds further result sets as
    ''' more tables.
    ''' </summary>
    Public Function Populate_dataset() As DataSet


        Dim conn As New SqlClient.SqlConnection(ls_ConnStr)
        Dim cmd As IDbCommand = New SqlClient.SqlCommand()
        cmd.CommandText = ls_sql
        cmd.Connection = conn

        Dim da As IDbDataAdapter = New SqlClient.SqlDataAdapter()
        da.SelectCommand() = cmd

        Dim ds As DataSet = New DataSet()
        da.Fill(ds)
        conn.Close()
        cmd.Dispose()
        Return ds

    End Function

    Public Function Populate_SqlDataReader() As SqlClient.SqlDataReader


        Dim conn As New SqlClient.SqlConnection(ls_ConnStr)

        Dim cmd As New SqlClient.SqlCommand(ls_sql, conn)


        conn.Open()

        ' With CloseConnection, the connection closes only when the caller closes the returned
        ' reader; when the query fails, it is closed here.
        Dim reader As SqlClient.SqlDataReader
        Try
            reader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        Catch
            conn.Close()
            Throw
        End Try


        Return reader

    End Function

    ''' <summary>
    ''' Touches no database. For example, SQL set to SELECT 1 gives SELECT 1..returned from function
    ''' test.
    ''' </summary>
    Public Function test() As String
        Dim sbb As New StringBuilder(ls_sql)
        sbb.Append("..returned from function test")
        Return sbb.ToString
    End Function

    ''' <summary>
    ''' Executes vsql with the parameters given, rather than the SQL property. Returns Nothing on
    ''' success and error text on failure.
    ''' </summary>
    Public Function RunSql(ByVal vsql As String, ByVal ParamArray parameters() As SqlClient.SqlParameter) As String

        Dim lsResp As String
        Dim msg As String
        Dim conn As SqlClient.SqlConnection = Nothing


        Try
            'object initialization... 
            conn = New SqlClient.SqlConnection(ls_ConnStr)
            Dim cmd = New SqlClient.SqlCommand(vsql, conn)
            cmd.Parameters.AddRange(parameters)

            conn.Open()

            cmd.ExecuteNonQuery()
            conn.Close()
        Catch ex As SqlClient.SqlException
            Dim myError As SqlClient.SqlError

            ' msg starts as Nothing, which concatenation treats as empty. Errors A and B give "A B
            ' " with a trailing space.
            For Each myError In ex.Errors
                msg &= myError.Message & " "
            Next

            lsResp = "SQL Error.Details follow:<br/><br/>" & msg
        Catch ex As Exception
            'handles the default exception...
            lsResp = "Exception: " & ex.ToString
        Finally
            If conn IsNot Nothing Then conn.Close()
        End Try
        ' SQL is overwritten with this result, so it must be set again before any Populate call.
        ls_sql = lsResp
        Return lsResp

    End Function


End Class
