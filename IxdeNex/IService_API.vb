''' <summary>
''' The service contract of class Service (Partial Class pieces in the .vb files of this folder).
''' It declares each member that a built file names in an Implements clause, with the implementing
''' method's signature. The comment above each member names the implementing file.
''' Every operation is JSON with BodyStyle Bare: an operation whose parameters are all simple types
''' is a GET with every parameter in the query string; an operation with one complex parameter is a
''' POST with that parameter as the body and the others in the query string. A parameter missing from
''' the query string arrives as its type's default (Nothing, 0, False), not as its Optional default.
''' </summary>
<ServiceContract()>
Public Interface IService_API

    ' Service.svc.WebRideAndPassword.vb
    <OperationContract()>
    <WebGet(UriTemplate:="accountValidate?code={code}&email={email}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function accountValidate(code As String, email As String) As Task(Of Integer)

    ' Service.svc.SignUpAndLogin.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="AccountValidateAndEdit", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function AccountValidateAndEdit(accountValidateAndEditRequest As IxdeNex.Business.AccountValidateAndEditRequest) As Task(Of IxdeNex.Business.cResponse)

    ' Service.svc.Login.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="AccountValidateAndEditTask", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function AccountValidateAndEditTask(accountValidateAndEditRequest As IxdeNex.Business.AccountValidateAndEditRequest) As IxdeNex.Business.cResponse

    ' Service.svc.SignUpAndLogin.vb
    <OperationContract()>
    <WebGet(UriTemplate:="accountValidatePost?code={code}&email={email}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function accountValidatePost(code As String, email As String) As Task(Of IxdeNex.Business.cResponse)

    ' Service.svc.Login.vb
    <OperationContract()>
    <WebGet(UriTemplate:="accountValidatePostTask?code={code}&email={email}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function accountValidatePostTask(code As String, email As String) As IxdeNex.Business.cResponse

    ' Service.vb
    <OperationContract()>
    <WebGet(UriTemplate:="accountValidateTask?code={code}&email={email}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function accountValidateTask(code As String, email As String) As Integer

    ' Service.svc.TaxiPostAndAddresses.vb
    <OperationContract()>
    <WebGet(UriTemplate:="addAddressPost?userID={userID}&address={address}&number={number}&lat={lat}&lng={lng}&sToken={sToken}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function addAddressPost(userID As String, address As String, number As String, lat As String, lng As String, sToken As String) As Task(Of IxdeNex.Business.cResponse)

    ' Service.RideEnd.vb
    <OperationContract()>
    <WebGet(UriTemplate:="addAddressPostTask?userID={userID}&address={address}&number={number}&lat={lat}&lng={lng}&sToken={sToken}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function addAddressPostTask(userID As String, address As String, number As String, lat As String, lng As String, sToken As String) As IxdeNex.Business.cResponse

    ' Service_API.svc.vb
    <OperationContract()>
    <WebGet(UriTemplate:="AppPath", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function AppPath() As Task(Of String)

    ' Service.svc.DispatchLookups.vb
    <OperationContract()>
    <WebGet(UriTemplate:="carListFakeTask", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function carListFakeTask() As IxdeNex.Business.cResponse

    ' Service.svc.TaxiPostAndAddresses.vb
    <OperationContract()>
    <WebGet(UriTemplate:="deleteAddressPost?userID={userID}&addressID={addressID}&sToken={sToken}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function deleteAddressPost(userID As String, addressID As String, sToken As String) As Task(Of IxdeNex.Business.cResponse)

    ' Service.RideEnd.vb
    <OperationContract()>
    <WebGet(UriTemplate:="deleteAddressPostTask?userID={userID}&addressID={addressID}&sToken={sToken}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function deleteAddressPostTask(userID As String, addressID As String, sToken As String) As IxdeNex.Business.cResponse

    ' Service.svc.CardsAndPush.vb
    <OperationContract()>
    <WebGet(UriTemplate:="deleteUser?nID={nID}&sToken={sToken}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function deleteUser(nID As Integer, sToken As String) As Task(Of Integer)

    ' Service.SessionAndRideEnd.vb
    <OperationContract()>
    <WebGet(UriTemplate:="deleteUserPost?sToken={sToken}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function deleteUserPost(sToken As String) As Task(Of IxdeNex.Business.cResponse)

    ' Service.svc.Login.vb
    <OperationContract()>
    <WebGet(UriTemplate:="deleteUserPostTask?sToken={sToken}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function deleteUserPostTask(sToken As String) As IxdeNex.Business.cResponse

    ' Service.vb
    <OperationContract()>
    <WebGet(UriTemplate:="deleteUserTask?nID={nID}&sToken={sToken}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function deleteUserTask(nID As Integer, sToken As String) As Integer

    ' Service.svc.ActivationAndRecovery.vb
    <OperationContract()>
    <WebGet(UriTemplate:="DoWork?value={value}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function DoWork(value As Integer) As Task(Of String)

    ' Service.svc.CorridaArea.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getAreaInfo?vToken={vToken}&vCodGarnevio={vCodGarnevio}&vLat={vLat}&vLng={vLng}&vArea={vArea}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getAreaInfo(vToken As String, vCodGarnevio As String, vLat As Double, vLng As Double, vArea As String) As Task(Of IxdeNex.Business.syroLor.Service.AreaInfoResult)

    ' Service.svc.AreaAndRadios.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getAreaInfoTask?vToken={vToken}&vCodGarnevio={vCodGarnevio}&vLat={vLat}&vLng={vLng}&vArea={vArea}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getAreaInfoTask(vToken As String, vCodGarnevio As String, vLat As Double, vLng As Double, vArea As String) As IxdeNex.Business.syroLor.Service.AreaInfoResult

    ' Service_API.svc.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getBusinessName?sCode={sCode}&sCodCoopSS={sCodCoopSS}&sLatitude={sLatitude}&sLongitude={sLongitude}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getBusinessName(sCode As String, sCodCoopSS As String, sLatitude As String, sLongitude As String) As Task(Of IxdeNex.Business.cSimpleBusiness)

    ' Service.svc.CorridaArea.vb
    <OperationContract()>
    <WebGet(UriTemplate:="GetCalculoCorrida?sAuthentication={sAuthentication}&sCodGarnevio={sCodGarnevio}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function GetCalculoCorrida(sAuthentication As String, sCodGarnevio As String) As Task(Of IxdeNex.Business.cResponseCalculoCorrida)

    ' Service.svc.AreaAndRadios.vb
    <OperationContract()>
    <WebGet(UriTemplate:="GetCalculoCorridaTask?sAuthentication={sAuthentication}&sCodGarnevio={sCodGarnevio}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function GetCalculoCorridaTask(sAuthentication As String, sCodGarnevio As String) As IxdeNex.Business.cResponseCalculoCorrida

    ' Service.svc.DispatchLookups.vb
    <OperationContract()>
    <WebGet(UriTemplate:="GetCallback?CodGarnevio={CodGarnevio}&CorridaID={CorridaID}&Origin={Origin}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function GetCallback(CodGarnevio As String, CorridaID As Integer, Origin As Integer) As String

    ' Service.svc.UserInfoAndCoops.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getCoops?sCodeSS={sCodeSS}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getCoops(sCodeSS As String) As Task(Of List(Of IxdeNex.Business.cCoop))

    ' Service.svc.UserInfoAndCoops.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getCoopSimple?sCodeSS={sCodeSS}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getCoopSimple(sCodeSS As String) As Task(Of List(Of IxdeNex.Business.cCoopSimple))

    ' Service.svc.CoopsAndFavorites.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getCoopSimpleTask?sCodeSS={sCodeSS}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getCoopSimpleTask(sCodeSS As String) As List(Of IxdeNex.Business.cCoopSimple)

    ' Service.svc.CoopsAndFavorites.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getCoopsTask?sCodeSS={sCodeSS}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getCoopsTask(sCodeSS As String) As List(Of IxdeNex.Business.cCoop)

    ' Service.svc.CorridaArea.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getCorridaIdInfo?sAuthentication={sAuthentication}&sCorridaID={sCorridaID}&sOriginOS={sOriginOS}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getCorridaIdInfo(sAuthentication As String, sCorridaID As Long, sOriginOS As Long) As Task(Of IxdeNex.Business.cResponseCorridaIdInfo)

    ' Service.svc.AreaAndRadios.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getCorridaIdInfoTask?sCorridaID={sCorridaID}&sOriginOS={sOriginOS}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getCorridaIdInfoTask(sCorridaID As Int64, sOriginOS As Int64) As IxdeNex.Business.cResponseCorridaIdInfo

    ' Service.svc.WebDispatch.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="getCredicardList", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getCredicardList(CredicardListRequest As IxdeNex.Business.cCredicardListRequest) As Task(Of IxdeNex.Business.cCredicardListResult)

    ' Service.WebDispatch.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="getCredicardListTask", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getCredicardListTask(CredicardListRequest As IxdeNex.Business.cCredicardListRequest) As IxdeNex.Business.cCredicardListResult

    ' Service.svc.ProfileAndPendencies.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getDispatchPend?sCorridaID={sCorridaID}&sVTR={sVTR}&sCodCoopSS={sCodCoopSS}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getDispatchPend(sCorridaID As Integer, sVTR As String, sCodCoopSS As String) As IxdeNex.Business.cResponse

    ' Service.svc.CardsAndPush.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="getEstimatedTime", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getEstimatedTime(EstimatedTimeRequest As IxdeNex.Business.cEstimatedTimeRequest) As Task(Of IxdeNex.Business.cEstimatedTimeResult)

    ' Service.svc.AreaAndRadios.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="getEstimatedTimeTask", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getEstimatedTimeTask(EstimatedTimeRequest As IxdeNex.Business.cEstimatedTimeRequest) As IxdeNex.Business.cEstimatedTimeResult

    ' Service.svc.NewUserRatingAndPayment.vb
    <OperationContract()>
    <WebGet(UriTemplate:="GetExistUserInTemp?Login={Login}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function GetExistUserInTemp(Login As String) As Task(Of Integer)

    ' Service.svc.ProfileAndPendencies.vb
    <OperationContract()>
    <WebGet(UriTemplate:="GetExistUserInTempTask?Login={Login}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function GetExistUserInTempTask(Login As String) As Integer

    ' Service.svc.UserInfoAndCoops.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getFavorits?sToken={sToken}&sLastUpdateDate={sLastUpdateDate}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getFavorits(sToken As String, sLastUpdateDate As String) As Task(Of IxdeNex.Business.cListFavoritos)

    ' Service.svc.CoopsAndFavorites.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getFavoritsTask?sToken={sToken}&sLastUpdateDate={sLastUpdateDate}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getFavoritsTask(sToken As String, sLastUpdateDate As String) As IxdeNex.Business.cListFavoritos

    ' Service.svc.WebDispatch.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="getFormaPgtoList", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getFormaPgtoList(FormaPgtoListRequest As IxdeNex.Business.cFormaPgtoListRequest) As Task(Of IxdeNex.Business.cFormaPgtoListResult)

    ' Service.WebDispatch.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="getFormaPgtoListTask", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getFormaPgtoListTask(FormaPgtoListRequest As IxdeNex.Business.cFormaPgtoListRequest) As IxdeNex.Business.cFormaPgtoListResult

    ' Service.RideStatus.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getInfoDispatch?sCorridaID={sCorridaID}&sToken={sToken}&sVersionAndroid={sVersionAndroid}&sVersionIOS={sVersionIOS}&sMensagemId={sMensagemId}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getInfoDispatch(sCorridaID As String, sToken As String, sVersionAndroid As String, sVersionIOS As String, sMensagemId As String) As Task(Of IxdeNex.Business.cCorrida)

    ' Service.svc.DispatchLookups.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getInfoDispatchPoolTask?sVTR={sVTR}&sCodCoopSS={sCodCoopSS}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getInfoDispatchPoolTask(sVTR As String, sCodCoopSS As String) As IxdeNex.Business.cCarsInfo

    ' Service.svc.WebRideAndPassword.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="GetInfoDispatchWeb", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function GetInfoDispatchWeb(infoDispatchWebRequest As IxdeNex.Business.InfoDispatchWebRequest) As Task(Of IxdeNex.Business.InfoDispatchWebResponse)

    ' Service.WebDispatch.vb
    <OperationContract()>
    <WebGet(UriTemplate:="GetInfoDispatchWebTask?Token={Token}&AppUID={AppUID}&CorridaId={CorridaId}&Identifier={Identifier}&LocalCode={LocalCode}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function GetInfoDispatchWebTask(Token As String, AppUID As String, CorridaId As Integer, Identifier As String, LocalCode As String) As IxdeNex.Business.InfoDispatchWebResponse

    ' Service.RideStatus.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getInfoLastDispatch?sToken={sToken}&sVersionAndroid={sVersionAndroid}&sVersionIOS={sVersionIOS}&sCodCoopSS={sCodCoopSS}&sMensagemId={sMensagemId}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getInfoLastDispatch(sToken As String, sVersionAndroid As String, sVersionIOS As String, sCodCoopSS As String, sMensagemId As String) As Task(Of IxdeNex.Business.cCorrida)

    ' Service.svc.AccessCode.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getInfoLastDispatchTask?sToken={sToken}&sVersionAndroid={sVersionAndroid}&sVersionIOS={sVersionIOS}&sCodCoopSS={sCodCoopSS}&sMensagemId={sMensagemId}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getInfoLastDispatchTask(sToken As String, sVersionAndroid As String, sVersionIOS As String, sCodCoopSS As String, sMensagemId As String) As IxdeNex.Business.cCorrida

    ' Service.svc.DispatchLookups.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getInfoVtrPoolTask?sTicketPool={sTicketPool}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getInfoVtrPoolTask(sTicketPool As Integer) As IxdeNex.Business.cCarsInfo

    ' Service.SessionAndRideEnd.vb
    <OperationContract()>
    <WebGet(UriTemplate:="GetKeyStatus?key={key}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function GetKeyStatus(key As String) As Task(Of String)

    ' Service.vb
    <OperationContract()>
    <WebGet(UriTemplate:="GetKeyStatusTask?key={key}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function GetKeyStatusTask(key As String) As String

    ' Service.svc.DispatchLookups.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getLastCorridaTask?sToken={sToken}&sLastUpdateDate={sLastUpdateDate}&sCodCoopSS={sCodCoopSS}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getLastCorridaTask(sToken As String, sLastUpdateDate As String, sCodCoopSS As String) As List(Of IxdeNex.Business.cCorridaSimple)

    ' Service.svc.DispatchLookups.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getLastOSTask?sToken={sToken}&sCodCoopSS={sCodCoopSS}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getLastOSTask(sToken As String, sCodCoopSS As String) As IxdeNex.Business.cResponse

    ' Service_API.svc.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getListBusinessName?sFilter={sFilter}&sCodCoopSS={sCodCoopSS}&sLatitude={sLatitude}&sLongitude={sLongitude}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getListBusinessName(sFilter As String, sCodCoopSS As String, sLatitude As String, sLongitude As String) As Task(Of List(Of IxdeNex.Business.cSimpleBusiness))

    ' Service.svc.WebDispatch.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="GetListCompanyCC", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function GetListCompanyCC(getListCompanyCCContractRequest As IxdeNex.Business.CGetListCompanyCCRequest) As Task(Of IxdeNex.Business.syroLor.Service.cCompanyCCList)

    ' Service.svc.WebDispatch.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="GetListCompanyCCContract", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function GetListCompanyCCContract(getListCompanyCCContractRequest As IxdeNex.Business.CGetListCompanyCCContractRequest) As Task(Of IxdeNex.Business.syroLor.Service.cCompanyCCContractList)

    ' Service.WebDispatch.vb
    <OperationContract()>
    <WebGet(UriTemplate:="GetListCompanyCCContractTask?CodGarnevio={CodGarnevio}&Code={Code}&NameCC={NameCC}&NameCCContract={NameCCContract}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function GetListCompanyCCContractTask(CodGarnevio As String, Code As String, NameCC As String, NameCCContract As String) As IxdeNex.Business.syroLor.Service.cCompanyCCContractList

    ' Service.WebDispatch.vb
    <OperationContract()>
    <WebGet(UriTemplate:="GetListCompanyCCTask?CodGarnevio={CodGarnevio}&Code={Code}&NameCC={NameCC}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function GetListCompanyCCTask(CodGarnevio As String, Code As String, NameCC As String) As IxdeNex.Business.syroLor.Service.cCompanyCCList

    ' Service.svc.UserInfoAndCoops.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getListCoops", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getListCoops() As Task(Of List(Of IxdeNex.Business.cCoop))

    ' Service.svc.UserInfoAndCoops.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getListCoopSimple", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getListCoopSimple() As Task(Of List(Of IxdeNex.Business.cCoopSimple))

    ' Service.svc.CoopsAndFavorites.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getListCoopSimpleTask", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getListCoopSimpleTask() As List(Of IxdeNex.Business.cCoopSimple)

    ' Service.svc.DispatchLookups.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getListCoopsTask", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getListCoopsTask() As List(Of IxdeNex.Business.cCoop)

    ' Service.svc.DispatchLookups.vb
    <OperationContract()>
    <WebGet(UriTemplate:="GetListNameCompany?CodGarnevio={CodGarnevio}&Filter={Filter}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function GetListNameCompany(CodGarnevio As String, Filter As String) As IxdeNex.Business.syroLor.Service.ListCompany

    ' Service.ProfileUpdates.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getListPendencia?sCodCoopSS={sCodCoopSS}&sTipo={sTipo}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getListPendencia(sCodCoopSS As String, sTipo As Integer) As Task(Of IxdeNex.Business.cResponsePend)

    ' Service.svc.ProfileAndPendencies.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getListPendenciaTask?sCodCoopSS={sCodCoopSS}&sTipo={sTipo}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getListPendenciaTask(sCodCoopSS As String, sTipo As Integer) As IxdeNex.Business.cResponsePend

    ' Service.svc.DispatchLookups.vb
    <OperationContract()>
    <WebGet(UriTemplate:="GetNameCompany?CodGarnevio={CodGarnevio}&CodEmpresa={CodEmpresa}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function GetNameCompany(CodGarnevio As String, CodEmpresa As String) As String

    ' Service.RideStatus.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getNewAccessCode?sEmail={sEmail}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getNewAccessCode(sEmail As String) As Task(Of IxdeNex.Business.cResponse)

    ' Service.svc.AccessCode.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getNewAcessCode_LastSendIntevalTask?sEmail={sEmail}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getNewAcessCode_LastSendIntevalTask(sEmail As String) As IxdeNex.Business.cResponse

    ' Service.svc.AccessCode.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getNewAcessCodeTask?sEmail={sEmail}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getNewAcessCodeTask(sEmail As String) As IxdeNex.Business.cResponse

    ' Service.svc.CardsAndPush.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="getParameters", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getParameters(parametersRequest As IxdeNex.Business.cParametersRequest) As Task(Of IxdeNex.Business.cParametersResult)

    ' Service.svc.AreaAndRadios.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="getParametersTask", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getParametersTask(parametersRequest As IxdeNex.Business.cParametersRequest) As IxdeNex.Business.cParametersResult

    ' Service.ProfileUpdates.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getPendencia?sCodCoopSS={sCodCoopSS}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getPendencia(sCodCoopSS As String) As Task(Of IxdeNex.Business.cResponsePend)

    ' Service.svc.ProfileAndPendencies.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getPendenciaTask?sCodCoopSS={sCodCoopSS}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getPendenciaTask(sCodCoopSS As String) As IxdeNex.Business.cResponsePend

    ' Service.svc.CorridaArea.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="getRadioList", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getRadioList(radioListRequest As IxdeNex.Business.cRadioListRequest) As Task(Of IxdeNex.Business.cRadioListResult)

    ' Service.svc.AreaAndRadios.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="getRadioListTask", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getRadioListTask(radioListRequest As IxdeNex.Business.cRadioListRequest) As IxdeNex.Business.cRadioListResult

    ' Service.svc.UserInfoAndCoops.vb
    <OperationContract()>
    <WebGet(UriTemplate:="GetServicePath?Token={Token}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function GetServicePath(Token As String) As Task(Of String)

    ' Service.svc.WebRideAndPassword.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="GetSmartbotFormaPgtoList", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function GetSmartbotFormaPgtoList(smartbotFormaPgtoListRequest As IxdeNex.Business.GetSmartbotFormaPgtoListRequest) As Task(Of IxdeNex.Business.GetSmartbotFormaPgtoListResponse)

    ' Service.WebDispatch.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="GetSmartbotFormaPgtoListTask", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function GetSmartbotFormaPgtoListTask(smartbotFormaPgtoListRequest As IxdeNex.Business.GetSmartbotFormaPgtoListRequest) As IxdeNex.Business.GetSmartbotFormaPgtoListResponse

    ' Service.svc.CorridaArea.vb
    <OperationContract()>
    <WebGet(UriTemplate:="GetStartupParameters?sToken={sToken}&sCodGarnevio={sCodGarnevio}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function GetStartupParameters(sToken As String, sCodGarnevio As String) As Task(Of String)

    ' Service.svc.AreaAndRadios.vb
    <OperationContract()>
    <WebGet(UriTemplate:="GetStartupParametersTask?sToken={sToken}&sCodGarnevio={sCodGarnevio}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function GetStartupParametersTask(sToken As String, sCodGarnevio As String) As String

    ' Service.svc.NewUserRatingAndPayment.vb
    <OperationContract()>
    <WebGet(UriTemplate:="GetStatisticApp?sToken={sToken}&sCodGarnevio={sCodGarnevio}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function GetStatisticApp(sToken As String, sCodGarnevio As String) As Task(Of IxdeNex.Business.cResponseStatisticApp)

    ' Service.svc.ProfileAndPendencies.vb
    <OperationContract()>
    <WebGet(UriTemplate:="GetStatisticAppTask?sToken={sToken}&sCodGarnevio={sCodGarnevio}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function GetStatisticAppTask(sToken As String, sCodGarnevio As String) As IxdeNex.Business.cResponseStatisticApp

    ' Service.svc.WebRideAndPassword.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="GetSyroLorDiscountAllowed", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function GetSyroLorDiscountAllowed(syroLorDiscountAllowedRequest As IxdeNex.Business.GetSyroLorDiscountAllowedRequest) As Task(Of IxdeNex.Business.GetSyroLorDiscountAllowedRequestResponse)

    ' Service.WebDispatch.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="GetSyroLorDiscountAllowedTask", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function GetSyroLorDiscountAllowedTask(discountAllowedRequest As IxdeNex.Business.GetSyroLorDiscountAllowedRequest) As IxdeNex.Business.GetSyroLorDiscountAllowedRequestResponse

    ' Service.svc.TaxiPostAndAddresses.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="getTaxiPost?sPassenger={sPassenger}&sAddress={sAddress}&sAddress_Number={sAddress_Number}&sAddress_Complement={sAddress_Complement}&sNeighborhood={sNeighborhood}&sCity={sCity}&sState={sState}&sAddress_Reference={sAddress_Reference}&sPhone_1={sPhone_1}&sPhone_2={sPhone_2}&sCellphone={sCellphone}&sDestiny={sDestiny}&sVoucher={sVoucher}&sCodClienteVoucher={sCodClienteVoucher}&sPayment={sPayment}&sCC={sCC}&sRegistration={sRegistration}&sDatePrev={sDatePrev}&sQTRsolic={sQTRsolic}&sLat={sLat}&sLng={sLng}&sCodCoop={sCodCoop}&sCompanyID={sCompanyID}&sCodCoopSS={sCodCoopSS}&sToken={sToken}&sPwsETicket={sPwsETicket}&sPromoCode={sPromoCode}&slatDestiny={slatDestiny}&slngDestiny={slngDestiny}&scarType={scarType}&soffType={soffType}&restrictionsSGC={restrictionsSGC}&sRestrictions={sRestrictions}&sRequiredFields={sRequiredFields}&sUserCardIDentifier={sUserCardIDentifier}&sAmountInCents={sAmountInCents}&sForceRequest={sForceRequest}&sMinCarYear={sMinCarYear}&sMinDriverEvaluation={sMinDriverEvaluation}&sEstimatedTime={sEstimatedTime}&sEstimatedDistance={sEstimatedDistance}&sDatePrevUTC={sDatePrevUTC}&sQTRsolicUTC={sQTRsolicUTC}&sLang={sLang}&sFixedPrice={sFixedPrice}&sCasoContrato={sCasoContrato}&sMotivo={sMotivo}&sEstimateValueApp={sEstimateValueApp}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getTaxiPost(
        sPassenger As String,
        sAddress As String,
        sAddress_Number As String,
        sAddress_Complement As String,
        sNeighborhood As String,
        sCity As String,
        sState As String,
        sAddress_Reference As String,
        sPhone_1 As String,
        sPhone_2 As String,
        sCellphone As String,
        sDestiny As String,
        sVoucher As String,
        sCodClienteVoucher As String,
        sPayment As String,
        sCC As String,
        sRegistration As String,
        sDatePrev As String,
        sQTRsolic As String,
        sLat As String,
        sLng As String,
        sCodCoop As String,
        sCompanyID As String,
        sCodCoopSS As String,
        sToken As String,
        sPwsETicket As String,
        sPromoCode As String,
        slatDestiny As String,
        slngDestiny As String,
        scarType As Integer,
        soffType As String,
        restrictionsSGC As String,
        sRestrictions As String,
        sRequiredFields As String,
        sUserCardIDentifier As String,
        sAmountInCents As Integer,
        sForceRequest As Integer,
        sMinCarYear As Integer,
        sMinDriverEvaluation As Integer,
        sEstimatedTime As Integer,
        sEstimatedDistance As Integer,
        sDatePrevUTC As String,
        sQTRsolicUTC As String,
        sLang As String,
        sFixedPrice As Boolean,
        sCasoContrato As String,
        sMotivo As String,
        sDestinyList As IxdeNex.Business.cDestinyList,
        sEstimateValueApp As String) As Task(Of IxdeNex.Business.cResponse)

    ' Service.svc.TaxiPostAndAddresses.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="getTaxiPostApp", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getTaxiPostApp(taxiPostRequest As IxdeNex.Business.cTaxiPostRequest) As Task(Of IxdeNex.Business.cResponse)

    ' Service.vbHIDE.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="getTaxiPostGrupo?sPassenger={sPassenger}&sAddress={sAddress}&sAddress_Number={sAddress_Number}&sAddress_Complement={sAddress_Complement}&sNeighborhood={sNeighborhood}&sCity={sCity}&sState={sState}&sAdress_Reference={sAdress_Reference}&sPhone_1={sPhone_1}&sPhone_2={sPhone_2}&sCellphone={sCellphone}&sDestiny={sDestiny}&sVoucher={sVoucher}&sCodClienteVoucher={sCodClienteVoucher}&sPayment={sPayment}&sCC={sCC}&sRegistration={sRegistration}&sDatePrev={sDatePrev}&sQTRsolic={sQTRsolic}&sLat={sLat}&sLng={sLng}&sCodCoop={sCodCoop}&sCompanyID={sCompanyID}&sCodCoopSS={sCodCoopSS}&sToken={sToken}&sPwsETicket={sPwsETicket}&sPromoCode={sPromoCode}&sLatDestiny={sLatDestiny}&sLngDestiny={sLngDestiny}&scarType={scarType}&soffType={soffType}&srestrictionSGC={srestrictionSGC}&sRestrictions={sRestrictions}&sRequiredFields={sRequiredFields}&sUserCardIDentifier={sUserCardIDentifier}&sAmountInCents={sAmountInCents}&sForceRequest={sForceRequest}&sMinCarYear={sMinCarYear}&sMinDriverEvaluation={sMinDriverEvaluation}&sEstimatedTime={sEstimatedTime}&sEstimatedDistance={sEstimatedDistance}&sProg={sProg}&sDatePrevUTC={sDatePrevUTC}&sQTRsolicUTC={sQTRsolicUTC}&sLang={sLang}&PaID={PaID}&sFixedPrice={sFixedPrice}&sCasoContrato={sCasoContrato}&sMotivo={sMotivo}&sEstimateValueApp={sEstimateValueApp}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getTaxiPostGrupo(
        sPassenger As String,
        sAddress As String,
        sAddress_Number As String,
        sAddress_Complement As String,
        sNeighborhood As String,
        sCity As String,
        sState As String,
        sAdress_Reference As String,
        sPhone_1 As String,
        sPhone_2 As String,
        sCellphone As String,
        sDestiny As String,
        sVoucher As String,
        sCodClienteVoucher As String,
        sPayment As String,
        sCC As String,
        sRegistration As String,
        sDatePrev As String,
        sQTRsolic As String,
        sLat As Double,
        sLng As Double,
        sCodCoop As String,
        sCompanyID As String,
        sCodCoopSS As String,
        sToken As String,
        sPwsETicket As String,
        sPromoCode As String,
        sLatDestiny As Double,
        sLngDestiny As Double,
        scarType As Integer,
        soffType As String,
        srestrictionSGC As String,
        sRestrictions As String,
        sRequiredFields As String,
        sUserCardIDentifier As String,
        sAmountInCents As Integer,
        sForceRequest As Integer,
        sMinCarYear As Integer,
        sMinDriverEvaluation As Integer,
        sEstimatedTime As Integer,
        sEstimatedDistance As Integer,
        sProg As Boolean,
        sDatePrevUTC As String,
        sQTRsolicUTC As String,
        sLang As String,
        PaID As Integer,
        sFixedPrice As Boolean,
        sCasoContrato As String,
        sMotivo As String,
        sDestinyList As IxdeNex.Business.cDestinyList,
        sEstimateValueApp As String) As IxdeNex.Business.cResponse

    ' Service.svc.TaxiRequest.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="getTaxiPostTask?sPassenger={sPassenger}&sAddress={sAddress}&sAddress_Number={sAddress_Number}&sAddress_Complement={sAddress_Complement}&sNeighborhood={sNeighborhood}&sCity={sCity}&sState={sState}&sAddress_Reference={sAddress_Reference}&sPhone_1={sPhone_1}&sPhone_2={sPhone_2}&sCellphone={sCellphone}&sDestiny={sDestiny}&sVoucher={sVoucher}&sCodClienteVoucher={sCodClienteVoucher}&sPayment={sPayment}&sCC={sCC}&sRegistration={sRegistration}&sDatePrev={sDatePrev}&sQTRsolic={sQTRsolic}&sLat={sLat}&sLng={sLng}&sCodCoop={sCodCoop}&sCompanyID={sCompanyID}&sCodCoopSS={sCodCoopSS}&sToken={sToken}&sPwsETicket={sPwsETicket}&sPromoCode={sPromoCode}&slatDestiny={slatDestiny}&slngDestiny={slngDestiny}&scarType={scarType}&soffType={soffType}&restrictionsSGC={restrictionsSGC}&sRestrictions={sRestrictions}&sRequiredFields={sRequiredFields}&sUserCardIDentifier={sUserCardIDentifier}&sAmountInCents={sAmountInCents}&sForceRequest={sForceRequest}&sMinCarYear={sMinCarYear}&sMinDriverEvaluation={sMinDriverEvaluation}&sEstimatedTime={sEstimatedTime}&sEstimatedDistance={sEstimatedDistance}&sDatePrevUTC={sDatePrevUTC}&sQTRsolicUTC={sQTRsolicUTC}&sLang={sLang}&sFixedPrice={sFixedPrice}&sCasoContrato={sCasoContrato}&sMotivo={sMotivo}&sEstimateValueApp={sEstimateValueApp}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getTaxiPostTask(
        sPassenger As String,
        sAddress As String,
        sAddress_Number As String,
        sAddress_Complement As String,
        sNeighborhood As String,
        sCity As String,
        sState As String,
        sAddress_Reference As String,
        sPhone_1 As String,
        sPhone_2 As String,
        sCellphone As String,
        sDestiny As String,
        sVoucher As String,
        sCodClienteVoucher As String,
        sPayment As String,
        sCC As String,
        sRegistration As String,
        sDatePrev As String,
        sQTRsolic As String,
        sLat As String,
        sLng As String,
        sCodCoop As String,
        sCompanyID As String,
        sCodCoopSS As String,
        sToken As String,
        sPwsETicket As String,
        sPromoCode As String,
        slatDestiny As String,
        slngDestiny As String,
        scarType As Integer,
        soffType As String,
        restrictionsSGC As String,
        sRestrictions As String,
        sRequiredFields As String,
        sUserCardIDentifier As String,
        sAmountInCents As Integer,
        sForceRequest As Integer,
        sMinCarYear As Integer,
        sMinDriverEvaluation As Integer,
        sEstimatedTime As Integer,
        sEstimatedDistance As Integer,
        sDatePrevUTC As String,
        sQTRsolicUTC As String,
        sLang As String,
        sFixedPrice As Boolean,
        sCasoContrato As String,
        sMotivo As String,
        sDestinyList As IxdeNex.Business.cDestinyList,
        sEstimateValueApp As String) As IxdeNex.Business.cResponse

    ' Service.svc.SignUpAndLogin.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getToken", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getToken() As Task(Of IxdeNex.Business.cResponse)

    ' Service.svc.UserInfoAndCoops.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getUserInfo?sToken={sToken}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getUserInfo(sToken As String) As Task(Of IxdeNex.Business.JsonUserInfo)

    ' Service.svc.UserInfoAndCoops.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getUserInfoComplete?sToken={sToken}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getUserInfoComplete(sToken As String) As Task(Of IxdeNex.Business.cUser)

    ' Service.svc.DispatchLookups.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getUserInfoCompleteTask?sToken={sToken}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getUserInfoCompleteTask(sToken As String) As IxdeNex.Business.cUser

    ' Service.svc.UserInfoAndCoops.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getUserInfoSimple?sToken={sToken}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getUserInfoSimple(sToken As String) As Task(Of IxdeNex.Business.JsonUserInfo)

    ' Service.svc.DispatchLookups.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getUserInfoSimpleTask?sToken={sToken}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getUserInfoSimpleTask(sToken As String) As IxdeNex.Business.JsonUserInfo

    ' Service.svc.DispatchLookups.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getUserInfoTask?sToken={sToken}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getUserInfoTask(sToken As String) As IxdeNex.Business.JsonUserInfo

    ' Service.ProfileUpdates.vb
    <OperationContract()>
    <WebGet(UriTemplate:="GetUserTempInfo?StartMinuteInterval={StartMinuteInterval}&EndMinuteInterval={EndMinuteInterval}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function GetUserTempInfo(StartMinuteInterval As Integer, EndMinuteInterval As Integer) As Task(Of IxdeNex.Business.clsUserTempList)

    ' Service.svc.ProfileAndPendencies.vb
    <OperationContract()>
    <WebGet(UriTemplate:="GetUserTempInfoTask?StartMinuteInterval={StartMinuteInterval}&EndMinuteInterval={EndMinuteInterval}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function GetUserTempInfoTask(StartMinuteInterval As Integer, EndMinuteInterval As Integer) As IxdeNex.Business.clsUserTempList

    ' Service.ProfileUpdates.vb
    <OperationContract()>
    <WebGet(UriTemplate:="getVtrsPerimeter?sLat={sLat}&sLng={sLng}&sCodCoopSS={sCodCoopSS}&sCarType={sCarType}&sMaxCars={sMaxCars}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function getVtrsPerimeter(sLat As String, sLng As String, sCodCoopSS As String, sCarType As Integer, sMaxCars As Integer) As Task(Of List(Of IxdeNex.Business.PositionFit))

    ' Service.RideStatus.vb
    <OperationContract()>
    <WebGet(UriTemplate:="Homolog?ResourceKey={ResourceKey}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function Homolog(ResourceKey As String) As Task(Of String)

    ' Service.svc.SignUpAndLogin.vb
    <OperationContract()>
    <WebGet(UriTemplate:="loginWithName?strLogin={strLogin}&sCodigoSS={sCodigoSS}&sVersao={sVersao}&sDeviceToken={sDeviceToken}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function loginWithName(strLogin As String, sCodigoSS As String, sVersao As String, sDeviceToken As String) As Task(Of IxdeNex.Business.JsonUserInfo)

    ' Service.svc.SignUpAndLogin.vb
    <OperationContract()>
    <WebGet(UriTemplate:="LoginPostAndroidTask?strLogin={strLogin}&sCodigoSS={sCodigoSS}&sVersao={sVersao}&sDeviceToken={sDeviceToken}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function LoginPostAndroidTask(strLogin As String, sCodigoSS As String, sVersao As String, sDeviceToken As String) As IxdeNex.Business.JsonUserInfo

    ' Service.svc.SignUpAndLogin.vb
    <OperationContract()>
    <WebGet(UriTemplate:="LoginPostIosTask?strLogin={strLogin}&sCodigoSS={sCodigoSS}&sVersao={sVersao}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function LoginPostIosTask(strLogin As String, sCodigoSS As String, sVersao As String) As IxdeNex.Business.JsonUserInfo

    ' Service.SessionAndRideEnd.vb
    <OperationContract()>
    <WebGet(UriTemplate:="loginWithNameIOS?strLogin={strLogin}&sCodigoSS={sCodigoSS}&sVersao={sVersao}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function loginWithNameIOS(strLogin As String, sCodigoSS As String, sVersao As String) As Task(Of IxdeNex.Business.JsonUserInfo)

    ' Service.SessionAndRideEnd.vb
    <OperationContract()>
    <WebGet(UriTemplate:="logoutSessionPost?sToken={sToken}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function logoutSessionPost(sToken As String) As Task(Of IxdeNex.Business.cResponse)

    ' Service.svc.Login.vb
    <OperationContract()>
    <WebGet(UriTemplate:="logoutSessionPostTask?sToken={sToken}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function logoutSessionPostTask(sToken As String) As IxdeNex.Business.cResponse

    ' Service.svc.WebRideAndPassword.vb
    <OperationContract()>
    <WebGet(UriTemplate:="newLogin?nDataLogin={nDataLogin}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function newLogin(nDataLogin As String) As Task(Of Integer)

    ' Service.vb
    <OperationContract()>
    <WebGet(UriTemplate:="newLoginTask?nDataLogin={nDataLogin}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function newLoginTask(nDataLogin As String) As Integer

    ' Service.svc.NewUserRatingAndPayment.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="newUser?type={type}&sCodigoSS={sCodigoSS}&sSO={sSO}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function newUser(nUser As IxdeNex.Business.cUser, type As String, sCodigoSS As String, sSO As Integer) As Task(Of Integer)

    ' Service.svc.ActivationAndRecovery.vb
    <OperationContract()>
    <WebGet(UriTemplate:="newUserPost?Name={Name}&Email={Email}&Cellphone={Cellphone}&Password={Password}&FacebookID={FacebookID}&Login={Login}&Address={Address}&AddressNumber={AddressNumber}&Province={Province}&City={City}&State={State}&ZipCode={ZipCode}&Phone1={Phone1}&Phone2={Phone2}&DataBirth={DataBirth}&CPF={CPF}&RG={RG}&CNH={CNH}&MaritalStatus={MaritalStatus}&Gender={Gender}&CompanyID={CompanyID}&SystemOP={SystemOP}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function newUserPost(
        Name As String,
        Email As String,
        Cellphone As String,
        Password As String,
        FacebookID As String,
        Login As String,
        Optional Address As String = "",
        Optional AddressNumber As String = "",
        Optional Province As String = "",
        Optional City As String = "",
        Optional State As String = "",
        Optional ZipCode As String = "",
        Optional Phone1 As String = "",
        Optional Phone2 As String = "",
        Optional DataBirth As String = "",
        Optional CPF As String = "",
        Optional RG As String = "",
        Optional CNH As String = "",
        Optional MaritalStatus As String = "",
        Optional Gender As String = "",
        Optional CompanyID As String = "",
        Optional SystemOP As Integer = 0) As Task(Of IxdeNex.Business.cResponse)

    ' Service.svc.SignUpAndLogin.vb
    <OperationContract()>
    <WebGet(UriTemplate:="newUserPost2?Name={Name}&Email={Email}&Cellphone={Cellphone}&Password={Password}&FacebookID={FacebookID}&Login={Login}&Address={Address}&AddressNumber={AddressNumber}&Province={Province}&City={City}&State={State}&ZipCode={ZipCode}&Phone1={Phone1}&Phone2={Phone2}&DataBirth={DataBirth}&CPF={CPF}&RG={RG}&CNH={CNH}&MaritalStatus={MaritalStatus}&Gender={Gender}&CompanyID={CompanyID}&CodigoSS={CodigoSS}&SystemOP={SystemOP}&SMSLogin={SMSLogin}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function newUserPost2(
        Name As String,
        Email As String,
        Cellphone As String,
        Password As String,
        FacebookID As String,
        Login As String,
        Optional Address As String = "",
        Optional AddressNumber As String = "",
        Optional Province As String = "",
        Optional City As String = "",
        Optional State As String = "",
        Optional ZipCode As String = "",
        Optional Phone1 As String = "",
        Optional Phone2 As String = "",
        Optional DataBirth As String = "",
        Optional CPF As String = "",
        Optional RG As String = "",
        Optional CNH As String = "",
        Optional MaritalStatus As String = "",
        Optional Gender As String = "",
        Optional CompanyID As String = "",
        Optional CodigoSS As String = "",
        Optional SystemOP As Integer = 0,
        Optional SMSLogin As Boolean = False) As Task(Of IxdeNex.Business.cResponse)

    ' Service.svc.vb
    <OperationContract()>
    <WebGet(UriTemplate:="newUserPost2Task?Name={Name}&Email={Email}&Cellphone={Cellphone}&Password={Password}&FacebookID={FacebookID}&Login={Login}&Address={Address}&AddressNumber={AddressNumber}&Province={Province}&City={City}&State={State}&ZipCode={ZipCode}&Phone1={Phone1}&Phone2={Phone2}&DataBirth={DataBirth}&CPF={CPF}&RG={RG}&CNH={CNH}&MaritalStatus={MaritalStatus}&Gender={Gender}&CompanyID={CompanyID}&CodigoSS={CodigoSS}&SystemOP={SystemOP}&SMSLogin={SMSLogin}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function newUserPost2Task(
        Name As String,
        Email As String,
        Cellphone As String,
        Password As String,
        FacebookID As String,
        Login As String,
        Optional Address As String = "",
        Optional AddressNumber As String = "",
        Optional Province As String = "",
        Optional City As String = "",
        Optional State As String = "",
        Optional ZipCode As String = "",
        Optional Phone1 As String = "",
        Optional Phone2 As String = "",
        Optional DataBirth As String = "",
        Optional CPF As String = "",
        Optional RG As String = "",
        Optional CNH As String = "",
        Optional MaritalStatus As String = "",
        Optional Gender As String = "",
        Optional CompanyID As String = "",
        Optional CodigoSS As String = "",
        Optional SystemOP As Integer = 0,
        Optional SMSLogin As Boolean = False) As IxdeNex.Business.cResponse

    ' Service.svc.SignUpAndLogin.vb
    <OperationContract()>
    <WebGet(UriTemplate:="newUserPost3?Name={Name}&Email={Email}&Cellphone={Cellphone}&Password={Password}&FacebookID={FacebookID}&Login={Login}&Address={Address}&AddressNumber={AddressNumber}&Province={Province}&City={City}&State={State}&ZipCode={ZipCode}&Phone1={Phone1}&Phone2={Phone2}&DataBirth={DataBirth}&CPF={CPF}&RG={RG}&CNH={CNH}&MaritalStatus={MaritalStatus}&Gender={Gender}&CompanyID={CompanyID}&CodigoSS={CodigoSS}&SystemOP={SystemOP}&SMSLogin={SMSLogin}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function newUserPost3(
        Name As String,
        Email As String,
        Cellphone As String,
        Password As String,
        FacebookID As String,
        Login As String,
        Optional Address As String = "",
        Optional AddressNumber As String = "",
        Optional Province As String = "",
        Optional City As String = "",
        Optional State As String = "",
        Optional ZipCode As String = "",
        Optional Phone1 As String = "",
        Optional Phone2 As String = "",
        Optional DataBirth As String = "",
        Optional CPF As String = "",
        Optional RG As String = "",
        Optional CNH As String = "",
        Optional MaritalStatus As String = "",
        Optional Gender As String = "",
        Optional CompanyID As String = "",
        Optional CodigoSS As String = "",
        Optional SystemOP As Integer = 0,
        Optional SMSLogin As Boolean = False) As Task(Of IxdeNex.Business.cResponse)

    ' Service.svc.vb
    <OperationContract()>
    <WebGet(UriTemplate:="newUserPost3Task?Name={Name}&Email={Email}&Cellphone={Cellphone}&Password={Password}&FacebookID={FacebookID}&Login={Login}&Address={Address}&AddressNumber={AddressNumber}&Province={Province}&City={City}&State={State}&ZipCode={ZipCode}&Phone1={Phone1}&Phone2={Phone2}&DataBirth={DataBirth}&CPF={CPF}&RG={RG}&CNH={CNH}&MaritalStatus={MaritalStatus}&Gender={Gender}&CompanyID={CompanyID}&CodigoSS={CodigoSS}&SystemOP={SystemOP}&SMSLogin={SMSLogin}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function newUserPost3Task(
        Name As String,
        Email As String,
        Cellphone As String,
        Password As String,
        FacebookID As String,
        Login As String,
        Optional Address As String = "",
        Optional AddressNumber As String = "",
        Optional Province As String = "",
        Optional City As String = "",
        Optional State As String = "",
        Optional ZipCode As String = "",
        Optional Phone1 As String = "",
        Optional Phone2 As String = "",
        Optional DataBirth As String = "",
        Optional CPF As String = "",
        Optional RG As String = "",
        Optional CNH As String = "",
        Optional MaritalStatus As String = "",
        Optional Gender As String = "",
        Optional CompanyID As String = "",
        Optional CodigoSS As String = "",
        Optional SystemOP As Integer = 0,
        Optional SMSLogin As Boolean = False) As IxdeNex.Business.cResponse

    ' Service.svc.SignUpAndLogin.vb
    <OperationContract()>
    <WebGet(UriTemplate:="newUserPost4?Name={Name}&Email={Email}&Cellphone={Cellphone}&Password={Password}&FacebookID={FacebookID}&Login={Login}&Address={Address}&AddressNumber={AddressNumber}&Province={Province}&City={City}&State={State}&ZipCode={ZipCode}&Phone1={Phone1}&Phone2={Phone2}&DataBirth={DataBirth}&CPF={CPF}&RG={RG}&CNH={CNH}&MaritalStatus={MaritalStatus}&Gender={Gender}&CompanyID={CompanyID}&CodigoSS={CodigoSS}&SystemOP={SystemOP}&SMSLogin={SMSLogin}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function newUserPost4(
        Name As String,
        Email As String,
        Cellphone As String,
        Password As String,
        FacebookID As String,
        Login As String,
        Optional Address As String = "",
        Optional AddressNumber As String = "",
        Optional Province As String = "",
        Optional City As String = "",
        Optional State As String = "",
        Optional ZipCode As String = "",
        Optional Phone1 As String = "",
        Optional Phone2 As String = "",
        Optional DataBirth As String = "",
        Optional CPF As String = "",
        Optional RG As String = "",
        Optional CNH As String = "",
        Optional MaritalStatus As String = "",
        Optional Gender As String = "",
        Optional CompanyID As String = "",
        Optional CodigoSS As String = "",
        Optional SystemOP As Integer = 0,
        Optional SMSLogin As Boolean = False) As Task(Of IxdeNex.Business.cResponse)

    ' Service.svc.vb
    <OperationContract()>
    <WebGet(UriTemplate:="newUserPost4Task?Name={Name}&Email={Email}&Cellphone={Cellphone}&Password={Password}&FacebookID={FacebookID}&Login={Login}&Address={Address}&AddressNumber={AddressNumber}&Province={Province}&City={City}&State={State}&ZipCode={ZipCode}&Phone1={Phone1}&Phone2={Phone2}&DataBirth={DataBirth}&CPF={CPF}&RG={RG}&CNH={CNH}&MaritalStatus={MaritalStatus}&Gender={Gender}&CompanyID={CompanyID}&CodigoSS={CodigoSS}&SystemOP={SystemOP}&SMSLogin={SMSLogin}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function newUserPost4Task(
        Name As String,
        Email As String,
        Cellphone As String,
        Password As String,
        FacebookID As String,
        Login As String,
        Optional Address As String = "",
        Optional AddressNumber As String = "",
        Optional Province As String = "",
        Optional City As String = "",
        Optional State As String = "",
        Optional ZipCode As String = "",
        Optional Phone1 As String = "",
        Optional Phone2 As String = "",
        Optional DataBirth As String = "",
        Optional CPF As String = "",
        Optional RG As String = "",
        Optional CNH As String = "",
        Optional MaritalStatus As String = "",
        Optional Gender As String = "",
        Optional CompanyID As String = "",
        Optional CodigoSS As String = "",
        Optional SystemOP As Integer = 0,
        Optional SMSLogin As Boolean = False) As IxdeNex.Business.cResponse

    ' Service.vb
    <OperationContract()>
    <WebGet(UriTemplate:="newUserPostTask?Name={Name}&Email={Email}&Cellphone={Cellphone}&Password={Password}&FacebookID={FacebookID}&Login={Login}&Address={Address}&AddressNumber={AddressNumber}&Province={Province}&City={City}&State={State}&ZipCode={ZipCode}&Phone1={Phone1}&Phone2={Phone2}&DataBirth={DataBirth}&CPF={CPF}&RG={RG}&CNH={CNH}&MaritalStatus={MaritalStatus}&Gender={Gender}&CompanyID={CompanyID}&SystemOP={SystemOP}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function newUserPostTask(
        Name As String,
        Email As String,
        Cellphone As String,
        Password As String,
        FacebookID As String,
        Login As String,
        Optional Address As String = "",
        Optional AddressNumber As String = "",
        Optional Province As String = "",
        Optional City As String = "",
        Optional State As String = "",
        Optional ZipCode As String = "",
        Optional Phone1 As String = "",
        Optional Phone2 As String = "",
        Optional DataBirth As String = "",
        Optional CPF As String = "",
        Optional RG As String = "",
        Optional CNH As String = "",
        Optional MaritalStatus As String = "",
        Optional Gender As String = "",
        Optional CompanyID As String = "",
        Optional SystemOP As Integer = 0) As IxdeNex.Business.cResponse

    ' Service.svc.CardsAndPush.vb
    <OperationContract()>
    <WebGet(UriTemplate:="Online", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function Online() As Task(Of Boolean)

    ' Service.svc.AccessCode.vb
    ' Only the return value is sent back: the new values of the ByRef parameters are not.
    <OperationContract()>
    <WebGet(UriTemplate:="Programada?sDatePrev={sDatePrev}&sQTRsolic={sQTRsolic}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function Programada(ByRef sDatePrev As String, ByRef sQTRsolic As String) As Boolean

    ' Service.svc.WebRideAndPassword.vb
    <OperationContract()>
    <WebGet(UriTemplate:="RecoveryUserPassword?email={email}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function RecoveryUserPassword(email As String) As Task(Of Integer)

    ' Service.svc.ActivationAndRecovery.vb
    <OperationContract()>
    <WebGet(UriTemplate:="recoveryUserPasswordPost?email={email}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function recoveryUserPasswordPost(email As String) As Task(Of IxdeNex.Business.cResponse)

    ' Service.vb
    <OperationContract()>
    <WebGet(UriTemplate:="RecoveryUserPasswordTask?email={email}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function RecoveryUserPasswordTask(email As String) As Integer

    ' Service.svc.ActivationAndRecovery.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="RecoveryUserPasswordWithParams", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function RecoveryUserPasswordWithParams(recoveryUserPasswordWithParamsRequest As IxdeNex.Business.RecoveryUserPasswordWithParamsRequest) As Task(Of IxdeNex.Business.cResponse)

    ' Service.svc.TaxiPostAndAddresses.vb
    <OperationContract()>
    <WebGet(UriTemplate:="ReloadKeysBalance?token={token}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function ReloadKeysBalance(token As String) As Task(Of String)

    ' Service.svc.WebRideAndPassword.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="RemoveUserData", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function RemoveUserData(removeUserDataRequest As IxdeNex.Business.RemoveUserDataRequest) As Task(Of IxdeNex.Business.RemoveUserDataResult)

    ' Service.svc.MaintenanceAndPool.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="RemoveUserDataTask", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function RemoveUserDataTask(removeUserDataRequest As IxdeNex.Business.RemoveUserDataRequest) As IxdeNex.Business.RemoveUserDataResult

    ' Service.svc.ActivationAndRecovery.vb
    <OperationContract()>
    <WebGet(UriTemplate:="ReSendActivateCode?Email={Email}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function ReSendActivateCode(Email As String) As Task(Of Integer)

    ' Service.vb
    <OperationContract()>
    <WebGet(UriTemplate:="ReSendActivateCodeTask?Email={Email}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function ReSendActivateCodeTask(Email As String) As Integer

    ' Service.svc.WebRideAndPassword.vb
    <OperationContract()>
    <WebGet(UriTemplate:="ResetUserPassword?Code={Code}&Password={Password}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function ResetUserPassword(Code As String, Password As String) As Task(Of Integer)

    ' Service.vb
    <OperationContract()>
    <WebGet(UriTemplate:="ResetUserPasswordTask?Code={Code}&Password={Password}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function ResetUserPasswordTask(Code As String, Password As String) As Integer

    ' Service.svc.ActivationAndRecovery.vb
    <OperationContract()>
    <WebGet(UriTemplate:="selectInfoSyrolor?sDataIni={sDataIni}&sDataFim={sDataFim}&sCoop={sCoop}&sVtr={sVtr}&sTipo={sTipo}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function selectInfoSyrolor(sDataIni As String, sDataFim As String, sCoop As String, sVtr As String, sTipo As String) As Task(Of System.Data.DataSet)

    ' Service.vb
    <OperationContract()>
    <WebGet(UriTemplate:="selectInfoSyrolorTask?sDataIni={sDataIni}&sDataFim={sDataFim}&sCoop={sCoop}&sVtr={sVtr}&sTipo={sTipo}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function selectInfoSyrolorTask(sDataIni As String, sDataFim As String, sCoop As String, sVtr As String, sTipo As String) As System.Data.DataSet

    ' Service.svc.CardsAndPush.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="sendFCMGoogle", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function sendFCMGoogle(fcmGoogleRequest As IxdeNex.Business.cFCMGoogleRequest) As Task(Of IxdeNex.Business.cFCMGoogleResult)

    ' Service.svc.AreaAndRadios.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="sendFCMGoogleTask", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function sendFCMGoogleTask(fcmGoogleRequest As IxdeNex.Business.cFCMGoogleRequest) As IxdeNex.Business.cFCMGoogleResult

    ' Service.svc.WebDispatch.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="SendLocationToEmail", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function SendLocationToEmail(LocationToEmailRequest As IxdeNex.Business.cLocationToEmailRequest) As Task(Of IxdeNex.Business.cLocationToEmailResult)

    ' Service.WebDispatch.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="SendLocationToEmailTask", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function SendLocationToEmailTask(LocationToEmailRequest As IxdeNex.Business.cLocationToEmailRequest) As IxdeNex.Business.cLocationToEmailResult

    ' Service.svc.NewUserRatingAndPayment.vb
    <OperationContract()>
    <WebGet(UriTemplate:="sendManualActiveUser?sAuthentication={sAuthentication}&sUsername={sUsername}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function sendManualActiveUser(sAuthentication As String, sUsername As String) As Task(Of IxdeNex.Business.cResponse)

    ' Service.svc.AreaAndRadios.vb
    <OperationContract()>
    <WebGet(UriTemplate:="sendManualActiveUserTask?sAuthentication={sAuthentication}&sUsername={sUsername}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function sendManualActiveUserTask(sAuthentication As String, sUsername As String) As IxdeNex.Business.cResponse

    ' Service.svc.NewUserRatingAndPayment.vb
    <OperationContract()>
    <WebGet(UriTemplate:="SendSMS?Token={Token}&cellphone={cellphone}&message={message}&provider={provider}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function SendSMS(Token As String, cellphone As String, message As String, provider As Integer) As Task(Of IxdeNex.Business.svcssGarnevio.JSONString)

    ' Service.svc.ActivationAndRecovery.vb
    <OperationContract()>
    <WebGet(UriTemplate:="sendSMSClient?sCorridaID={sCorridaID}&sMsg={sMsg}&sTipoMsg={sTipoMsg}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function sendSMSClient(sCorridaID As Integer, sMsg As String, sTipoMsg As Integer) As Task(Of Integer)

    ' Service_API.svc.vb
    <OperationContract()>
    <WebGet(UriTemplate:="sendSMSClientPost?sCorridaID={sCorridaID}&sMsg={sMsg}&sTipoMsg={sTipoMsg}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function sendSMSClientPost(sCorridaID As Integer, sMsg As String, sTipoMsg As Integer) As Task(Of Integer)

    ' Service.vb
    <OperationContract()>
    <WebGet(UriTemplate:="sendSMSClientTask?sCorridaID={sCorridaID}&sMsg={sMsg}&sTipoMsg={sTipoMsg}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function sendSMSClientTask(sCorridaID As Integer, sMsg As String, sTipoMsg As Integer) As Integer

    ' Service.svc.ProfileAndPendencies.vb
    <OperationContract()>
    <WebGet(UriTemplate:="SendSMStask?Token={Token}&cellphone={cellphone}&message={message}&provider={provider}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function SendSMStask(Token As String, cellphone As String, message As String, provider As Integer) As IxdeNex.Business.svcssGarnevio.JSONString

    ' Service.svc.NewUserRatingAndPayment.vb
    <OperationContract()>
    <WebGet(UriTemplate:="SetAvaliacao?CorridaID={CorridaID}&Pontuacao={Pontuacao}&Observacao={Observacao}&sToken={sToken}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function SetAvaliacao(CorridaID As Integer, Pontuacao As Integer, Observacao As String, sToken As String) As Task(Of IxdeNex.Business.cResponse)

    ' Service.svc.ProfileAndPendencies.vb
    <OperationContract()>
    <WebGet(UriTemplate:="SetAvaliacaoTask?CorridaID={CorridaID}&Pontuacao={Pontuacao}&Observacao={Observacao}&sToken={sToken}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function SetAvaliacaoTask(CorridaID As Integer, Pontuacao As Integer, Observacao As String, sToken As String) As IxdeNex.Business.cResponse

    ' Service.RideEnd.vb
    <OperationContract()>
    <WebGet(UriTemplate:="setCancelCorridaTask?sCorridaID={sCorridaID}&sToken={sToken}&isError={isError}&sMotivoCancelamentoId={sMotivoCancelamentoId}&sLang={sLang}&sTelephone={sTelephone}&sIdentifier={sIdentifier}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setCancelCorridaTask(
        sCorridaID As Integer,
        sToken As String,
        isError As Boolean,
        sMotivoCancelamentoId As Integer,
        sLang As String,
        sTelephone As String,
        sIdentifier As String) As IxdeNex.Business.cResponse

    ' Service.SessionAndRideEnd.vb
    <OperationContract()>
    <WebGet(UriTemplate:="setCancelDispatch?sCorridaID={sCorridaID}&sToken={sToken}&isError={isError}&sMotivoCancelamentoId={sMotivoCancelamentoId}&sLang={sLang}&sTelephone={sTelephone}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setCancelDispatch(
        sCorridaID As Integer,
        sToken As String,
        isError As Boolean,
        sMotivoCancelamentoId As Integer,
        sLang As String,
        sTelephone As String) As Task(Of IxdeNex.Business.cResponse)

    ' Service.svc.WebRideAndPassword.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="SetCancelDispatchWeb", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function SetCancelDispatchWeb(cancelDispatchWebRequest As IxdeNex.Business.CancelDispatchWebRequest) As Task(Of IxdeNex.Business.CancelDispatchWebResponse)

    ' Service.WebDispatch.vb
    <OperationContract()>
    <WebGet(UriTemplate:="SetCancelDispatchWebTask?corridaID={corridaID}&token={token}&AppUID={AppUID}&isError={isError}&motivoCancelamentoId={motivoCancelamentoId}&lang={lang}&telephone={telephone}&identifier={identifier}&localCode={localCode}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function SetCancelDispatchWebTask(
        corridaID As Integer,
        token As String,
        AppUID As String,
        isError As Boolean,
        motivoCancelamentoId As Integer,
        lang As String,
        telephone As String,
        identifier As String,
        localCode As String) As IxdeNex.Business.CancelDispatchWebResponse

    ' Service.svc.CardsAndPush.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="setChangeCredicard", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setChangeCredicard(ChangeCredicardRequest As IxdeNex.Business.cChangeCredicardRequest) As Task(Of IxdeNex.Business.cEStoneResult)

    ' Service.Cards.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="setChangeCredicardTask", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setChangeCredicardTask(ChangeCredicardRequest As IxdeNex.Business.cChangeCredicardRequest) As IxdeNex.Business.cEStoneResult

    ' Service.svc.WebDispatch.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="SetCoopInfo", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function SetCoopInfo(coopInfo As IxdeNex.Business.SetCoopInfoRequest) As Task(Of IxdeNex.Business.DefaultResponse(Of Boolean))

    ' Service.WebDispatch.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="SetCoopInfoTask", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function SetCoopInfoTask(coopInfo As IxdeNex.Business.SetCoopInfoRequest) As IxdeNex.Business.DefaultResponse(Of Boolean)

    ' Service.svc.CardsAndPush.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="setCredicard", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setCredicard(credicardRequest As IxdeNex.Business.cCredicardRequest) As Task(Of IxdeNex.Business.cEStoneResult)

    ' Service.svc.CardsAndPush.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="setCredicardPayment", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setCredicardPayment(credicardPaymentRequest As IxdeNex.Business.cCredicardPaymentRequest) As Task(Of IxdeNex.Business.cResponse)

    ' Service.Cards.vb
    <OperationContract()>
    <WebGet(UriTemplate:="setCredicardPaymentTask?sToken={sToken}&sCorridaID={sCorridaID}&sUserCardIDentifier={sUserCardIDentifier}&sValue={sValue}&sForcePayment={sForcePayment}&sLatitude={sLatitude}&sLongitude={sLongitude}&sCPF={sCPF}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setCredicardPaymentTask(
        sToken As String,
        sCorridaID As String,
        sUserCardIDentifier As String,
        sValue As String,
        sForcePayment As Integer,
        sLatitude As Double,
        sLongitude As Double,
        sCPF As String) As IxdeNex.Business.cResponse

    ' Service.Cards.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="setCredicardTask", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setCredicardTask(credicardRequest As IxdeNex.Business.cCredicardRequest) As IxdeNex.Business.cEStoneResult

    ' Service_API.svc.vb
    <OperationContract()>
    <WebGet(UriTemplate:="setDeleteFavorits?sFavoritList={sFavoritList}&sToken={sToken}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setDeleteFavorits(sFavoritList As String, sToken As String) As Task(Of IxdeNex.Business.cResponse)

    ' Service.svc.CoopsAndFavorites.vb
    <OperationContract()>
    <WebGet(UriTemplate:="setDeleteFavoritsTask?sFavoritList={sFavoritList}&sToken={sToken}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setDeleteFavoritsTask(sFavoritList As String, sToken As String) As IxdeNex.Business.cResponse

    ' Service.svc.NewUserRatingAndPayment.vb
    <OperationContract()>
    <WebGet(UriTemplate:="setDispatchMessage?sCorridaID={sCorridaID}&sMessage={sMessage}&sToken={sToken}&sMensagemId={sMensagemId}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setDispatchMessage(sCorridaID As Integer, sMessage As String, sToken As String, sMensagemId As String) As Task(Of IxdeNex.Business.cResponse)

    ' Service.svc.ProfileAndPendencies.vb
    <OperationContract()>
    <WebGet(UriTemplate:="setDispatchMessageTask?sCorridaID={sCorridaID}&sMessage={sMessage}&sToken={sToken}&sMensagemId={sMensagemId}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setDispatchMessageTask(sCorridaID As Integer, sMessage As String, sToken As String, sMensagemId As String) As IxdeNex.Business.cResponse

    ' Service.SessionAndRideEnd.vb
    <OperationContract()>
    <WebGet(UriTemplate:="setDispatchStatusRenew?sCorridaID={sCorridaID}&sToken={sToken}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setDispatchStatusRenew(sCorridaID As String, sToken As String) As Task(Of IxdeNex.Business.cResponse)

    ' Service.svc.Login.vb
    <OperationContract()>
    <WebGet(UriTemplate:="setDispatchStatusRenewTask?sCorridaID={sCorridaID}&sToken={sToken}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setDispatchStatusRenewTask(sCorridaID As String, sToken As String) As IxdeNex.Business.cResponse

    ' Service.RideStatus.vb
    <OperationContract()>
    <WebGet(UriTemplate:="setDispatchTripulado?sCorridaID={sCorridaID}&sToken={sToken}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setDispatchTripulado(sCorridaID As Integer, sToken As String) As Task(Of IxdeNex.Business.cResponse)

    ' Service.svc.WebDispatch.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="SetDispatchWeb", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function SetDispatchWeb(dispatchWebRequest As IxdeNex.Business.SetDispatchWebRequest) As Task(Of IxdeNex.Business.SetDispatchWebResponse)

    ' Service.WebDispatch.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="SetDispatchWebTask", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function SetDispatchWebTask(dispatchWebRequest As IxdeNex.Business.SetDispatchWebRequest) As IxdeNex.Business.SetDispatchWebResponse

    ' Service.SessionAndRideEnd.vb
    <OperationContract()>
    <WebGet(UriTemplate:="setFinallyDispatch?sCorridaID={sCorridaID}&sToken={sToken}&price={price}&priceFull={priceFull}&discount={discount}&sLang={sLang}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setFinallyDispatch(sCorridaID As Integer, sToken As String, price As Double, priceFull As Double, discount As Double, sLang As String) As Task(Of IxdeNex.Business.cResponse)

    ' Service.RideEnd.vb
    <OperationContract()>
    <WebGet(UriTemplate:="setFinallyDispatchTask?sCorridaID={sCorridaID}&sToken={sToken}&price={price}&priceFull={priceFull}&discount={discount}&sLang={sLang}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setFinallyDispatchTask(sCorridaID As Integer, sToken As String, price As Double, priceFull As Double, discount As Double, sLang As String) As IxdeNex.Business.cResponse

    ' Service_API.svc.vb
    <OperationContract()>
    <WebGet(UriTemplate:="setInsertFavorits?sTitle={sTitle}&sAddress={sAddress}&sAddress_Number={sAddress_Number}&sNeighborhood={sNeighborhood}&sCity={sCity}&sState={sState}&sLat={sLat}&sLng={sLng}&sToken={sToken}&sFavoritoTypeId={sFavoritoTypeId}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setInsertFavorits(
        sTitle As String,
        sAddress As String,
        sAddress_Number As String,
        sNeighborhood As String,
        sCity As String,
        sState As String,
        sLat As String,
        sLng As String,
        sToken As String,
        sFavoritoTypeId As Integer) As Task(Of IxdeNex.Business.cResponse)

    ' Service.svc.CoopsAndFavorites.vb
    <OperationContract()>
    <WebGet(UriTemplate:="setInsertFavoritsTask?sTitle={sTitle}&sAddress={sAddress}&sAddress_Number={sAddress_Number}&sNeighborhood={sNeighborhood}&sCity={sCity}&sState={sState}&sLat={sLat}&sLng={sLng}&sToken={sToken}&sFavoritoTypeId={sFavoritoTypeId}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setInsertFavoritsTask(
        sTitle As String,
        sAddress As String,
        sAddress_Number As String,
        sNeighborhood As String,
        sCity As String,
        sState As String,
        sLat As String,
        sLng As String,
        sToken As String,
        sFavoritoTypeId As Integer) As IxdeNex.Business.cResponse

    ' Service_API.svc.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="setInsertListFavorits?sToken={sToken}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setInsertListFavorits(sListFavorits As IxdeNex.Business.cListFavoritos, sToken As String) As Task(Of IxdeNex.Business.cResponse)

    ' Service.svc.WebDispatch.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="SetLogInfo", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function SetLogInfo(logInfo As IxdeNex.Business.SetLogRequest) As Task(Of IxdeNex.Business.DefaultResponse(Of Boolean))

    ' Service.WebDispatch.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="SetLogInfoTask", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function SetLogInfoTask(logInfo As IxdeNex.Business.SetLogRequest) As IxdeNex.Business.DefaultResponse(Of Boolean)

    ' Service.svc.NewUserRatingAndPayment.vb
    <OperationContract()>
    <WebGet(UriTemplate:="setPayment?sCorridaID={sCorridaID}&sType={sType}&sValue={sValue}&sAuthentication={sAuthentication}&sToken={sToken}&sCPF={sCPF}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setPayment(sCorridaID As String, sType As String, sValue As String, sAuthentication As String, sToken As String, sCPF As String) As Task(Of IxdeNex.Business.cResponse)

    ' Service.svc.ProfileAndPendencies.vb
    <OperationContract()>
    <WebGet(UriTemplate:="setPaymentTask?sCorridaID={sCorridaID}&sType={sType}&sValue={sValue}&sAuthentication={sAuthentication}&sToken={sToken}&sCPF={sCPF}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setPaymentTask(sCorridaID As String, sType As String, sValue As String, sAuthentication As String, sToken As String, sCPF As String) As IxdeNex.Business.cResponse

    ' Service.svc.CorridaArea.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="setRadio", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setRadio(radioRequest As IxdeNex.Business.cRadioRequest) As Task(Of IxdeNex.Business.cRadioResult)

    ' Service.svc.AreaAndRadios.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="setRadioTask", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setRadioTask(radioRequest As IxdeNex.Business.cRadioRequest) As IxdeNex.Business.cRadioResult

    ' Service.svc.CardsAndPush.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="setRemoveCredicard", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setRemoveCredicard(removeCredicardRequest As IxdeNex.Business.cRemoveCredicardRequest) As Task(Of IxdeNex.Business.cEStoneResult)

    ' Service.Cards.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="setRemoveCredicardTask", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setRemoveCredicardTask(removeCredicardRequest As IxdeNex.Business.cRemoveCredicardRequest) As IxdeNex.Business.cEStoneResult

    ' Service.svc.DispatchLookups.vb
    <OperationContract()>
    <WebGet(UriTemplate:="setRemoveDispatchTask?sCorrida={sCorrida}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setRemoveDispatchTask(sCorrida As String) As IxdeNex.Business.cResponse

    ' Service_API.svc.vb
    <OperationContract()>
    <WebGet(UriTemplate:="setSendSMSDispatch?sCorridaID={sCorridaID}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setSendSMSDispatch(sCorridaID As String) As Task(Of IxdeNex.Business.cResponse)

    ' Service.svc.CoopsAndFavorites.vb
    <OperationContract()>
    <WebGet(UriTemplate:="setSendSMSDispatchTask?sCorridaID={sCorridaID}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setSendSMSDispatchTask(sCorridaID As String) As IxdeNex.Business.cResponse

    ' Service.svc.AccessCode.vb
    <OperationContract()>
    <WebGet(UriTemplate:="setTripuladoTask?sCorridaID={sCorridaID}&sToken={sToken}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setTripuladoTask(sCorridaID As Integer, sToken As String) As IxdeNex.Business.cResponse

    ' Service.ProfileUpdates.vb
    <OperationContract()>
    <WebGet(UriTemplate:="setUpdateDeviceToken?sToken={sToken}&sDeviceToken={sDeviceToken}&sSO={sSO}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setUpdateDeviceToken(sToken As String, sDeviceToken As String, sSO As Integer) As Task(Of Boolean)

    ' Service.ProfileUpdates.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="setUserProfileUpdate", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setUserProfileUpdate(userProfileUpdateRequest As IxdeNex.Business.UserProfileUpdateRequest) As Task(Of IxdeNex.Business.cResponse)

    ' Service.svc.ProfileAndPendencies.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="setUserProfileUpdateTask", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setUserProfileUpdateTask(userProfileUpdateRequest As IxdeNex.Business.UserProfileUpdateRequest) As IxdeNex.Business.cResponse

    ' Service.ProfileUpdates.vb
    <OperationContract()>
    <WebGet(UriTemplate:="setUserUpdate?sToken={sToken}&sName={sName}&sCellphone={sCellphone}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setUserUpdate(sToken As String, sName As String, sCellphone As String) As Task(Of IxdeNex.Business.cResponse)

    ' Service.svc.ProfileAndPendencies.vb
    <OperationContract()>
    <WebGet(UriTemplate:="setUserUpdateTask?sToken={sToken}&sName={sName}&sCellphone={sCellphone}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setUserUpdateTask(sToken As String, sName As String, sCellphone As String) As IxdeNex.Business.cResponse

    ' Service.ProfileUpdates.vb
    <OperationContract()>
    <WebGet(UriTemplate:="setValidateUserUpdate?sToken={sToken}&sCode={sCode}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setValidateUserUpdate(sToken As String, sCode As String) As Task(Of IxdeNex.Business.cResponse)

    ' Service.svc.ProfileAndPendencies.vb
    <OperationContract()>
    <WebGet(UriTemplate:="setValidateUserUpdateTask?sToken={sToken}&sCode={sCode}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function setValidateUserUpdateTask(sToken As String, sCode As String) As IxdeNex.Business.cResponse

    ' Service.svc.TaxiPostAndAddresses.vb
    <OperationContract()>
    <WebGet(UriTemplate:="updatePasswordPost?sEmail={sEmail}&sNewPws={sNewPws}&sToken={sToken}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function updatePasswordPost(sEmail As String, sNewPws As String, sToken As String) As Task(Of IxdeNex.Business.cResponse)

    ' Service.svc.AccessCode.vb
    <OperationContract()>
    <WebGet(UriTemplate:="updatePasswordPostTask?sEmail={sEmail}&sNewPws={sNewPws}&sToken={sToken}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function updatePasswordPostTask(sEmail As String, sNewPws As String, sToken As String) As IxdeNex.Business.cResponse

    ' Service.svc.CorridaArea.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="updateUser", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function updateUser(nUser As IxdeNex.Business.cUser) As Task(Of Integer)

    ' Service.SessionAndRideEnd.vb
    <OperationContract()>
    <WebGet(UriTemplate:="updateUserPost?Name={Name}&Email={Email}&Cellphone={Cellphone}&Login={Login}&Address={Address}&AddressNumber={AddressNumber}&Province={Province}&City={City}&State={State}&ZipCode={ZipCode}&Phone1={Phone1}&Phone2={Phone2}&DataBirth={DataBirth}&CPF={CPF}&RG={RG}&CNH={CNH}&MaritalStatus={MaritalStatus}&Gender={Gender}&CompanyID={CompanyID}&sToken={sToken}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function updateUserPost(
        Name As String,
        Email As String,
        Cellphone As String,
        Login As String,
        Address As String,
        AddressNumber As String,
        Province As String,
        City As String,
        State As String,
        ZipCode As String,
        Phone1 As String,
        Phone2 As String,
        DataBirth As String,
        CPF As String,
        RG As String,
        CNH As String,
        MaritalStatus As String,
        Gender As String,
        CompanyID As String,
        sToken As String) As Task(Of IxdeNex.Business.cResponse)

    ' Service.svc.Login.vb
    <OperationContract()>
    <WebGet(UriTemplate:="updateUserPostTask?Name={Name}&Email={Email}&Cellphone={Cellphone}&Login={Login}&Address={Address}&AddressNumber={AddressNumber}&Province={Province}&City={City}&State={State}&ZipCode={ZipCode}&Phone1={Phone1}&Phone2={Phone2}&DataBirth={DataBirth}&CPF={CPF}&RG={RG}&CNH={CNH}&MaritalStatus={MaritalStatus}&Gender={Gender}&CompanyID={CompanyID}&sToken={sToken}", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function updateUserPostTask(
        Name As String,
        Email As String,
        Cellphone As String,
        Login As String,
        Address As String,
        AddressNumber As String,
        Province As String,
        City As String,
        State As String,
        ZipCode As String,
        Phone1 As String,
        Phone2 As String,
        DataBirth As String,
        CPF As String,
        RG As String,
        CNH As String,
        MaritalStatus As String,
        Gender As String,
        CompanyID As String,
        sToken As String) As IxdeNex.Business.cResponse

    ' Service.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="updateUserTask", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function updateUserTask(nUser As IxdeNex.Business.cUser) As Integer

    ' Service.svc.CorridaArea.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="uploadBririrelProfile", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function uploadBririrelProfile(uploadProfileRequest As IxdeNex.Business.UploadProfileRequest) As Task(Of IxdeNex.Business.cResponseUploadProfile)

    ' Service.svc.AreaAndRadios.vb
    <OperationContract()>
    <WebInvoke(Method:="POST", UriTemplate:="uploadBririrelProfileTask", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function uploadBririrelProfileTask(uploadProfileRequest As IxdeNex.Business.UploadProfileRequest) As IxdeNex.Business.cResponseUploadProfile

End Interface
