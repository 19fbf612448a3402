' Plain data holders with no logic beyond constructors and property defaults. cCorridaMensagem is
' marked for binary serialization and exposes short property names that its constructor fills from
' descriptive parameter names. cDestiny carries data-contract attributes so it serializes under
' lowercase names. The RSKey classes keep tags, indexes and value lists, with RSKeyIndexList
' holding RSKeyIndex items.
Imports System.Runtime.Serialization

<Serializable()>
Public Class cCorridaMensagem
    Private _mi As Integer
    Public Property mi() As Integer
        Get
            Return _mi
        End Get
        Set(ByVal value As Integer)
            _mi = value
        End Set
    End Property
    Private _ci As Integer
    Public Property ci() As Integer
        Get
            Return _ci
        End Get
        Set(ByVal value As Integer)
            _ci = value
        End Set
    End Property

    Private _m As String
    Public Property m() As String
        Get
            Return _m
        End Get
        Set(ByVal value As String)
            _m = value
        End Set
    End Property

    Private _dh As String
    Public Property dh() As String
        Get
            Return _dh
        End Get
        Set(ByVal value As String)
            _dh = value
        End Set
    End Property

    Private _mo As String
    Public Property mo() As String
        Get
            Return _mo
        End Get
        Set(ByVal value As String)
            _mo = value
        End Set
    End Property
    ''' <summary>
    ''' Maps each descriptive parameter onto its short property: MensagemId to mi, CorridaId to ci,
    ''' Mensagem to m, DataHora to dh and Origem to mo.
    ''' </summary>
    Public Sub New(MensagemId As Integer, CorridaId As Integer, Mensagem As String, DataHora As String, Origem As Integer)
        mi = MensagemId
        ci = CorridaId
        m = Mensagem
        dh = DataHora
        ' Origem arrives as an Integer but mo is a String, so CStr converts it; for example,
        ' Origem 3 is stored as "3".
        mo = CStr(Origem)
    End Sub
End Class

''' <summary>
''' Under the data-contract serializer, only members marked DataMember are written, using the given
''' names; Latitude, for example, appears as "latitude".
''' </summary>
<DataContract()>
Public Class cDestiny

    <DataMember(Name:="latitude")>
    Public Property Latitude As Double

    <DataMember(Name:="longitude")>
    Public Property Longitude As Double

    <DataMember(Name:="address")>
    Public Property Address As String

    <DataMember(Name:="order")>
    Public Property Order As Integer

    <DataMember(Name:="obs")>
    Public Property Obs As String

    ''' <summary>
    ''' Leaves every property at its default: 0 for the numbers and Nothing for the strings.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(latitude As Double, longitude As Double, address As String, order As Integer, obs As String)
        Me.Latitude = latitude
        Me.Longitude = longitude
        Me.Address = address
        Me.Order = order
        Me.Obs = obs
    End Sub

End Class

''' <summary>
''' Each instance starts with its own new empty KeyValues list and with Active set to True.
''' </summary>
Public Class RSKeyBalanceValues
    ''' <summary>
    ''' Tag
    ''' </summary>
    ''' <returns></returns>
    Public Property Tag As String

    ''' <summary>
    ''' Indice
    ''' </summary>
    ''' <returns></returns>
    Public Property Index As String


    ''' <summary>
    ''' Parametro (Pode ser um nome de tabela)
    ''' </summary>
    ''' <returns></returns>
    Public Property KeyParameter As String

    ''' <summary>
    ''' Valores (Pode ser um ID)
    ''' </summary>
    ''' <returns></returns>
    Public Property KeyValues As New List(Of String)

    ''' <summary>
    ''' Ativo
    ''' </summary>
    ''' <returns></returns>
    Public Property Active As Boolean = True

End Class

Public Class RSKeyIndex
    ''' <summary>
    ''' Leaves Tag as Nothing while Index keeps its initializer value "1", which CStr(1) produces.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Overwrites both Tag and Index, replacing the default "1".
    ''' </summary>
    Public Sub New(tag As String, index As String)
        Me.Tag = tag
        Me.Index = index
    End Sub

    ''' <summary>
    ''' Tag
    ''' </summary>
    ''' <returns></returns>
    Public Property Tag As String
    ''' <summary>
    ''' Indice
    ''' </summary>
    ''' <returns></returns>
    Public Property Index As String = CStr(1)

End Class

Public Class RSKeyIndexList
    Inherits List(Of RSKeyIndex)
End Class
