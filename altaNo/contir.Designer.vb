'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.Serializable(),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("contir"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")>  _
Public Class contir
    Inherits Global.System.Data.DataSet
    
    Private tablecontir As contirDataTable
    
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, false)
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("contir")) Is Nothing) Then
                MyBase.Tables.Add(New contirDataTable(ds.Tables("contir")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
    Global.System.ComponentModel.Browsable(false),  _
    Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property _contir() As contirDataTable
        Get
            Return Me.tablecontir
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
    Global.System.ComponentModel.BrowsableAttribute(true),  _
    Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)>  _
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set
            Me._schemaSerializationMode = value
        End Set
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
    Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
    Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As contir = CType(MyBase.Clone,contir)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("contir")) Is Nothing) Then
                MyBase.Tables.Add(New contirDataTable(ds.Tables("contir")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tablecontir = CType(MyBase.Tables("contir"),contirDataTable)
        If (initTable = true) Then
            If (Not (Me.tablecontir) Is Nothing) Then
                Me.tablecontir.InitVars
            End If
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitClass()
        Me.DataSetName = "contir"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/contir.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.tablecontir = New contirDataTable()
        MyBase.Tables.Add(Me.tablecontir)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerialize_contir() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        Dim ds As contir = New contir()
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
        Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Try 
                Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                    s2.SetLength(0)
                    schema.Write(s2)
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0
                        
                        Do While ((s1.Position <> s1.Length)  _
                                    AndAlso (s1.ReadByte = s2.ReadByte))
                            
                            
                        Loop
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If
                    
                Loop
            Finally
                If (Not (s1) Is Nothing) Then
                    s1.Close
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close
                End If
            End Try
        End If
        xs.Add(dsSchema)
        Return type
    End Function
    
    Public Delegate Sub contirRowChangeEventHandler(ByVal sender As Object, ByVal e As contirRowChangeEvent)
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Public Class contirDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnuniq_cont As Global.System.Data.DataColumn
        
        Private columnuniq_part As Global.System.Data.DataColumn
        
        Private columndma_part As Global.System.Data.DataColumn
        
        Private columncontir_date As Global.System.Data.DataColumn
        
        Private columni_chain As Global.System.Data.DataColumn
        
        Private columndoc_id As Global.System.Data.DataColumn
        
        Private columndoc_nom As Global.System.Data.DataColumn
        
        Private columndoc_date As Global.System.Data.DataColumn
        
        Private columnpapka_id As Global.System.Data.DataColumn
        
        Private columntax_number As Global.System.Data.DataColumn
        
        Private columnnote As Global.System.Data.DataColumn
        
        Private columnf_hron As Global.System.Data.DataColumn
        
        Private columnfixing As Global.System.Data.DataColumn
        
        Private columnsuma As Global.System.Data.DataColumn
        
        Private columndds_base As Global.System.Data.DataColumn
        
        Private columndds_basep As Global.System.Data.DataColumn
        
        Private columndds_suma As Global.System.Data.DataColumn
        
        Private columndds_akciz As Global.System.Data.DataColumn
        
        Private columnflag_dk As Global.System.Data.DataColumn
        
        Private columnflag_auto As Global.System.Data.DataColumn
        
        Private columnorder_id As Global.System.Data.DataColumn
        
        Private columnflag_of As Global.System.Data.DataColumn
        
        Private columnflag_ck As Global.System.Data.DataColumn
        
        Private columnflag_tertip As Global.System.Data.DataColumn
        
        Private columncreate_date As Global.System.Data.DataColumn
        
        Private columnanul_date As Global.System.Data.DataColumn
        
        Private columnhostname As Global.System.Data.DataColumn
        
        Private columnsusername As Global.System.Data.DataColumn
        
        Private columnval_id As Global.System.Data.DataColumn
        
        Private columnsuma_h As Global.System.Data.DataColumn
        
        Private columns_note As Global.System.Data.DataColumn
        
        Private columnsuma_val As Global.System.Data.DataColumn
        
        Private columnc_note As Global.System.Data.DataColumn
        
        Private columni_cert As Global.System.Data.DataColumn
        
        Private columndds_date As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "contir"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property uniq_contColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnuniq_cont
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property uniq_partColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnuniq_part
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property dma_partColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columndma_part
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property contir_dateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columncontir_date
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property i_chainColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columni_chain
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property doc_idColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columndoc_id
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property doc_nomColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columndoc_nom
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property doc_dateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columndoc_date
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property papka_idColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpapka_id
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property tax_numberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntax_number
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property noteColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnnote
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property f_hronColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnf_hron
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property fixingColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfixing
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property sumaColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnsuma
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property dds_baseColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columndds_base
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property dds_basepColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columndds_basep
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property dds_sumaColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columndds_suma
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property dds_akcizColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columndds_akciz
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property flag_dkColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnflag_dk
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property flag_autoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnflag_auto
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property order_idColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnorder_id
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property flag_ofColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnflag_of
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property flag_ckColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnflag_ck
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property flag_tertipColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnflag_tertip
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property create_dateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columncreate_date
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property anul_dateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnanul_date
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property hostnameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnhostname
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property susernameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnsusername
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property val_idColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnval_id
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property suma_hColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnsuma_h
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property s_noteColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columns_note
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property suma_valColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnsuma_val
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property c_noteColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnc_note
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property i_certColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columni_cert
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property dds_dateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columndds_date
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As contirRow
            Get
                Return CType(Me.Rows(index),contirRow)
            End Get
        End Property
        
        Public Event contirRowChanging As contirRowChangeEventHandler
        
        Public Event contirRowChanged As contirRowChangeEventHandler
        
        Public Event contirRowDeleting As contirRowChangeEventHandler
        
        Public Event contirRowDeleted As contirRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddcontirRow(ByVal row As contirRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddcontirRow(ByVal uniq_cont As System.Guid, ByVal uniq_part As System.Guid, ByVal dma_part As System.Guid, ByVal contir_date As Date, ByVal i_chain As Integer, ByVal doc_id As Short, ByVal doc_nom As String, ByVal doc_date As Date, ByVal papka_id As Byte, ByVal tax_number As String, ByVal note As String, ByVal f_hron As Boolean, ByVal fixing As Single, ByVal suma As Decimal, ByVal dds_base As Decimal, ByVal dds_basep As Decimal, ByVal dds_suma As Decimal, ByVal dds_akciz As Decimal, ByVal flag_dk As Byte, ByVal flag_auto As Byte, ByVal order_id As String, ByVal flag_of As Boolean, ByVal flag_ck As Boolean, ByVal flag_tertip As Boolean, ByVal create_date As Date, ByVal anul_date As Date, ByVal hostname As String, ByVal susername As String, ByVal val_id As String, ByVal suma_h As Decimal, ByVal s_note As String, ByVal suma_val As Decimal, ByVal c_note As String, ByVal dds_date As Date) As contirRow
            Dim rowcontirRow As contirRow = CType(Me.NewRow,contirRow)
            Dim columnValuesArray() As Object = New Object() {uniq_cont, uniq_part, dma_part, contir_date, i_chain, doc_id, doc_nom, doc_date, papka_id, tax_number, note, f_hron, fixing, suma, dds_base, dds_basep, dds_suma, dds_akciz, flag_dk, flag_auto, order_id, flag_of, flag_ck, flag_tertip, create_date, anul_date, hostname, susername, val_id, suma_h, s_note, suma_val, c_note, Nothing, dds_date}
            rowcontirRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowcontirRow)
            Return rowcontirRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function FindByuniq_cont(ByVal uniq_cont As System.Guid) As contirRow
            Return CType(Me.Rows.Find(New Object() {uniq_cont}),contirRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As contirDataTable = CType(MyBase.Clone,contirDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New contirDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnuniq_cont = MyBase.Columns("uniq_cont")
            Me.columnuniq_part = MyBase.Columns("uniq_part")
            Me.columndma_part = MyBase.Columns("dma_part")
            Me.columncontir_date = MyBase.Columns("contir_date")
            Me.columni_chain = MyBase.Columns("i_chain")
            Me.columndoc_id = MyBase.Columns("doc_id")
            Me.columndoc_nom = MyBase.Columns("doc_nom")
            Me.columndoc_date = MyBase.Columns("doc_date")
            Me.columnpapka_id = MyBase.Columns("papka_id")
            Me.columntax_number = MyBase.Columns("tax_number")
            Me.columnnote = MyBase.Columns("note")
            Me.columnf_hron = MyBase.Columns("f_hron")
            Me.columnfixing = MyBase.Columns("fixing")
            Me.columnsuma = MyBase.Columns("suma")
            Me.columndds_base = MyBase.Columns("dds_base")
            Me.columndds_basep = MyBase.Columns("dds_basep")
            Me.columndds_suma = MyBase.Columns("dds_suma")
            Me.columndds_akciz = MyBase.Columns("dds_akciz")
            Me.columnflag_dk = MyBase.Columns("flag_dk")
            Me.columnflag_auto = MyBase.Columns("flag_auto")
            Me.columnorder_id = MyBase.Columns("order_id")
            Me.columnflag_of = MyBase.Columns("flag_of")
            Me.columnflag_ck = MyBase.Columns("flag_ck")
            Me.columnflag_tertip = MyBase.Columns("flag_tertip")
            Me.columncreate_date = MyBase.Columns("create_date")
            Me.columnanul_date = MyBase.Columns("anul_date")
            Me.columnhostname = MyBase.Columns("hostname")
            Me.columnsusername = MyBase.Columns("susername")
            Me.columnval_id = MyBase.Columns("val_id")
            Me.columnsuma_h = MyBase.Columns("suma_h")
            Me.columns_note = MyBase.Columns("s_note")
            Me.columnsuma_val = MyBase.Columns("suma_val")
            Me.columnc_note = MyBase.Columns("c_note")
            Me.columni_cert = MyBase.Columns("i_cert")
            Me.columndds_date = MyBase.Columns("dds_date")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnuniq_cont = New Global.System.Data.DataColumn("uniq_cont", GetType(System.Guid), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnuniq_cont)
            Me.columnuniq_part = New Global.System.Data.DataColumn("uniq_part", GetType(System.Guid), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnuniq_part)
            Me.columndma_part = New Global.System.Data.DataColumn("dma_part", GetType(System.Guid), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columndma_part)
            Me.columncontir_date = New Global.System.Data.DataColumn("contir_date", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columncontir_date)
            Me.columni_chain = New Global.System.Data.DataColumn("i_chain", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columni_chain)
            Me.columndoc_id = New Global.System.Data.DataColumn("doc_id", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columndoc_id)
            Me.columndoc_nom = New Global.System.Data.DataColumn("doc_nom", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columndoc_nom)
            Me.columndoc_date = New Global.System.Data.DataColumn("doc_date", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columndoc_date)
            Me.columnpapka_id = New Global.System.Data.DataColumn("papka_id", GetType(Byte), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpapka_id)
            Me.columntax_number = New Global.System.Data.DataColumn("tax_number", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntax_number)
            Me.columnnote = New Global.System.Data.DataColumn("note", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnnote)
            Me.columnf_hron = New Global.System.Data.DataColumn("f_hron", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnf_hron)
            Me.columnfixing = New Global.System.Data.DataColumn("fixing", GetType(Single), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfixing)
            Me.columnsuma = New Global.System.Data.DataColumn("suma", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsuma)
            Me.columndds_base = New Global.System.Data.DataColumn("dds_base", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columndds_base)
            Me.columndds_basep = New Global.System.Data.DataColumn("dds_basep", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columndds_basep)
            Me.columndds_suma = New Global.System.Data.DataColumn("dds_suma", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columndds_suma)
            Me.columndds_akciz = New Global.System.Data.DataColumn("dds_akciz", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columndds_akciz)
            Me.columnflag_dk = New Global.System.Data.DataColumn("flag_dk", GetType(Byte), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnflag_dk)
            Me.columnflag_auto = New Global.System.Data.DataColumn("flag_auto", GetType(Byte), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnflag_auto)
            Me.columnorder_id = New Global.System.Data.DataColumn("order_id", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnorder_id)
            Me.columnflag_of = New Global.System.Data.DataColumn("flag_of", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnflag_of)
            Me.columnflag_ck = New Global.System.Data.DataColumn("flag_ck", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnflag_ck)
            Me.columnflag_tertip = New Global.System.Data.DataColumn("flag_tertip", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnflag_tertip)
            Me.columncreate_date = New Global.System.Data.DataColumn("create_date", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columncreate_date)
            Me.columnanul_date = New Global.System.Data.DataColumn("anul_date", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnanul_date)
            Me.columnhostname = New Global.System.Data.DataColumn("hostname", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnhostname)
            Me.columnsusername = New Global.System.Data.DataColumn("susername", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsusername)
            Me.columnval_id = New Global.System.Data.DataColumn("val_id", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnval_id)
            Me.columnsuma_h = New Global.System.Data.DataColumn("suma_h", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsuma_h)
            Me.columns_note = New Global.System.Data.DataColumn("s_note", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columns_note)
            Me.columnsuma_val = New Global.System.Data.DataColumn("suma_val", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsuma_val)
            Me.columnc_note = New Global.System.Data.DataColumn("c_note", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnc_note)
            Me.columni_cert = New Global.System.Data.DataColumn("i_cert", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columni_cert)
            Me.columndds_date = New Global.System.Data.DataColumn("dds_date", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columndds_date)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnuniq_cont}, true))
            Me.columnuniq_cont.AllowDBNull = false
            Me.columnuniq_cont.Unique = true
            Me.columncontir_date.AllowDBNull = false
            Me.columni_chain.AllowDBNull = false
            Me.columndoc_id.AllowDBNull = false
            Me.columndoc_nom.MaxLength = 10
            Me.columnpapka_id.AllowDBNull = false
            Me.columntax_number.AllowDBNull = false
            Me.columntax_number.MaxLength = 11
            Me.columnnote.MaxLength = 100
            Me.columnsuma.AllowDBNull = false
            Me.columndds_base.AllowDBNull = false
            Me.columndds_basep.AllowDBNull = false
            Me.columndds_suma.AllowDBNull = false
            Me.columnorder_id.AllowDBNull = false
            Me.columnorder_id.MaxLength = 10
            Me.columnhostname.MaxLength = 15
            Me.columnsusername.MaxLength = 30
            Me.columnval_id.MaxLength = 3
            Me.columns_note.MaxLength = 100
            Me.columnc_note.MaxLength = 30
            Me.columni_cert.AutoIncrement = true
            Me.columni_cert.AllowDBNull = false
            Me.columni_cert.ReadOnly = true
            Me.ExtendedProperties.Add("Generator_TablePropName", "_contir")
            Me.ExtendedProperties.Add("Generator_UserTableName", "contir")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewcontirRow() As contirRow
            Return CType(Me.NewRow,contirRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New contirRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(contirRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent contirRowChanged(Me, New contirRowChangeEvent(CType(e.Row,contirRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent contirRowChanging(Me, New contirRowChangeEvent(CType(e.Row,contirRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent contirRowDeleted(Me, New contirRowChangeEvent(CType(e.Row,contirRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent contirRowDeleting(Me, New contirRowChangeEvent(CType(e.Row,contirRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemovecontirRow(ByVal row As contirRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As contir = New contir()
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "contirDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
            If xs.Contains(dsSchema.TargetNamespace) Then
                Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Try 
                    Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                    dsSchema.Write(s1)
                    Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                    Do While schemas.MoveNext
                        schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                        s2.SetLength(0)
                        schema.Write(s2)
                        If (s1.Length = s2.Length) Then
                            s1.Position = 0
                            s2.Position = 0
                            
                            Do While ((s1.Position <> s1.Length)  _
                                        AndAlso (s1.ReadByte = s2.ReadByte))
                                
                                
                            Loop
                            If (s1.Position = s1.Length) Then
                                Return type
                            End If
                        End If
                        
                    Loop
                Finally
                    If (Not (s1) Is Nothing) Then
                        s1.Close
                    End If
                    If (Not (s2) Is Nothing) Then
                        s2.Close
                    End If
                End Try
            End If
            xs.Add(dsSchema)
            Return type
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class contirRow
        Inherits Global.System.Data.DataRow
        
        Private tablecontir As contirDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablecontir = CType(Me.Table,contirDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property uniq_cont() As System.Guid
            Get
                Dim value As Object = Me(Me.tablecontir.uniq_contColumn)
                If (Not (value) Is Nothing) Then
                    Return CType(value,Global.System.Guid)
                Else
                    Return Nothing
                End If
            End Get
            Set
                Me(Me.tablecontir.uniq_contColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property uniq_part() As System.Guid
            Get
                Try 
                    Dim value As Object = Me(Me.tablecontir.uniq_partColumn)
                    If (Not (value) Is Nothing) Then
                        Return CType(value,Global.System.Guid)
                    Else
                        Return Nothing
                    End If
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'uniq_part' in table 'contir' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontir.uniq_partColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property dma_part() As System.Guid
            Get
                Try 
                    Dim value As Object = Me(Me.tablecontir.dma_partColumn)
                    If (Not (value) Is Nothing) Then
                        Return CType(value,Global.System.Guid)
                    Else
                        Return Nothing
                    End If
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'dma_part' in table 'contir' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontir.dma_partColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property contir_date() As Date
            Get
                Return CType(Me(Me.tablecontir.contir_dateColumn),Date)
            End Get
            Set
                Me(Me.tablecontir.contir_dateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property i_chain() As Integer
            Get
                Return CType(Me(Me.tablecontir.i_chainColumn),Integer)
            End Get
            Set
                Me(Me.tablecontir.i_chainColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property doc_id() As Short
            Get
                Return CType(Me(Me.tablecontir.doc_idColumn),Short)
            End Get
            Set
                Me(Me.tablecontir.doc_idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property doc_nom() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontir.doc_nomColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'doc_nom' in table 'contir' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontir.doc_nomColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property doc_date() As Date
            Get
                Try 
                    Return CType(Me(Me.tablecontir.doc_dateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'doc_date' in table 'contir' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontir.doc_dateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property papka_id() As Byte
            Get
                Return CType(Me(Me.tablecontir.papka_idColumn),Byte)
            End Get
            Set
                Me(Me.tablecontir.papka_idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property tax_number() As String
            Get
                Return CType(Me(Me.tablecontir.tax_numberColumn),String)
            End Get
            Set
                Me(Me.tablecontir.tax_numberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property note() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontir.noteColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'note' in table 'contir' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontir.noteColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property f_hron() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tablecontir.f_hronColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'f_hron' in table 'contir' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontir.f_hronColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fixing() As Single
            Get
                Try 
                    Return CType(Me(Me.tablecontir.fixingColumn),Single)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fixing' in table 'contir' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontir.fixingColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property suma() As Decimal
            Get
                Return CType(Me(Me.tablecontir.sumaColumn),Decimal)
            End Get
            Set
                Me(Me.tablecontir.sumaColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property dds_base() As Decimal
            Get
                Return CType(Me(Me.tablecontir.dds_baseColumn),Decimal)
            End Get
            Set
                Me(Me.tablecontir.dds_baseColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property dds_basep() As Decimal
            Get
                Return CType(Me(Me.tablecontir.dds_basepColumn),Decimal)
            End Get
            Set
                Me(Me.tablecontir.dds_basepColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property dds_suma() As Decimal
            Get
                Return CType(Me(Me.tablecontir.dds_sumaColumn),Decimal)
            End Get
            Set
                Me(Me.tablecontir.dds_sumaColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property dds_akciz() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablecontir.dds_akcizColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'dds_akciz' in table 'contir' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontir.dds_akcizColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property flag_dk() As Byte
            Get
                Try 
                    Return CType(Me(Me.tablecontir.flag_dkColumn),Byte)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'flag_dk' in table 'contir' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontir.flag_dkColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property flag_auto() As Byte
            Get
                Try 
                    Return CType(Me(Me.tablecontir.flag_autoColumn),Byte)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'flag_auto' in table 'contir' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontir.flag_autoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property order_id() As String
            Get
                Return CType(Me(Me.tablecontir.order_idColumn),String)
            End Get
            Set
                Me(Me.tablecontir.order_idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property flag_of() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tablecontir.flag_ofColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'flag_of' in table 'contir' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontir.flag_ofColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property flag_ck() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tablecontir.flag_ckColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'flag_ck' in table 'contir' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontir.flag_ckColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property flag_tertip() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tablecontir.flag_tertipColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'flag_tertip' in table 'contir' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontir.flag_tertipColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property create_date() As Date
            Get
                Try 
                    Return CType(Me(Me.tablecontir.create_dateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'create_date' in table 'contir' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontir.create_dateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property anul_date() As Date
            Get
                Try 
                    Return CType(Me(Me.tablecontir.anul_dateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'anul_date' in table 'contir' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontir.anul_dateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property hostname() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontir.hostnameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'hostname' in table 'contir' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontir.hostnameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property susername() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontir.susernameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'susername' in table 'contir' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontir.susernameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property val_id() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontir.val_idColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'val_id' in table 'contir' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontir.val_idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property suma_h() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablecontir.suma_hColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'suma_h' in table 'contir' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontir.suma_hColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property s_note() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontir.s_noteColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 's_note' in table 'contir' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontir.s_noteColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property suma_val() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablecontir.suma_valColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'suma_val' in table 'contir' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontir.suma_valColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property c_note() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontir.c_noteColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'c_note' in table 'contir' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontir.c_noteColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property i_cert() As Integer
            Get
                Return CType(Me(Me.tablecontir.i_certColumn),Integer)
            End Get
            Set
                Me(Me.tablecontir.i_certColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property dds_date() As Date
            Get
                Try 
                    Return CType(Me(Me.tablecontir.dds_dateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'dds_date' in table 'contir' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontir.dds_dateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isuniq_partNull() As Boolean
            Return Me.IsNull(Me.tablecontir.uniq_partColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setuniq_partNull()
            Me(Me.tablecontir.uniq_partColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isdma_partNull() As Boolean
            Return Me.IsNull(Me.tablecontir.dma_partColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setdma_partNull()
            Me(Me.tablecontir.dma_partColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isdoc_nomNull() As Boolean
            Return Me.IsNull(Me.tablecontir.doc_nomColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setdoc_nomNull()
            Me(Me.tablecontir.doc_nomColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isdoc_dateNull() As Boolean
            Return Me.IsNull(Me.tablecontir.doc_dateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setdoc_dateNull()
            Me(Me.tablecontir.doc_dateColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsnoteNull() As Boolean
            Return Me.IsNull(Me.tablecontir.noteColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetnoteNull()
            Me(Me.tablecontir.noteColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isf_hronNull() As Boolean
            Return Me.IsNull(Me.tablecontir.f_hronColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setf_hronNull()
            Me(Me.tablecontir.f_hronColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsfixingNull() As Boolean
            Return Me.IsNull(Me.tablecontir.fixingColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetfixingNull()
            Me(Me.tablecontir.fixingColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isdds_akcizNull() As Boolean
            Return Me.IsNull(Me.tablecontir.dds_akcizColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setdds_akcizNull()
            Me(Me.tablecontir.dds_akcizColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isflag_dkNull() As Boolean
            Return Me.IsNull(Me.tablecontir.flag_dkColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setflag_dkNull()
            Me(Me.tablecontir.flag_dkColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isflag_autoNull() As Boolean
            Return Me.IsNull(Me.tablecontir.flag_autoColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setflag_autoNull()
            Me(Me.tablecontir.flag_autoColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isflag_ofNull() As Boolean
            Return Me.IsNull(Me.tablecontir.flag_ofColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setflag_ofNull()
            Me(Me.tablecontir.flag_ofColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isflag_ckNull() As Boolean
            Return Me.IsNull(Me.tablecontir.flag_ckColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setflag_ckNull()
            Me(Me.tablecontir.flag_ckColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isflag_tertipNull() As Boolean
            Return Me.IsNull(Me.tablecontir.flag_tertipColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setflag_tertipNull()
            Me(Me.tablecontir.flag_tertipColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Iscreate_dateNull() As Boolean
            Return Me.IsNull(Me.tablecontir.create_dateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setcreate_dateNull()
            Me(Me.tablecontir.create_dateColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isanul_dateNull() As Boolean
            Return Me.IsNull(Me.tablecontir.anul_dateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setanul_dateNull()
            Me(Me.tablecontir.anul_dateColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IshostnameNull() As Boolean
            Return Me.IsNull(Me.tablecontir.hostnameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SethostnameNull()
            Me(Me.tablecontir.hostnameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IssusernameNull() As Boolean
            Return Me.IsNull(Me.tablecontir.susernameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetsusernameNull()
            Me(Me.tablecontir.susernameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isval_idNull() As Boolean
            Return Me.IsNull(Me.tablecontir.val_idColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setval_idNull()
            Me(Me.tablecontir.val_idColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Issuma_hNull() As Boolean
            Return Me.IsNull(Me.tablecontir.suma_hColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setsuma_hNull()
            Me(Me.tablecontir.suma_hColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Iss_noteNull() As Boolean
            Return Me.IsNull(Me.tablecontir.s_noteColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Sets_noteNull()
            Me(Me.tablecontir.s_noteColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Issuma_valNull() As Boolean
            Return Me.IsNull(Me.tablecontir.suma_valColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setsuma_valNull()
            Me(Me.tablecontir.suma_valColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isc_noteNull() As Boolean
            Return Me.IsNull(Me.tablecontir.c_noteColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setc_noteNull()
            Me(Me.tablecontir.c_noteColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isdds_dateNull() As Boolean
            Return Me.IsNull(Me.tablecontir.dds_dateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setdds_dateNull()
            Me(Me.tablecontir.dds_dateColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class contirRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As contirRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As contirRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As contirRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
End Class
