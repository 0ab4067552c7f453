''' <summary>
''' Builds postings (chron rows) for a document from its account rows. It works through shared
''' readers and datasets: drst, docrst, crst, hrst and crac_all. auto_cont splits a gross amount
''' across a document's rows. con_cont creates or reuses a contir header and posts one amount to up
''' to three accounts. con_cont_611 moves the debits of a posting's group 60 accounts onto the
''' document's first account. Each routine fills a fresh chron in hrst through add_chron, saves it
''' with save_chron at the end, and reports problems through StrMsg.
''' </summary>
Public Module cont_subroutine
''' <summary>
''' When mef_f_hron is true nothing is posted; otherwise one chron row is added under mef_uniq_cont
''' for each account row of mef_doc_id, splitting mef_suma between the debit and credit sides.
''' </summary>
Public Function auto_cont(ByVal mef_f_hron, ByVal mef_doc_id, ByVal mef_suma, ByVal mef_uniq_cont, ByRef StrMsg)
'purpose:auto contir
    Dim suma_debit, suma_kredit, au_proc, ost_debit, ost_kredit, acc, max_proc, proc, flagdk, acc_aid, uniq_part As Object
    If Not mef_f_hron Then
      Call open_doc(mef_doc_id, IsNumeric(mef_doc_id))
      If drst.HasRows Then
        drst.Read()
        au_proc = drst.GetFloat(4)
      End If
      drst.Close()
      hrst = New chron
      ' docrst columns read below are 0 part key, 1 account, 2 aid, 3 side flag (1 debit), 8 rate
      ' and 9 max rate.
      Call open_doc_account(mef_doc_id, IsNumeric(mef_doc_id))

      ' ost_debit and ost_kredit hold what is still unposted on each side; 453 rows take their tax part
      ' and later rows take the whole remainder, so row order decides the split.
      ost_debit = mef_suma
      ost_kredit = mef_suma
      If docrst.HasRows Then
        Do While docrst.Read
          ' A failing row only overwrites StrMsg and the loop goes on, so the message from the
          ' last failing row is the one returned.
          Try
          uniq_part = docrst.GetGuid(0)
          acc = docrst.GetSqlInt16(1).Value
          acc_aid = docrst.GetSqlInt16(2).Value
          flagdk = docrst.GetSqlByte(3).Value
          proc = docrst.GetSqlSingle(8).Value
          max_proc = docrst.GetSqlSingle(9).Value
          If flagdk = 1 Then
            If acc = 453 And acc_aid = 1 Then
              ' With a rate of 20, a gross 120 gives 120 / (1 + 100 / 20) = 20 tax, and 100 is
              ' left in ost_debit for the next rows.
              suma_debit = System.Math.Round(ost_debit / (1 + 100 / proc), 2)
               ost_debit -= suma_debit
            Else
              suma_debit = ost_debit
            End If
            suma_kredit = 0
          Else
            If acc = 453 And acc_aid = 2 Then
              suma_kredit = System.Math.Round(ost_kredit / (1 + 100 / proc), 2)
               ost_kredit -= suma_kredit
            Else
              suma_kredit = ost_kredit
            End If
            suma_debit = 0
          End If
  
          
          ' A 456 row first receives the whole remaining side, since it is not 453, then keeps
          ' only the max_proc share: with max_proc 20 and 100 left it takes 100 / 6 = 16.67 and
          ' leaves 83.33.
          If acc = 456 And flagdk = 1 Then
             suma_debit = System.Math.Round(suma_debit / (1 + 100 / max_proc), 2)
             ost_debit -= suma_debit
             ElseIf acc = 456 And flagdk = 0 Then
             suma_kredit = System.Math.Round(suma_kredit / (1 + 100 / max_proc), 2)
             ost_kredit -= suma_kredit
          End If
          add_chron(mef_uniq_cont, uniq_part, flagdk, suma_debit, suma_kredit, 0, 0, DBNull.Value)
          Catch MyError As Exception
          StrMsg = MyError.Message
          End Try
        Loop
  
      Else
        StrMsg = "Към документа няма контировки !!!"
      End If
      docrst.Close()
       
      ' Runs even when the document had no account rows, saving whatever hrst holds.
      save_chron()
    Else
      StrMsg = "Kонтировката е вече осчетоводена !!!"
    End If
     
End Function
Public Function con_cont(ByVal mef_doc_id, ByVal mef_doc_nom, ByVal mef_doc_date, ByVal mef_val_id, ByVal mef_uniq_cont, _
     ByVal m_suma, ByVal m_doc_id, ByVal f_dk, ByVal t_date, ByRef m_uniq_cont_new, ByRef StrMsg)
'purpose:chron contir from contir_DD 
        
  'zad pod6etki
  Dim acc_fl(2) As Object, i, cnt, acc_cont(2) As Object
  Dim s_doc_opis, suma_debit, suma_kredit, uniq_cont As Object
  ' 9 marks a slot that no account row filled, so the posting loop below skips it.
  For i = 0 To 2
    acc_fl(i) = 9
  Next i
  'zad pod6etki
 
   
 
  Call open_doc_account(m_doc_id, True)
  If docrst.HasRows Then
    cnt = -1
    ' AndAlso stops reading once three rows are taken, so at most three accounts are used and any
    ' further rows are ignored.
    Do While cnt < 2 AndAlso docrst.Read
      cnt += 1
      acc_cont(cnt) = docrst.GetGuid(0)
      acc_fl(cnt) = docrst.GetSqlByte(3).Value
    Loop
  End If
  docrst.Close()
         
    ' Equal keys mean no separate posting exists yet, so a new contir header is created and its
    ' key is returned through m_uniq_cont_new; otherwise the given key is reused and no header is
    ' added.
    If m_uniq_cont_new.ToString = mef_uniq_cont.ToString Then
      crst = New contir
     s_doc_opis = "Пл.ф-ра -" & mef_doc_nom & "-" & mef_doc_date
      Call add_contir(acc_cont(0), t_date, m_doc_id, 0, DBNull.Value, "0000000000", s_doc_opis, 0, mef_val_id, 1, 0, acc_fl(0), "0000000000", 0, 0, m_uniq_cont_new)
      m_uniq_cont_new = crst.Tables(0).Rows(0).Item("uniq_cont")
      StrMsg = "Създадена е нова контировка свързана към документ " & mef_doc_nom
    Else
      StrMsg = "Създадена е нова контировка към последния документ " & mef_doc_nom
    End If
       
      
    hrst = New chron
    For i = 0 To 2
      If Not (acc_fl(i) = 9) Then
        ' Flag 0 puts m_suma on the credit side, any other flag on the debit side.
        If acc_fl(i) = 0 Then
          suma_debit = 0
          suma_kredit = m_suma

        Else
          suma_debit = m_suma
          suma_kredit = 0
        End If
        ' Only the first row links back to mef_uniq_cont, and the third row is posted with zero
        ' amounts on both sides.
        If i = 0 Then
          uniq_cont = mef_uniq_cont
        Else
          uniq_cont = DBNull.Value
        End If
        If i = 2 Then
          suma_debit = 0
          suma_kredit = 0
        End If
        add_chron(m_uniq_cont_new, acc_cont(i), acc_fl(i), suma_debit, suma_kredit, 0, 0, uniq_cont)
      End If
    Next i
       
    Call save_contir_add()
     
    Call save_chron()

End Function
Public Function con_cont_611(ByVal mef_doc_id, ByVal mef_doc_nom, ByVal mef_doc_date, ByVal mef_val_id, ByVal mef_uniq_cont, _
     ByVal m_suma, ByVal m_doc_id, ByVal f_dk, ByVal t_date, ByRef m_uniq_cont_new_na, ByRef StrMsg)
'purpose:chron contir from contir_D 

        
  'zad pod6etki
  Dim j_cnt As Object = -1, i As Object, d_row As DataRow, m_suma_cont As Object = 0

  Dim p_acc(10) As Object, p1 As String, cont_acc(10) As Object, cont_acc_prn(10) As Object
  Dim acc_cont_m, acc_m, acc_aid_m, flagdk_m, s_doc_opis, suma_debit, suma_kredit As Object
  Dim uniq_cont_dd As Guid


  Call open_chron_account(mef_uniq_cont)
  For Each d_row In crac_all.chron_account1.Rows
    ' Collects the debit rows of accounts above 600 and below 611; the arrays start with 11 slots
    ' and grow one slot at a time past index 10.
    If d_row("account") > 600 And d_row("account") < 611 Then
      If d_row("flag_dk") = 1 Then
        j_cnt += 1
        If j_cnt > 10 Then ReDim Preserve p_acc(j_cnt), cont_acc(j_cnt), cont_acc_prn(j_cnt)
        cont_acc_prn(j_cnt) = d_row("uniq_part")
        p1 = d_row("p1_id")
        ' p_acc is always 0, so each group 60 amount goes into the suma_kredit column, the side
        ' opposite the debit it was read from.
        p_acc(j_cnt) = 0
        cont_acc(j_cnt) = d_row("debit")
        m_suma_cont += d_row("debit")
      End If
    End If
  Next
  ' With no matching row, nothing is created or saved.
  If j_cnt = -1 Then
    StrMsg = "Транзитна контировка ,но липсва сметка от гр. 60!"
    Exit Function
  End If
   
  Call open_doc_account(m_doc_id, True)
  ' Only the first account row of m_doc_id is used as the receiving account.
  If docrst.HasRows Then
    docrst.Read()
    acc_cont_m = docrst.GetGuid(0)
    acc_m = docrst.GetSqlInt16(1).Value
    acc_aid_m = docrst.GetSqlInt16(2).Value
    flagdk_m = docrst.GetSqlByte(3).Value
  Else
    StrMsg = "Транзитна контировка ,но в документа липсва сметка от гр. 61!"
    docrst.Close()
    Exit Function
  End If
  docrst.Close()
     
  crst = New contir

  s_doc_opis = "Разпределение на разходи към гр.61"
  ' The header carries the summed amount, so group 60 debits of 30 and 70 give m_suma_cont 100.
  Call add_contir(acc_cont_m, t_date, m_doc_id, mef_doc_nom, mef_doc_date, "0000000000", s_doc_opis, 0, mef_val_id, 1, m_suma_cont, flagdk_m, "0000000000", 0, 0, DBNull.Value)
  uniq_cont_dd = crst.Tables(0).Rows(0).Item("uniq_cont")
  StrMsg = "Създадена е нова контировка свързана към документ " & mef_doc_nom
    
  hrst = New chron
 
  If flagdk_m = 0 Then
    suma_debit = 0
    suma_kredit = m_suma_cont
  Else
    suma_debit = m_suma_cont
    suma_kredit = 0
  End If
  ' The receiving row takes the total on its own flag's side, and the loop then puts each group 60
  ' amount on the credit side, so a debit of 100 is matched by credits of 30 and 70.
  Call add_chron(uniq_cont_dd, acc_cont_m, flagdk_m, suma_debit, suma_kredit, 0, 0, DBNull.Value)
  For i = 0 To j_cnt
    If CBool(p_acc(i) = 0) Then
      suma_debit = 0
      suma_kredit = cont_acc(i)
    Else
      suma_debit = cont_acc(i)
      suma_kredit = 0
    End If
    Call add_chron(uniq_cont_dd, cont_acc_prn(i), p_acc(i), suma_debit, suma_kredit, 0, 0, DBNull.Value)
  Next i
  Call save_contir_add()
     
  Call save_chron()

End Function
End Module
