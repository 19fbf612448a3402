''' <summary>
''' The service contract of class LandaVio (ResolveaiLandaVio.vb), the external fleet API. JSON, BodyStyle
''' Bare, as in IService_API: GET with the parameters in the query string, except setAddCarList,
''' a POST whose body is the car list.
''' </summary>
<ServiceContract()>
Public Interface ILandaVio

    ''' <summary>
    ''' Takes no parameters and returns nothing, so a call to this path answers with an empty JSON
    ''' body.
    ''' </summary>
    <OperationContract()>
    <WebGet(UriTemplate:="DoWork", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Sub DoWork()

    ''' <summary>
    ''' The Boolean result is serialized on its own as a bare JSON true or false, with no wrapper
    ''' object. A request without sToken still binds and arrives with sToken as Nothing.
    ''' </summary>
    <OperationContract()>
    <WebGet(UriTemplate:="getListCar?sToken={sToken}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getListCar(sToken As String) As Boolean

    ''' <summary>
    ''' Query-string values are matched to parameters by name, not by position, so a client may send
    ''' sToken and sCooperativa in either order. The list comes back as a bare JSON array, which is
    ''' empty when the list is empty.
    ''' </summary>
    <OperationContract()>
    <WebGet(UriTemplate:="getListCarShort?sToken={sToken}&sCooperativa={sCooperativa}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getListCarShort(sToken As String, sCooperativa As String) As List(Of IxdeNex.Business.cCarsPosition)

    ''' <summary>
    ''' Shares the shape of getListCar: one sToken query value in, one bare JSON Boolean out.
    ''' </summary>
    <OperationContract()>
    <WebGet(UriTemplate:="getListEnumStatusCar?sToken={sToken}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getListEnumStatusCar(sToken As String) As Boolean

    ''' <summary>
    ''' Shares the shape of getListCar: one sToken query value in, one bare JSON Boolean out.
    ''' </summary>
    <OperationContract()>
    <WebGet(UriTemplate:="getListStatusDispatch?sToken={sToken}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getListStatusDispatch(sToken As String) As Boolean

    ''' <summary>
    ''' Besides DoWork and onLine, this is the only operation here that takes no sToken, so a client
    ''' can call it before it holds a token. The String result is returned as a quoted JSON string.
    ''' </summary>
    <OperationContract()>
    <WebGet(UriTemplate:="getToken?sCooperativa={sCooperativa}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getToken(sCooperativa As String) As String

    ''' <summary>
    ''' Has no parameters and returns a bare JSON Boolean, so it can be called without a token or
    ''' any other input.
    ''' </summary>
    <OperationContract()>
    <WebGet(UriTemplate:="onLine", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function onLine() As Boolean

    ''' <summary>
    ''' Every one of the 22 fields travels in the query string, so a client must URL-encode each
    ''' value. An omitted field arrives as Nothing, not as an empty string. Because the parameters
    ''' are all Strings, WCF converts nothing: dates, documents and phone numbers reach the
    ''' implementation as raw text.
    ''' </summary>
    <OperationContract()>
    <WebGet(UriTemplate:="setAddCar?sToken={sToken}&sCooperativa={sCooperativa}&sViatura={sViatura}&sMarcaCarro={sMarcaCarro}&sModeloCarro={sModeloCarro}&sPlacaCarro={sPlacaCarro}&sNome={sNome}&sEndereco={sEndereco}&sEndereco_numero={sEndereco_numero}&sBairro={sBairro}&sCidade={sCidade}&sEstado={sEstado}&sEmail={sEmail}&sTelefone1={sTelefone1}&sTelefone2={sTelefone2}&sCelular={sCelular}&sDataNascimento={sDataNascimento}&sCPF={sCPF}&sRG={sRG}&sCNH={sCNH}&sEstadoCivil={sEstadoCivil}&sSexo={sSexo}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setAddCar(
        sToken As String,
        sCooperativa As String,
        sViatura As String,
        sMarcaCarro As String,
        sModeloCarro As String,
        sPlacaCarro As String,
        sNome As String,
        sEndereco As String,
        sEndereco_numero As String,
        sBairro As String,
        sCidade As String,
        sEstado As String,
        sEmail As String,
        sTelefone1 As String,
        sTelefone2 As String,
        sCelular As String,
        sDataNascimento As String,
        sCPF As String,
        sRG As String,
        sCNH As String,
        sEstadoCivil As String,
        sSexo As String) As IxdeNex.Business.cResponse

    ' The body binds to Object: a JSON array arrives as Object(), a JSON object as a plain Object
    ' (its members are dropped).
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="setAddCarList?sToken={sToken}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setAddCarList(sToken As String, sListCar As Object) As IxdeNex.Business.cResponse

    ''' <summary>
    ''' Latitude, longitude, timestamp and status are declared as Strings, so a malformed number or
    ''' date still binds without error. Any parsing or range check has to happen in the
    ''' implementation.
    ''' </summary>
    <OperationContract()>
    <WebGet(UriTemplate:="setStatusCar?sToken={sToken}&sViatura={sViatura}&sLatitude={sLatitude}&sLongitude={sLongitude}&sDateTime={sDateTime}&sStatusCar={sStatusCar}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setStatusCar(sToken As String, sViatura As String, sLatitude As String, sLongitude As String, sDateTime As String, sStatusCar As String) As IxdeNex.Business.cResponse

    ''' <summary>
    ''' Uses the same 22 query parameters, in the same order, as setAddCar; only the path segment
    ''' differs. A field added to or removed from one template must be matched in its parameter list
    ''' and in the other operation to keep the two in step.
    ''' </summary>
    <OperationContract()>
    <WebGet(UriTemplate:="setUpdateCar?sToken={sToken}&sCooperativa={sCooperativa}&sViatura={sViatura}&sMarcaCarro={sMarcaCarro}&sModeloCarro={sModeloCarro}&sPlacaCarro={sPlacaCarro}&sNome={sNome}&sEndereco={sEndereco}&sEndereco_numero={sEndereco_numero}&sBairro={sBairro}&sCidade={sCidade}&sEstado={sEstado}&sEmail={sEmail}&sTelefone1={sTelefone1}&sTelefone2={sTelefone2}&sCelular={sCelular}&sDataNascimento={sDataNascimento}&sCPF={sCPF}&sRG={sRG}&sCNH={sCNH}&sEstadoCivil={sEstadoCivil}&sSexo={sSexo}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setUpdateCar(
        sToken As String,
        sCooperativa As String,
        sViatura As String,
        sMarcaCarro As String,
        sModeloCarro As String,
        sPlacaCarro As String,
        sNome As String,
        sEndereco As String,
        sEndereco_numero As String,
        sBairro As String,
        sCidade As String,
        sEstado As String,
        sEmail As String,
        sTelefone1 As String,
        sTelefone2 As String,
        sCelular As String,
        sDataNascimento As String,
        sCPF As String,
        sRG As String,
        sCNH As String,
        sEstadoCivil As String,
        sSexo As String) As IxdeNex.Business.cResponse

End Interface
