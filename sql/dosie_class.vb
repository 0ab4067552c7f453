' Holds one record of six values given to the constructor. Id, Type, Key1 and Key2 have only
' getters, so they keep their constructed values, while TaskName and Editable can be reassigned
' later; no value is checked, so Nothing passes through unchanged.
Option Strict On

Public Class dosie_class

    Private _Id As String
    Private _TaskName As String
    Private _Editable As String
    Private _Type As Integer
    Private _Key1 As String
    Private _Key2 As Integer

    ''' <summary>
    ''' Arguments are stored exactly as passed. Under Option Strict, a caller holding other types
    ''' for these String and Integer slots must convert them explicitly.
    ''' </summary>
    Public Sub New(ByVal Id As String, ByVal TaskName As String, ByVal Editable As String, ByVal Type As Integer, ByVal Key1 As String, ByVal Key2 As Integer)
        _Id = Id
        _TaskName = TaskName
        _Editable = Editable
        _Type = Type
        _Key1 = Key1
        _Key2 = Key2
    End Sub

    Public Property TaskName() As String
        Get
            Return _TaskName
        End Get
        Set(ByVal value As String)
            _TaskName = value
        End Set
    End Property

    Public Property Editable() As String
        Get
            Return _Editable
        End Get
        Set(ByVal value As String)
            _Editable = value
        End Set
    End Property

    Public ReadOnly Property Id() As String
        Get
            Return _Id
        End Get
    End Property

    Public ReadOnly Property Type() As Integer
        Get
            Return _Type
        End Get
    End Property

    Public ReadOnly Property Key1() As String
        Get
            Return _Key1
        End Get
    End Property

    Public ReadOnly Property Key2() As Integer
        Get
            Return _Key2
        End Get
    End Property


End Class
