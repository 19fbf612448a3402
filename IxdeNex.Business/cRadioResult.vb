' Serves as a result envelope with success, code, the d, d1 and d2 strings and message, but with
' no payload property. Callers read the outcome only from these six fields.
Imports System
Imports System.Runtime.Serialization
Imports System.Web

<DataContract()>
Public Class cRadioResult
    Private _success As Boolean
    <DataMember()>
    Public Property success() As Boolean
        Get
            Return _success
        End Get
        Set
            _success = Value
        End Set
    End Property

    Private _code As Integer
    <DataMember()>
    Public Property code() As Integer
        Get
            Return _code
        End Get
        Set
            _code = Value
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

    ''' <summary>
    ''' d1 and d2 are empty strings after construction in code, while d and message are Nothing.
    ''' Deserialization bypasses these initializers.
    ''' </summary>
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

    Private _message As String
    <DataMember()>
    Public Property message() As String
        Get
            Return _message
        End Get
        Set
            _message = Value
        End Set
    End Property

End Class
