' Service operations exposed through IService_API. Each public method logs the call with
' ACTION_MONITOR_SEND, passing the current OperationContext, an operation name and ten string
' slots, with unused slots left as "". It then hands its arguments to a matching synchronous *Task
' method, runs that on a task created by Task.Factory.StartNew, and awaits the result. Some
' operations first check a credential string or their input and return early, before logging and
' before any task starts.
Imports System.ServiceModel
Imports System.Threading.Tasks
Imports DVO.Core.DataAccess
Imports IxdeNex.Business

Partial Public Class Service
    Implements IService_API


#Region "GetStartupParameters ======================================================================================="


    Public Async Function GetStartupParameters(sToken As String, sCodGarnevio As String) As Task(Of String) Implements IService_API.GetStartupParameters
        ' The call is logged before any work starts; only the code is recorded here, not the
        ' token.
        ACTION_MONITOR_SEND(OperationContext.Current, "GetStartupParameters", sCodGarnevio, "", "", "", "", "", "", "", "", "")

        ' Task.Factory.StartNew moves the synchronous GetStartupParametersTask onto a separate
        ' task, and Await hands its string back to the caller unchanged.
        Return Await Task.Factory.StartNew(Of String)(Function()
                                                          Return Me.GetStartupParametersTask(sToken, sCodGarnevio)
                                                      End Function)
    End Function

#End Region

#Region "getCorridaIdInfo ====================================================================================="
    Public Async Function getCorridaIdInfo(sAuthentication As String, sCorridaID As Long, sOriginOS As Long) As Task(Of cResponseCorridaIdInfo) Implements IService_API.getCorridaIdInfo

        ' Verify credential
        If sAuthentication <> "<CORRIDA_INFO_AUTH_KEY>" Then
            ' A failed credential returns Nothing instead of a response object. The call is not
            ' logged and getCorridaIdInfoTask is never reached, so callers must handle a null
            ' result.
            Return Nothing
        End If

        ' Both Long arguments are turned into text with CStr because every monitor slot is a
        ' string.
        ACTION_MONITOR_SEND(OperationContext.Current, "getCorridaIdInfo", CStr(sCorridaID), CStr(sOriginOS), "", "", "", "", "", "", "", "")

        Return Await Task.Factory.StartNew(Of cResponseCorridaIdInfo)(Function()
                                                                          Return Me.getCorridaIdInfoTask(sCorridaID, sOriginOS)
                                                                      End Function)
    End Function

#End Region

#Region "updateUser =================================================================="
    Public Async Function updateUser(nUser As cUser) As Task(Of Integer) Implements IService_API.updateUser

        ' The If keeps logging from failing when nUser is Nothing by logging "" instead.
        ' updateUserTask still receives nUser as given, including Nothing.
        ACTION_MONITOR_SEND(OperationContext.Current, "updateUser", CStr(If(nUser IsNot Nothing, nUser.Email, "")), "", "", "", "", "", "", "", "", "")

        Return Await Task.Factory.StartNew(Of Integer)(Function()
                                                           Return Me.updateUserTask(nUser)
                                                       End Function)
    End Function
#End Region


#Region "GET AREA INFO ==========================================================================="
    Public Async Function getAreaInfo(vToken As String, vCodGarnevio As String, vLat As Double, vLng As Double, vArea As String) As Task(Of syroLor.Service.AreaInfoResult) Implements IService_API.getAreaInfo

        ' The coordinates are logged as text. vToken and vArea are passed on to getAreaInfoTask
        ' but are not logged.
        ACTION_MONITOR_SEND(OperationContext.Current, "getAreaInfo", vCodGarnevio, CStr(vLat), CStr(vLng), "", "", "", "", "", "", "")

        Return Await Task.Factory.StartNew(Of syroLor.Service.AreaInfoResult)(Function()
                                                                               Return Me.getAreaInfoTask(vToken, vCodGarnevio, vLat, vLng, vArea)
                                                                           End Function)
    End Function

#End Region

#Region "uploadBririrelProfile ======================================================================================="


    Public Async Function uploadBririrelProfile(uploadProfileRequest As UploadProfileRequest) As Task(Of cResponseUploadProfile) Implements IService_API.uploadBririrelProfile

        ' The null check must come before the With block, because every member read inside it
        ' would fail on Nothing. A null request gets the same -3 response as other bad input.
        If uploadProfileRequest Is Nothing Then Return New cResponseUploadProfile With {.C = -3, .D = "Dados de entrada inválidos", .D1 = "Invalid input data", .D2 = "Datos de entrada no válidos"}

        With uploadProfileRequest

            ' Verify credential
            If .sAuthentication <> "<UPLOAD_PROFILE_AUTH_KEY>" Then
                ' Authentication failure returns -2, while the input checks below return -3, so
                ' callers can tell the two cases apart.
                Return New cResponseUploadProfile With {.C = -2, .D = "Erro de autenticação", .D1 = "Authentication error", .D2 = "Error de autenticación"}
            End If

            ' Verify input data
            If String.IsNullOrEmpty(.codGarnevio) OrElse String.IsNullOrEmpty(.titulo) Then Return New cResponseUploadProfile With {.C = -3, .D = "Dados de entrada inválidos", .D1 = "Invalid input data", .D2 = "Datos de entrada no válidos"}
            ' An empty image64 is allowed only when clear is True. For example, clear True with
            ' image64 "" passes, but clear False with image64 "" returns -3.
            If String.IsNullOrEmpty(.image64) AndAlso .clear = False Then Return New cResponseUploadProfile With {.C = -3, .D = "Dados de entrada inválidos", .D1 = "Invalid input data", .D2 = "Datos de entrada no válidos"}

            ' Logging happens only after the credential and all input checks pass, so rejected
            ' uploads leave no monitor entry.
            ACTION_MONITOR_SEND(OperationContext.Current, "UploadBririrelProfile", .codGarnevio, .titulo, "", "", "", "", "", "", "", "")
        End With


        Return Await Task.Factory.StartNew(Of cResponseUploadProfile)(Function()
                                                                          ' The whole request object is handed to
                                                                          ' uploadSmartcoopProfileTask, including the
                                                                          ' credential already checked above.
                                                                          Return Me.uploadSmartcoopProfileTask(uploadProfileRequest)
                                                                      End Function)
    End Function

#End Region

#Region "GetCalculoCorrida ======================================================================================="

    Public Async Function GetCalculoCorrida(sAuthentication As String, sCodGarnevio As String) As Task(Of cResponseCalculoCorrida) Implements IService_API.GetCalculoCorrida

        ' The input is checked before the credential. A missing sCodGarnevio therefore yields -3
        ' even when sAuthentication is also wrong.
        If String.IsNullOrEmpty(sCodGarnevio) Then Return New cResponseCalculoCorrida With {.c = -3, .d = "Dados de entrada inválidos", .d1 = "Invalid input data", .d2 = "Datos de entrada no válidos"}

        If sAuthentication <> "<CALCULO_CORRIDA_AUTH_KEY>" Then
            Return New cResponseCalculoCorrida With {.c = -2, .d = "Erro de autenticação", .d1 = "Authentication error", .d2 = "Error de autenticación"}
        End If

        ACTION_MONITOR_SEND(OperationContext.Current, "GetCalculoCorrida", sCodGarnevio, "", "", "", "", "", "", "", "", "")

        Return Await Task.Factory.StartNew(Of cResponseCalculoCorrida)(Function()
                                                                           ' sAuthentication is passed on to
                                                                           ' GetCalculoCorridaTask even though it has already
                                                                           ' been compared here.
                                                                           Return Me.GetCalculoCorridaTask(sAuthentication, sCodGarnevio)
                                                                       End Function)
    End Function

#End Region

#Region "getRadioList ========================================================================"
    Public Async Function getRadioList(radioListRequest As cRadioListRequest) As Task(Of cRadioListResult) Implements IService_API.getRadioList

        ' The request's token is logged directly, with no null guard on radioListRequest.
        ACTION_MONITOR_SEND(OperationContext.Current, "getRadioList", radioListRequest.token, "", "", "", "", "", "", "", "", "")

        Return Await Task.Factory.StartNew(Of cRadioListResult)(Function()
                                                                    Return Me.getRadioListTask(radioListRequest)
                                                                End Function)
    End Function
#End Region

#Region "setRadio ========================================================================"
    Public Async Function setRadio(radioRequest As cRadioRequest) As Task(Of cRadioResult) Implements IService_API.setRadio

        ' radioId is logged as it is, while corridaId is converted with CStr to fit the string
        ' slot.
        ACTION_MONITOR_SEND(OperationContext.Current, "setRadio", radioRequest.radioId, CStr(radioRequest.corridaId), "", "", "", "", "", "", "", "")

        Return Await Task.Factory.StartNew(Of cRadioResult)(Function()
                                                                Return Me.setRadioTask(radioRequest)
                                                            End Function)
    End Function
#End Region

End Class
