' Holds the inputs of a single radio request: a token, a radioId kept as a string and an integer
' corridaId. All three are DataMember properties.
Imports System
Imports System.Runtime.Serialization
Imports System.Web

<DataContract()>
Public Class cRadioRequest
    Private _token As String
    <DataMember()>
    Public Property token() As String
        Get
            Return _token
        End Get
        Set
            _token = Value
        End Set
    End Property

    Private _radioId As String
    <DataMember()>
    Public Property radioId() As String
        Get
            Return _radioId
        End Get
        Set
            _radioId = Value
        End Set
    End Property

    ''' <summary>
    ''' The explicit 0 equals the Integer default, so an omitted corridaId reads as 0.
    ''' </summary>
    Private _corridaId As Integer = 0
    <DataMember()>
    Public Property corridaId() As Integer
        Get
            Return _corridaId
        End Get
        Set
            _corridaId = Value
        End Set
    End Property


End Class
