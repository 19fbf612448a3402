' Serves as a result envelope with the same shape as cParametersResult: success, code, the d, d1
' and d2 strings and message. Here, result carries a cRadioList. All seven members are DataMember
' properties.
Imports System
Imports System.Runtime.Serialization
Imports System.Web

<DataContract()>
Public Class cRadioListResult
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
    ''' Starts as an empty string when the object is built in code, but deserialization skips this
    ''' initializer, so a missing value arrives as Nothing.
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

    ''' <summary>
    ''' Stays Nothing until it is assigned, including on results that report failure.
    ''' </summary>
    Private _result As cRadioList
    <DataMember()>
    Public Property result() As cRadioList
        Get
            Return _result
        End Get
        Set
            _result = Value
        End Set
    End Property

End Class
