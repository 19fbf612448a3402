' Defines the serializable record of one ride request, as exchanged between this business layer
' and web clients through the .NET DataContract serializers. It holds only auto-implemented
' properties and has no behaviour of its own. Each DataMember attribute fixes the key used on the
' wire, independent of the property's own casing. Some properties carry initializers, so a newly
' constructed instance starts with empty strings, False, "-1", "pt-br" or fresh nested objects
' rather than Nothing.
Imports System.Runtime.Serialization

''' <summary>
''' Only members marked DataMember take part in serialization. Members without an Order are written
''' in alphabetical order of their Name. DataContract deserialization builds the object without
''' running its constructor, so the property initializers below never fill keys that are missing
''' from incoming data.
''' </summary>
<DataContract()>
Public Class CorridaWeb


    ''' <summary>
    ''' The Name argument, not the property name, is the contract key: CorridaId is written as
    ''' "corridaId". Renaming the property leaves clients unaffected, but editing Name breaks every
    ''' payload that uses the old key.
    ''' </summary>
    <DataMember(Name:="corridaId")>
    Public Property CorridaId() As Integer

    <DataMember(Name:="businessName")>
    Public Property BusinessName() As String

    <DataMember(Name:="originalCoopName")>
    Public Property OriginalCoopName() As String

    <DataMember(Name:="coopName")>
    Public Property CoopName() As String

    <DataMember(Name:="driversName")>
    Public Property DriversName() As String

    <DataMember(Name:="passenger")>
    Public Property Passenger() As String


    <DataMember(Name:="address")>
    Public Property Address() As String

    <DataMember(Name:="addressNumber")>
    Public Property AddressNumber() As String

    <DataMember(Name:="addressComplement")>
    Public Property AddressComplement() As String

    <DataMember(Name:="neighborhood")>
    Public Property Neighborhood() As String

    <DataMember(Name:="city")>
    Public Property City() As String


    ''' <summary>
    ''' Lng and Lat are held as String, so whatever text the source supplies passes through unparsed
    ''' and unvalidated; the same holds for the other text fields here.
    ''' </summary>
    <DataMember(Name:="lng")>
    Public Property Lng() As String

    <DataMember(Name:="lat")>
    Public Property Lat() As String

    <DataMember(Name:="reference")>
    Public Property Reference() As String

    <DataMember(Name:="phone_1")>
    Public Property Phone_1() As String

    <DataMember(Name:="phone_2")>
    Public Property Phone_2() As String

    <DataMember(Name:="cellphone")>
    Public Property Cellphone() As String

    <DataMember(Name:="userName")>
    Public Property UserName() As String

    <DataMember(Name:="destiny")>
    Public Property Destiny() As String

    <DataMember(Name:="voucher")>
    Public Property Voucher() As String

    <DataMember(Name:="payment")>
    Public Property Payment() As String


    <DataMember(Name:="cC")>
    Public Property CC() As String

    <DataMember(Name:="registration")>
    Public Property Registration() As String

    <DataMember(Name:="flgStatus")>
    Public Property FlgStatus() As String

    <DataMember(Name:="previsionDate")>
    Public Property PrevisionDate() As String

    <DataMember(Name:="solicityDate")>
    Public Property SolicityDate() As String

    <DataMember(Name:="titulo")>
    Public Property Titulo() As String

    <DataMember(Name:="pA")>
    Public Property PA() As String


    <DataMember(Name:="time")>
    Public Property Time() As String

    <DataMember(Name:="erro")>
    Public Property Erro() As String

    ''' <summary>
    ''' As an Integer, ErrorNumber is 0 both when nothing was set and when the key is absent from
    ''' deserialized data, so 0 cannot tell those cases apart.
    ''' </summary>
    <DataMember(Name:="errorNumber")>
    Public Property ErrorNumber() As Integer

    <DataMember(Name:="dataGPS")>
    Public Property DataGPS() As String

    <DataMember(Name:="lngVtr")>
    Public Property LngVtr() As String

    <DataMember(Name:="latVtr")>
    Public Property LatVtr() As String

    <DataMember(Name:="placa")>
    Public Property Placa() As String

    <DataMember(Name:="numCham")>
    Public Property NumCham() As String

    <DataMember(Name:="coopPhone")>
    Public Property CoopPhone() As String

    <DataMember(Name:="state")>
    Public Property State() As String

    <DataMember(Name:="origin")>
    Public Property Origin() As Integer

    <DataMember(Name:="coopSS")>
    Public Property CoopSS() As String

    <DataMember(Name:="coopSSOrigin")>
    Public Property CoopSSOrigin() As String

    <DataMember(Name:="m_phone_1")>
    Public Property M_phone_1() As String

    <DataMember(Name:="m_phone_2")>
    Public Property M_phone_2() As String

    <DataMember(Name:="prog")>
    Public Property Prog() As String

    <DataMember(Name:="cooperativaPool")>
    Public Property CooperativaPool() As String

    <DataMember(Name:="corridaIDTarget")>
    Public Property CorridaIDTarget() As Integer

    <DataMember(Name:="corridaIDSource")>
    Public Property CorridaIDSource() As Integer

    <DataMember(Name:="motoristaID")>
    Public Property MotoristaID() As Integer

    <DataMember(Name:="cooperativaID")>
    Public Property CooperativaID() As Integer

    <DataMember(Name:="originOS")>
    Public Property OriginOS() As Integer

    <DataMember(Name:="originCoop")>
    Public Property OriginCoop() As Integer

    <DataMember(Name:="tituloPool")>
    Public Property TituloPool() As String

    ''' <summary>
    ''' The "" initializer applies only to instances made with New. An object deserialized from data
    ''' without "driverProfile" holds Nothing here, so readers of deserialized instances must still
    ''' allow for Nothing.
    ''' </summary>
    <DataMember(Name:="driverProfile")>
    Public Property DriverProfile() As String = ""

    <DataMember(Name:="paidStatus")>
    Public Property PaidStatus() As Integer

    <DataMember(Name:="price")>
    Public Property Price() As String = ""

    <DataMember(Name:="authentication")>
    Public Property Authentication() As String = ""

    <DataMember(Name:="promoCode")>
    Public Property PromoCode() As String = ""

    <DataMember(Name:="evaluated")>
    Public Property Evaluated() As Boolean = False

    <DataMember(Name:="formapgto")>
    Public Property Formapgto() As String

    <DataMember(Name:="grupoCod")>
    Public Property GrupoCod() As String = ""


    <DataMember(Name:="priceFull")>
    Public Property PriceFull() As String = ""

    <DataMember(Name:="discount")>
    Public Property Discount() As String = ""

    ''' <summary>
    ''' A freshly constructed instance reports "-1" here instead of an empty string. The
    ''' construction-only caveat on initializers applies.
    ''' </summary>
    <DataMember(Name:="avaliacaoMedia")>
    Public Property AvaliacaoMedia() As String = "-1"

    '----EStone------------
    <DataMember(Name:="userCardIDentifier")>
    Public Property UserCardIDentifier() As String

    <DataMember(Name:="eStoneOrderKey")>
    Public Property EStoneOrderKey() As String

    <DataMember(Name:="eStoneUniqueSequentialNumber")>
    Public Property EStoneUniqueSequentialNumber() As Long

    ''' <summary>
    ''' The type comes from the GatewayApiClient library's enum, so only its values fit here. When
    ''' unset, the property holds the enum's underlying zero.
    ''' </summary>
    <DataMember(Name:="eStoneCreditCardTransactionStatus")>
    Public Property EStoneCreditCardTransactionStatus() As GatewayApiClient.DataContracts.EnumTypes.CreditCardTransactionStatusEnum

    ''' <summary>
    ''' New creates a separate empty list for each constructed instance, so serializing a fresh
    ''' object emits an empty collection rather than null. A deserialized object lacking the key
    ''' keeps Nothing.
    ''' </summary>
    <DataMember(Name:="corridaMensagemList")>
    Public Property CorridaMensagemList() As New CorridaMensagemWebList

    ''' <summary>
    ''' Like CorridaMensagemList, this nested object exists only on constructed instances. Code that
    ''' reads CarInfo from deserialized data should allow for Nothing.
    ''' </summary>
    <DataMember(Name:="carInfo")>
    Public Property CarInfo() As New CarInfoWeb

    <DataMember(Name:="eStoneMessage")>
    Public Property EStoneMessage() As String

    <DataMember(Name:="eStoneMerchantKey")>
    Public Property EStoneMerchantKey() As String

    <DataMember(Name:="usuarioId")>
    Public Property UsuarioId() As Integer

    <DataMember(Name:="appCompany")>
    Public Property AppCompany() As String

    <DataMember(Name:="locked")>
    Public Property Locked() As Boolean

    <DataMember(Name:="usuarioCPF")>
    Public Property UsuarioCPF() As String = ""

    <DataMember(Name:="latDestiny")>
    Public Property LatDestiny() As String

    <DataMember(Name:="lngDestiny")>
    Public Property LngDestiny() As String

    <DataMember(Name:="corridaIDentifier")>
    Public Property CorridaIDentifier() As String


    ''' <summary>
    ''' A new instance defaults to "pt-br" until a caller sets another value. A deserialized one
    ''' without "language" holds Nothing.
    ''' </summary>
    <DataMember(Name:="language")>
    Public Property Language() As String = "pt-br"


    <DataMember(Name:="fixedPrice")>
    Public Property FixedPrice() As Boolean = False

    <DataMember(Name:="coopSSTarget")>
    Public Property CoopSSTarget() As String

    <DataMember(Name:="priceChanged")>
    Public Property PriceChanged() As Boolean

    <DataMember(Name:="codigoSS")>
    Public Property CodigoSS() As String = ""


    <DataMember(Name:="motivo")>
    Public Property Motivo() As String = ""


    <DataMember(Name:="casoContrato")>
    Public Property CasoContrato() As String = ""

    ''' <summary>
    ''' These DateTime members default to DateTime.MinValue when never set. Nothing in this class
    ''' converts or checks their Kind, so any conversion to UTC is up to the code that assigns them.
    ''' </summary>
    <DataMember(Name:="dataSolicUTC")>
    Public Property DataSolicUTC() As DateTime

    <DataMember(Name:="dataHoraPrevUTC")>
    Public Property DataHoraPrevUTC() As DateTime

    <DataMember(Name:="dataHoraQTRSolicUTC")>
    Public Property DataHoraQTRSolicUTC() As DateTime

    <DataMember(Name:="usuarioCPF4")>
    Public Property UsuarioCPF4() As String

    ''' <summary>
    ''' Unlike Price and PriceFull, which are text, this estimate is an Integer. It cannot carry a
    ''' fractional part and reads 0 when unset or absent.
    ''' </summary>
    <DataMember(Name:="estimatedValueInCents")>
    Public Property EstimatedValueInCents() As Integer

    ''' <summary>
    ''' Query is an ordinary string member. Like every member without EmitDefaultValue set to False,
    ''' it is still written when it holds Nothing.
    ''' </summary>
    <DataMember(Name:="query")>
    Public Property Query() As String

End Class
