' Holds one row of chron data as plain read/write properties: an account with three p ids and a
' name, four Double amounts, the flag_dk Boolean and four Guid keys. ChronsComponent.GetChrons
' fills instances through the full constructor. UpdateChron and InsertChron change several
' properties in place before passing their values on to ChronsDB. No property checks or converts
' its value, so any rules on the amounts live in ChronsComponent.
Imports Microsoft.VisualBasic

Public Class Chron
    Private _account As String
    Private _p1_id As String
    Private _p2_id As String
    Private _p3_id As String
    Private _debit As Double
    Private _kredit As Double
    Private _debit_mat As Double
    Private _kredit_mat As Double
    ''' <summary>
    ''' Set True by ChronsComponent when debit is non-zero and False when only kredit is; with both
    ''' amounts zero it keeps whatever value it arrived with.
    ''' </summary>
    Private _flag_dk As Boolean
    Private _name As String
    Private _uniq_cont As Guid
    Private _uniq_chro As Guid
    Private _uniq_part As Guid
    ''' <summary>
    ''' Has no constructor parameter, so it stays Guid.Empty unless assigned through the uniq_cor
    ''' property.
    ''' </summary>
    Private _uniq_cor As Guid


    Public Property account() As String
        Get
            Return _account
        End Get
        Set(ByVal Value As String)
            _account = Value
        End Set
    End Property


    Public Property p1_id() As String
        Get
            Return _p1_id
        End Get
        Set(ByVal Value As String)
            _p1_id = Value
        End Set
    End Property

    Public Property p2_id() As String
        Get
            Return _p2_id
        End Get
        Set(ByVal Value As String)
            _p2_id = Value
        End Set
    End Property

    Public Property p3_id() As String
        Get
            Return _p3_id
        End Get
        Set(ByVal Value As String)
            _p3_id = Value
        End Set
    End Property

    Public Property debit() As Double
        Get
            Return _debit
        End Get
        Set(ByVal Value As Double)
            _debit = Value
        End Set
    End Property

    Public Property kredit() As Double
        Get
            Return _kredit
        End Get
        Set(ByVal Value As Double)
            _kredit = Value
        End Set
    End Property

    Public Property debit_mat() As Double
        Get
            Return _debit_mat
        End Get
        Set(ByVal Value As Double)
            _debit_mat = Value
        End Set
    End Property

    Public Property kredit_mat() As Double
        Get
            Return _kredit_mat
        End Get
        Set(ByVal Value As Double)
            _kredit_mat = Value
        End Set
    End Property


    Public Property flag_dk() As Boolean
        Get
            Return _flag_dk
        End Get
        Set(ByVal Value As Boolean)
            _flag_dk = Value
        End Set
    End Property

    Public Property name() As String
        Get
            Return _name
        End Get
        Set(ByVal Value As String)
            _name = Value
        End Set
    End Property

    Public Property uniq_cont() As Guid
        Get
            Return _uniq_cont
        End Get
        Set(ByVal Value As Guid)
            _uniq_cont = Value
        End Set
    End Property

    Public Property uniq_chro() As Guid
        Get
            Return _uniq_chro
        End Get
        Set(ByVal Value As Guid)
            _uniq_chro = Value
        End Set
    End Property

    Public Property uniq_part() As Guid
        Get
            Return _uniq_part
        End Get
        Set(ByVal Value As Guid)
            _uniq_part = Value
        End Set
    End Property

    Public Property uniq_cor() As Guid
        Get
            Return _uniq_cor
        End Get
        Set(ByVal Value As Guid)
            _uniq_cor = Value
        End Set
    End Property

    ''' <summary>
    ''' Parameters run uniq_chro, uniq_part, uniq_cont, which differs from the field order. Callers
    ''' pass them by position, as GetChrons does, so swapping two Guid arguments still compiles and
    ''' mixes up the keys.
    ''' </summary>
    Public Sub New(ByVal account As String, ByVal p1_id As String, ByVal p2_id As String, ByVal p3_id As String, _
                   ByVal debit As Double, ByVal kredit As Double, _
                   ByVal debit_mat As Double, ByVal kredit_mat As Double, _
                   ByVal flag_dk As Boolean, ByVal name As String, _
                   ByVal uniq_chro As Guid, _
                   ByVal uniq_part As Guid, _
                   ByVal uniq_cont As Guid _
                   )
        ' Pass values to properties
        Me.account = account
        Me.p1_id = p1_id
        Me.p2_id = p2_id
        Me.p3_id = p3_id
        ' IIf evaluates both branches and returns Object, so the chosen value is converted back to
        ' Double on assignment; this relies on implicit late-bound conversion being allowed.
        Me.debit = IIf(IsDBNull(debit), 0, debit)
        Me.kredit = IIf(IsDBNull(debit), 0, kredit)
        Me.debit_mat = IIf(IsDBNull(debit), 0, debit_mat)
        Me.kredit_mat = IIf(IsDBNull(debit), 0, kredit_mat)
        Me.flag_dk = flag_dk
        Me.name = name
        Me.uniq_chro = uniq_chro
        Me.uniq_cont = uniq_cont
        Me.uniq_part = uniq_part
    End Sub

    ''' <summary>
    ''' Leaves strings Nothing, amounts 0, flag_dk False and every Guid as Guid.Empty, for code that
    ''' creates a Chron and then sets properties one at a time.
    ''' </summary>
    Public Sub New()

    End Sub
  
End Class
