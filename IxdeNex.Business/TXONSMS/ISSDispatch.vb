' Declares the client side of a remote dispatch service as a WCF service contract. Each method is
' one synchronous SOAP request-reply operation, named by the Action and ReplyAction pair on its
' attribute. A proxy or channel built from this interface turns a method call into a message and
' turns the reply back into the return value. The contract holds no state and sets no order of
' calls by itself. Most operations carry a CodGarnevio-style string, spelled differently from
' method to method, alongside plain string arguments. They answer with a Boolean, a String, or one
' of the data types RespAvail, RespDisp, ListCompany and FuncSW.
Namespace TXONSMS
    ''' <summary>
    ''' ConfigurationName is the contract name that an endpoint entry in the application
    ''' configuration must give for the client to find its address and binding, so changing this
    ''' string breaks that link even if the VB names stay the same.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="TXONSMS.ISSDispatch")>
    Public Interface ISSDispatch

        ''' <summary>
        ''' Takes no arguments and only returns a Boolean; if the service cannot be reached, the WCF
        ''' channel throws a communication or timeout exception instead of returning False, so
        ''' callers using it as a check must catch those.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/Online", ReplyAction:="http://tempuri.org/ISSDispatch/OnlineResponse")>
        Function Online() As Boolean

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/DoWork", ReplyAction:="http://tempuri.org/ISSDispatch/DoWorkResponse")>
        Function DoWork() As Boolean

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/AppPath", ReplyAction:="http://tempuri.org/ISSDispatch/AppPathResponse")>
        Function AppPath() As String

        ''' <summary>
        ''' Coordinates travel as strings, not numbers, so the text reaches the service exactly as
        ''' the caller formats it; a decimal comma from the client culture would be sent unchanged,
        ''' unlike the Double arguments of SetMessage_VehiclesInRadius.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/Availability", ReplyAction:="http://tempuri.org/ISSDispatch/AvailabilityResponse")>
        Function Availability(ByVal request_id As String, ByVal customer_lat As String, ByVal customer_lng As String, ByVal Req_CodGarnevio As String) As RespAvail

        ''' <summary>
        ''' The twenty-eight string parameters go out in one wrapped request, and with the default
        ''' serializer each parameter name becomes an element name in the message; renaming a
        ''' parameter changes what the service receives, and reordering them silently swaps values
        ''' at call sites that pass by position.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/Dispatch", ReplyAction:="http://tempuri.org/ISSDispatch/DispatchResponse")>
        Function Dispatch(ByVal Req_ID As String, ByVal Req_Date As String, ByVal Req_Time As String, ByVal Req_Address As String, ByVal Req_Lat As String, ByVal Req_Lng As String, ByVal Req_Num_Passengers As String, ByVal Req_Details As String, ByVal Req_Destination As String, ByVal Req_CodGarnevio As String, ByVal Cust_Name As String, ByVal Cust_Phone As String, ByVal Cust_Mobile As String, ByVal Req_CNPJ As String, ByVal Req_Sinistro As String, ByVal Req_CodEmpresa As String, ByVal Req_Matricula As String, ByVal Req_CentroCusto As String, ByVal Req_Voucher As String, ByVal Req_FormaPgto As String, ByVal Req_API As String, ByVal Req_Prog As String, ByVal Req_Senha As String, ByVal Req_Email As String, ByVal Req_Address_Number As String, ByVal Req_Address_Complement As String, ByVal Req_Address_Neighborhood As String, ByVal Req_CodGarnevio_Origem As String) As RespDisp

        ''' <summary>
        ''' Takes the same 28 parameters as Dispatch in the same order and appends Req_Address_City
        ''' as the 29th; it is a separate action on the wire, not an overload, so moving a caller
        ''' over means adding the city and calling this name.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/DispatchWithCity", ReplyAction:="http://tempuri.org/ISSDispatch/DispatchWithCityResponse")>
        Function DispatchWithCity(ByVal Req_ID As String, ByVal Req_Date As String, ByVal Req_Time As String, ByVal Req_Address As String, ByVal Req_Lat As String, ByVal Req_Lng As String, ByVal Req_Num_Passengers As String, ByVal Req_Details As String, ByVal Req_Destination As String, ByVal Req_CodGarnevio As String, ByVal Cust_Name As String, ByVal Cust_Phone As String, ByVal Cust_Mobile As String, ByVal Req_CNPJ As String, ByVal Req_Sinistro As String, ByVal Req_CodEmpresa As String, ByVal Req_Matricula As String, ByVal Req_CentroCusto As String, ByVal Req_Voucher As String, ByVal Req_FormaPgto As String, ByVal Req_API As String, ByVal Req_Prog As String, ByVal Req_Senha As String, ByVal Req_Email As String, ByVal Req_Address_Number As String, ByVal Req_Address_Complement As String, ByVal Req_Address_Neighborhood As String, ByVal Req_CodGarnevio_Origem As String, ByVal Req_Address_City As String) As RespDisp

        ''' <summary>
        ''' Sends all its data as a single DispatchSyroLorRequest object instead of loose strings,
        ''' yet returns the same RespDisp as Dispatch, so reply handling can be shared; the
        ''' parameter name, which repeats the type name, is also the element name in the message.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/DispatchSyroLor", ReplyAction:="http://tempuri.org/ISSDispatch/DispatchSyroLorResponse")>
        Function DispatchSyroLor(DispatchSyroLorRequest As DispatchSyroLorRequest) As RespDisp

        ''' <summary>
        ''' Takes request_id plus Req_CodGarnevio, the same pair that Availability and Message
        ''' receive; the reply is a plain string, so any success or error signal has to be read from
        ''' its text.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/Cancel", ReplyAction:="http://tempuri.org/ISSDispatch/CancelResponse")>
        Function Cancel(ByVal request_id As String, ByVal Req_CodGarnevio As String) As String

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/Disable", ReplyAction:="http://tempuri.org/ISSDispatch/DisableResponse")>
        Function Disable(ByVal CodGarneVio As String, ByVal Acao As Integer, ByVal Areas As String) As Boolean

        ''' <summary>
        ''' Numcham is an Integer here but a String in AtualizaETicket, so a value held as text must
        ''' be converted before this call.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/History", ReplyAction:="http://tempuri.org/ISSDispatch/HistoryResponse")>
        Function History(ByVal CodGarneVio As String, ByVal Numcham As Integer) As String

        ''' <summary>
        ''' Year and Month are Integers, and nothing on the client checks their range, so a Month of
        ''' 13 is sent as it is.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/RelDetails", ReplyAction:="http://tempuri.org/ISSDispatch/RelDetailsResponse")>
        Function RelDetails(ByVal CodGarneVio As String, ByVal Year As Integer, ByVal Month As Integer) As String

        ''' <summary>
        ''' request_id is declared without ByVal, but VB passes it by value all the same, so it
        ''' behaves like the other parameters.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/CallBack", ReplyAction:="http://tempuri.org/ISSDispatch/CallBackResponse")>
        Function CallBack(ByVal CodGarneVio As String, request_id As String) As String

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/Fleet", ReplyAction:="http://tempuri.org/ISSDispatch/FleetResponse")>
        Function Fleet(ByVal CodGarneVio As String) As String

        ''' <summary>
        ''' All four arguments, the phone number included, are plain strings, and the client applies
        ''' no formatting or validation before sending.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/SMS", ReplyAction:="http://tempuri.org/ISSDispatch/SMSResponse")>
        Function SMS(ByVal Telefone As String, ByVal Mensagem As String, ByVal Operadora As String, ByVal CodGarnevio As String) As String

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/Message", ReplyAction:="http://tempuri.org/ISSDispatch/MessageResponse")>
        Function Message(ByVal request_id As String, ByVal Req_CodGarnevio As String, ByVal sMessage As String) As String

        ''' <summary>
        ''' Takes the same single argument as Fleet and also answers with a string, but it is a
        ''' separate action, so one cannot stand in for the other.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/FleetDetails", ReplyAction:="http://tempuri.org/ISSDispatch/FleetDetailsResponse")>
        Function FleetDetails(ByVal CodGarneVio As String) As String

        ''' <summary>
        ''' Takes the CodEmpresa, Matricula, CentroCusto and Voucher values that Dispatch carries
        ''' under the Req_ prefix, so a caller can send the same values to both operations.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/Validation", ReplyAction:="http://tempuri.org/ISSDispatch/ValidationResponse")>
        Function Validation(ByVal CodGarneVio As String, ByVal CodEmpresa As String, ByVal Matricula As String, ByVal CentroCusto As String, ByVal Voucher As String) As String

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/NameCompany", ReplyAction:="http://tempuri.org/ISSDispatch/NameCompanyResponse")>
        Function NameCompany(ByVal CodGarneVio As String, ByVal CodEmpresa As String) As String

        ''' <summary>
        ''' Returns an array of the ListCompany data type, which shares its name with the operation;
        ''' code reading the result should allow for Nothing as well as an empty array.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/ListCompany", ReplyAction:="http://tempuri.org/ISSDispatch/ListCompanyResponse")>
        Function ListCompany(ByVal CodGarneVio As String, ByVal NameEmpresa As String) As ListCompany()

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/Occupied", ReplyAction:="http://tempuri.org/ISSDispatch/OccupiedResponse")>
        Function Occupied(ByVal CodGarnevio As String, ByVal RequestID As String) As String

        ''' <summary>
        ''' Requests is a single string, so several requests must be packed into that text in
        ''' whatever layout the service reads; the code argument is named SWCodGarnevio here, and
        ''' that is the name the message carries.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/SWRequest", ReplyAction:="http://tempuri.org/ISSDispatch/SWRequestResponse")>
        Function SWRequest(ByVal Requests As String, ByVal SWCodGarnevio As String) As String

        ''' <summary>
        ''' Like ListCompany, this returns an array, so callers should handle both an empty array
        ''' and Nothing.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/ListFuncSW", ReplyAction:="http://tempuri.org/ISSDispatch/ListFuncSWResponse")>
        Function ListFuncSW(ByVal CodGarneVio As String) As FuncSW()

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/EmailGestor", ReplyAction:="http://tempuri.org/ISSDispatch/EmailGestorResponse")>
        Function EmailGestor(ByVal CodGarneVio As String, ByVal CodigoEmpresa As String, ByVal CentroCusto As String) As String

        ''' <summary>
        ''' ConsultaETicket, ValidaETicket and ConsultaETicketWeb take the same five strings in the
        ''' same order, Token first; they are three distinct actions, so a call to the wrong one
        ''' compiles but reaches a different operation.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/ConsultaETicket", ReplyAction:="http://tempuri.org/ISSDispatch/ConsultaETicketResponse")>
        Function ConsultaETicket(ByVal Token As String, ByVal CodGarneVio As String, ByVal CodigoEmpresa As String, ByVal ETicket As String, ByVal Senha As String) As String

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/ValidaETicket", ReplyAction:="http://tempuri.org/ISSDispatch/ValidaETicketResponse")>
        Function ValidaETicket(ByVal Token As String, ByVal CodGarneVio As String, ByVal CodigoEmpresa As String, ByVal ETicket As String, ByVal Senha As String) As String

        ''' <summary>
        ''' Status is free text, and the contract does not restrict it to any set of values.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/MudaStatusETicket", ReplyAction:="http://tempuri.org/ISSDispatch/MudaStatusETicketResponse")>
        Function MudaStatusETicket(ByVal Token As String, ByVal CodGarneVio As String, ByVal ETicket As String, ByVal Status As String) As String

        ''' <summary>
        ''' Viatura, Valor, CorridaId, Numcham and Km are all strings, so numeric values such as
        ''' Valor and Km are sent in whatever text form the caller produces, decimal separator
        ''' included.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/AtualizaETicket", ReplyAction:="http://tempuri.org/ISSDispatch/AtualizaETicketResponse")>
        Function AtualizaETicket(ByVal Token As String, ByVal CodGarneVio As String, ByVal ETicket As String, ByVal Viatura As String, ByVal Valor As String, ByVal CorridaId As String, ByVal Numcham As String, ByVal Km As String) As String

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/ConsultaLimiteETicket", ReplyAction:="http://tempuri.org/ISSDispatch/ConsultaLimiteETicketResponse")>
        Function ConsultaLimiteETicket(ByVal Token As String, ByVal CodGarneVio As String, ByVal ETicket As String) As String

        ''' <summary>
        ''' Unlike the eTicket operations above it, this one takes no Token, and CodGarnevio comes
        ''' last here rather than second.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/SetETicketEnable", ReplyAction:="http://tempuri.org/ISSDispatch/SetETicketEnableResponse")>
        Function SetETicketEnable(ByVal Codigo As String, ByVal Nome As String, ByVal Nome_Fantasia As String, ByVal Cl_CContId As String, ByVal CodGarnevio As String) As String

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/AvailabilitySpace", ReplyAction:="http://tempuri.org/ISSDispatch/AvailabilitySpaceResponse")>
        Function AvailabilitySpace(ByVal CodGarnevio As String, ByVal Ponto As String) As String

        ''' <summary>
        ''' The eighteen string parameters use their own names rather than the Req_ names of
        ''' Dispatch, and the scheduled moment arrives as one DataHoraProg string instead of a
        ''' separate date and time. The reply is a String, not RespDisp, so its result cannot go
        ''' through the same handling as Dispatch.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/Dispatch_eTicket", ReplyAction:="http://tempuri.org/ISSDispatch/Dispatch_eTicketResponse")>
        Function Dispatch_eTicket(ByVal eTicket As String, ByVal SenhaCrypto As String, ByVal Senha As String, ByVal Endereco As String, ByVal Latitude As String, ByVal Longitude As String, ByVal NumeroPassageiro As String, ByVal Detalhes As String, ByVal Origem As String, ByVal Destino As String, ByVal CodGarnevio As String, ByVal Nome As String, ByVal Telefone As String, ByVal CodigoEmpresa As String, ByVal Matricula As String, ByVal CentroCusto As String, ByVal Prog As String, ByVal DataHoraProg As String) As String

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/ConsultaETicketWeb", ReplyAction:="http://tempuri.org/ISSDispatch/ConsultaETicketWebResponse")>
        Function ConsultaETicketWeb(ByVal Token As String, ByVal CodGarneVio As String, ByVal CodigoEmpresa As String, ByVal ETicket As String, ByVal Senha As String) As String

        ''' <summary>
        ''' The WebViewResolveAi operations take Organization_Id instead of a CodGarnevio code, and
        ''' they take Year and Week as text.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/WebViewResolveAi_GetSummarized_LastWeek", ReplyAction:="http://tempuri.org/ISSDispatch/WebViewResolveAi_GetSummarized_LastWeekResponse")>
        Function WebViewResolveAi_GetSummarized_LastWeek(ByVal Organization_Id As String) As String

        ''' <summary>
        ''' GetSummarized_Year and GetSummarized_WeekOfYear take identical arguments and differ only
        ''' in their action, while GetSummarized_Week adds Week after Year.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/WebViewResolveAi_GetSummarized_Year", ReplyAction:="http://tempuri.org/ISSDispatch/WebViewResolveAi_GetSummarized_YearResponse")>
        Function WebViewResolveAi_GetSummarized_Year(ByVal Organization_Id As String, ByVal Year As String) As String

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/WebViewResolveAi_GetSummarized_WeekOfYear", ReplyAction:="http://tempuri.org/ISSDispatch/WebViewResolveAi_GetSummarized_WeekOfYearResponse")>
        Function WebViewResolveAi_GetSummarized_WeekOfYear(ByVal Organization_Id As String, ByVal Year As String) As String

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/WebViewResolveAi_GetSummarized_Week", ReplyAction:="http://tempuri.org/ISSDispatch/WebViewResolveAi_GetSummarized_WeekResponse")>
        Function WebViewResolveAi_GetSummarized_Week(ByVal Organization_Id As String, ByVal Year As String, ByVal Week As String) As String

        ''' <summary>
        ''' ETicket comes before CodGarneVio here, while SmartDispatch_eTicket_GetNumcham below
        ''' takes them in the opposite order; both are strings, so swapped arguments compile without
        ''' warning.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/eTicket_GetCompanyeTicket", ReplyAction:="http://tempuri.org/ISSDispatch/eTicket_GetCompanyeTicketResponse")>
        Function eTicket_GetCompanyeTicket(ByVal ETicket As String, ByVal CodGarneVio As String) As String

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/SmartDispatch_eTicket_GetNumcham", ReplyAction:="http://tempuri.org/ISSDispatch/SmartDispatch_eTicket_GetNumchamResponse")>
        Function SmartDispatch_eTicket_GetNumcham(ByVal CodGarnevio As String, ByVal eTicket As String) As String

        ''' <summary>
        ''' This is the only operation here that sends its coordinates and radius as Double, which
        ''' the serializer writes in invariant XML number form whatever the client culture is.
        ''' vLivres is an Integer, and the reply is only a Boolean.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSDispatch/SetMessage_VehiclesInRadius", ReplyAction:="http://tempuri.org/ISSDispatch/SetMessage_VehiclesInRadiusResponse")>
        Function SetMessage_VehiclesInRadius(ByVal vCodGarnevio As String, ByVal vMessage As String, ByVal vLat As Double, ByVal vLng As Double, ByVal vRadius As Double, ByVal vLivres As Integer) As Boolean

    End Interface

End Namespace
