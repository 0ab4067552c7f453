Imports Microsoft.VisualBasic
Imports System.Collections.Generic
Imports System.ComponentModel


#Region "Documents"

''' <summary>
''' Holds one row of document data that DocumentsComponent builds from a DataRow and later hands
''' back to DocumentsDB for update, insert or delete. Every member is a plain get/set pair with no
''' checks, so any value is accepted, including Nothing for strings.
''' </summary>
Public Class Document
    ''**********************************************************************************************************
    Private _uniq_cont As Guid
    ''' <summary>
    ''' uniq_cont is the only value DeleteDocument passes on, and GetDocumentsSingle looks rows up
    ''' by a string form of it, so it works as the row's identity across the component.
    ''' </summary>
    Public Property uniq_cont() As Guid
        Get
            Return _uniq_cont
        End Get
        Set(ByVal value As Guid)
            _uniq_cont = value
        End Set
    End Property
    ''**********************************************************************************************************
    Private _contir_date As DateTime
    ''' <summary>
    ''' contir_date is one of the three keys DocumentComparer can sort on. When the source column is
    ''' null, the loading code in DocumentsComponent puts today's date here instead.
    ''' </summary>
    Public Property contir_date() As DateTime
        Get
            Return _contir_date
        End Get
        Set(ByVal value As DateTime)
            _contir_date = value
        End Set
    End Property
    ''**********************************************************************************************************
    Private _i_cert As Integer
    ''' <summary>
    ''' i_cert is also a DocumentComparer sort key, compared after widening to Decimal. The loader
    ''' converts the column with CType and has no null substitute for it, so every source row needs
    ''' a value in this column.
    ''' </summary>
    Public Property i_cert() As Integer
        Get
            Return _i_cert
        End Get
        Set(ByVal value As Integer)
            _i_cert = value
        End Set
    End Property
    ''**********************************************************************************************************
    Private _doc_id As Integer
    ''' <summary>
    ''' In a_filter, a doc_id argument of -99 means no restriction on this column. Any other value
    ''' is matched exactly.
    ''' </summary>
    Public Property doc_id() As Integer
        Get
            Return _doc_id
        End Get
        Set(ByVal value As Integer)
            _doc_id = value
        End Set
    End Property
    ''**********************************************************************************************************
    Private _doc_nom As String
    ''' <summary>
    ''' doc_nom is the only text sort key in DocumentComparer, compared without regard to case. A
    ''' null column arrives here as an empty string.
    ''' </summary>
    Public Property doc_nom() As String
        Get
            Return _doc_nom
        End Get
        Set(ByVal value As String)
            _doc_nom = value
        End Set
    End Property
    ''**********************************************************************************************************
    Private _i_chain As Integer
    Public Property i_chain() As Integer
        Get
            Return _i_chain
        End Get
        Set(ByVal value As Integer)
            _i_chain = value
        End Set
    End Property
    ''**********************************************************************************************************
    Private _doc_date As DateTime
    ''' <summary>
    ''' When the source column is null, the loaders substitute today's date here, the same as for
    ''' contir_date.
    ''' </summary>
    Public Property doc_date() As DateTime
        Get
            Return _doc_date
        End Get
        Set(ByVal value As DateTime)
            _doc_date = value
        End Set
    End Property
    ''**********************************************************************************************************
    Private _papka_id As Integer
    ''' <summary>
    ''' papka_id uses the same -99 "no restriction" convention as doc_id when it is passed to
    ''' a_filter.
    ''' </summary>
    Public Property papka_id() As Integer
        Get
            Return _papka_id
        End Get
        Set(ByVal value As Integer)
            _papka_id = value
        End Set
    End Property
    ''**********************************************************************************************************
    Private _tax_number As String
    ''' <summary>
    ''' As a filter argument, the literal "Всички" turns the tax_number condition off. Any other
    ''' value is compared as quoted SQL text, with single quotes doubled.
    ''' </summary>
    Public Property tax_number() As String
        Get
            Return _tax_number
        End Get
        Set(ByVal value As String)
            _tax_number = value
        End Set
    End Property
    ''**********************************************************************************************************
    Private _note As String
    Public Property note() As String
        Get
            Return _note
        End Get
        Set(ByVal value As String)
            _note = value
        End Set
    End Property
    ''**********************************************************************************************************
    Private _f_hron As Boolean
    Public Property f_hron() As Boolean
        Get
            Return _f_hron
        End Get
        Set(ByVal value As Boolean)
            _f_hron = value
        End Set
    End Property
    ''**********************************************************************************************************
    Private _flag_tertip As Boolean
    Public Property flag_tertip() As Boolean
        Get
            Return _flag_tertip
        End Get
        Set(ByVal value As Boolean)
            _flag_tertip = value
        End Set
    End Property
    ''**********************************************************************************************************
    Private _suma As Decimal
    ''' <summary>
    ''' The full constructor takes this amount as a Double and converts it to Decimal when it is
    ''' assigned here.
    ''' </summary>
    Public Property suma() As Decimal
        Get
            Return _suma
        End Get
        Set(ByVal value As Decimal)
            _suma = value
        End Set
    End Property
    ''**********************************************************************************************************
    Private _order_id As String
    Public Property order_id() As String
        Get
            Return _order_id
        End Get
        Set(ByVal value As String)
            _order_id = value
        End Set
    End Property
    ''**********************************************************************************************************
    Private _val_id As String
    Public Property val_id() As String
        Get
            Return _val_id
        End Get
        Set(ByVal value As String)
            _val_id = value
        End Set
    End Property
    ''**********************************************************************************************************
    Private _fixing As Single
    Public Property fixing() As Decimal
        Get
            Return _fixing
        End Get
        Set(ByVal value As Decimal)
            _fixing = value
        End Set
    End Property
    ''**********************************************************************************************************
    Private _suma_val As Decimal
    Public Property suma_val() As Decimal
        Get
            Return _suma_val
        End Get
        Set(ByVal value As Decimal)
            _suma_val = value
        End Set
    End Property
    ''**********************************************************************************************************
    Private _desd As String
    Public Property desd() As String
        Get
            Return _desd
        End Get
        Set(ByVal value As String)
            _desd = value
        End Set
    End Property
    ''**********************************************************************************************************
    Private _name As String
    Public Property name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property
    ''**********************************************************************************************************
    Private _deso As String
    Public Property deso() As String
        Get
            Return _deso
        End Get
        Set(ByVal value As String)
            _deso = value
        End Set
    End Property
    ''**********************************************************************************************************
    Private _desp As String
    Public Property desp() As String
        Get
            Return _desp
        End Get
        Set(ByVal value As String)
            _desp = value
        End Set
    End Property
    ''**********************************************************************************************************
    Private _dds_base As Double
    Public Property dds_base() As Decimal
        Get
            Return _dds_base
        End Get
        Set(ByVal value As Decimal)
            _dds_base = value
        End Set
    End Property
    ''**********************************************************************************************************
    Private _dds_basep As Decimal
    Public Property dds_basep() As Decimal
        Get
            Return _dds_basep
        End Get
        Set(ByVal value As Decimal)
            _dds_basep = value
        End Set
    End Property
    ''**********************************************************************************************************
    Private _dds_suma As Decimal
    Public Property dds_suma() As Decimal
        Get
            Return _dds_suma
        End Get
        Set(ByVal value As Decimal)
            _dds_suma = value
        End Set
    End Property
    ''**********************************************************************************************************
    Private _dds_akciz As Decimal
    Public Property dds_akciz() As Decimal
        Get
            Return _dds_akciz
        End Get
        Set(ByVal value As Decimal)
            _dds_akciz = value
        End Set
    End Property
    ''**********************************************************************************************************
    Private _flag_of As Boolean
    Public Property flag_of() As Boolean
        Get
            Return _flag_of
        End Get
        Set(ByVal value As Boolean)
            _flag_of = value
        End Set
    End Property
    ''**********************************************************************************************************
    Private _flag_ck As Boolean
    Public Property flag_ck() As Boolean
        Get
            Return _flag_ck
        End Get
        Set(ByVal value As Boolean)
            _flag_ck = value
        End Set
    End Property
    ''**********************************************************************************************************
    Private _create_date As DateTime
    Public Property create_date() As DateTime
        Get
            Return _create_date
        End Get
        Set(ByVal value As DateTime)
            _create_date = value
        End Set
    End Property
    ''**********************************************************************************************************
    Private _anul_date As DateTime
    Public Property anul_date() As DateTime
        Get
            Return _anul_date
        End Get
        Set(ByVal value As DateTime)
            _anul_date = value
        End Set
    End Property
    ''**********************************************************************************************************
    Private _dds_date As DateTime
    Public Property dds_date() As DateTime
        Get
            Return _dds_date
        End Get
        Set(ByVal value As DateTime)
            _dds_date = value
        End Set
    End Property
    ''**********************************************************************************************************
    Private _s_note As String
    Public Property s_note() As String
        Get
            Return _s_note
        End Get
        Set(ByVal value As String)
            _s_note = value
        End Set
    End Property
    ''**********************************************************************************************************
    Private _hostname As String
    Public Property hostname() As String
        Get
            Return _hostname
        End Get
        Set(ByVal value As String)
            _hostname = value
        End Set
    End Property
    ''**********************************************************************************************************
    Private _susername As String
    Public Property susername() As String
        Get
            Return _susername
        End Get
        Set(ByVal value As String)
            _susername = value
        End Set
    End Property
    ''**********************************************************************************************************
    Private _flag_dk As Integer
    ''' <summary>
    ''' flag_dk is not a parameter of the full constructor, so a loaded Document keeps the Integer
    ''' default here. It only changes when a caller sets it, and UpdateDocument passes it on
    ''' unchanged.
    ''' </summary>
    Public Property flag_dk() As Integer
        Get
            Return _flag_dk
        End Get
        Set(ByVal value As Integer)
            _flag_dk = value
        End Set
    End Property
    ''**********************************************************************************************************
    Private _a_account As Guid
    ''' <summary>
    ''' a_account is not set by either constructor, so it keeps the Guid default unless a caller
    ''' assigns it before UpdateDocument reads it.
    ''' </summary>
    Public Property a_account() As Guid
        Get
            Return _a_account
        End Get
        Set(ByVal value As Guid)
            _a_account = value
        End Set
    End Property
    ''**********************************************************************************************************
    Private _dma_part As Guid
    ''' <summary>
    ''' dma_part behaves like a_account: it is not loaded from rows and is only sent to the database
    ''' by UpdateDocument.
    ''' </summary>
    Public Property dma_part() As Guid
        Get
            Return _dma_part
        End Get
        Set(ByVal value As Guid)
            _dma_part = value
        End Set
    End Property
    ''**********************************************************************************************************
    Private _flag_auto As Integer
    ''' <summary>
    ''' flag_auto is not filled by the constructors either. It is the last argument UpdateDocument
    ''' hands to DocumentsDB.
    ''' </summary>
    Public Property flag_auto() As Integer
        Get
            Return _flag_auto
        End Get
        Set(ByVal value As Integer)
            _flag_auto = value
        End Set
    End Property
    ''*******************************************************************************************************************************************************
    ''*******************************************************************************************************************************************************
    ''*******************************************************************************************************************************************************
    ''*******************************************************************************************************************************************************
    ''*******************************************************************************************************************************************************
    Public Sub New(ByVal uniq_cont As Guid, ByVal contir_date As Date, ByVal i_cert As Integer, ByVal doc_id As Integer, ByVal doc_date As Date, _
                   ByVal doc_nom As String, ByVal papka_id As Integer, ByVal tax_number As String, ByVal note As String, _
                   ByVal f_hron As Boolean, ByVal suma As Double, ByVal order_id As String, ByVal val_id As String, _
                   ByVal fixing As Double, ByVal suma_val As Double, ByVal desd As String, ByVal name As String, ByVal deso As String, _
                   ByVal desp As String, ByVal dds_base As Double, ByVal dds_basep As Double, ByVal dds_suma As Double, _
                   ByVal dds_akciz As Double, ByVal flag_of As Boolean, ByVal flag_ck As Boolean, _
                   ByVal create_date As Date, ByVal anul_date As Date, ByVal s_note As String, ByVal hostname As String, ByVal susername As String, _
                   ByVal flag_tertip As Boolean, ByVal i_chain As Integer, ByVal dds_date As Date)

        ' Each argument goes through its property setter, so Double amounts are converted to the
        ' Decimal property types here. The parameter order is positional and must match the calls
        ' in DocumentsComponent. flag_dk, a_account, dma_part and flag_auto are not parameters, so
        ' they keep their defaults.
        Me.uniq_cont = uniq_cont
        Me.contir_date = contir_date
        Me.i_cert = i_cert
        Me.doc_id = doc_id
        Me.doc_nom = doc_nom
        Me.doc_date = doc_date
        Me.papka_id = papka_id
        Me.tax_number = tax_number
        Me.note = note
        Me.f_hron = f_hron
        ' suma and suma_val are assigned through Iif with 0 as the alternative. Iif evaluates both
        ' branches before choosing one.
        Me.suma = Iif(IsDBNull(suma), 0, suma)
        Me.order_id = order_id
        Me.val_id = val_id
        Me.fixing = fixing
        Me.suma_val = Iif(IsDBNull(suma_val), 0, suma_val)
        Me.desd = desd
        Me.name = name
        Me.deso = deso
        Me.desp = desp
        Me.dds_base = dds_base
        Me.dds_basep = dds_basep
        Me.dds_suma = dds_suma
        Me.dds_akciz = dds_akciz
        Me.flag_of = flag_of
        Me.flag_ck = flag_ck
        Me.create_date = create_date
        Me.anul_date = anul_date
        Me.s_note = s_note
        Me.hostname = hostname
        Me.susername = susername
        Me.flag_tertip = flag_tertip
        Me.i_chain = i_chain
        Me.dds_date = dds_date
    End Sub
    ''*******************************************************************************************************************************************************
    ''*******************************************************************************************************************************************************
    ''*******************************************************************************************************************************************************
    ''*******************************************************************************************************************************************************
    ''*******************************************************************************************************************************************************
    Public Sub New()
    End Sub
End Class
''' <summary>
''' Links the page layer to DocumentsDB. Reads turn the first table of a returned DataSet into a
''' List(Of Document), and writes unpack a Document's properties into DocumentsDB call arguments.
''' The component keeps no state between calls.
''' </summary>
Public Class DocumentsComponent
    ''*******************************************************************************************************************************************************
    Public Function GetDocumentsFilter(ByVal tax_number As String, ByVal doc_id As Integer, ByVal papka_id As Integer, ByVal cont_day As String, ByVal sortExpression As String) As List(Of Document)
        ' The filter is built first because DocumentsDB.GetDocumentsFilter takes it as a
        ' ready-made SQL condition string rather than as separate parameters.
        Dim filter As String = a_filter(tax_number, doc_id, papka_id, cont_day)
        Dim information As New List(Of Document)()
        ' Only the first table of the DataSet is read. Any further tables are ignored.
        Dim ds As DataSet = DocumentsDB.GetDocumentsFilter(filter)
        For Each docRow As DataRow In ds.Tables(0).Rows
            ' The arguments are positional and follow the constructor order: doc_id comes before
            ' doc_date, which comes before doc_nom, and flag_tertip, i_chain and dds_date close
            ' the list. Columns wrapped in IsNull get a substitute: today for dates, an empty
            ' string for text. Columns without a wrapper are converted directly, so they must not
            ' be null.
            information.Add(New Document( _
                                 docRow("uniq_cont"), _
                                 Iif(docRow.IsNull("contir_date"), Today, docRow("contir_date")), _
                                 CType(docRow("i_cert"), Integer), _
                                 Iif(docRow.IsNull("doc_id"), "", docRow("doc_id")), _
                                 Iif(docRow.IsNull("doc_date"), Today, docRow("doc_date")), _
                                 Iif(docRow.IsNull("doc_nom"), "", docRow("doc_nom")), _
                                 docRow("papka_id"), _
                                 docRow("tax_number"), _
                                 Iif(docRow.IsNull("note"), "", docRow("note")), _
                                 docRow("f_hron"), _
                                 docRow("suma"), _
                                 docRow("order_id"), _
                                 docRow("val_id"), _
                                 docRow("fixing"), _
                                 docRow("suma_val"), _
                                 Iif(docRow.IsNull("desd"), "", docRow("desd")), _
                                 Iif(docRow.IsNull("name"), "", docRow("name")), _
                                 Iif(docRow.IsNull("deso"), "", docRow("deso")), _
                                 Iif(docRow.IsNull("desp"), "", docRow("desp")), _
                                 docRow("dds_base"), _
                                 docRow("dds_basep"), _
                                 docRow("dds_suma"), _
                                 docRow("dds_akciz"), _
                                 docRow("flag_of"), _
                                 docRow("flag_ck"), _
                                 docRow("create_date"), _
                                 docRow("anul_date"), _
                                 Iif(docRow.IsNull("s_note"), "", docRow("s_note")), _
                                 docRow("hostname"), _
                                 docRow("susername"), _
                                 docRow("flag_tertip"), _
                                 docRow("i_chain"), _
                                 docRow("dds_date") _
                                ))
        Next docRow


        ' VB string comparison treats Nothing as equal to "", so both Nothing and an empty
        ' expression leave the list in the order the database returned.
        If sortExpression <> "" Then
            ' List.Sort reorders in place and is not stable. Documents that DocumentComparer
            ' reports as equal may change their relative order.
            information.Sort(New DocumentComparer(sortExpression))
        End If


        Return information
    End Function
    ''**********************************************************************************************************
    Public Function GetDocumentsSingle(ByVal uniq_cont As String, ByVal sortExpression As String) As List(Of Document)
        Dim information As New List(Of Document)()
        ' The rows come from DocumentsDB.GetDocuments, keyed by the uniq_cont string. The
        ' row-to-Document mapping below repeats the one in GetDocumentsFilter, so a column change
        ' has to be made in both places.
        Dim ds As DataSet = DocumentsDB.GetDocuments(uniq_cont)
        For Each docRow As DataRow In ds.Tables(0).Rows
            ' Same positional argument order as in GetDocumentsFilter, with the same null
            ' substitutes for dates and text.
            information.Add(New Document( _
                                 docRow("uniq_cont"), _
                                 Iif(docRow.IsNull("contir_date"), Today, docRow("contir_date")), _
                                 CType(docRow("i_cert"), Integer), _
                                 Iif(docRow.IsNull("doc_id"), "", docRow("doc_id")), _
                                 Iif(docRow.IsNull("doc_date"), Today, docRow("doc_date")), _
                                 Iif(docRow.IsNull("doc_nom"), "", docRow("doc_nom")), _
                                 docRow("papka_id"), _
                                 docRow("tax_number"), _
                                 Iif(docRow.IsNull("note"), "", docRow("note")), _
                                 docRow("f_hron"), _
                                 docRow("suma"), _
                                 docRow("order_id"), _
                                 docRow("val_id"), _
                                 docRow("fixing"), _
                                 docRow("suma_val"), _
                                 Iif(docRow.IsNull("desd"), "", docRow("desd")), _
                                 Iif(docRow.IsNull("name"), "", docRow("name")), _
                                 Iif(docRow.IsNull("deso"), "", docRow("deso")), _
                                 Iif(docRow.IsNull("desp"), "", docRow("desp")), _
                                 docRow("dds_base"), _
                                 docRow("dds_basep"), _
                                 docRow("dds_suma"), _
                                 docRow("dds_akciz"), _
                                 docRow("flag_of"), _
                                 docRow("flag_ck"), _
                                 docRow("create_date"), _
                                 docRow("anul_date"), _
                                 Iif(docRow.IsNull("s_note"), "", docRow("s_note")), _
                                 docRow("hostname"), _
                                 docRow("susername"), _
                                 docRow("flag_tertip"), _
                                 docRow("i_chain"), _
                                 docRow("dds_date") _
                                ))
        Next docRow


        'Return The Document Information
        Return information
    End Function
    ''*******************************************************************************************************************************************************
    Public Function UpdateDocument(ByVal DocumentInformation As Document) As Integer
        ' Unlike the constructor, this call also sends flag_dk, a_account, dma_part and flag_auto,
        ' which hold only what a caller set on the Document. The tail order here is flag_tertip,
        ' dds_date, i_chain, flag_auto, which differs from the constructor. It must follow the
        ' parameter order of DocumentsDB.UpdateDocument, not that of Document.New.
        Return DocumentsDB.UpdateDocument(DocumentInformation.uniq_cont, _
                                DocumentInformation.contir_date, DocumentInformation.i_cert, _
                                DocumentInformation.doc_id, DocumentInformation.doc_date, _
                                DocumentInformation.doc_nom, DocumentInformation.papka_id, _
                                DocumentInformation.tax_number, DocumentInformation.note, _
                                DocumentInformation.f_hron, DocumentInformation.suma, _
                                DocumentInformation.order_id, DocumentInformation.val_id, _
                                DocumentInformation.fixing, DocumentInformation.suma_val, DocumentInformation.desd, DocumentInformation.name, DocumentInformation.deso, _
                                DocumentInformation.desp, DocumentInformation.dds_base, DocumentInformation.dds_basep, DocumentInformation.dds_suma, _
                                DocumentInformation.dds_akciz, _
                                DocumentInformation.flag_of, DocumentInformation.flag_ck, _
                                DocumentInformation.create_date, DocumentInformation.anul_date, DocumentInformation.s_note, _
                                DocumentInformation.hostname, DocumentInformation.susername, _
                                DocumentInformation.flag_dk, _
                                DocumentInformation.a_account, _
                                DocumentInformation.dma_part, _
                                DocumentInformation.flag_tertip, DocumentInformation.dds_date, _
                                DocumentInformation.i_chain, DocumentInformation.flag_auto)

    End Function
    ''*******************************************************************************************************************************************************
    Public Function InsertDocument(ByVal DocumentInformation As Document) As Integer
        ' Only a subset of fields is sent, and uniq_cont is not among them. The key is therefore
        ' not supplied from this side when a new document is inserted.
        Return DocumentsDB.InsertDocument(DocumentInformation.doc_id, DocumentInformation.doc_date, _
                                DocumentInformation.doc_nom, DocumentInformation.suma, DocumentInformation.contir_date, DocumentInformation.note, DocumentInformation.tax_number, _
                                DocumentInformation.papka_id, _
                                DocumentInformation.order_id, DocumentInformation.val_id, DocumentInformation.fixing, DocumentInformation.suma_val, DocumentInformation.dds_date)

    End Function
    ''*******************************************************************************************************************************************************
    Public Function DeleteDocument(ByVal DocumentInformation As Document) As Integer
        ' Only the key is passed. All other properties of the Document are ignored when deleting.
        Return DocumentsDB.DeleteDocument(DocumentInformation.uniq_cont)
    End Function

    ''*******************************************************************************************************************************************************
    Private Function a_filter(ByVal tax_number, ByVal doc_id, ByVal papka_id, ByVal cont_day)
        Dim s_filter

        ' The date bounds and the two flag values are read from altaNo.auto_sub on every call. The
        ' filter therefore follows whatever those members hold at that moment.
        Dim c_date1 = altaNo.auto_sub.c_date1_e
        Dim c_date2 = altaNo.auto_sub.c_date2_e

        ' In SQL, AND binds tighter than OR, so the two arms read as "date in range and flag_of
        ' equals auto_sub.flag_of" OR "date in range and flag_of equals auto_sub.flag_ck". The
        ' outer parentheses keep that OR from swallowing the conditions appended later. The dates
        ' are inserted as quoted text, both bounds inclusive. The fragment ends with " And " so
        ' that each optional clause can simply be appended.
        s_filter = _
       "((dbo.contir.contir_date >='" & c_date1 & "') AND (dbo.contir.contir_date <='" & c_date2 & "') AND (dbo.contir.flag_of =" & altaNo.auto_sub.flag_of & ") OR " & _
        "(dbo.contir.contir_date >='" & c_date1 & "') AND (dbo.contir.contir_date <='" & c_date2 & "') AND (dbo.contir.flag_of =" & altaNo.auto_sub.flag_ck & ")) And "



        ' A tax number other than "Всички" adds an exact match. Replace doubles any single quote
        ' so the value stays inside its SQL string literal, e.g. O'B becomes 'O''B'.
        If Not IsDBNull(tax_number) And tax_number <> "Всички" Then
            s_filter = s_filter & "dbo.contir.tax_number='" & Replace(CStr(tax_number), "'", "''") & "' And "
        End If

        ' The value is concatenated without quotes as a number. For example, doc_id 5 appends
        ' "dbo.contir.doc_id=5 And ".
        If Not IsDBNull(doc_id) And doc_id <> -99 Then
            s_filter = s_filter & "dbo.contir.doc_id=" & doc_id & " And "
        End If

        ' Same pattern as doc_id: -99 skips the clause, and any other value adds an exact numeric
        ' match on papka_id.
        If Not IsDBNull(papka_id) And papka_id <> -99 Then
            s_filter = s_filter & "dbo.contir.papka_id=" & papka_id & " And "
        End If


        ' Any cont_day other than -99 keeps only rows created today. Style 104 renders both dates
        ' as dd.mm.yyyy in char(10), so the time of day is dropped before comparing.
        If Not IsDBNull(cont_day) And cont_day <> -99 Then
            s_filter = s_filter & "CONVERT ( char(10) , dbo.contir.create_date ,104 )=CONVERT ( char(10) , getdate() ,104 )" & " And "
        End If


        ' s_filter always ends with " And " at this point, because the base condition ends with it
        ' and each appended clause does too. So the trimmed text is never empty here.
        If Trim(s_filter) > "" Then
            ' Keeps all but the last five characters, which removes exactly the trailing " And ".
            ' For example, "(...) And dbo.contir.doc_id=5 And " becomes "(...) And
            ' dbo.contir.doc_id=5".
            s_filter = Mid(s_filter, 1, Len(s_filter) - 5)
        End If

        ' The result is a bare condition with no WHERE keyword. With every optional argument at
        ' its sentinel, it is just the parenthesised date-and-flag test.
        Return s_filter
    End Function
End Class
''' <summary>
''' Orders Documents for List.Sort from a sort expression such as "doc_nom" or "contir_date DESC".
''' Only doc_nom, contir_date and i_cert are recognised.
''' </summary>
Public Class DocumentComparer
    Implements IComparer(Of Document)

    ''' <summary>
    ''' Holds the column name with any " desc" suffix removed. It is matched case-sensitively in
    ''' Compare, so "Doc_Nom" matches no case.
    ''' </summary>
    Private _sortColumn As String
    ''' <summary>
    ''' True when the expression ended in " desc" in any letter case. Compare then negates every
    ''' result.
    ''' </summary>
    Private _reverse As Boolean

    Public Sub New(ByVal sortExpression As String)
        ' The suffix test is case-insensitive and needs the leading space, so "contir_dateDESC"
        ' does not count as descending.
        _reverse = sortExpression.ToLowerInvariant().EndsWith(" desc")
        If _reverse Then
            ' Drops the five characters of " desc". For example, "i_cert Desc" leaves "i_cert"
            ' with _reverse True.
            _sortColumn = sortExpression.Substring(0, sortExpression.Length() - 5)
        Else
            _sortColumn = sortExpression
        End If
    End Sub

    Public Function Compare(ByVal a As Document, ByVal b As Document) As Integer Implements _
       System.Collections.Generic.IComparer(Of Document).Compare
        ' Starts at 0, so an unrecognised column reports every pair as equal. The unstable sort
        ' may then return the documents in any order.
        Dim result As Integer = 0
        Select Case _sortColumn
            Case "doc_nom"
                ' The text comparison ignores case under the invariant culture, so "abc" and "ABC"
                ' compare equal. Nothing sorts before any string.
                result = [String].Compare(a.doc_nom, b.doc_nom, StringComparison.InvariantCultureIgnoreCase)
            Case "contir_date"
                result = DateTime.Compare(a.contir_date, b.contir_date)
            Case "i_cert"
                ' The Integer values are widened to Decimal for the comparison. The ordering is
                ' the same as a plain integer comparison.
                result = Decimal.Compare(a.i_cert, b.i_cert)
        End Select
        Dim reverseModifier As Integer = 1
        If _reverse Then
            reverseModifier = -1
        End If
        ' Multiplying by -1 flips the ordering for descending sorts, while 0 stays 0. For example,
        ' a result of 1 becomes -1.
        Return result * reverseModifier
    End Function
End Class


#End Region
