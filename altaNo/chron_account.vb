''' <summary>
''' Typed DataSet of chron_account_stored: the postings of one document with their account data,
''' in table chron_account1 (auto_sub.open_chron_account fills it, update_chron_account saves it).
''' </summary>
Public Class chron_account
    Inherits DataSet

    Public ReadOnly chron_account1 As New DataTable("chron_account1")

    Public Sub New()
        DataSetName = "chron_account"
        With chron_account1.Columns
            .Add("uniq_chro", GetType(Guid))
            .Add("uniq_cont", GetType(Guid))
            .Add("uniq_part", GetType(Guid))
            .Add("uniq_cor", GetType(Guid))
            .Add("flag_dk", GetType(Byte))
            .Add("debit", GetType(Decimal))
            .Add("kredit", GetType(Decimal))
            .Add("debit_mat", GetType(Decimal))
            .Add("kredit_mat", GetType(Decimal))
            .Add("account", GetType(Short))
            .Add("sub_account", GetType(Short))
            .Add("p1_id", GetType(String))
            .Add("type_id", GetType(Byte))
        End With
        Tables.Add(chron_account1)
    End Sub
End Class
