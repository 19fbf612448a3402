''' <summary>
''' Holds the inputs of one profile upload call as six read-write properties backed by private
''' fields, with no validation or other logic. The empty constructor leaves sAuthentication,
''' codGarnevio, titulo and image64 as Nothing, clear as False and type as 0, so callers must set
''' every value they rely on. Unlike the other request and result classes in this library, it
''' carries no DataContract or DataMember attributes.
''' </summary>
Public Class UploadProfileRequest

    Private _sAuthentication As String
    'Authentication of the api call
    Public Property sAuthentication() As String
        Get
            Return _sAuthentication
        End Get
        Set(value As String)
            _sAuthentication = value
        End Set
    End Property


    Private _codGarnevio As String
    Public Property codGarnevio() As String
        Get
            Return _codGarnevio
        End Get
        Set(value As String)
            _codGarnevio = value
        End Set
    End Property


    Private _titulo As String
    Public Property titulo() As String
        Get
            Return _titulo
        End Get
        Set(value As String)
            _titulo = value
        End Set
    End Property

    Private _image64 As String
    Public Property image64() As String
        Get
            Return _image64
        End Get
        Set(value As String)
            _image64 = value
        End Set
    End Property

    Private _clear As Boolean
    Public Property clear() As Boolean
        Get
            Return _clear
        End Get
        Set(value As Boolean)
            _clear = value
        End Set
    End Property

    Private _type As Integer
    Public Property type() As Integer
        Get
            Return _type
        End Get
        Set(value As Integer)
            _type = value
        End Set
    End Property

    Public Sub New()
    End Sub

End Class
