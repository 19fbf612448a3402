' Exposes service operations that each log the call through Modulo.ACTION_MONITOR_SEND with the
' current WCF operation context, then run a matching synchronous worker on a task and await its
' result. The access-code operation picks its worker by a module flag. The ride operations pass
' their identifiers, token and app version strings on to their workers. ReloadKeysBalanceTask
' instead checks a token and awaits Modulo.LoadKeysBalanceAsync directly.
Imports System.Data.SqlClient
Imports DVO.Core.DataAccess
Imports System.Threading.Tasks
Imports IxdeNex.Business
Imports GatewayApiClient
Partial Public Class Service
    Implements IService_API

    Public Async Function getNewAccessCode(sEmail As String) As Task(Of cResponse) Implements IService_API.getNewAccessCode
        Modulo.ACTION_MONITOR_SEND(System.ServiceModel.OperationContext.Current, "getNewAcessCode", sEmail, "", "", "", "", "", "", "", "", "")
        ' When this flag is set, getNewAcessCode_LastSendIntevalTask handles the request;
        ' otherwise getNewAcessCodeTask does.
        If Modulo.RESETACTIVATECODE_LASTSENDINTEVAL_ACTIVE Then
            Return Await Task.Factory.StartNew(Function() getNewAcessCode_LastSendIntevalTask(sEmail))
        Else
            Return Await Task.Factory.StartNew(Of cResponse)(Function() getNewAcessCodeTask(sEmail))
        End If
    End Function

#Region "Métodos Básicos"

    Public Async Function ReloadKeysBalanceTask(token As String) As Task(Of String)
        ' The result stays "NotLoaded" if the load throws, because the exception is caught and
        ' dropped, and becomes "InvalidToken" when the token does not equal the fixed control
        ' string.
        Dim sResp As String = "NotLoaded"
        Try

            If token = "CONTROL_TOKEN_PLACEHOLDER" Then

                ' ConfigureAwait(False) lets the rest of the method run without returning to the
                ' captured context.
                sResp = Await Modulo.LoadKeysBalanceAsync().ConfigureAwait(False)

            Else
                sResp = "InvalidToken"
            End If

        Catch ex As Exception

        End Try

        Return sResp

    End Function

#End Region

#Region "CORRIDA"

    Public Async Function setDispatchTripulado(sCorridaID As Integer, sToken As String) As Task(Of cResponse) Implements IService_API.setDispatchTripulado
        ' The ride id is logged as text via CStr, while the token is left out of the monitor
        ' record.
        Modulo.ACTION_MONITOR_SEND(System.ServiceModel.OperationContext.Current, "setTripulado", CStr(sCorridaID), "", "", "", "", "", "", "", "", "")
        Return Await Task.Factory.StartNew(Function() setTripuladoTask(sCorridaID, sToken))

    End Function

    Public Async Function getInfoLastDispatch(sToken As String, sVersionAndroid As String, sVersionIOS As String, sCodCoopSS As String, sMensagemId As String) As Task(Of cCorrida) Implements IService_API.getInfoLastDispatch
        Modulo.ACTION_MONITOR_SEND(System.ServiceModel.OperationContext.Current, "getInfoLastDispatch", sVersionAndroid, sVersionIOS, sCodCoopSS, "", "", "", "", "", "", "")
        Return Await Task.Factory.StartNew(Function() getInfoLastDispatchTask(sToken, sVersionAndroid, sVersionIOS, sCodCoopSS, sMensagemId))

    End Function

    Public Async Function getInfoDispatch(sCorridaID As String, sToken As String, sVersionAndroid As String, sVersionIOS As String, sMensagemId As String) As Task(Of cCorrida) Implements IService_API.getInfoDispatch
        Modulo.ACTION_MONITOR_SEND(System.ServiceModel.OperationContext.Current, "getInfoDispatch", sCorridaID, sVersionAndroid, sVersionIOS, sMensagemId, "", "", "", "", "", "")
        ' Both trailing flags are passed as False for this entry point.
        Return Await Task.Factory.StartNew(Function() getInfoDispatchTask(sCorridaID, sToken, sVersionAndroid, sVersionIOS, sMensagemId, False, False))

    End Function

#End Region

    Public Async Function Homolog(ResourceKey As String) As Task(Of String) Implements IService_API.Homolog
        Modulo.ACTION_MONITOR_SEND(System.ServiceModel.OperationContext.Current, "Homolog", "", "", "", "", "", "", "", "", "", "")
        ' Only the action name is sent to the monitor here, so ResourceKey does not appear in the
        ' log.
        Return Await Task.Factory.StartNew(Of String)(Function() Me.HomologTask(ResourceKey))
    End Function

End Class
