Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports System.Web
Imports IxdeNex.Business
Imports System.Data
Imports IxdeNex.Business.Modulo

Partial Public Class Service
    Implements IService_API

    ''' <summary>
    ''' This method is called to initiate the flow of sending a request to reset the activation code!
    ''' </summary>
    ''' <param name="Email"></param>
    ''' <returns></returns>
    Public Async Function ReSendActivateCode(Email As String) As Threading.Tasks.Task(Of Integer) Implements IService_API.ReSendActivateCode

        ' The monitor is written before any work starts, so calls that fail later are still
        ' recorded. OperationContext.Current is read here, on the request thread, before work
        ' moves to a task.
        ACTION_MONITOR_SEND(OperationContext.Current, "ReSendActivateCode", Email,,,,,,,,,)
        ' With the interval flag on, only the interval check runs and its result is returned, so
        ' ReSendActivateCodeTask below is never reached on that path.
        If RESETACTIVATECODE_LASTSENDINTEVAL_ACTIVE Then
            'Validacao de tempo percorrido para PERMITIR memso envio!
            Dim iVal As Integer = Await Threading.Tasks.Task.Factory.StartNew(Function() Me.ReSendActivateCode_LastSendIntevalTask(Email))
            Return iVal
        End If
        ' Any exception thrown inside the job is rethrown at this Await and reaches the caller.
        Dim iVal2 As Integer = Await Threading.Tasks.Task.Factory.StartNew(Function() Me.ReSendActivateCodeTask(Email))
        Return iVal2

    End Function

    ''' <summary>
    ''' Chamada do Servico para enviar dados ao CLIENTe
    ''' </summary>
    ''' <param name="sCorridaID"></param>
    ''' <param name="sMsg"></param>
    ''' <param name="sTipoMsg"></param>
    ''' <returns></returns>
    Public Async Function sendSMSClient(sCorridaID As Integer, sMsg As String, sTipoMsg As Integer) As Threading.Tasks.Task(Of Integer) Implements IService_API.sendSMSClient

        ACTION_MONITOR_SEND(OperationContext.Current, "sendSMSClient", sCorridaID, sMsg, sTipoMsg,,,,,,,)
        ' The work method takes the ride ID, the text and the message type in this method's order,
        ' and sends to the ride's customer.
        Dim iVal As Integer = Await Threading.Tasks.Task.Factory.StartNew(Function() Me.sendSMSClientTask(sCorridaID, sMsg, sTipoMsg))
        Return iVal

    End Function

    ''' <summary>
    ''' Info das corridas realizadas pelo TAXISTA!
    ''' </summary>
    ''' <param name="sDataIni"></param>
    ''' <param name="sDataFim"></param>
    ''' <param name="sCoop"></param>
    ''' <param name="sVtr"></param>
    ''' <param name="sTipo"></param>
    ''' <returns></returns>
    Public Async Function selectInfoSyrolor(sDataIni As String, sDataFim As String, sCoop As String, sVtr As String, sTipo As String) As Threading.Tasks.Task(Of DataSet) Implements IService_API.selectInfoSyrolor

        ACTION_MONITOR_SEND(OperationContext.Current, "selectInfoSyrolor", sDataIni, sDataFim, sCoop, sVtr, sTipo,,,,,)
        ' Dates, cooperative, vehicle and type are passed on as the same strings received,
        ' unparsed.
        Dim oVal As DataSet = Await Threading.Tasks.Task.Factory.StartNew(Function() Me.selectInfoSyrolorTask(sDataIni, sDataFim, sCoop, sVtr, sTipo))
        Return oVal

    End Function

    ''' <summary>
    ''' CHAMADA PARA RECADASTRAR SENHA DO USUARIO ENVIANDO UMA NOVA SENHA EM UM EMAIL
    ''' </summary>
    ''' <param name="recoveryUserPasswordWithParamsRequest">dados do usuario</param>
    ''' <returns></returns>
    Public Async Function RecoveryUserPasswordWithParams(recoveryUserPasswordWithParamsRequest As RecoveryUserPasswordWithParamsRequest) As Threading.Tasks.Task(Of cResponse) Implements IService_API.RecoveryUserPasswordWithParams

        ' The request object is dereferenced here, so a Nothing request throws before anything is
        ' logged or dispatched.
        ACTION_MONITOR_SEND(OperationContext.Current, "RecoveryUserPasswordWithParams", recoveryUserPasswordWithParamsRequest.Login, recoveryUserPasswordWithParamsRequest.CodGarnevio,,,,,,,,)
        Dim oVal As cResponse = Await Threading.Tasks.Task.Factory.StartNew(Function() Me.RecoveryUserPasswordPostTask(recoveryUserPasswordWithParamsRequest.Login, recoveryUserPasswordWithParamsRequest.CodGarnevio))
        Return oVal

    End Function
    ''' <summary>
    ''' Mesma chamada para solicitar a recuperacao de senha!
    ''' </summary>
    ''' <param name="email">email do usuario</param>
    ''' <returns></returns>
    Public Async Function recoveryUserPasswordPost(email As String) As Threading.Tasks.Task(Of cResponse) Implements IService_API.recoveryUserPasswordPost

        ' The monitor name starts with a capital R, unlike the method name, so lookups in the
        ' monitor must use this exact string.
        ACTION_MONITOR_SEND(OperationContext.Current, "RecoveryUserPasswordPost", email,,,,,,,,,)
        Dim oVal As cResponse = Await Threading.Tasks.Task.Factory.StartNew(Function() Me.RecoveryUserPasswordPostTask(email))
        Return oVal

    End Function

    ''' <summary>
    ''' Metodo interno do Service
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    Public Async Function DoWork(value As Integer) As Threading.Tasks.Task(Of String) Implements IService_API.DoWork
        ACTION_MONITOR_SEND(OperationContext.Current, "DoWork", value,,,,,,,,,)
        Dim sRet As String = Await Threading.Tasks.Task.Factory.StartNew(Function() Me.DoWorkTask(value))
        Return sRet
    End Function

    ''' <summary>
    ''' This method has no Implements clause, so it is not part of the IService_API contract.
    ''' </summary>
    Public Async Function F2() As Threading.Tasks.Task(Of Boolean)
        ACTION_MONITOR_SEND(OperationContext.Current, "F2",,,,,,,,,,)
        Dim bRet As Boolean = Await Threading.Tasks.Task.Factory.StartNew(Function() Me.F2Task())
        Return bRet
    End Function

    ''' <summary>
    ''' Essa chamada cria pre cadastro de usuario
    ''' </summary>
    ''' <param name="Name">Nome Completo</param>
    ''' <param name="Email">email de contato</param>
    ''' <param name="Cellphone">celular de contato</param>
    ''' <param name="Password">senha do cliente</param>
    ''' <param name="FacebookID">id de facebook caso seja por facebook</param>
    ''' <param name="Login">login do usuario</param>
    ''' <param name="SystemOP">ID de origeml</param>
    ''' <returns></returns>
    Public Async Function newUserPost(Name As String, Email As String, Cellphone As String, Password As String, FacebookID As String,
                                    Login As String,
                                    Optional ByVal Address As String = "",
                                    Optional ByVal AddressNumber As String = "",
                                    Optional ByVal Province As String = "",
                                    Optional ByVal City As String = "",
                                    Optional ByVal State As String = "",
                                    Optional ByVal ZipCode As String = "",
                                    Optional ByVal Phone1 As String = "",
                                    Optional ByVal Phone2 As String = "",
                                    Optional ByVal DataBirth As String = "",
                                    Optional ByVal CPF As String = "",
                                    Optional ByVal RG As String = "",
                                    Optional ByVal CNH As String = "",
                                    Optional ByVal MaritalStatus As String = "",
                                    Optional ByVal Gender As String = "",
                                    Optional ByVal CompanyID As String = "",
                                    Optional ByVal SystemOP As Integer = 0
                                    ) As Threading.Tasks.Task(Of cResponse) Implements IService_API.newUserPost

        ' Only these seven values reach the monitor. Password, FacebookID, documents and the
        ' remaining fields are never passed to it.
        ACTION_MONITOR_SEND(OperationContext.Current, "newUserPost", Name, Email, Cellphone, Login, Address, State, City,,,)
        ' All arguments are positional and every one but SystemOP is a String, so a swapped pair
        ' still compiles. The order must match the newUserPost signature exactly. When a caller
        ' omits SystemOP, 0 is passed on.
        Dim oVal As cResponse = Await Threading.Tasks.Task.Factory.StartNew(Function() Me.newUserPostTask(Name, Email, Cellphone, Password, FacebookID, Login, Address, AddressNumber, Province, City, State, ZipCode, Phone1, Phone2, DataBirth, CPF, RG, CNH, MaritalStatus, Gender, CompanyID, SystemOP))
        Return oVal
    End Function

End Class
