' Carries a position as latitude and longitude text, together with a status string, a code string
' and five boolean flags, as a WCF data contract. Constructors of growing arity fill progressively
' more members. Any member a constructor does not set keeps its default: Nothing for the strings
' and False for the flags. Callers may also set every property afterwards.
Imports System.Runtime.Serialization
Imports System.ServiceModel

''' <summary>
''' With DataContract, the DataContractSerializer writes only members marked DataMember, which here
''' are all nine public properties; the backing fields themselves are not serialized.
''' </summary>
<DataContract()>
    Public Class PositionFit

    ''' <summary>
    ''' Coordinates stay as text with no parsing or range check, so callers must convert them before
    ''' any numeric use such as Polygon.Contains.
    ''' </summary>
    Private _Lat As String
    <DataMember()> Public Property Lat() As String
        Get
            Return Me._Lat
        End Get
        Set(ByVal value As String)
            Me._Lat = value
        End Set
    End Property

    Private _Lng As String
    <DataMember()> Public Property Lng() As String
        Get
            Return Me._Lng
        End Get
        Set(ByVal value As String)
            Me._Lng = value
        End Set
    End Property

    Private _Status As String
    <DataMember()> Public Property Status() As String
        Get
            Return Me._Status
        End Get
        Set(ByVal value As String)
            Me._Status = value
        End Set
    End Property

    Private _CodTit As String
    <DataMember()> Public Property CodTit() As String
        Get
            Return Me._CodTit
        End Get
        Set(ByVal value As String)
            Me._CodTit = value
        End Set
    End Property

    ''' <summary>
    ''' The five flags are independent; nothing here enforces that exactly one, or at least one, is
    ''' True.
    ''' </summary>
    Private _taxiComum As Boolean
    <DataMember()> Public Property taxiComum() As Boolean
        Get
            Return Me._taxiComum
        End Get
        Set(ByVal value As Boolean)
            Me._taxiComum = value
        End Set
    End Property

    Private _taxiCadeirante As Boolean
    <DataMember()> Public Property taxiCadeirante() As Boolean
        Get
            Return Me._taxiCadeirante
        End Get
        Set(ByVal value As Boolean)
            Me._taxiCadeirante = value
        End Set
    End Property

    Private _taxiExecutivo As Boolean
    <DataMember()> Public Property taxiExecutivo() As Boolean
        Get
            Return Me._taxiExecutivo
        End Get
        Set(ByVal value As Boolean)
            Me._taxiExecutivo = value
        End Set
    End Property

    Private _taxiMulher As Boolean
    <DataMember()> Public Property taxiMulher() As Boolean
        Get
            Return Me._taxiMulher
        End Get
        Set(ByVal value As Boolean)
            Me._taxiMulher = value
        End Set
    End Property

    Private _taxiCamioneta As Boolean
    <DataMember()> Public Property taxiCamioneta() As Boolean
        Get
            Return Me._taxiCamioneta
        End Get
        Set(ByVal value As Boolean)
            Me._taxiCamioneta = value
        End Set
    End Property

    ''' <summary>
    ''' Creates an instance with every member at its default, to be filled later through the
    ''' setters.
    ''' </summary>
    Sub New()

    End Sub

    Sub New(ByVal Lat As String, ByVal Lng As String)
        Me.Lat = Lat
        Me.Lng = Lng
    End Sub

    Sub New(ByVal Lat As String, ByVal Lng As String, ByVal status As String)
        Me.Lat = Lat
        Me.Lng = Lng
        Me.Status = status
    End Sub

    ''' <summary>
    ''' Sets every member, copying each argument straight to its property with no validation.
    ''' </summary>
    Sub New(ByVal Lat As String, ByVal Lng As String, ByVal status As String, ByVal codtit As String,
            ByVal taxiComum As Boolean, ByVal taxiCadeirante As Boolean, ByVal taxiExecutivo As Boolean,
            ByVal taxiMulher As Boolean, ByVal taxiCamioneta As Boolean)
        Me.Lat = Lat
        Me.Lng = Lng
        Me.Status = status
        Me.CodTit = codtit
        Me.taxiComum = taxiComum
        Me.taxiCadeirante = taxiCadeirante
        Me.taxiExecutivo = taxiExecutivo
        Me.taxiMulher = taxiMulher
        Me.taxiCamioneta = taxiCamioneta
    End Sub

End Class
