' Returns the value the return_user procedure writes into its output parameter @p1, an nvarchar of
' up to 20 characters, and closes the connection even if the call fails.
Imports System.Data.SqlClient

Public Module [return_users]
    Function return_user()
        Dim my_connection As SqlConnection = New SqlConnection(ConnectionString)
        Dim param_out_data As SqlParameter
        Dim my_command As SqlCommand = New SqlCommand
        my_command.Connection = my_connection
        my_command.CommandText = "exec return_user @p1 output"
        param_out_data = my_command.Parameters.Add("@p1", SqlDbType.NVarChar, 20)
        param_out_data.Direction = ParameterDirection.Output
        my_connection.Open()
        Try
            my_command.ExecuteNonQuery()
            return_user = param_out_data.Value
        Finally
            my_connection.Close()
        End Try
    End Function
End Module
