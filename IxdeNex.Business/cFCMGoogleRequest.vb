' Carries the data for a single push message request: a target token, user and corrida ids,
' codGarnevio, title and text, an action, a sendTo value, a dataValues string, a notification flag
' and a server key. All eleven properties are DataMember, so each one is serialized under its own
' name. The class has no logic, and the code that sends the request decides how each value is
' used.
Imports System.Runtime.Serialization

''' <summary>
''' Objeto para envio de PUSH Google
''' </summary>
''' <remarks></remarks>
<DataContract()>
Public Class cFCMGoogleRequest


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

    ''' <summary>
    ''' userId and corridaId are Integers that default to 0, so an unset id cannot be told apart
    ''' from an explicit 0.
    ''' </summary>
    Private _userId As Integer
    <DataMember()>
    Public Property userId() As Integer
        Get
            Return _userId
        End Get
        Set
            _userId = Value
        End Set
    End Property

    Private _corridaId As Integer
    <DataMember()>
    Public Property corridaId() As Integer
        Get
            Return _corridaId
        End Get
        Set
            _corridaId = Value
        End Set
    End Property

    Private _codGarnevio As String
    <DataMember()>
    Public Property codGarnevio() As String
        Get
            Return _codGarnevio
        End Get
        Set
            _codGarnevio = Value
        End Set
    End Property

    Private _title As String
    <DataMember()>
    Public Property title() As String
        Get
            Return _title
        End Get
        Set
            _title = Value
        End Set
    End Property

    Private _text As String
    <DataMember()>
    Public Property text() As String
        Get
            Return _text
        End Get
        Set
            _text = Value
        End Set
    End Property

    Private _action As String
    <DataMember()>
    Public Property action() As String
        Get
            Return _action
        End Get
        Set
            _action = Value
        End Set
    End Property

    Private _sendTo As String
    <DataMember()>
    Public Property sendTo() As String
        Get
            Return _sendTo
        End Get
        Set
            _sendTo = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds the data values as one plain string. Any structure inside it is left to the code that
    ''' builds and reads it.
    ''' </summary>
    Private _dataValues As String
    <DataMember()>
    Public Property dataValues() As String
        Get
            Return _dataValues
        End Get
        Set
            _dataValues = Value
        End Set
    End Property

    Private _notification As Boolean
    <DataMember()>
    Public Property notification() As Boolean
        Get
            Return _notification
        End Get
        Set
            _notification = Value
        End Set
    End Property

    Private _fcmServerKeySS As String
    <DataMember()>
    Public Property fcmServerKeySS() As String
        Get
            Return _fcmServerKeySS
        End Get
        Set
            _fcmServerKeySS = Value
        End Set
    End Property

    ''' <summary>
    ''' The parameterless constructor leaves the strings as Nothing, the ids as 0 and notification
    ''' as False. DataContractSerializer does not call it during deserialization.
    ''' </summary>
    Public Sub New()
    End Sub

End Class
