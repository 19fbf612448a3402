Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports System.Web
Imports System.ServiceModel.Web
Imports IxdeNex.Business
Imports System.Dynamic
Imports GatewayApiClient
Imports PagarmeApiSDKStandard.Models
Imports System.Data.SqlClient
Imports System.Net.Sockets
Imports DVO.Core.DataAccess
Imports PagarmeApiSDKStandard.Utilities
Imports System.Runtime.Remoting.Messaging
Imports Microsoft.Data.SqlClient


Partial Public Class Service
    Implements IService_API

    ''' <summary>
    ''' Exclui os dados do usuário
    ''' </summary>
    ''' <param name="removeUserDataRequest">Models.Business.RemoveUserDataRequest</param>
    ''' <returns>Models.Business.RemoveUserDataResult</returns>
    ''' <remarks></remarks>
    Public Function RemoveUserDataTask(removeUserDataRequest As Business.RemoveUserDataRequest) As Business.RemoveUserDataResult Implements IService_API.RemoveUserDataTask

        ' The result starts with Code 500 and empty texts. Only the successful deletion path
        ' replaces the whole object. The invalid-token path and the exception path both keep Code
        ' 500 and only overwrite the message fields.
        Dim oRemoveUserDataResult As New Business.RemoveUserDataResult With {.Code = 500, .D = "", .D1 = "", .D2 = ""}

        Try

            ' Deletion needs two checks. First, ValidToken must return 1. Second, DeleteToken must
            ' equal the fixed prefix, then ten characters of the session token starting at index
            ' 5, then the fixed suffix. AndAlso means Substring runs only after the token
            ' validates. A valid token shorter than 15 characters makes Substring throw, and that
            ' ends in the Catch below.
            If Modulo.ValidToken(removeUserDataRequest.Token) = 1 AndAlso removeUserDataRequest.DeleteToken = "88FCB447-498B-4F6E-" & removeUserDataRequest.Token.Substring(5, 10) & "-9276-7CFBA6C09C32" Then
                ' On success the returned object comes entirely from cUser.DeleteData, so its Code
                ' and texts replace the defaults set above.
                oRemoveUserDataResult = New Business.cUser().DeleteData(removeUserDataRequest.Token)
            Else
                oRemoveUserDataResult.D = "Token de acesso inválido"
                oRemoveUserDataResult.D1 = "Invalid access token"
                oRemoveUserDataResult.D2 = "Token de acceso no válido"
                oRemoveUserDataResult.Message = "Token de acesso inválido"
            End If

        Catch ex As Exception
            ' The exception goes to the async error handler together with the method name. The
            ' caller then gets generic texts in Portuguese, English and Spanish (D, D1, D2), with
            ' Message repeating the Portuguese one.
            Common.FixErrors.TrataErroAsync("Service", "RemoveUserDataTask", ex, True, "", False, "XX")
            oRemoveUserDataResult.D = "Erro não tratado no método RemoveUserDataTask."
            oRemoveUserDataResult.D1 = "Error not handled in RemoveUserDataTask method."
            oRemoveUserDataResult.D2 = "Error no tratado en el método RemoveUserDataTask."
            oRemoveUserDataResult.Message = "Erro não tratado no método RemoveUserDataTask."
        End Try

        Return oRemoveUserDataResult

    End Function

    'Terceira Parte
    Public Function setStatusManutention(sStatus As Integer) As Business.cResponse
        ' Each entry point in this part first reports its name and arguments to the action monitor
        ' before doing any work; here the status is sent as text.
        Modulo.ACTION_MONITOR_SEND(System.ServiceModel.OperationContext.Current, "setStatusManutention", CStr(sStatus), "", "", "", "", "", "", "", "", "")
        Dim oData As New DataAccess(Modulo.TXONSQLConnection)
        Dim oResponse As New Business.cResponse()
        Dim sqlOutResult As IDbDataParameter
        Dim oSqlParameterList As New List(Of IDbDataParameter)
        Try
            oSqlParameterList.Clear()
            ' @Ret is the procedure's output status; its Value is read only after ExecProcedure
            ' reports that the call ran.
            sqlOutResult = oData.CreateOutPutParam("@Ret", System.Data.SqlDbType.Int, 0)
            oSqlParameterList.Add(sqlOutResult)
            ' The input parameter name must match the stored procedure's declaration exactly as
            ' written here.
            oSqlParameterList.Add(oData.CreateInParam("@Staus", System.Data.SqlDbType.Int, sStatus))

            ' Response codes: 1 with success texts when @Ret is 1, the raw @Ret value otherwise,
            ' -2 when the procedure could not be executed, and -3 for any exception.
            If oData.ExecProcedure("usp_IxdeNex_SetManutencao_Update", oSqlParameterList, False) Then
                If sqlOutResult.Value = 1 Then
                    oResponse.C = 1 'Resultado Positivo
                    oResponse.D = "Sucesso!"
                    oResponse.D1 = "Success!"
                    oResponse.D2 = "¡Éxito!"
                Else
                    ' Any @Ret other than 1, such as 0 or a negative code, is passed through
                    ' unchanged as C, with no localized text and only the hint in V.
                    oResponse.C = CInt(sqlOutResult.Value)
                    oResponse.V = "Veja log"
                End If
            Else ' False
                oResponse.C = -2
                oResponse.D = "Erro ao executar a procedure."
                oResponse.D1 = "Error executing procedure."
                oResponse.D2 = "Error al ejecutar el procedimiento."
            End If
        Catch ex As Exception
            oResponse.C = -3
            oResponse.D = "Erro não tratado no método setStatusManutention."
            oResponse.D1 = "Error not handled in setStatusManutention method."
            oResponse.D2 = "Error no tratado en el método setStatusManutention."
        End Try
        Return oResponse
    End Function

    Public Function getStatusManutention() As Integer
        Modulo.ACTION_MONITOR_SEND(System.ServiceModel.OperationContext.Current, "getStatusManutention", "", "", "", "", "", "", "", "", "", "")
        Dim oData As New DataAccess(Modulo.TXONSQLConnection)
        Dim listaParams As New List(Of IDbDataParameter)
        Dim listaValores As New List(Of Object)
        ' The procedure takes no parameters. Each element of listaValores is a row, and its first
        ' column holds the flag.
        If oData.ExecReaderProcedure("usp_IxdeNex_GetManutencao_Select", listaParams, listaValores, False) Then
            ' Only the first row is examined: a 0 in its first column gives 0, and any other value
            ' gives 1. A failed read or an empty result also falls through to 0 below.
            For Each oItem In listaValores
                If oItem(0) = 0 Then
                    Return 0
                Else
                    Return 1
                End If
            Next
        End If
        Return 0
    End Function

    Public Function simulationLogin(sToken As String) As Business.JsonUserInfo
        Modulo.ACTION_MONITOR_SEND(System.ServiceModel.OperationContext.Current, "simulationLogin", "", "", "", "", "", "", "", "", "", "")
        ' After logging, Nothing is returned for every token.
        Return Nothing
    End Function

    'Quarta Parte
    Public Async Function getInfoDispatchPool(sVTR As String, sCodCoopSS As String) As Task(Of Business.cCarsInfo)
        ' Logging happens before the work is queued. Task.Factory.StartNew runs
        ' getInfoDispatchPoolTask on the default scheduler, and any exception it throws resurfaces
        ' at the Await.
        Modulo.ACTION_MONITOR_SEND(System.ServiceModel.OperationContext.Current, "getInfoDispatchPool", sVTR, sCodCoopSS, "", "", "", "", "", "", "", "")
        Return Await Task.Factory.StartNew(Function() Me.getInfoDispatchPoolTask(sVTR, sCodCoopSS))
    End Function

    'Quinta Parte
    'Parametros [ID Tickes] - Retorno na [cCarsInfo]
    Public Async Function getInfoVtrPool(sTicketPool As Integer) As Task(Of Business.cCarsInfo)
        ' The ticket id is converted to text only for the monitor; the task receives the integer
        ' itself.
        Modulo.ACTION_MONITOR_SEND(System.ServiceModel.OperationContext.Current, "getInfoVtrPool", CStr(sTicketPool), "", "", "", "", "", "", "", "", "")
        Return Await Task.Factory.StartNew(Function() Me.getInfoVtrPoolTask(sTicketPool))
    End Function

    Public Async Function getLastOS(sToken As String, sCodCoopSS As String) As Task(Of cResponse)
        ' Only sCodCoopSS is logged, not the token; getLastOSTask receives both.
        Modulo.ACTION_MONITOR_SEND(System.ServiceModel.OperationContext.Current, "getLastOS", sCodCoopSS, "", "", "", "", "", "", "", "", "")
        Return Await Task.Factory.StartNew(Function() Me.getLastOSTask(sToken, sCodCoopSS))
    End Function

    Public Async Function setRemoveDispatch(sCorrida As String) As Task(Of Business.cResponse)
        ' Same pattern: log sCorrida, then run setRemoveDispatchTask on a pooled task and await
        ' its response.
        Modulo.ACTION_MONITOR_SEND(System.ServiceModel.OperationContext.Current, "setRemoveDispatch", sCorrida, "", "", "", "", "", "", "", "", "")
        Return Await Task.Factory.StartNew(Function() Me.setRemoveDispatchTask(sCorrida))
    End Function

    Public Async Function getLastCorrida(sToken As String, sLastUpdateDate As String, sCodCoopSS As String) As Task(Of List(Of cCorridaSimple))
        ' The monitor gets the last update date and sCodCoopSS but not the token. The list of
        ' cCorridaSimple comes straight from getLastCorridaTask.
        Modulo.ACTION_MONITOR_SEND(System.ServiceModel.OperationContext.Current, "getLastCorrida", sLastUpdateDate, sCodCoopSS, "", "", "", "", "", "", "", "")
        Return Await Task.Factory.StartNew(Function() Me.getLastCorridaTask(sToken, sLastUpdateDate, sCodCoopSS))
    End Function

    Public Async Function carListFake() As Task(Of Business.cResponse)
        Modulo.ACTION_MONITOR_SEND(System.ServiceModel.OperationContext.Current, "carListFake", "", "", "", "", "", "", "", "", "", "")
        ' carListFakeTask takes no arguments, so it is queued directly through AddressOf instead
        ' of a lambda.
        Return Await Task.Factory.StartNew(AddressOf carListFakeTask)

    End Function

End Class
