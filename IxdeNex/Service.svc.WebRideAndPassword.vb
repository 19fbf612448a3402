' These are the asynchronous entry points of the API contract for account validation, login,
' password recovery and reset, ride dispatch lookup and cancellation, a discount check, a
' payment-method list and user-data removal. Each public method is a thin wrapper: it optionally
' reports the call to the activity monitor, then hands its arguments to a matching synchronous
' worker method of the same partial class on a thread-pool task. No state is shared between the
' wrappers here. Every result comes straight from the worker.
Imports System.Web
Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports System.ServiceModel.Channels
Imports IxdeNex.Business
Imports Newtonsoft.Json
Imports System.Xml.Serialization
Imports System.Web.Script.Serialization
Imports System.ServiceModel.Web
Imports DVO.Core.DataAccess
Imports PagarmeApiSDKStandard
Imports DVO.Core.DataAccess.Criteria
Imports IxdeNex.Core
Imports IxdeNex.Business.ControlUsers
Imports IxdeNex.Business.Taxi_Core

Partial Public Class Service
    Implements IService_API


    ''' <summary>
    ''' Each operation reports to the activity monitor on the calling thread, where
    ''' OperationContext.Current is still set. It then runs the work method through
    ''' Task.Factory.StartNew and returns that result unchanged.
    ''' </summary>
    Public Async Function accountValidate(ByVal code As String, ByVal email As String) As Task(Of Integer) Implements IService_API.accountValidate
        ' Both the validation code and the email are sent to the monitor unmasked, as the first
        ' step of the call.
        Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "accountValidate", code, email)
        ' The worker's integer status is returned with no mapping, so the caller's meaning of each
        ' code is defined entirely by accountValidateTask.
        Dim response = Await Task.Factory.StartNew(Function()
                                                       Return Me.accountValidateTask(code, email)
                                                   End Function)
        Return response
    End Function

    Public Async Function GetInfoDispatchWeb(infoDispatchWebRequest As InfoDispatchWebRequest) As Task(Of InfoDispatchWebResponse) Implements IService_API.GetInfoDispatchWeb
        ' Only the ride id is reported, so the token and app UID stay out of the monitor. A
        ' Nothing request throws here, before any work is scheduled.
        Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "getInfoDispatchWeb", CStr(infoDispatchWebRequest.CorridaId))
        Dim response As InfoDispatchWebResponse = Await Task.Factory.StartNew(
                Function()
                    ' The request is unpacked into five positional arguments. Reordering two
                    ' String fields would compile but silently swap them, so the order must follow
                    ' the worker's parameter list.
                    Return Me.GetInfoDispatchWebTask(infoDispatchWebRequest.Token, infoDispatchWebRequest.AppUID, infoDispatchWebRequest.CorridaId, infoDispatchWebRequest.Identifier, infoDispatchWebRequest.LocalCode)
                End Function)
        Return response
    End Function

    Public Async Function SetCancelDispatchWeb(cancelDispatchWebRequest As CancelDispatchWebRequest) As Task(Of CancelDispatchWebResponse) Implements IService_API.SetCancelDispatchWeb
        ' As with the dispatch lookup, only the ride id is reported; the cancellation reason,
        ' telephone and token are not.
        Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "SetCancelDispatchWeb", CStr(cancelDispatchWebRequest.CorridaId))
        Dim response As CancelDispatchWebResponse = Await Task.Factory.StartNew(Function()
                                                                                    ' Nine fields are passed positionally, including the
                                                                                    ' IsError flag and the cancellation reason id. The
                                                                                    ' order must match SetCancelDispatchWebTask exactly.
                                                                                    Return Me.SetCancelDispatchWebTask(cancelDispatchWebRequest.CorridaId, cancelDispatchWebRequest.Token, cancelDispatchWebRequest.AppUID, cancelDispatchWebRequest.IsError, cancelDispatchWebRequest.MotivoCancelamentoId, cancelDispatchWebRequest.Lang, cancelDispatchWebRequest.Telephone, cancelDispatchWebRequest.Identifier, cancelDispatchWebRequest.LocalCode)
                                                                                End Function)
        Return response
    End Function

    Public Async Function GetSyroLorDiscountAllowed(syroLorDiscountAllowedRequest As GetSyroLorDiscountAllowedRequest) As Task(Of GetSyroLorDiscountAllowedRequestResponse) Implements IService_API.GetSyroLorDiscountAllowed
        ' Unlike most wrappers here, this one makes no monitor call. The whole request object goes
        ' to the worker unchanged.
        Dim response As GetSyroLorDiscountAllowedRequestResponse = Await Task.Factory.StartNew(Function()
                                                                                                Return Me.GetSyroLorDiscountAllowedTask(syroLorDiscountAllowedRequest)
                                                                                            End Function)
        Return response
    End Function

    Public Async Function GetSmartbotFormaPgtoList(smartbotFormaPgtoListRequest As GetSmartbotFormaPgtoListRequest) As Task(Of GetSmartbotFormaPgtoListResponse) Implements IService_API.GetSmartbotFormaPgtoList
        ' This wrapper also skips the monitor and passes the request object through whole.
        Dim response As GetSmartbotFormaPgtoListResponse = Await Task.Factory.StartNew(Function()
                                                                                            Return Me.GetSmartbotFormaPgtoListTask(smartbotFormaPgtoListRequest)
                                                                                        End Function)
        Return response
    End Function

    Public Async Function RemoveUserData(removeUserDataRequest As RemoveUserDataRequest) As Task(Of RemoveUserDataResult) Implements IService_API.RemoveUserData
        ' Both the session token and the deletion token are reported to the monitor before removal
        ' starts.
        Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "RemoveUserData", removeUserDataRequest.Token, removeUserDataRequest.DeleteToken)
        Dim response As RemoveUserDataResult = Await Task.Factory.StartNew(Function()
                                                                               Return Me.RemoveUserDataTask(removeUserDataRequest)
                                                                           End Function)
        Return response
    End Function

    Public Async Function newLogin(nDataLogin As String) As Task(Of Integer) Implements IService_API.newLogin
        ' The login payload is a single string, and it is reported in full before the worker
        ' parses it.
        Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "newLogin", nDataLogin)
        Dim response = Await Task.Factory.StartNew(Function()
                                                       Return Me.newLoginTask(nDataLogin)
                                                   End Function)
        Return response
    End Function

    Public Async Function RecoveryUserPassword(email As String) As Task(Of Integer) Implements IService_API.RecoveryUserPassword
        ' The email is reported as given. The worker's integer status then goes back to the caller
        ' unchanged.
        Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "RecoveryUserPassword", email)
        Dim response As Integer = Await Task.Factory.StartNew(Function()
                                                                  Return Me.RecoveryUserPasswordTask(email)
                                                              End Function)
        Return response
    End Function

    Public Async Function ResetUserPassword(Code As String, Password As String) As Task(Of Integer) Implements IService_API.ResetUserPassword
        ' The password is replaced by "***" in the monitor report while the reset code is sent
        ' as-is. This keeps the new password out of the activity record.
        Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "ResetUserPassword", Code, "***")
        Dim response As Integer = Await Task.Factory.StartNew(Function()
                                                                  ' Only the worker receives the real password.
                                                                  Return Me.ResetUserPasswordTask(Code, Password)
                                                              End Function)
        Return response
    End Function

End Class
