' Checks the account entries of one accounting document and completes them before they are saved,
' all through the function oschet. It reads the document's kind and rate through open_doc and
' drst, the entry totals and counts through open_chron_dsum and craca, and the entry rows through
' open_chron_account and crac_all. Each reader is read only after its open call has filled it. The
' rows in crac_all may be balanced, moved to the other side or linked while they are checked, and
' only a document that passes every check reaches update_chron_account. Results go back through
' the ByRef arguments and StrMsg as well as through the return value.
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.DateAndTime

Public Module cont_checkbox

    ''' <summary>
    ''' Returns True when the entries are rejected or an exception occurs, and False only after
    ''' every check has passed and update_chron_account has been called. StrMsg holds the reason for
    ''' a rejection, but it can also hold a warning on success, because several checks set it and
    ''' carry on; a later message overwrites an earlier one. mef_dds_basep is only read, while
    ''' mef_suma, mef_dds_suma, mef_dds_akciz, mef_dds_base, mef_flag_dk, mef_a_account,
    ''' mef_dma_part and mef_flag_auto may be set here.
    ''' </summary>
    Public Function oschet(ByVal f_flag_400, ByVal f_flag_order, ByVal f_flag_611, ByVal f_flag_lang, _
        ByVal mef_doc_id, ByVal mef_uniq_cont, ByVal mef_doc_nom, ByVal mef_doc_date, ByVal mef_order_id, ByVal mef_tax_number, _
        ByRef mef_suma, ByRef mef_dds_suma, ByRef mef_dds_akciz, ByRef mef_dds_basep, ByRef mef_dds_base, ByRef mef_flag_dk, ByRef mef_a_account, ByRef mef_dma_part, ByVal mef_val_id, ByRef StrMsg, _
        ByRef mef_flag_auto) As Boolean
        Dim count_kredit, count_debit As Object
        Dim dcrow As DataRow
        Dim pro_bp, pro_dds As Object
        Dim sum_debit As Object
        Dim doc_kind As Integer
        Dim order_calc_kredit, order_calc_debit, sum_kredit, sum_debit_mat, sum_kredit_mat As Object
        Dim dds_base_calc As Object
        Dim order_calc As Object

        ' Starting as True makes every Exit Function below a rejection; only the end of the checks
        ' sets False.
        oschet = True
        Dim row_index As Object

        Dim f_flag_401, f_flag_600 As Boolean

        f_flag_401 = False
        f_flag_600 = False
        Dim t_type_id, t_doc_nom, t_my_doc_nom, t_rate_bp As Object
        Dim dds_razlika As Single


        Try
            ' open_doc fills the shared reader drst. Column 3 is read as the document kind and
            ' column 4 as the rate used in the VAT checks. If no row comes back, doc_kind stays 0
            ' and t_rate_bp stays Nothing.
            open_doc(mef_doc_id, True)
            If drst.HasRows Then
                drst.Read()
                doc_kind = drst.GetSqlByte(3).Value
                t_rate_bp = drst.GetSqlSingle(4).Value
                If Not drst.GetSqlByte(2).IsNull Then
                    t_type_id = drst.GetSqlByte(2).Value
                    t_doc_nom = drst.GetSqlString(19).Value
                    t_my_doc_nom = drst.GetSqlString(21).Value

                End If
            End If

            drst.Close()

            ' Documents of kind 1 and 2 need a counterparty; a tax number of ten zeros is treated
            ' as none given.
            If doc_kind = 1 Or doc_kind = 2 Then
                If Trim(mef_tax_number) = "0000000000" Then
                    StrMsg = "Откривате фактура  , но не сте указали контрагент!"
                    Exit Function
                End If
            End If

            ' As in the VAT block further down, And binds tighter than Or here, so kind 1 enters
            ' whatever the rate and kind 2 enters only with a non-zero rate.
            If doc_kind = 1 Or doc_kind = 2 And t_rate_bp <> 0 Then
                If Trim(mef_tax_number) = "0000000000" Then
                    StrMsg = "Откривате фактура за покупка , но не сте указали контрагент!"
                    Exit Function
                End If


                ' For a rate of 20, pro_dds is 5 (base per unit of VAT) and pro_bp is 0.2 (VAT per
                ' unit of base); both are used only in the VAT block further down.
                pro_dds = 100 / (t_rate_bp)
                pro_bp = Math.Round(t_rate_bp / 100, 2)

            End If
            ' open_chron_dsum fills craca with totals over the entry rows of mef_uniq_cont: money
            ' sums for both sides, the debit row count, a total count and the material quantity
            ' sums. With no row, every total stays Nothing.
            open_chron_dsum(mef_uniq_cont)
            If craca.HasRows Then
                craca.Read()
                sum_debit = craca.GetSqlMoney(0).Value
                sum_kredit = craca.GetSqlMoney(1).Value

                count_debit = craca.GetSqlInt32(2).Value
                ' Column 3 is taken as the total row count, so count_kredit is the rows that are not
                ' counted in count_debit. For example, 3 rows with 1 debit gives count_kredit 2.
                count_kredit = craca.GetSqlInt32(3).Value - count_debit

                sum_debit_mat = craca.GetSqlDouble(4).Value
                sum_kredit_mat = craca.GetSqlDouble(5).Value
            End If

            craca.Close()

            ' Without a number, id and date, nothing more is checked and the document is rejected
            ' at the final Else.
            If Not IsDBNull(mef_doc_nom) And Not IsDBNull(mef_doc_id) And Not IsDBNull(mef_doc_date) Then

                open_chron_account(mef_uniq_cont)
                ' When every row is on the debit side, a row whose debit is 0 is moved to the
                ' credit side, so the posting becomes one-to-many. For example, three debit rows,
                ' one with debit 0, become two debit rows and one credit row. Sorting by debit is
                ' what lets Find locate that zero.
                If count_debit > 1 And count_kredit = 0 Then
                    crac_all.Tables(0).DefaultView.Sort = "debit"
                    row_index = crac_all.Tables(0).DefaultView.Find(0)
                    If Not row_index = -1 Then

                        crac_all.Tables(0).DefaultView.Item(row_index).Item("flag_dk") = 0
                        count_kredit = 1
                    End If
                End If

                ' From here the view is sorted by flag_dk, so Find(1) returns a debit-side row and
                ' Find(0) a credit-side row; with several rows on one side, Find returns one of
                ' them.
                crac_all.Tables(0).DefaultView.Sort = "flag_dk"

                ' Only one-to-one and one-to-many postings go on; many-to-many is rejected at the
                ' matching Else.
                If count_debit = 1 Or count_kredit = 1 Then

                    If sum_debit <> sum_kredit Then

                        row_index = crac_all.Tables(0).DefaultView.Find(1)

                        ' The side with a single row is adjusted to match the other side. For
                        ' example, debit 100 against credit 120 with one debit row sets that row's
                        ' debit to 120, reports the difference 20 and makes mef_suma 120; the
                        ' mirrored case sets the single credit row instead.
                        If sum_debit < sum_kredit And count_debit = 1 Then
                            StrMsg = "Автоматично равнение по кредита = " & Str(sum_kredit - sum_debit)
                            sum_debit = sum_kredit

                            row_index = crac_all.Tables(0).DefaultView.Find(1)
                            crac_all.Tables(0).DefaultView.Item(row_index).Item("debit") = sum_kredit
                            mef_suma = sum_kredit

                        ElseIf sum_debit > sum_kredit And count_kredit = 1 Then

                            StrMsg = "Автоматично равнение на дебита = " & Str(sum_debit - sum_kredit)


                            sum_kredit = sum_debit

                            row_index = crac_all.Tables(0).DefaultView.Find(0)


                            crac_all.Tables(0).DefaultView.Item(row_index).Item("kredit") = sum_debit
                            mef_suma = sum_debit
                        Else

                            ' When the larger total is on the side with several rows, no single
                            ' row can take up the difference, so the document is rejected.
                            StrMsg = "Не мога да изравня автоматично. Неравнението е от много страната = " & Math.Abs(sum_debit - sum_kredit)

                            Exit Function
                        End If
                    Else
                        mef_suma = sum_debit

                    End If

                    ' Zero totals on several rows only leave a warning; a single row with zero
                    ' totals is rejected.
                    If sum_debit = 0.0R And sum_kredit = 0.0R Then
                        If count_debit + count_kredit > 1 Then

                            StrMsg = "Стойността на документа е 0 !"

                        Else
                            StrMsg = "Неправилно контиране -едно към нищо!"
                            Exit Function

                        End If
                    End If

                    ' A quantity mismatch is a warning only, and processing continues.
                    If sum_debit_mat <> sum_kredit_mat Then
                        StrMsg = "Неравнение на материалните количества! " & Format(Math.Round(sum_debit_mat - sum_kredit_mat, 5), "")
                    End If

                    ' order_calc_kredit and order_calc_debit count the rows of each side found in the
                    ' order calculation.
                    mef_dds_suma = 0
                    order_calc_kredit = 0
                    order_calc_debit = 0

                    ' Every row is checked in one pass. Account 453 rows with sub-account 1 or 2
                    ' are matched first in the ElseIf chain, so they never reach the type checks;
                    ' the other branches are chosen by type_id and side, and after that by account
                    ' range.
                    For Each dcrow In crac_all.chron_account1.Rows

                        ' And binds tighter than Or, so a row fails if it has a debit amount while
                        ' flagged credit, or a credit amount while flagged debit.
                        If dcrow.Item("debit") <> 0 And dcrow.Item("flag_dk") = 0 Or dcrow.Item("kredit") <> 0 And dcrow.Item("flag_dk") = 1 Then
                            StrMsg = "Несъответсвие сума дебит-флаг кредит или пък сума кредит-флаг дебит! Пречукайте сумите в контировките!"
                            Exit Function
                        End If

                        ' With order tracking on and an order given, each row's find_order_calc
                        ' result is added to the total for its side; the totals are tested after
                        ' the loop.
                        If f_flag_order And mef_order_id <> "0000000000" Then

                            order_calc = find_order_calc(mef_order_id, dcrow.Item("uniq_part"))

                            If dcrow.Item("flag_dk") = 0 Then
                                order_calc_kredit = order_calc_kredit + order_calc
                            Else
                                order_calc_debit = order_calc_debit + order_calc
                            End If

                        End If

                        ' The amount of an account 456 or 453 row is taken as debit plus credit;
                        ' with several matching rows, the last one sets the value.
                        If dcrow.Item("account") = 456 Then
                            mef_dds_akciz = dcrow.Item("debit") + dcrow.Item("kredit")
                        End If

                        If dcrow.Item("type_id") = 1 Then
                            If dcrow.Item("kredit_mat") = 0 And dcrow.Item("debit_mat") = 0 Then
                                StrMsg = "Контирате материална сметка с нулево материално количество!"
                            End If
                        End If

                        If dcrow.Item("account") = 453 And (dcrow.Item("sub_account") = 1 Or dcrow.Item("sub_account") = 2) Then
                            mef_dds_suma = dcrow.Item("debit") + dcrow.Item("kredit")

                        ElseIf dcrow.Item("type_id") = 3 And dcrow.Item("flag_dk") = 0 Then

                            ' Credit-side rows of type 3 open a purchase invoice when f_flag_400
                            ' is set. A counterparty is required, a currency other than ЛВ. needs
                            ' a credit quantity, and an empty uniq_cor is filled with the row's
                            ' own uniq_cont so that the row links to itself.
                            If f_flag_400 Then


                                If Trim(mef_tax_number) = "0000000000" Then
                                    StrMsg = "Откривате фактура за покупка , но не сте указали контрагент!"
                                    Exit Function
                                End If

                                If mef_val_id <> "ЛВ." And dcrow.Item("kredit_mat") = 0 Then
                                    StrMsg = "Откривате валутна фактура за покупка , но не сте указали к-вото валута по кредита!"
                                    Exit Function

                                End If

                                If IsDBNull(dcrow.Item("uniq_cor")) Then
                                    dcrow.Item("uniq_cor") = dcrow.Item("uniq_cont")
                                ElseIf Not IsDBNull(t_type_id) And dcrow.Item("uniq_cont") <> dcrow.Item("uniq_cor") Then
                                    ' A row already linked to another document is allowed only
                                    ' with f_flag_lang, which sets mef_flag_auto to 10 and leaves
                                    ' a warning; without it the document is rejected. The same
                                    ' pattern repeats for types 4 and 41 below.
                                    If f_flag_lang Then
                                        StrMsg = "Откривате фактура за покупка, но сте свързали силово сами документа! Това е особен случай и може да доведе до разхождение на синтетично и анал.ниво!"
                                        mef_flag_auto = 10
                                    Else
                                        StrMsg = "Откривате фактура за покупка, но сте свързали силово друг документ! Това е разрешено само при поставен флаг за критични операции!"
                                        Exit Function
                                    End If
                                End If
                            End If


                        ElseIf dcrow.Item("type_id") = 3 And dcrow.Item("flag_dk") = 1 Then
                            ' A type 3 row on the debit side closes a purchase invoice, so it must
                            ' name that document in uniq_cor, and in foreign currency it needs a
                            ' debit quantity.
                            If f_flag_400 Then
                                If IsDBNull(dcrow.Item("uniq_cor")) Then
                                    StrMsg = "Закривате фактура за покупка,но не сте указали конкретния документ!"
                                    Exit Function
                                End If


                                If mef_val_id <> "ЛВ." And dcrow.Item("debit_mat") = 0 Then
                                    StrMsg = "Закривате валутна фактура за покупка , но не сте указали к-вото валута по дебита!"
                                    Exit Function
                                End If


                            End If

                        ElseIf dcrow.Item("type_id") = 4 And dcrow.Item("flag_dk") = 1 Then

                            ' Type 4 mirrors type 3 with the sides swapped: the debit side opens a
                            ' sales invoice and the credit side closes one.
                            If f_flag_400 Then

                                If Trim(mef_tax_number) = "0000000000" Then
                                    StrMsg = "Откривате фактура за продажба или авансов отчет,но не сте указали контрагент!"
                                    Exit Function
                                End If

                                If mef_val_id <> "ЛВ." And dcrow.Item("debit_mat") = 0 Then
                                    StrMsg = "Откривате валутна фактура за продажба , но не сте указали к-вото валута по дебита!"
                                    Exit Function

                                End If

                                If IsDBNull(dcrow.Item("uniq_cor")) Then
                                    dcrow.Item("uniq_cor") = dcrow.Item("uniq_cont")
                                ElseIf Not IsDBNull(t_type_id) And dcrow.Item("uniq_cont") <> dcrow.Item("uniq_cor") Then
                                    If f_flag_lang Then
                                        StrMsg = "Откривате фактура за продажба, но сте свързали силово сами документа! Това е особен случай и може да доведе до разхождение на синтетично и анал.ниво!"
                                        mef_flag_auto = 10
                                    Else
                                        StrMsg = "Откривате фактура за продажба, но сте свързали силово друг документ! Това е разрешено само при поставен флаг за критични операции!"
                                        Exit Function
                                    End If
                                End If

                            End If


                        ElseIf dcrow.Item("type_id") = 4 And dcrow.Item("flag_dk") = 0 Then
                            If f_flag_400 Then

                                If IsDBNull(dcrow.Item("uniq_cor")) Then
                                    StrMsg = "Закривате фактура за продажба, но не сте указали конкретния документ!"
                                    Exit Function
                                End If

                                If mef_val_id <> "ЛВ." And dcrow.Item("kredit_mat") = 0 Then
                                    StrMsg = "Закривате валутна фактура за продажба , но не сте указали к-вото валута по кредита!"
                                    Exit Function
                                End If

                            End If

                        ElseIf dcrow.Item("type_id") = 41 And dcrow.Item("flag_dk") = 1 Then
                            ' Type 41 keeps the type 4 rules on each side and also ties the side
                            ' to the document kind: opening needs kind 11, and closing needs kind
                            ' 3, 5 or 7.
                            If f_flag_400 Then

                                If Trim(mef_tax_number) = "0000000000" Then
                                    StrMsg = "Откривате авансов отчет,но не сте указали контрагент!"
                                    Exit Function
                                End If

                                If doc_kind <> 11 Then
                                    StrMsg = "Откривате авансов отчет,но документът е неправилно указан!"
                                    Exit Function
                                End If

                                If mef_val_id <> "ЛВ." And dcrow.Item("debit_mat") = 0 Then

                                    StrMsg = "Откривате валутен авансов отчет за продажба , но не сте указали к-вото валута по дебита!"
                                    Exit Function
                                End If

                                If IsDBNull(dcrow.Item("uniq_cor")) Then
                                    dcrow.Item("uniq_cor") = dcrow.Item("uniq_cont")
                                ElseIf Not IsDBNull(t_type_id) And dcrow.Item("uniq_cont") <> dcrow.Item("uniq_cor") Then
                                    If f_flag_lang Then
                                        StrMsg = "Откривате авансов отчет, но сте свързали силово сами документа! Това е особен случай и може да доведе до разхождение на синтетично и анал.ниво!"
                                        mef_flag_auto = 10
                                    Else
                                        StrMsg = "Откривате авансов отчет, но сте свързали силово друг документ! Това е разрешено само при поставен флаг за критични операции!"
                                        Exit Function
                                    End If
                                End If
                            End If

                        ElseIf dcrow.Item("type_id") = 41 And dcrow.Item("flag_dk") = 0 Then

                            If f_flag_400 Then
                                If IsDBNull(dcrow.Item("uniq_cor")) Then
                                    StrMsg = "Закривате авансов отчет, но не сте указали конкретния документ!"
                                    Exit Function
                                End If

                                If doc_kind <> 3 And doc_kind <> 5 And doc_kind <> 7 Then
                                    StrMsg = "Закривате фактура за продажба , но документа е неправилно указан!"
                                    Exit Function
                                End If


                                If mef_val_id <> "ЛВ." And dcrow.Item("kredit_mat") = 0 Then

                                    StrMsg = "Закривате валутен авансов отчет за продажба , но не сте указали к-вото валута по кредита!"
                                    Exit Function
                                End If

                            End If

                        ElseIf dcrow.Item("type_id") = 7 Then

                            ' A zero quantity on a type 7 row is only a warning, which names the
                            ' account and sub-account.
                            If dcrow.Item("debit_mat") = 0 And dcrow.Item("kredit_mat") = 0 Then
                                StrMsg = Str(dcrow.Item("account")) & Str(dcrow.Item("sub_account")) & "- заприхождавате или изписвате материали или валута с 0 материално количество!"


                            End If

                        ElseIf dcrow.Item("account") > 600 And dcrow.Item("account") < 611 Then

                            ' Expense accounts 601 to 610 always set f_flag_401 on the debit side,
                            ' and on the credit side only when f_flag_611 is set, because And
                            ' binds tighter than Or. Revenue accounts 701 to 703 set f_flag_600 on
                            ' the credit side only.
                            If dcrow.Item("flag_dk") = 1 Or dcrow.Item("flag_dk") = 0 And f_flag_611 Then
                                f_flag_401 = True
                            End If

                        ElseIf dcrow.Item("account") > 700 And dcrow.Item("account") < 704 And dcrow.Item("flag_dk") = 0 Then
                            f_flag_600 = True
                        End If

                    Next
                    ' The order checks run only with f_flag_order. An order whose
                    ' order-calculation totals are zero on both sides is rejected. Without an
                    ' order, the document is rejected when an expense or revenue flag was set in
                    ' the loop.
                    If f_flag_order Then
                        If mef_order_id <> "0000000000" And (order_calc_kredit = 0 And order_calc_debit = 0) Then
                            'Разбира се ! Ако има ДДС-410/420 сметки контирани по СЩЕ към поръчката , няма да получим съобщение !
                            StrMsg = "Задали поръчка,но няма сметки по дебита или кредита, които да се следят за приход/разход в калкулацията на изделието!"
                            Exit Function
                        ElseIf mef_order_id = "0000000000" And f_flag_401 Then
                            StrMsg = "Не сте задали поръчка , а се дебитира/кредитира разходна сметка от група 60!"
                            Exit Function
                        ElseIf mef_order_id = "0000000000" And f_flag_600 Then
                            StrMsg = "Не сте задали поръчка , а се кредитира приходна сметка от група 70!"
                            Exit Function

                        End If
                    End If

                    ' And binds tighter than Or, so doc_kind 1 always enters and doc_kind 2 only
                    ' with a non-zero rate. The inner test sends a zero rate to the plain base.
                    If doc_kind = 1 Or doc_kind = 2 And t_rate_bp <> 0 Then


                        ' With a rate and no partial-credit base given, the base is derived from
                        ' the VAT. At rate 20, VAT 20 gives a computed base of 100. With mef_suma
                        ' 120 the gap from 100 is 0, under the tolerance 0.01*5 = 0.05, so the
                        ' base is 120 - 20. With mef_suma 125 the gap is 5, so the base becomes
                        ' 100 and the warning is set.
                        If t_rate_bp <> 0 Then

                            If mef_dds_basep = 0 Then

                                dds_base_calc = pro_dds * mef_dds_suma

                                If Math.Abs((mef_suma - mef_dds_suma) - dds_base_calc) < 0.01 * pro_dds Then
                                    mef_dds_base = mef_suma - mef_dds_suma
                                Else
                                    mef_dds_base = dds_base_calc
                                    StrMsg = "Неправилно изчислено ДДС! Трансформирам във фактура с частичен данъчен кредит !"
                                End If

                            End If

                            ' The VAT must equal the rate applied to both bases, each rounded to
                            ' cents, within 0.01. For rate 20, base 100 and basep 0, 0.2*100 = 20
                            ' matches VAT 20; a gap over 0.01 rejects the document.
                            dds_razlika = Math.Abs((mef_dds_suma) - Math.Round(pro_bp * mef_dds_base, 2) - Math.Round(pro_bp * mef_dds_basep, 2))
                            If dds_razlika > 0.01 Then
                                StrMsg = "ДДС по 453 с-ка не е равно на сумата на " & Format(t_rate_bp, "") & "%(ПК + ЧДК)  : " & Format(mef_dds_suma, "") & "<>" & Format(Math.Round(pro_bp * mef_dds_base, 2), "") & "+" & Format(Math.Round(pro_bp * mef_dds_basep, 2), "")
                                Exit Function
                            End If

                        Else

                            ' With a zero rate, the base is simply the total less the VAT.
                            mef_dds_base = mef_suma - mef_dds_suma

                        End If

                    End If

                    'С-ка за акцизи е 4560 , тази за ДДС е 4531/453


                    ' ПРОВЕРКА ДЕБИТ
                    If count_debit = 1 And count_kredit <> 1 Then
                        ' The single-row side of the posting supplies mef_a_account from its
                        ' uniq_part, and mef_flag_dk records its side. mef_dma_part is set only
                        ' when that row has a uniq_cor; otherwise it keeps the value passed in.
                        row_index = crac_all.Tables(0).DefaultView.Find(1)
                        dcrow = crac_all.Tables(0).DefaultView.Item(row_index).Row
                        mef_a_account = crac_all.Tables(0).DefaultView.Item(row_index).Item("uniq_part")

                        If Not IsDBNull(dcrow.Item("uniq_cor")) Then mef_dma_part = dcrow.Item("uniq_cor")
                        mef_flag_dk = 1
                    ElseIf count_debit <> 1 And count_kredit = 1 Then
                        'ПРОВЕРКА  КРЕДИТ
                        row_index = crac_all.Tables(0).DefaultView.Find(0)
                        dcrow = crac_all.Tables(0).DefaultView.Item(row_index).Row
                        mef_a_account = crac_all.Tables(0).DefaultView.Item(row_index).Item("uniq_part")
                        If Not IsDBNull(dcrow.Item("uniq_cor")) Then mef_dma_part = dcrow.Item("uniq_cor")

                        mef_flag_dk = 0

                    Else
                        ' For one-to-one postings, the credit row is used when it has no uniq_cor,
                        ' which leaves mef_dma_part unchanged; otherwise the debit row is used, as
                        ' in the debit case.
                        row_index = crac_all.Tables(0).DefaultView.Find(0)
                        dcrow = crac_all.Tables(0).DefaultView.Item(row_index).Row

                        If IsDBNull(dcrow.Item("uniq_cor")) Then
                            mef_a_account = dcrow.Item("uniq_part")
                            mef_flag_dk = 0

                        Else
                            row_index = crac_all.Tables(0).DefaultView.Find(1)
                            dcrow = crac_all.Tables(0).DefaultView.Item(row_index).Row
                            mef_a_account = dcrow.Item("uniq_part")

                            If Not IsDBNull(dcrow.Item("uniq_cor")) Then mef_dma_part = dcrow.Item("uniq_cor")
                            mef_flag_dk = 1
                        End If
                    End If

                Else
                    ' Reached when neither side has exactly one row.
                    StrMsg = "Неправилно контиране много-много !"
                    Exit Function

                End If
            Else
                StrMsg = "Липсват номер и/или дата на документа или хронологията му е =0 !"
                Exit Function

            End If
            oschet = False
            ' Reached only after every check has passed; the balanced amounts, the moved flag_dk
            ' and the filled uniq_cor links were all set on crac_all's rows before this call.
            update_chron_account(mef_uniq_cont)


        Catch ex As Exception
            ' On any exception, the save included, the result is True and StrMsg carries the full
            ' exception text.
            oschet = True
            Beep()
            StrMsg = ex.ToString
        End Try

    End Function

End Module
