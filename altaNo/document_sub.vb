Imports System.Data
Imports System.Data.SqlClient
Imports System.text

Public Module [document_sub]
    '' Дава сумата , която трябва да се изпише.
    Function check_uniq(ByVal uniq_part1 As String, ByVal uniq_cont1 As String, _
                ByVal kredit_m As Single, ByRef message_text As String) As Single
        Dim mysl, maxsl, koli_obb, koli_m, koli_max, sum_m, sum_obb, edincena, check_sum As Single
        Dim koli_pn, sum_pn, s_prih_pod As Single
        Dim s_ed_inv As String
        Dim utvurdeno_koli As Single
        Dim prih_m_pn As Single
        Dim m_pr_prih As Byte
        Dim kod_vid As Integer
        ' The stored procedures take the batch and entry identifiers wrapped in braces, so "abc"
        ' is sent as "{abc}".
        Dim uniq_part1_1 As String = "{" + uniq_part1 + "}"
        Dim uniq_cont1_1 As String = "{" + uniq_cont1 + "}"
        ' Only @p5 is bound to a value; @p1 to @p4 are fixed literals in the command text.
        Dim path_name As String = "exec Funcal_anal_part_uniq_internet @p1=1,@p2=0,@p3='01.01.2020',@p4='01.01.2020'," _
               + "@p5=@uniq_part"
        Dim my_connectionA As SqlConnection = New SqlConnection(ConnectionString)
        Dim my_commandA As SqlCommand = New SqlCommand(path_name, my_connectionA)
        my_commandA.Parameters.AddWithValue("@uniq_part", uniq_part1_1)
        Dim sleen_v, sfakt As Single
        Dim ed_anal As String
        my_connectionA.Open()
        Try
        Dim my_reader As SqlDataReader
        Dim param As SqlParameter
        Dim param_out_data As SqlParameter
        my_reader = my_commandA.ExecuteReader()

        If my_reader.HasRows Then
            ' Every row overwrites the same variables, so only the last row's figures are used.
            Do While (my_reader.Read())
                ' SqlMoney.Value throws SqlNullValueException on a NULL column, so the procedure
                ' must return non-null values in columns 0 to 11.
                koli_obb = my_reader.GetSqlMoney(0).Value
                sum_m = my_reader.GetSqlMoney(1).Value
                sum_obb = my_reader.GetSqlMoney(2).Value
                koli_m = my_reader.GetSqlMoney(3).Value
                koli_max = my_reader.GetSqlMoney(4).Value
                s_prih_pod = my_reader.GetSqlMoney(5).Value
                sleen_v = my_reader.GetSqlMoney(6).Value
                sfakt = my_reader.GetSqlMoney(7).Value
                check_sum = my_reader.GetSqlMoney(8).Value
                prih_m_pn = my_reader.GetSqlMoney(9).Value
                koli_pn = my_reader.GetSqlMoney(10).Value
                sum_pn = my_reader.GetSqlMoney(11).Value
                utvurdeno_koli = my_reader.GetSqlSingle(14).Value
                s_ed_inv = my_reader.GetSqlString(15).Value
                kod_vid = my_reader.GetSqlByte(18).Value
                m_pr_prih = my_reader.GetSqlByte(19).Value
            Loop
        End If
        my_reader.Close()
        ' With no rows, kod_vid stays 0 and the function falls through to the no-records branch,
        ' returning kredit_m unchanged.
        If kod_vid = 1 Or kod_vid = 7 Then
            If m_pr_prih = 5 Then   '' avg chren method tezeglo
                ' The numerator is built from columns 0 to 5 and the denominator from columns 6 to
                ' 11. Their quotient is the unit price.
                mysl = koli_obb - sum_m + (sum_obb - koli_m) + (koli_max - s_prih_pod)
                maxsl = sleen_v - sfakt + (check_sum - prih_m_pn) + (koli_pn - sum_pn)
                ' A zero denominator yields a price of 0 instead of a division error. For example,
                ' 150 / 60 gives 2.5.
                If maxsl <> 0 Then edincena = Math.Round(mysl / maxsl, 5) Else edincena = 0
                Beep()
                message_text = "Максимално количество=" + Str(maxsl) + " " + s_ed_inv + _
                  "  на цена= " + Str(edincena)
                ' A positive factor restates the figures in a second unit. For example, 60 becomes
                ' 60 * 1000 = 60000, and a price of 2.5 becomes 2.5 / 1000, which rounds to 0.00
                ' at two places.
                If utvurdeno_koli > 0 Then
                    message_text = message_text + "/ Максимално количество=" + Str(Math.Round(maxsl * utvurdeno_koli, 2)) + " " + ed_anal + _
                      "  на цена= " + Str(Math.Round(edincena / utvurdeno_koli, 2))
                End If
                ' The write-off value is the credited quantity times the unit price. For example,
                ' 12 * 2.5 = 30.00.
                check_uniq = Math.Round(kredit_m * edincena, 2)
                ' The reader must be closed before another command runs on the same connection,
                ' which allows one open reader at a time.
                my_reader.Close()

                path_name = "exec check_chron0_30_internet @p1=@uniq_part,@p2=@uniq_cont"
                my_commandA = New SqlCommand(path_name, my_connectionA)
                my_commandA.Parameters.AddWithValue("@uniq_part", uniq_part1_1)
                my_commandA.Parameters.AddWithValue("@uniq_cont", uniq_cont1_1)
                my_reader = my_commandA.ExecuteReader()
                ' Any row at all counts as unposted entries for this batch, and only a warning is
                ' appended.
                If my_reader.HasRows Then
                    message_text = message_text + " Има неосчетоводени контировки за тази партида , което ще повлияе на цената на изписване!!!"
                End If
                my_reader.Close()
            ElseIf m_pr_prih = 6 Or m_pr_prih = 7 Then ' fifo and lifo methods
                path_name = "exec mat_fifo_lifo @p1,@p2,@p3,@p4 output,@p5 output,@p6 output"
                my_commandA = New SqlCommand(path_name, my_connectionA)
                my_commandA.Parameters.AddWithValue("@p1", uniq_part1_1)
                my_commandA.Parameters.Add("@p2", SqlDbType.Real).Value = kredit_m
                my_commandA.Parameters.Add("@p3", SqlDbType.Money).Value = m_pr_prih
                my_commandA.Parameters.Add("@p4", SqlDbType.Real).Direction = ParameterDirection.Output
                param = my_commandA.Parameters.Add("@p5", SqlDbType.Money)
                param.Direction = ParameterDirection.Output
                param_out_data = my_commandA.Parameters.Add("@p6", SqlDbType.Real)
                param_out_data.Direction = ParameterDirection.Output
                my_commandA.ExecuteNonQuery()
                check_uniq = param.Value
            Else
                ' For an unsupported method only the message is set; the return value keeps its
                ' default of 0.
                message_text = "Засега методите на изписване на материалните сметки могат да бъдат средно-претеглен и FIFO и LIFO!"
            End If
        Else
            check_uniq = kredit_m
            message_text = "Липсват записи за тази партида !"
        End If
        my_reader.Close()
        Finally
            my_connectionA.Close()
        End Try
    End Function

End Module
