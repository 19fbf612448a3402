Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports IxdeNex.Business
Imports IxdeNex.Business.DB
Imports IxdeNex.Business.utils
Imports DVO.Core.DataAccess
Imports System.Security.Cryptography

Partial Public Class Service
    Implements IService_API

    Public Async Function newUser(nUser As cUser, type As String, sCodigoSS As String, sSO As Integer) As Task(Of Integer) Implements IService_API.newUser
        ' The email is read only when nUser is not Nothing, so the monitor call cannot fail on a
        ' missing user.
        Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "newUser", If(Not nUser Is Nothing, nUser.Email, ""), type, sCodigoSS, sSO, "", "", "", "", "", "")

        Return Await Task.Factory.StartNew(
            Function()

                If nUser Is Nothing OrElse String.IsNullOrEmpty(nUser.Email) Then
                    Return -1
                Else
                    If nUser.Email.Length < 6 Then
                        Return -3
                    End If
                End If

                Return Me.newUserTask(nUser, type, sCodigoSS, sSO)
            End Function)

    End Function

    Public Async Function GetExistUserInTemp(Login As String) As Task(Of Integer) Implements IService_API.GetExistUserInTemp
        Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "GetExistUserInTemp", Login, "", "", "", "", "", "", "", "", "")

        Return Await Task.Factory.StartNew(
            Function()
                ' GetExistUserInTempTask returns -1 for an empty login or any failure, so the
                ' wrapper needs no checks of its own.
                Return Me.GetExistUserInTempTask(Login)
            End Function)
    End Function

    Public Async Function SetAvaliacao(CorridaID As Integer, Pontuacao As Integer, Observacao As String, sToken As String) As Task(Of cResponse) Implements IService_API.SetAvaliacao
        ' The rating comment is logged along with the ids, but the token is not.
        Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "SetAvaliacao", CorridaID, Pontuacao, Observacao, "", "", "", "", "", "", "")

        Return Await Task.Factory.StartNew(
            Function()

                ' Token checking, the database insert and the remote forward all happen in
                ' SetAvaliacaoTask; this wrapper only awaits it.
                Return Me.SetAvaliacaoTask(CorridaID, Pontuacao, Observacao, sToken)

            End Function)
    End Function

    Public Async Function GetStatisticApp(sToken As String, sCodGarnevio As String) As Task(Of cResponseStatisticApp) Implements IService_API.GetStatisticApp
        Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "GetStatisticApp", sCodGarnevio, "", "", "", "", "", "", "", "", "")

        Return Await Task.Factory.StartNew(
            Function()

                Return Me.GetStatisticAppTask(sToken, sCodGarnevio)

            End Function)
    End Function

    Public Async Function SendSMS(Token As String, cellphone As String, message As String, provider As Integer) As Task(Of svcssGarnevio.JSONString) Implements IService_API.SendSMS
        ' Phone number, message text and provider are logged before the send task is queued; the
        ' token is not.
        Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "SendSMS", cellphone, message, provider, "", "", "", "", "", "", "")
        Return Await Task.Factory.StartNew(
            Function()

                Return Me.SendSMStask(Token, cellphone, message, provider)

            End Function)
    End Function

    Public Async Function setDispatchMessage(sCorridaID As Integer, sMessage As String, sToken As String, sMensagemId As String) As Task(Of cResponse) Implements IService_API.setDispatchMessage
        ' Only sCorridaID is logged; the message text, token and message id go to the task without
        ' being monitored.
        Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "setDispatchMessage", sCorridaID, "", "", "", "", "", "", "", "", "")

        Return Await Task.Factory.StartNew(
            Function()

                Return Me.setDispatchMessageTask(sCorridaID, sMessage, sToken, sMensagemId)

            End Function)
    End Function


    Public Async Function setPayment(sCorridaID As String, sType As String, sValue As String, sAuthentication As String, sToken As String, sCPF As String) As Task(Of cResponse) Implements IService_API.setPayment
        ' The id, type and value are logged, while sAuthentication, sToken and sCPF are kept out
        ' of the monitor.
        Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "setPayment", sCorridaID, sType, sValue, "", "", "", "", "", "", "")

        Return Await Task.Factory.StartNew(
            Function()

                Return Me.setPaymentTask(sCorridaID, sType, sValue, sAuthentication, sToken, sCPF)

            End Function)
    End Function

    Public Async Function sendManualActiveUser(sAuthentication As String, sUsername As String) As Task(Of cResponse) Implements IService_API.sendManualActiveUser
        ' The key check runs before logging and before any task is queued. A mismatching key
        ' returns Nothing at once, and sendManualActiveUserTask receives the same key again.
        If sAuthentication <> "YOUR_MANUAL_ACTIVATION_KEY" Then
            Return Nothing
        End If

        Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "sendManualActiveUser", sUsername, "", "", "", "", "", "", "", "", "")

        Return Await Task.Factory.StartNew(
            Function()

                Return Me.sendManualActiveUserTask(sAuthentication, sUsername)

            End Function)
    End Function


End Class
