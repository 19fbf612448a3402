' Wraps a cCalculoCorrida in v together with a code c and the strings d, d1 and d2. All five are
' DataMember properties, and the nested object serializes through its own DataMember properties.
Imports System
Imports System.Runtime.Serialization
Imports System.Web

<DataContract()>
Public Class cResponseCalculoCorrida

    Private _c As Integer
    <DataMember()>
    Public Property c() As Integer
        Get
            Return _c
        End Get
        Set
            _c = Value
        End Set
    End Property

    Private _d As String
    <DataMember()>
    Public Property d() As String
        Get
            Return _d
        End Get
        Set
            _d = Value
        End Set
    End Property

    Private _d1 As String = ""
    <DataMember()>
    Public Property d1() As String
        Get
            Return _d1
        End Get
        Set
            _d1 = Value
        End Set
    End Property

    Private _d2 As String = ""
    <DataMember()>
    Public Property d2() As String
        Get
            Return _d2
        End Get
        Set
            _d2 = Value
        End Set
    End Property

    ''' <summary>
    ''' Built in code, v starts as a fresh cCalculoCorrida with zero values and Loaded False.
    ''' Deserialization skips this initializer, and the three-argument constructor replaces it with
    ''' its argument, which may be Nothing.
    ''' </summary>
    Private _v As New cCalculoCorrida
    <DataMember()>
    Public Property v() As cCalculoCorrida
        Get
            Return _v
        End Get
        Set
            _v = Value
        End Set
    End Property

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Sets only c, d and v; d1 and d2 keep their empty-string initial values.
    ''' </summary>
    Public Sub New(ByVal c As Integer, ByVal d As String, ByVal v As cCalculoCorrida)
        Me.c = c
        Me.d = d
        Me.v = v
    End Sub

End Class
