Imports System.Data
Imports altaNo
Imports Xunit

''' <summary>Rows the tests enter and read through sql.SQLClass and altaNo (a new SQLClass a call: test classes run in parallel).</summary>
Public Module Data
    Public Sub Run(ByVal text As String)
        Assert.Null(New sql.SQLClass With {.ConnStr = Site.Conn}.RunSql(text))
    End Sub

    Public Function Rows(ByVal text As String) As DataView
        Return New sql.SQLClass With {.ConnStr = Site.Conn, .SQL = text}.Populate_view()
    End Function

    Public Function Scalar(ByVal text As String) As Object
        Return Rows(text)(0)(0)
    End Function

    Public Function Tag(Optional ByVal length As Integer = 12) As String
        Return Guid.NewGuid().ToString("N").Substring(0, length)
    End Function

    ''' <summary>A sub-account of account that no account row or lot uses yet, described as des (a fresh tag when none).</summary>
    Public Function NewSub(ByVal account As Integer, Optional ByVal type As Integer = 0, Optional ByVal des As String = Nothing) As Integer
        des = If(des, Tag())
        Run("insert into accounts (account, sub_account, des, type_id) select " & account & ", greatest(max(sub_account), " &
            "(select max(sub_account) from account_partidi where account = " & account & "), 0) + 1, '" & des & "', " & type & " from accounts where account = " & account)
        Return Scalar("select sub_account from accounts where des = '" & des & "'")
    End Function

    Public Function NewLot(ByVal account As Integer, ByVal subAccount As Integer, Optional ByVal p1 As String = "") As Guid
        Dim u = Guid.NewGuid()
        Run(String.Format("insert into account_partidi (uniq_part, account, sub_account, p1_id, measure_id) values ('{0}', {1}, {2}, '{3}', 'кг')", u, account, subAccount, p1))
        Return u
    End Function

    ''' <summary>A document entered as the pages enter it: add_contir/save_contir_add, then add_chron/save_chron; lines: lot, flag_dk,
    ''' debit, kredit, debit_mat, kredit_mat and optionally the deal: a document, or True to open one on this document.</summary>
    Public Function NewDoc(ByVal docId As Object, ByVal nom As String, ByVal dated As Date, ByVal company As String, ByVal note As String, ByVal posted As Boolean,
                           ByVal suma As Decimal, ByVal flagDk As Integer, ByVal order As String, ByVal folder As Object, ByVal ParamArray lines()() As Object) As Guid
        Dim u As Object = Nothing
        auto_sub.crst = New altaNo.contir
        auto_sub.add_contir(DBNull.Value, dated, docId, nom, dated, company, note, posted, "ЛВ.", 1, suma, flagDk, order, folder, 0, u)
        auto_sub.save_contir_add()
        auto_sub.hrst = New altaNo.chron
        For Each l In lines
            auto_sub.add_chron(u, l(0), l(1), l(2), l(3), l(4), l(5), If(l.Length < 7, DBNull.Value, If(TypeOf l(6) Is Boolean, u, l(6))))
        Next
        auto_sub.save_chron()
        Return u
    End Function
End Module
