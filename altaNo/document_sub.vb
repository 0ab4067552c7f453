' Works out the amount to write off when a quantity kredit_m leaves batch uniq_part1, using the
' costing method the database reports for that batch. check_uniq reads the batch totals through
' one stored procedure. It then either prices the quantity at the average itself or hands it to a
' FIFO/LIFO procedure, and fills message_text for the caller. One connection is opened before the
' Try, reused by every command and closed in the Finally block.
Imports System.Data
Imports System.Data.SqlClient
Imports System.text

Public Module [document_sub]
    '' Дава сумата , която трябва да се изпише.
    Function check_uniq(ByVal uniq_part1 As String, ByVal uniq_cont1 As String, _
                ByVal kredit_m As Single, ByRef message_text As String) As Single
        Dim sum_ost, koli_ost, debit_s, kredit2, debit3, kredit_s, debit2, edincena, debit2_mat As Single
        Dim debit3_mat, kredit3_mat, kredit3 As Single
        Dim measure_id As String
        Dim koef As Single
        Dim kredit2_mat As Single
        Dim m_pr_prih As Byte
        Dim type_id As Integer
        ' The procedures receive both identifiers wrapped in braces, so abc is sent as {abc}.
        Dim t_uniq_part As String = "{" + uniq_part1 + "}"
        Dim t_uniq_cont As String = "{" + uniq_cont1 + "}"
        ' @p1 to @p4 are fixed literals; only the batch identifier changes between calls.
        Dim sql_text As String = "exec Funcal_anal_part_uniq_internet @p1=1,@p2=0,@p3='01.01.2020',@p4='01.01.2020'," _
               + "@p5=@uniq_part"
        Dim my_connectionA As SqlConnection = New SqlConnection(ConnectionString)
        Dim my_commandA As SqlCommand = New SqlCommand(sql_text, my_connectionA)
        my_commandA.Parameters.AddWithValue("@uniq_part", t_uniq_part)
        Dim debit_s_mat, kredit_s_mat As Single
        Dim ed_anal As String
        my_connectionA.Open()
        Try
        Dim my_reader As SqlDataReader
        Dim value_out As SqlParameter
        Dim price_out As SqlParameter
        my_reader = my_commandA.ExecuteReader()

        If my_reader.HasRows Then
            ' Every row overwrites the same variables, so if several rows come back only the last
            ' one's values are used.
            Do While (my_reader.Read())
                ' Columns 0-5 hold three debit/credit pairs of amounts and columns 6-11 the
                ' matching quantity pairs; koef, the unit, type_id and m_pr_prih steer the
                ' branches below.
                debit_s = my_reader.GetSqlMoney(0).Value
                kredit_s = my_reader.GetSqlMoney(1).Value
                debit2 = my_reader.GetSqlMoney(2).Value
                kredit2 = my_reader.GetSqlMoney(3).Value
                debit3 = my_reader.GetSqlMoney(4).Value
                kredit3 = my_reader.GetSqlMoney(5).Value
                debit_s_mat = my_reader.GetSqlMoney(6).Value
                kredit_s_mat = my_reader.GetSqlMoney(7).Value
                debit2_mat = my_reader.GetSqlMoney(8).Value
                kredit2_mat = my_reader.GetSqlMoney(9).Value
                debit3_mat = my_reader.GetSqlMoney(10).Value
                kredit3_mat = my_reader.GetSqlMoney(11).Value
                koef = my_reader.GetSqlSingle(14).Value
                measure_id = my_reader.GetSqlString(15).Value
                type_id = my_reader.GetSqlByte(18).Value
                m_pr_prih = my_reader.GetSqlByte(19).Value
            Loop
        End If
        my_reader.Close()
        ' With no rows, type_id stays 0 and the function falls through to the no-records branch,
        ' returning kredit_m unchanged.
        If type_id = 1 Or type_id = 7 Then
            ' m_pr_prih picks the method: 5 is averaged here, while 6 and 7 are passed on to the
            ' procedure.
            If m_pr_prih = 5 Then   '' avg chren method tezeglo
                ' The balance adds the three debit-minus-credit pairs, e.g. 1000-200 + 300-100 +
                ' 0-0 gives 1000; koli_ost does the same with quantities.
                sum_ost = debit_s - kredit_s + (debit2 - kredit2) + (debit3 - kredit3)
                koli_ost = debit_s_mat - kredit_s_mat + (debit2_mat - kredit2_mat) + (debit3_mat - kredit3_mat)
                ' The unit price is the balance over the quantity to 5 decimals, e.g. 1000/400 =
                ' 2.5; a zero quantity gives price 0 instead of dividing by zero.
                If koli_ost <> 0 Then edincena = Math.Round(sum_ost / koli_ost, 5) Else edincena = 0
                Beep()
                message_text = "Максимално количество=" + Str(koli_ost) + " " + measure_id + _
                  "  на цена= " + Str(edincena)
                ' With a positive koef, the message also shows the quantity multiplied by it and
                ' the price divided by it, so 400 at 2.5 with koef 10 also reads 4000 at 0.25.
                If koef > 0 Then
                    message_text = message_text + "/ Максимално количество=" + Str(Math.Round(koli_ost * koef, 2)) + " " + ed_anal + _
                      "  на цена= " + Str(Math.Round(edincena / koef, 2))
                End If
                ' The result is the issued quantity times the unit price, rounded to 2 decimals,
                ' e.g. 15 × 2.5 = 37.5.
                check_uniq = Math.Round(kredit_m * edincena, 2)
                my_reader.Close()

                ' This second procedure only feeds a warning: any row it returns appends a notice
                ' to message_text and leaves the result unchanged.
                sql_text = "exec check_chron0_30_internet @p1=@uniq_part,@p2=@uniq_cont"
                my_commandA = New SqlCommand(sql_text, my_connectionA)
                my_commandA.Parameters.AddWithValue("@uniq_part", t_uniq_part)
                my_commandA.Parameters.AddWithValue("@uniq_cont", t_uniq_cont)
                my_reader = my_commandA.ExecuteReader()
                If my_reader.HasRows Then
                    message_text = message_text + " Има неосчетоводени контировки за тази партида , което ще повлияе на цената на изписване!!!"
                End If
                my_reader.Close()
            ElseIf m_pr_prih = 6 Or m_pr_prih = 7 Then ' fifo and lifo methods
                ' For FIFO and LIFO the procedure does the costing from the batch, the quantity
                ' and the method code, and the amount comes back through @p5.
                sql_text = "exec mat_fifo_lifo @p1,@p2,@p3,@p4 output,@p5 output,@p6 output"
                my_commandA = New SqlCommand(sql_text, my_connectionA)
                my_commandA.Parameters.AddWithValue("@p1", t_uniq_part)
                my_commandA.Parameters.Add("@p2", SqlDbType.Real).Value = kredit_m
                my_commandA.Parameters.Add("@p3", SqlDbType.Money).Value = m_pr_prih
                my_commandA.Parameters.Add("@p4", SqlDbType.Real).Direction = ParameterDirection.Output
                value_out = my_commandA.Parameters.Add("@p5", SqlDbType.Money)
                value_out.Direction = ParameterDirection.Output
                price_out = my_commandA.Parameters.Add("@p6", SqlDbType.Real)
                price_out.Direction = ParameterDirection.Output
                my_commandA.ExecuteNonQuery()
                check_uniq = value_out.Value
            Else
                ' An unsupported method leaves check_uniq at its default 0 and only sets the
                ' message.
                message_text = "Засега методите на изписване на материалните сметки могат да бъдат средно-претеглен и FIFO и LIFO!"
            End If
        Else
            check_uniq = kredit_m
            message_text = "Липсват записи за тази партида !"
        End If
        my_reader.Close()
        Finally
            ' Closing here releases the connection even when a command throws.
            my_connectionA.Close()
        End Try
    End Function

End Module
