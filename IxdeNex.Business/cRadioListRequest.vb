' Holds the inputs of a radio list request: a token, a codGarnevio, a latitude and longitude pair,
' and a lastUpdateDate. All five are DataMember properties with no logic.
Imports System.Runtime.Serialization

<DataContract()>
Public Class cRadioListRequest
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

    ''' <summary>
    ''' The explicit 0.0 matches the default value for Double, so an unset position reads as 0,0 and
    ''' cannot be told apart from that real coordinate.
    ''' </summary>
    Private _latitude As Double = 0.0
    <DataMember()>
    Public Property latitude() As Double
        Get
            Return _latitude
        End Get
        Set
            _latitude = Value
        End Set
    End Property

    Private _longitude As Double = 0.0
    <DataMember()>
    Public Property longitude() As Double
        Get
            Return _longitude
        End Get
        Set
            _longitude = Value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to DateTime.MinValue when it is never set.
    ''' </summary>
    Private _lastUpdateDate As DateTime
    <DataMember()>
    Public Property lastUpdateDate() As DateTime
        Get
            Return _lastUpdateDate
        End Get
        Set
            _lastUpdateDate = Value
        End Set
    End Property

End Class
