' Sits between bound Chron objects and ChronsDB: GetChrons turns rows into Chron objects, and the
' write methods normalise a Chron before storing it. UpdateChron and InsertChron compare its
' account and p ids with previous values held in shared altaNo.auto_sub members. They clear the
' fields below the first level that changed, look up part and cor Guids, and then make the row
' carry either debit or kredit.
Imports Microsoft.VisualBasic
Imports System.Collections.Generic

Public Class ChronsComponent

    Public Function GetChrons(ByVal uniq_cont As String, ByVal sortExpression As String) As List(Of Chron)
        Dim result As New List(Of Chron)

        Dim ds As DataSet = ChronsDB.GetChrons(uniq_cont)

        For Each row As DataRow In ds.Tables(0).Rows
            ' Null text columns become empty strings, but amounts, flag and Guids are passed as
            ' they are, so a null in any of them makes the conversion to the parameter type throw.
            result.Add(New Chron(IIf(row.IsNull("account"), "", row("account")), _
                                 IIf(row.IsNull("p1_id"), "", row("p1_id")), _
                                 IIf(row.IsNull("p2_id"), "", row("p2_id")), _
                                 IIf(row.IsNull("p3_id"), "", row("p3_id")), _
                                 row("debit"), _
                                 row("kredit"), _
                                 row("debit_mat"), _
                                 row("kredit_mat"), _
                                 row("flag_dk"), _
                                 IIf(row.IsNull("name"), "", row("name")), _
                                 row("uniq_chro"), _
                                 row("uniq_part"), _
                                 row("uniq_cont")
                       ))
        Next

        Return result
    End Function

    Public Function UpdateChron(ByVal Chron As Chron) As Integer
        'Предикат - обновляем существующий Хрон
        'если счет не изменился, то и аналитики не изменились ,и Кор-счет
        If Chron.account <> altaNo.auto_sub.account_old Then
            ' Only the first level that changed counts: a new account clears all three p ids and
            ' the name, a new p1_id clears p2_id, p3_id and name, and a new p2_id clears p3_id and
            ' name.
            Chron.p1_id = Nothing
            Chron.p2_id = Nothing
            Chron.p3_id = Nothing
            Chron.name = Nothing
        ElseIf Chron.p1_id <> altaNo.auto_sub.p1_id_old Then
            Chron.p2_id = Nothing
            Chron.p3_id = Nothing
            Chron.name = Nothing
        ElseIf Chron.p2_id <> altaNo.auto_sub.p2_id_old Then
            Chron.p3_id = Nothing
            Chron.name = Nothing
        ElseIf Chron.p3_id <> altaNo.auto_sub.p3_id_old Then

        End If

        ' Runs after the clearing, so a changed account looks up the part with all p ids as
        ' Nothing.
        Dim uniq_part = altaNo.auto_sub.find_uniq_part(Chron.account, Chron.p1_id, Chron.p2_id, Chron.p3_id)
        Dim uniq_cor = altaNo.auto_sub.find_uniq_cor(Chron.name)

        ' Debit takes precedence: debit 100 with kredit 50 becomes debit 100, kredit 0, flag_dk
        ' True, and a non-zero debit_mat also zeroes kredit_mat.
        If Chron.debit <> 0 Then
            Chron.kredit = 0
            Chron.flag_dk = True
            If Chron.debit_mat <> 0 Then
                Chron.kredit_mat = 0
            End If
        ElseIf Chron.kredit <> 0 Then
            Chron.flag_dk = False
        End If


        ' kredit is derived only while it is still zero, from kredit_mat narrowed to Single by
        ' CSng.
        If Chron.kredit_mat <> 0 And Chron.kredit = 0 Then
            Chron.kredit = altaNo.document_sub.check_uniq(uniq_part.ToString, Chron.uniq_cont.ToString, CSng(Chron.kredit_mat), altaNo.auto_sub.message_text)
        End If

        ' Execute the statement and return the value

        Return ChronsDB.UpdateChron(Chron.debit, Chron.kredit, Chron.debit_mat, Chron.kredit_mat, Chron.flag_dk, uniq_part, uniq_cor, Chron.uniq_chro)

    End Function

    Public Function InsertChron(ByVal Chron As Chron) As Integer
 
        If Chron.account <> altaNo.auto_sub.account_old Then
            Chron.p1_id = Nothing
            Chron.p2_id = Nothing
            Chron.p3_id = Nothing
        ElseIf Chron.p1_id <> altaNo.auto_sub.p1_id_old Then
            Chron.p2_id = Nothing
            Chron.p3_id = Nothing
        ElseIf Chron.p2_id <> altaNo.auto_sub.p2_id_old Then
            Chron.p3_id = Nothing
        ElseIf Chron.p3_id <> altaNo.auto_sub.p3_id_old Then

        End If

        ' Unlike UpdateChron, the name is not cleared and the part goes into shared
        ' auto_sub.mypart; an Empty result falls back to a lookup on the account alone.
        altaNo.auto_sub.mypart = altaNo.auto_sub.find_uniq_part_like(Chron.account, Chron.p1_id, Chron.p2_id, Chron.p3_id)
        If Guid.Empty.Equals(altaNo.auto_sub.mypart) Then
            altaNo.auto_sub.mypart = altaNo.auto_sub.find_uniq_part_like(Chron.account, Nothing, Nothing, Nothing)
        End If
        Dim uniq_cor = altaNo.auto_sub.find_uniq_cor(Chron.name)

        If Chron.debit <> 0 Then
            Chron.kredit = 0
            Chron.flag_dk = True
            If Chron.debit_mat <> 0 Then
                Chron.kredit_mat = 0
            End If
        ElseIf Chron.kredit <> 0 Then
            Chron.flag_dk = False
        End If


        ' Here any non-zero kredit_mat overwrites kredit. The row is inserted under
        ' auto_sub.myguid, while check_uniq receives Chron.uniq_cont.
        If Chron.kredit_mat <> 0 Then
            Chron.kredit = altaNo.document_sub.check_uniq(altaNo.auto_sub.mypart.ToString, Chron.uniq_cont.ToString, CSng(Chron.kredit_mat), altaNo.auto_sub.message_text)
        End If

        ' Execute the statement and return the value
        Return ChronsDB.InsertChron(Chron.debit, Chron.kredit, Chron.debit_mat, Chron.kredit_mat, Chron.flag_dk, altaNo.auto_sub.myguid, altaNo.auto_sub.mypart, uniq_cor)

    End Function

    ''' <summary>
    ''' Only uniq_chro is used; the other properties are ignored.
    ''' </summary>
    Public Function DeleteChron(ByVal Chron As Chron) As Integer

        Return ChronsDB.DeleteChron(Chron.uniq_chro)

    End Function


End Class
