' Exposes the IService_API contract on the partial Service class by giving each contract member a
' synchronous public method that hands its arguments to a matching method whose name ends in Task.
' Every wrapper queues that call on the thread pool with Task.Run and then blocks on Result, so
' the request thread waits until the work finishes, and any exception reaches the caller wrapped
' in an AggregateException. Some wrappers take one request object and unpack its fields into a
' longer overload. Others add fixed values, such as an empty string or a device type, before
' forwarding. No fields are kept between calls, and ReSendActivateCode is the one method that
' starts two tasks at once and waits for both.
Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports IxdeNex.Business

Partial Public Class Service
    Implements IService_API

#Region "Properties"

#End Region

#Region "IService_API Members"

    ''' <summary>
    ''' Salva os dados dos usuários no acabbemobile baseado no login
    ''' </summary>
    ''' <param name="login">Usuário para atualizar. Deve ser o e-mail ou telefone do usuário</param>
    ''' <param name="loggedDriverID">Motorista que está logado no HUNTER</param>
    ''' <param name="driverArrivedDate">Data que o motorista chegou</param>
    Public Function setUserUpdate(ByVal login As String, ByVal loggedDriverID As String, ByVal driverArrivedDate As String) As Business.cResponse Implements IService_API.setUserUpdateTask
        ' Implements the contract member setUserUpdateTask under a different public name. The call
        ' below therefore resolves to the class's own member named setUserUpdateTask, not to this
        ' method. That member does the work on a pool thread while this thread waits on Result.
        Return Task.Run(Function() Me.setUserUpdateTask(login, loggedDriverID, driverArrivedDate)).Result
    End Function

    ''' <summary>
    ''' Chamada para pegar informações de uma pendência
    ''' <example>
    ''' Para simular um erro, usar jsonString = "-666". 
    ''' Isso fará com que um erro do tipo 'UnknownError' seja lançado com mensagem "Deu ruim."
    ''' </example>
    ''' <param name="jsonString">Código JSON que será parseado contendo as informações de idPendencia e CodEmpr</param>
    ''' <returns>Retorno do método. Pode ser nulo.</returns>
    Public Function getPendencia(ByVal jsonString As String) As Business.cResponsePend Implements IService_API.getPendenciaTask
        ' The JSON text is forwarded untouched, so any parsing of it, including the handling of
        ' malformed input, happens in getPendenciaTask. An exception thrown there reaches this
        ' caller wrapped in an AggregateException by Result.
        Return Task.Run(Function() Me.getPendenciaTask(jsonString)).Result
    End Function

    ''' <summary>
    ''' Chamada para pegar uma lista de pendências
    ''' </summary>
    ''' <param name="jsonString">Código JSON que será parseado contendo as informações do login do usuário(numerodonotebook-login-senha)</param>
    ''' <param name="type">Tipo da pendência. Sendo 0: Documentação, 1: Cartão de Crédito</param>
    Public Function getListPendencia(jsonString As String, type As Integer) As Business.cResponsePend Implements IService_API.getListPendenciaTask
        ' type is passed on with no range check here, so a value outside 0 and 1 reaches
        ' getListPendenciaTask unchanged.
        Return Task.Run(Function() Me.getListPendenciaTask(jsonString, type)).Result
    End Function

    ''' <summary>
    ''' Pega informações para o acesso anterior ao XiS na versão 13.x.xx.xx (para servir de base para montar a URL das imagens do sistema - documentação e promoções)
    ''' </summary>
    ''' <returns>Em caso de sucesso, um registro no banco será carregado contendo URL de documentação, url de promoções e prefixo de nomes de imagens</returns>
    ''' <param name="iUser">Código do usuário do sistema</param>
    ''' <param name="iType">Tipo de acesso para retorno: 1 - Hunter / 2 - OnTime</param>
    Public Function GetUserTempInfo(iUser As Integer, Optional iType As Integer = 2) As clsUserTempList Implements IService_API.GetUserTempInfoTask
        ' When a client omits iType, the optional default of 2 is what GetUserTempInfoTask
        ' receives. For example, GetUserTempInfo(15) forwards (15, 2), while GetUserTempInfo(15,
        ' 1) forwards (15, 1).
        Return Task.Run(Function() Me.GetUserTempInfoTask(iUser, iType)).Result
    End Function

    ''' <summary>
    ''' Verifica se o usuário está na tabela de acessos do Hunter. O aplicativo irá acessar essa tabela para satisfazer a regra do contrato de desativação de usuário.
    ''' </summary>
    ''' <param name="ProtectedData">String do parâmetro JsonString</param>
    ''' <remarks>
    ''' <example>
    ''' Para simular um erro, usar jsonString = "-666". 
    ''' Isso fará com que um erro do tipo 'UnknownError' seja lançado com mensagem "Deu ruim."
    ''' </example>
    ''' </remarks>
    Public Function GetExistUserInTemp(ProtectedData As String) As Integer Implements IService_API.GetExistUserInTempTask
        ' Returns the Integer produced by GetExistUserInTempTask directly. The ProtectedData
        ' string is not inspected or decoded in this wrapper.
        Return Task.Run(Function() Me.GetExistUserInTempTask(ProtectedData)).Result
    End Function

    ''' <summary>
    ''' Chamada para setar avaliação de corrida
    ''' </summary>
    ''' <param name="idUser">Id do Usuario</param>
    ''' <param name="idCorrida">Id da Corrida</param>
    ''' <param name="evaluation">Avaliação (de 1 até 5)</param>
    ''' <param name="comment">Comentário (50 caracteres)</param>
    ''' <returns>Status: 1: Ok, 0: Error</returns>
    Public Function SetAvaliacao(idUser As Integer, idCorrida As Integer, evaluation As String, comment As String) As Business.cResponse Implements IService_API.SetAvaliacaoTask
        ' evaluation arrives as a String, and no range check on it and no length cut on comment
        ' happen in this wrapper. Both strings reach SetAvaliacaoTask exactly as received,
        ' together with the two Integer ids.
        Return Task.Run(Function() Me.SetAvaliacaoTask(idUser, idCorrida, evaluation, comment)).Result
    End Function

    ''' <summary>
    ''' Chamada para retornas as informações das corridas realizadas em um determinado mês, para cada Id específico do App.
    ''' </summary>
    ''' <param name="appUID">Identificador único de cada aplicativo</param>
    ''' <param name="sMonth">Mês que será pesquisado. Formato MM/AAAA</param>
    Public Function GetStatisticApp(appUID As String, sMonth As String) As Business.cResponseStatisticApp Implements IService_API.GetStatisticAppTask
        ' sMonth is forwarded as text without checking the MM/AAAA shape, so a value like 13/2020
        ' is passed on unchanged.
        Return Task.Run(Function() Me.GetStatisticAppTask(appUID, sMonth)).Result
    End Function

    ''' <summary>
    ''' Envia SMS (via GARNEVIO ou META DA TECNOLOGIA)
    ''' </summary>
    ''' <param name="token">token do pagarme que foi transacionado</param>
    ''' <param name="loginName">Usuário do GarneVio para recuperar senha. Esta senha será enviada por SMS para o número localizado no GarneVio</param>
    ''' <param name="codgarnevio">Código GarneVio</param>
    ''' <param name="destiny">Telefone (Número que receberá o SMS)</param>
    Public Function SendSMS(token As String, loginName As String, codgarnevio As String, destiny As Integer) As Business.svcssGarnevio.JSONString Implements IService_API.SendSMStask
        ' destiny is typed Integer, so the phone number must fit in a 32-bit signed value (at most
        ' 2147483647). Longer digit strings cannot be bound to this parameter.
        Return Task.Run(Function() Me.SendSMStask(token, loginName, codgarnevio, destiny)).Result
    End Function

    ''' <summary>
    ''' Chamada para update de usuário
    ''' </summary>
    ''' <param name="obj">Codigo JSON que será parseado contento as informações</param>
    Public Function updateUser(ByVal obj As Business.cUser) As Integer Implements IService_API.updateUserTask
        ' obj is captured by the lambda and read on the pool thread. It is passed through as
        ' received, and any failure in updateUserTask surfaces here as an AggregateException.
        Return Task.Run(Function() Me.updateUserTask(obj)).Result
    End Function

    ''' <summary>
    ''' Chamada para avisar XIS que existe uma notificação
    ''' </summary>
    ''' <param name="idXIS">Identificador da conta de email</param>
    ''' <param name="User">Login do usuário no XIS</param>
    ''' <param name="Password">Pwd do usuário</param>
    ''' <returns>True: Operação OK</returns>
    Public Function setDispatchMessage(ByVal idXIS As Integer, ByVal User As String, ByVal Password As String, ByVal message As String) As Business.cResponse Implements IService_API.setDispatchMessageTask
        ' All four arguments pass straight through in the same order. This wrapper performs no
        ' check of User and Password of its own before setDispatchMessageTask runs.
        Return Task.Run(Function() Me.setDispatchMessageTask(idXIS, User, Password, message)).Result
    End Function

    ''' <summary>
    ''' Chama o webservice do Garnevio para registrar o pagamento realizado pelo usuário
    ''' </summary>
    ''' <param name="corridaID">ID da corrida que foi paga</param>
    ''' <param name="moip_code">Código para consultar a transação</param>
    ''' <param name="token">Token que estava vindo da versão 1. Caso o token esteja vazio, é por conta que o pagamento foi feito no BrasPag</param>
    ''' <param name="transactopayment_id">ID da transação de pagamento no Garnevio</param>
    ''' <param name="value">Valor pago</param>
    ''' <param name="smsId">Id do SMS</param>
    Public Function setPayment(ByVal corridaID As String, ByVal moip_code As String, ByVal token As String, ByVal transactopayment_id As String, ByVal value As String, ByVal smsId As String) As Business.cResponse Implements IService_API.setPaymentTask
        ' All six payment fields stay strings here, value included, so no numeric parsing or
        ' culture handling happens before setPaymentTask receives them.
        Return Task.Run(Function() Me.setPaymentTask(corridaID, moip_code, token, transactopayment_id, value, smsId)).Result
    End Function

    ''' <summary>
    ''' Envia um código via SMS para liberar o acesso do usuário.
    ''' </summary>
    Public Function sendManualActiveUser(ByVal loginName As String, ByVal codgarnevio As String) As Business.cResponse Implements IService_API.sendManualActiveUserTask
        ' Forwards both identifiers unchanged and blocks until sendManualActiveUserTask returns
        ' its cResponse.
        Return Task.Run(Function() Me.sendManualActiveUserTask(loginName, codgarnevio)).Result
    End Function

    ''' <summary>
    ''' Returns the String produced by GetStartupParametersTask. appUID and hashMd5 are not compared
    ''' or validated in this wrapper.
    ''' </summary>
    Public Function GetStartupParameters(appUID As String, hashMd5 As String) As String Implements IService_API.GetStartupParametersTask
        Return Task.Run(Function() Me.GetStartupParametersTask(appUID, hashMd5)).Result
    End Function

    ''' <summary>
    ''' Both identifiers are Long here, so values beyond the Integer range accepted by wrappers such
    ''' as setFinallyDispatch, whose corridaId is Integer, are accepted at this entry point.
    ''' </summary>
    Public Function getCorridaIdInfo(loggedScID As Long, corridaID As Long) As Business.cResponseCorridaIdInfo Implements IService_API.getCorridaIdInfoTask
        Return Task.Run(Function() Me.getCorridaIdInfoTask(loggedScID, corridaID)).Result
    End Function

    ''' <summary>
    ''' localCode defaults to an empty string, so a call that omits it forwards "" rather than
    ''' Nothing. For example, getAreaInfo(uid, hash, -23.5, -46.6) reaches getAreaInfoTask with
    ''' localCode = "".
    ''' </summary>
    Public Function getAreaInfo(appUID As String, hashMD5 As String, latitude As Double, longitude As Double, Optional localCode As String = "") As syroLor.Service.AreaInfoResult Implements IService_API.getAreaInfoTask
        Return Task.Run(Function() Me.getAreaInfoTask(appUID, hashMD5, latitude, longitude, localCode)).Result
    End Function

    ''' <summary>
    ''' Chamada para realizar update de perfil do usuário quando vem do mobile para o GarneVio
    ''' </summary>
    ''' <param name="objUploadProfileRequest">Objeto JSON que será parseado contento as informações</param>
    Public Function uploadBririrelProfile(objUploadProfileRequest As UploadProfileRequest) As cResponseUploadProfile Implements IService_API.uploadBririrelProfileTask
        ' The request object is forwarded as one unit. Unlike the wrapper for
        ' cCredicardPaymentRequest, its fields are not unpacked here.
        Return Task.Run(Function() Me.uploadBririrelProfileTask(objUploadProfileRequest)).Result
    End Function

    ''' <summary>
    ''' EstablishmentID and jsonString are both forwarded as text, and the JSON is left for
    ''' GetCalculoCorridaTask to parse.
    ''' </summary>
    Public Function GetCalculoCorrida(ByVal EstablishmentID As String, ByVal jsonString As String) As Business.cResponseCalculoCorrida Implements IService_API.GetCalculoCorridaTask
        Return Task.Run(Function() Me.GetCalculoCorridaTask(EstablishmentID, jsonString)).Result
    End Function

    ''' <summary>
    ''' Passes the request object unchanged to getRadioListTask and returns its cRadioListResult as
    ''' is.
    ''' </summary>
    Public Function getRadioList(ByVal oParameters As cRadioListRequest) As cRadioListResult Implements IService_API.getRadioListTask
        Return Task.Run(Function() Me.getRadioListTask(oParameters)).Result
    End Function

    ''' <summary>
    ''' Same pass-through shape as getRadioList, returning the cRadioResult built by setRadioTask.
    ''' </summary>
    Public Function setRadio(ByVal oParameters As cRadioRequest) As cRadioResult Implements IService_API.setRadioTask
        Return Task.Run(Function() Me.setRadioTask(oParameters)).Result
    End Function

    ''' <summary>
    ''' nHnCode is used as given, and the Integer status from deleteUserTask is returned unchanged.
    ''' </summary>
    Public Function deleteUser(ByVal nHnCode As Integer) As Integer Implements IService_API.deleteUserTask
        Return Task.Run(Function() Me.deleteUserTask(nHnCode)).Result
    End Function

    ''' <summary>
    ''' Forwards the request object whole and returns the cParametersResult from getParametersTask.
    ''' </summary>
    Public Function getParameters(ByVal oParameters As cParametersRequest) As cParametersResult Implements IService_API.getParametersTask
        Return Task.Run(Function() Me.getParametersTask(oParameters)).Result
    End Function

    ''' <summary>
    ''' The request object goes to sendFCMGoogleTask unchanged, and its cFCMGoogleResult is returned
    ''' without inspection.
    ''' </summary>
    Public Function sendFCMGoogle(ByVal oParameters As cFCMGoogleRequest) As cFCMGoogleResult Implements IService_API.sendFCMGoogleTask
        Return Task.Run(Function() Me.sendFCMGoogleTask(oParameters)).Result
    End Function

    ''' <summary>
    ''' Pass-through to getEstimatedTimeTask; nothing in the request is read in this wrapper.
    ''' </summary>
    Public Function getEstimatedTime(ByVal oParameters As cEstimatedTimeRequest) As cEstimatedTimeResult Implements IService_API.getEstimatedTimeTask
        Return Task.Run(Function() Me.getEstimatedTimeTask(oParameters)).Result
    End Function

    ''' <summary>
    ''' The public name matches a class overload with eight parameters. The inner call selects that
    ''' overload by its argument count, so it does not recurse into this method. Fields are read
    ''' from oParameters inside the lambda in the order token, corridaID, userCardIDentifier, value,
    ''' forcePayment, latitude, longitude, cpf. If the request is Nothing, a NullReferenceException
    ''' is thrown on the pool thread and reaches the client wrapped in an AggregateException.
    ''' </summary>
    Public Function setCredicardPaymentTask(ByVal oParameters As cCredicardPaymentRequest) As cResponse Implements IService_API.setCredicardPaymentTask
        Return Task.Run(Function() Me.setCredicardPaymentTask(oParameters.token, oParameters.corridaID, oParameters.userCardIDentifier, oParameters.value, oParameters.forcePayment, oParameters.latitude, oParameters.longitude, oParameters.cpf)).Result
    End Function

    ''' <summary>
    ''' setCredicard, setRemoveCredicard and setChangeCredicard all return cEStoneResult and pass
    ''' their request objects whole to the matching Task method.
    ''' </summary>
    Public Function setCredicard(ByVal oParameters As cCredicardRequest) As cEStoneResult Implements IService_API.setCredicardTask
        Return Task.Run(Function() Me.setCredicardTask(oParameters)).Result
    End Function

    ''' <summary>
    ''' Forwards the removal request unchanged to setRemoveCredicardTask.
    ''' </summary>
    Public Function setRemoveCredicard(ByVal oParameters As cRemoveCredicardRequest) As cEStoneResult Implements IService_API.setRemoveCredicardTask
        Return Task.Run(Function() Me.setRemoveCredicardTask(oParameters)).Result
    End Function

    ''' <summary>
    ''' Forwards the change request unchanged to setChangeCredicardTask.
    ''' </summary>
    Public Function setChangeCredicard(ByVal oParameters As cChangeCredicardRequest) As cEStoneResult Implements IService_API.setChangeCredicardTask
        Return Task.Run(Function() Me.setChangeCredicardTask(oParameters)).Result
    End Function

    ''' <summary>
    ''' Pass-through to getCredicardListTask; the list result is returned as produced.
    ''' </summary>
    Public Function getCredicardList(ByVal oParameters As cCredicardListRequest) As cCredicardListResult Implements IService_API.getCredicardListTask
        Return Task.Run(Function() Me.getCredicardListTask(oParameters)).Result
    End Function

    ''' <summary>
    ''' Pass-through to getFormaPgtoListTask with the request object untouched.
    ''' </summary>
    Public Function getFormaPgtoList(ByVal oParameters As cFormaPgtoListRequest) As cFormaPgtoListResult Implements IService_API.getFormaPgtoListTask
        Return Task.Run(Function() Me.getFormaPgtoListTask(oParameters)).Result
    End Function

    ''' <summary>
    ''' The request is forwarded whole, and the cLocationToEmailResult from SendLocationToEmailTask
    ''' is returned directly.
    ''' </summary>
    Public Function SendLocationToEmail(ByVal oParameters As cLocationToEmailRequest) As cLocationToEmailResult Implements IService_API.SendLocationToEmailTask
        Return Task.Run(Function() Me.SendLocationToEmailTask(oParameters)).Result
    End Function

    ''' <summary>
    ''' Returns the Integer code from accountValidateTask. login and password are forwarded exactly
    ''' as received.
    ''' </summary>
    Public Function accountValidate(ByVal login As String, ByVal password As String) As Integer Implements IService_API.accountValidateTask
        Return Task.Run(Function() Me.accountValidateTask(login, password)).Result
    End Function

    ''' <summary>
    ''' Returns the DefaultResponse(Of Boolean) produced by SetCoopInfoTask without inspecting it.
    ''' </summary>
    Public Function SetCoopInfo(ByVal oParameters As SetCoopInfoRequest) As DefaultResponse(Of Boolean) Implements IService_API.SetCoopInfoTask
        Return Task.Run(Function() Me.SetCoopInfoTask(oParameters)).Result
    End Function

    ''' <summary>
    ''' Same shape as SetCoopInfo, delegating the SetLogRequest to SetLogInfoTask.
    ''' </summary>
    Public Function SetLogInfo(ByVal oParameters As SetLogRequest) As DefaultResponse(Of Boolean) Implements IService_API.SetLogInfoTask
        Return Task.Run(Function() Me.SetLogInfoTask(oParameters)).Result
    End Function

    ''' <summary>
    ''' As with setCredicardPaymentTask, this public name matches a class overload, and the three
    ''' unpacked arguments select that overload instead of this method. oParameters must not be
    ''' Nothing, or the field reads fail inside the task.
    ''' </summary>
    Public Function GetListCompanyCCTask(ByVal oParameters As CGetListCompanyCCRequest) As syroLor.Service.cCompanyCCList Implements IService_API.GetListCompanyCCTask
        Return Task.Run(Function() Me.GetListCompanyCCTask(oParameters.CodGarnevio, oParameters.Code, oParameters.NameCC)).Result
    End Function

    ''' <summary>
    ''' Four fields in the order CodGarnevio, Code, NameCC, NameCCContract select the four-argument
    ''' overload, which keeps the call from resolving back to this method.
    ''' </summary>
    Public Function GetListCompanyCCContractTask(ByVal oParameters As CGetListCompanyCCContractRequest) As syroLor.Service.cCompanyCCContractList Implements IService_API.GetListCompanyCCContractTask
        Return Task.Run(Function() Me.GetListCompanyCCContractTask(oParameters.CodGarnevio, oParameters.Code, oParameters.NameCC, oParameters.NameCCContract)).Result
    End Function

    ''' <summary>
    ''' The SetDispatchWebRequest is handed to SetDispatchWebTask whole.
    ''' </summary>
    Public Function SetDispatchWeb(ByVal oParameters As SetDispatchWebRequest) As SetDispatchWebResponse Implements IService_API.SetDispatchWebTask
        Return Task.Run(Function() Me.SetDispatchWebTask(oParameters)).Result
    End Function

    ''' <summary>
    ''' Unpacks five fields into the five-parameter overload. The order Token, AppUID, CorridaId,
    ''' Identifier, LocalCode must match that overload, because swapping two fields of the same type
    ''' would still compile.
    ''' </summary>
    Public Function GetInfoDispatchWebTask(ByVal oParameters As InfoDispatchWebRequest) As InfoDispatchWebResponse Implements IService_API.GetInfoDispatchWebTask
        Return Task.Run(Function() Me.GetInfoDispatchWebTask(oParameters.Token, oParameters.AppUID, oParameters.CorridaId, oParameters.Identifier, oParameters.LocalCode)).Result
    End Function

    ''' <summary>
    ''' Nine fields are forwarded, with CorridaId first and LocalCode last. This positional list is
    ''' the only link between the request's field names and the overload's parameters.
    ''' </summary>
    Public Function SetCancelDispatchWebTask(ByVal oParameters As CancelDispatchWebRequest) As CancelDispatchWebResponse Implements IService_API.SetCancelDispatchWebTask
        Return Task.Run(Function() Me.SetCancelDispatchWebTask(oParameters.CorridaId, oParameters.Token, oParameters.AppUID, oParameters.IsError, oParameters.MotivoCancelamentoId, oParameters.Lang, oParameters.Telephone, oParameters.Identifier, oParameters.LocalCode)).Result
    End Function

    ''' <summary>
    ''' Pass-through to GetSyroLorDiscountAllowedTask with the request object unchanged.
    ''' </summary>
    Public Function GetSyroLorDiscountAllowed(ByVal oParameters As GetSyroLorDiscountAllowedRequest) As GetSyroLorDiscountAllowedRequestResponse Implements IService_API.GetSyroLorDiscountAllowedTask
        Return Task.Run(Function() Me.GetSyroLorDiscountAllowedTask(oParameters)).Result
    End Function

    ''' <summary>
    ''' Pass-through to GetSmartbotFormaPgtoListTask with the request object unchanged.
    ''' </summary>
    Public Function GetSmartbotFormaPgtoList(ByVal oParameters As GetSmartbotFormaPgtoListRequest) As GetSmartbotFormaPgtoListResponse Implements IService_API.GetSmartbotFormaPgtoListTask
        Return Task.Run(Function() Me.GetSmartbotFormaPgtoListTask(oParameters)).Result
    End Function

    ''' <summary>
    ''' The RemoveUserDataRequest is forwarded whole, and the RemoveUserDataResult is returned as
    ''' produced.
    ''' </summary>
    Public Function RemoveUserData(ByVal oParameters As RemoveUserDataRequest) As RemoveUserDataResult Implements IService_API.RemoveUserDataTask
        Return Task.Run(Function() Me.RemoveUserDataTask(oParameters)).Result
    End Function

    ''' <summary>
    ''' The JSON text is forwarded unparsed, and the Integer result from newLoginTask is returned
    ''' directly.
    ''' </summary>
    Public Function newLogin(ByVal jsonString As String) As Integer Implements IService_API.newLoginTask
        Return Task.Run(Function() Me.newLoginTask(jsonString)).Result
    End Function

    ''' <summary>
    ''' Like newLogin, this sends a raw JSON string to RecoveryUserPasswordTask and returns its
    ''' Integer.
    ''' </summary>
    Public Function RecoveryUserPassword(ByVal jsonString As String) As Integer Implements IService_API.RecoveryUserPasswordTask
        Return Task.Run(Function() Me.RecoveryUserPasswordTask(jsonString)).Result
    End Function

    ''' <summary>
    ''' sNewPassword is forwarded as received. No hashing or strength check is applied in this
    ''' wrapper.
    ''' </summary>
    Public Function ResetUserPassword(ByVal sLogin As String, ByVal sNewPassword As String) As Integer Implements IService_API.ResetUserPasswordTask
        Return Task.Run(Function() Me.ResetUserPasswordTask(sLogin, sNewPassword)).Result
    End Function

    ''' <summary>
    ''' The returned Integer comes from ReSendActivateCodeTask alone. The interval task is waited on
    ''' only for completion.
    ''' </summary>
    Public Function ReSendActivateCode(ByVal login As String) As Integer Implements IService_API.ReSendActivateCodeTask
        Dim sResult As Integer

        ' Both tasks start back to back on the thread pool and run concurrently. Neither is
        ' guaranteed to finish, or even to begin, before the other.
        Dim lastSendTask = Task.Run(Function() Me.ReSendActivateCode_LastSendIntevalTask(login))
        Dim reSendTask = Task.Run(Function() Me.ReSendActivateCodeTask(login))

        ' WaitAll returns only after both tasks complete. If either one faults, it throws an
        ' AggregateException holding every failure, and the Result read below is not reached.
        Task.WaitAll(lastSendTask, reSendTask)
        ' Reading Result here does not block, because reSendTask has already finished by the time
        ' WaitAll returns.
        sResult = reSendTask.Result

        Return sResult
    End Function

    ''' <summary>
    ''' CodGarnevio and CodUser are Integers here, while other wrappers take a similarly named
    ''' codgarnevio as a String. Each value is forwarded with its declared type.
    ''' </summary>
    Public Function sendSMSClient(ByVal CodGarnevio As Integer, ByVal Message As String, ByVal CodUser As Integer) As Integer Implements IService_API.sendSMSClientTask
        Return Task.Run(Function() Me.sendSMSClientTask(CodGarnevio, Message, CodUser)).Result
    End Function

    ''' <summary>
    ''' All five strings, including NameEstabelecimento, are forwarded in order. The DataSet from
    ''' selectInfoSyrolorTask is returned without being read here.
    ''' </summary>
    Public Function selectInfoSyrolor(ByVal Login As String, ByVal CodGarneVio As String, ByVal VersionSystem As String, ByVal ModuleName As String, NameEstabelecimento As String) As DataSet Implements IService_API.selectInfoSyrolorTask
        Return Task.Run(Function() Me.selectInfoSyrolorTask(Login, CodGarneVio, VersionSystem, ModuleName, NameEstabelecimento)).Result
    End Function

#End Region

#Region "IService_API_2"

    ''' <summary>
    ''' Carries no Implements clause, so it is not bound to any IService_API member. It forwards to
    ''' the two-argument overload.
    ''' </summary>
    Public Function RecoveryUserPasswordPostTask(obj As RecoveryUserPasswordWithParamsRequest) As cResponse
        ' Login and CodGarnevio are forwarded as two separate arguments. Passing obj would resolve
        ' back to this method and recurse. A null obj throws inside the task.
        Return Task.Run(Function() Me.RecoveryUserPasswordPostTask(obj.Login, obj.CodGarnevio)).Result
    End Function

    ''' <summary>
    ''' Declared without an access modifier, which makes it Public in a class. It fills the second
    ''' argument with an empty string, so RecoveryUserPasswordPostTask("abc") runs the two-argument
    ''' overload with ("abc", "").
    ''' </summary>
    Function RecoveryUserPasswordPostTask(login As String) As cResponse
        Return Task.Run(Function() Me.RecoveryUserPasswordPostTask(login, "")).Result
    End Function

    ''' <summary>
    ''' Not bound to the contract; returns the String from DoWorkTask for the given value.
    ''' </summary>
    Public Function DoWork(value As Integer) As String
        Return Task.Run(Function() Me.DoWorkTask(value)).Result
    End Function

#End Region

    ''' <summary>
    ''' sCodCooperado is the only Integer and comes last. The order must match newUserPostTask
    ''' exactly, because the other 21 parameters are all Strings and a swap would still compile.
    ''' </summary>
    Public Function newUserPost(sNome As String, sEmail As String, sUserLogin As String, sUserEnd As String, sUserCompl As String, sUserBairro As String, sUserCity As String, sUserUF As String, sUserPais As String, sUserCEP As String, sUserRefer As String, sUserFone1 As String, sUserFone2 As String, sUserMobile1 As String, sUserMobile2 As String, sIDUserFacebook As String, sIDUserGoogle As String, sIDLoja As String, sEmpresa As String, TipoCadastro As String, valnome As String, sCodCooperado As Integer) As cResponse Implements IService_API.newUserPostTask
        Return Task.Run(Function() Me.newUserPostTask(sNome, sEmail, sUserLogin, sUserEnd, sUserCompl, sUserBairro, sUserCity, sUserUF, sUserPais, sUserCEP, sUserRefer, sUserFone1, sUserFone2, sUserMobile1, sUserMobile2, sIDUserFacebook, sIDUserGoogle, sIDLoja, sEmpresa, TipoCadastro, valnome, sCodCooperado)).Result
    End Function

    ''' <summary>
    ''' Compared with newUserPost, this adds sSmsCode before sCodCooperado and bValidateSmsCode at
    ''' the end, and sends all 24 values to newUserPost2Task.
    ''' </summary>
    Public Function newUserPost2(sNome As String, sEmail As String, sUserLogin As String, sUserEnd As String, sUserCompl As String, sUserBairro As String, sUserCity As String, sUserUF As String, sUserPais As String, sUserCEP As String, sUserRefer As String, sUserFone1 As String, sUserFone2 As String, sUserMobile1 As String, sUserMobile2 As String, sIDUserFacebook As String, sIDUserGoogle As String, sIDLoja As String, sEmpresa As String, TipoCadastro As String, valnome As String, sSmsCode As String, sCodCooperado As Integer, bValidateSmsCode As Boolean) As cResponse Implements IService_API.newUserPost2Task
        Return Task.Run(Function() Me.newUserPost2Task(sNome, sEmail, sUserLogin, sUserEnd, sUserCompl, sUserBairro, sUserCity, sUserUF, sUserPais, sUserCEP, sUserRefer, sUserFone1, sUserFone2, sUserMobile1, sUserMobile2, sIDUserFacebook, sIDUserGoogle, sIDLoja, sEmpresa, TipoCadastro, valnome, sSmsCode, sCodCooperado, bValidateSmsCode)).Result
    End Function

    ''' <summary>
    ''' Same 24-parameter list as newUserPost2; only the target differs, newUserPost3Task.
    ''' </summary>
    Public Function newUserPost3(sNome As String, sEmail As String, sUserLogin As String, sUserEnd As String, sUserCompl As String, sUserBairro As String, sUserCity As String, sUserUF As String, sUserPais As String, sUserCEP As String, sUserRefer As String, sUserFone1 As String, sUserFone2 As String, sUserMobile1 As String, sUserMobile2 As String, sIDUserFacebook As String, sIDUserGoogle As String, sIDLoja As String, sEmpresa As String, TipoCadastro As String, valnome As String, sSmsCode As String, sCodCooperado As Integer, bValidateSmsCode As Boolean) As cResponse Implements IService_API.newUserPost3Task
        Return Task.Run(Function() Me.newUserPost3Task(sNome, sEmail, sUserLogin, sUserEnd, sUserCompl, sUserBairro, sUserCity, sUserUF, sUserPais, sUserCEP, sUserRefer, sUserFone1, sUserFone2, sUserMobile1, sUserMobile2, sIDUserFacebook, sIDUserGoogle, sIDLoja, sEmpresa, TipoCadastro, valnome, sSmsCode, sCodCooperado, bValidateSmsCode)).Result
    End Function

    ''' <summary>
    ''' Same 24-parameter list again, forwarded in identical order to newUserPost4Task.
    ''' </summary>
    Public Function newUserPost4(sNome As String, sEmail As String, sUserLogin As String, sUserEnd As String, sUserCompl As String, sUserBairro As String, sUserCity As String, sUserUF As String, sUserPais As String, sUserCEP As String, sUserRefer As String, sUserFone1 As String, sUserFone2 As String, sUserMobile1 As String, sUserMobile2 As String, sIDUserFacebook As String, sIDUserGoogle As String, sIDLoja As String, sEmpresa As String, TipoCadastro As String, valnome As String, sSmsCode As String, sCodCooperado As Integer, bValidateSmsCode As Boolean) As cResponse Implements IService_API.newUserPost4Task
        Return Task.Run(Function() Me.newUserPost4Task(sNome, sEmail, sUserLogin, sUserEnd, sUserCompl, sUserBairro, sUserCity, sUserUF, sUserPais, sUserCEP, sUserRefer, sUserFone1, sUserFone2, sUserMobile1, sUserMobile2, sIDUserFacebook, sIDUserGoogle, sIDLoja, sEmpresa, TipoCadastro, valnome, sSmsCode, sCodCooperado, bValidateSmsCode)).Result
    End Function

    ''' <summary>
    ''' appUID is forwarded alone, and the String from GetKeyStatusTask is returned directly.
    ''' </summary>
    Public Function GetKeyStatus(appUID As String) As String Implements IService_API.GetKeyStatusTask
        Return Task.Run(Function() Me.GetKeyStatusTask(appUID)).Result
    End Function

    ''' <summary>
    ''' Same inputs as accountValidate, but the result comes back as the cResponse from
    ''' accountValidatePostTask instead of an Integer.
    ''' </summary>
    Public Function accountValidatePost(Login As String, password As String) As cResponse Implements IService_API.accountValidatePostTask
        Return Task.Run(Function() Me.accountValidatePostTask(Login, password)).Result
    End Function

    ''' <summary>
    ''' The AccountValidateAndEditRequest is forwarded whole, without unpacking.
    ''' </summary>
    Public Function AccountValidateAndEdit(obj As AccountValidateAndEditRequest) As cResponse Implements IService_API.AccountValidateAndEditTask
        Return Task.Run(Function() Me.AccountValidateAndEditTask(obj)).Result
    End Function

    ''' <summary>
    ''' Both login entry points route to LoginPostGenericTask. This one tags the call with
    ''' Modulo.DeviceType.Android and forwards the client's deviceInfo.
    ''' </summary>
    Public Function LoginPostAndroidTask(login As String, password As String, registration As String, deviceInfo As String) As JsonUserInfo Implements IService_API.LoginPostAndroidTask
        Return Task.Run(Function() Me.LoginPostGenericTask(login, password, registration, Modulo.DeviceType.Android, deviceInfo)).Result
    End Function

    ''' <summary>
    ''' The iOS contract has no deviceInfo parameter, so an empty string fills that slot alongside
    ''' Modulo.DeviceType.IOS.
    ''' </summary>
    Public Function LoginPostIosTask(login As String, password As String, registration As String) As JsonUserInfo Implements IService_API.LoginPostIosTask
        Return Task.Run(Function() Me.LoginPostGenericTask(login, password, registration, Modulo.DeviceType.IOS, "")).Result
    End Function

    ''' <summary>
    ''' Forwards appUID to logoutSessionPostTask and returns its cResponse.
    ''' </summary>
    Public Function logoutSessionPost(appUID As String) As cResponse Implements IService_API.logoutSessionPostTask
        Return Task.Run(Function() Me.logoutSessionPostTask(appUID)).Result
    End Function

    ''' <summary>
    ''' Twenty String fields are forwarded in declaration order, with token first and login second.
    ''' Because every parameter is a String, a misordered argument would still compile.
    ''' </summary>
    Public Function updateUserPost(ByVal token As String, ByVal login As String, ByVal clientName As String, ByVal clientEmail As String, ByVal clientAddress As String, ByVal clientComplement As String, ByVal clientNeighborhood As String, ByVal clientCity As String, ByVal clientUF As String, ByVal clientCountry As String, ByVal clientZipCode As String, ByVal clientReference As String, ByVal clientPhone1 As String, ByVal clientPhone2 As String, ByVal clientCellphone1 As String, ByVal clientCellphone2 As String, ByVal idUserFacebook As String, ByVal idUserGoogle As String, ByVal loja As String, ByVal empresa As String) As cResponse Implements IService_API.updateUserPostTask
        Return Task.Run(Function() Me.updateUserPostTask(token, login, clientName, clientEmail, clientAddress, clientComplement, clientNeighborhood, clientCity, clientUF, clientCountry, clientZipCode, clientReference, clientPhone1, clientPhone2, clientCellphone1, clientCellphone2, idUserFacebook, idUserGoogle, loja, empresa)).Result
    End Function

    ''' <summary>
    ''' Both strings pass through unchanged, corridaID first and token second.
    ''' </summary>
    Public Function setDispatchStatusRenew(corridaID As String, token As String) As cResponse Implements IService_API.setDispatchStatusRenewTask
        Return Task.Run(Function() Me.setDispatchStatusRenewTask(corridaID, token)).Result
    End Function

    ''' <summary>
    ''' Keys the call on appUID alone and returns the cResponse from deleteUserPostTask.
    ''' </summary>
    Public Function deleteUserPost(appUID As String) As cResponse Implements IService_API.deleteUserPostTask
        Return Task.Run(Function() Me.deleteUserPostTask(appUID)).Result
    End Function

    ''' <summary>
    ''' corridaId is an Integer, and the end coordinates and distance are Doubles. All six values
    ''' are forwarded with token last.
    ''' </summary>
    Public Function setFinallyDispatch(corridaId As Integer, appUID As String, endLat As Double, endLon As Double, distance As Double, token As String) As cResponse Implements IService_API.setFinallyDispatchTask
        Return Task.Run(Function() Me.setFinallyDispatchTask(corridaId, appUID, endLat, endLon, distance, token)).Result
    End Function

    ''' <summary>
    ''' The contract has six parameters, but the overload it calls takes seven. An empty string is
    ''' appended as the last argument, and the differing argument count keeps the inner call from
    ''' selecting this method again.
    ''' </summary>
    Public Function setCancelCorridaTask(corridaId As Integer, appToken As String, isError As Boolean, motivoCancelamentoId As Integer, lang As String, idPNet As String) As cResponse Implements IService_API.setCancelCorridaTask
        Return Task.Run(Function() Me.setCancelCorridaTask(corridaId, appToken, isError, motivoCancelamentoId, lang, idPNet, "")).Result
    End Function

    ''' <summary>
    ''' Six values are forwarded in the order appUID, token, address, complement, neighbor,
    ''' reference.
    ''' </summary>
    Public Function addAddressPost(appUID As String, token As String, address As String, complement As String, neighbor As String, reference As String) As cResponse Implements IService_API.addAddressPostTask
        Return Task.Run(Function() Me.addAddressPostTask(appUID, token, address, complement, neighbor, reference)).Result
    End Function

    ''' <summary>
    ''' The order here is token before appUID, the reverse of addAddressPost, and it is passed
    ''' through in that order.
    ''' </summary>
    Public Function deleteAddressPost(token As String, appUID As String, address As String) As cResponse Implements IService_API.deleteAddressPostTask
        Return Task.Run(Function() Me.deleteAddressPostTask(token, appUID, address)).Result
    End Function

    ''' <summary>
    ''' Unpacks 49 fields of obj positionally into the long getTaxiPostTask overload, and that
    ''' argument count keeps the call from selecting this method. obj must not be Nothing. The order
    ''' must match the overload's parameters, since 40 of them are Strings.
    ''' </summary>
    Public Function getTaxiPostTask(obj As cTaxiPostRequest) As cResponse Implements IService_API.getTaxiPostTask
        Return Task.Run(Function() Me.getTaxiPostTask(obj.sPassenger, obj.sAddress, obj.sAddress_Number, obj.sAddress_Complement, obj.sNeighborhood, obj.sCity, obj.sState, obj.sAddress_Reference, obj.sPhone_1, obj.sPhone_2, obj.sCellphone, obj.sDestiny, obj.sVoucher, obj.sCodClienteVoucher, obj.sPayment, obj.sCC, obj.sRegistration, obj.sDatePrev, obj.sQTRsolic, obj.sLat, obj.sLng, obj.sCodCoop, obj.sCompanyID, obj.sCodCoopSS, obj.sToken, obj.sPwsETicket, obj.sPromoCode, obj.slatDestiny, obj.slngDestiny, obj.scarType, obj.soffType, obj.restrictionsSGC, obj.sRestrictions, obj.sRequiredFields, obj.sUserCardIDentifier, obj.sAmountInCents, obj.sForceRequest, obj.sMinCarYear, obj.sMinDriverEvaluation, obj.sEstimatedTime, obj.sEstimatedDistance, obj.sDatePrevUTC, obj.sQTRsolicUTC, obj.sLang, obj.sFixedPrice, obj.sCasoContrato, obj.sMotivo, obj.sDestinyList, obj.sEstimateValueApp)).Result
    End Function

    ''' <summary>
    ''' Not bound by an Implements clause. It takes the same 49 values as separate parameters and
    ''' forwards them in the order the unpacking overload uses. Despite the s prefix, scarType,
    ''' sAmountInCents, sForceRequest, sMinCarYear, sMinDriverEvaluation, sEstimatedTime and
    ''' sEstimatedDistance are Integers, and sFixedPrice is a Boolean.
    ''' </summary>
    Public Function getTaxiPost(sPassenger As String, sAddress As String, sAddress_Number As String, sAddress_Complement As String, sNeighborhood As String, sCity As String, sState As String, sAddress_Reference As String, sPhone_1 As String, sPhone_2 As String, sCellphone As String, sDestiny As String, sVoucher As String, sCodClienteVoucher As String, sPayment As String, sCC As String, sRegistration As String, sDatePrev As String, sQTRsolic As String, sLat As String, sLng As String, sCodCoop As String, sCompanyID As String, sCodCoopSS As String, sToken As String, sPwsETicket As String, sPromoCode As String, slatDestiny As String, slngDestiny As String, scarType As Integer, soffType As String, restrictionsSGC As String, sRestrictions As String, sRequiredFields As String, sUserCardIDentifier As String, sAmountInCents As Integer, sForceRequest As Integer, sMinCarYear As Integer, sMinDriverEvaluation As Integer, sEstimatedTime As Integer, sEstimatedDistance As Integer, sDatePrevUTC As String, sQTRsolicUTC As String, sLang As String, sFixedPrice As Boolean, sCasoContrato As String, sMotivo As String, sDestinyList As cDestinyList, sEstimateValueApp As String) As cResponse
        Return Task.Run(Function() Me.getTaxiPostTask(sPassenger, sAddress, sAddress_Number, sAddress_Complement, sNeighborhood, sCity, sState, sAddress_Reference, sPhone_1, sPhone_2, sCellphone, sDestiny, sVoucher, sCodClienteVoucher, sPayment, sCC, sRegistration, sDatePrev, sQTRsolic, sLat, sLng, sCodCoop, sCompanyID, sCodCoopSS, sToken, sPwsETicket, sPromoCode, slatDestiny, slngDestiny, scarType, soffType, restrictionsSGC, sRestrictions, sRequiredFields, sUserCardIDentifier, sAmountInCents, sForceRequest, sMinCarYear, sMinDriverEvaluation, sEstimatedTime, sEstimatedDistance, sDatePrevUTC, sQTRsolicUTC, sLang, sFixedPrice, sCasoContrato, sMotivo, sDestinyList, sEstimateValueApp)).Result
    End Function

    ''' <summary>
    ''' newPassword and token are forwarded as given. Nothing in this wrapper checks the token
    ''' before updatePasswordPostTask runs.
    ''' </summary>
    Public Function updatePasswordPost(login As String, newPassword As String, token As String) As cResponse Implements IService_API.updatePasswordPostTask
        Return Task.Run(Function() Me.updatePasswordPostTask(login, newPassword, token)).Result
    End Function

End Class
