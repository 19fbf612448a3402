Imports System.Net
Imports System.ServiceModel
Imports System.Web
Imports IxdeNex.Business
Imports DVO.Core.DataAccess
Imports System.Security.Cryptography
Imports System.Data.SqlClient

Partial Public Class Service
Implements IService_API

    ''' <summary>
    ''' Logs the call, then runs the synchronous getParametersTask on a thread-pool task and awaits
    ''' it, so the request thread is not held while the work runs; every method below follows this
    ''' log-then-StartNew pattern.
    ''' </summary>
    Public Async Function getParameters(parametersRequest As cParametersRequest) As Task(Of cParametersResult) Implements IService_API.getParameters
        ' OperationContext.Current is read here, before StartNew moves the work to another thread;
        ' the ten trailing arguments are free-form log fields, and unused ones are passed as empty
        ' strings.
        IxdeNex.Business.Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "getParameters", parametersRequest.token, "", "", "", "", "", "", "", "", "")

        Dim result As cParametersResult = Await Task.Factory.StartNew(
            Function()
                Dim response As New cParametersResult

                ' The empty object made on the line above is replaced at once, so the caller gets
                ' exactly what getParametersTask returns.
                response = Me.getParametersTask(parametersRequest)

                Return response
            End Function
        )

        Return result
    End Function

    ''' <summary>
    ''' The target and the data payload are logged as the first two fields before the request is
    ''' handed to sendFCMGoogleTask.
    ''' </summary>
    Public Async Function sendFCMGoogle(fcmGoogleRequest As cFCMGoogleRequest) As Task(Of cFCMGoogleResult) Implements IService_API.sendFCMGoogle
        IxdeNex.Business.Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "sendFCMGoogle", fcmGoogleRequest.sendTo, fcmGoogleRequest.dataValues, "", "", "", "", "", "", "", "")

        Dim result As cFCMGoogleResult = Await Task.Factory.StartNew(
            Function()
                Dim response As New cFCMGoogleResult

                response = Me.sendFCMGoogleTask(fcmGoogleRequest)

                Return response
            End Function
        )

        Return result
    End Function

    ''' <summary>
    ''' The token is logged as the only field, and the whole request goes to getEstimatedTimeTask.
    ''' </summary>
    Public Async Function getEstimatedTime(EstimatedTimeRequest As cEstimatedTimeRequest) As Task(Of cEstimatedTimeResult) Implements IService_API.getEstimatedTime
        IxdeNex.Business.Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "getEstimatedTime", EstimatedTimeRequest.token, "", "", "", "", "", "", "", "", "")

        Dim result As cEstimatedTimeResult = Await Task.Factory.StartNew(
            Function()
                Dim response As New cEstimatedTimeResult

                response = Me.getEstimatedTimeTask(EstimatedTimeRequest)

                Return response
            End Function
        )

        Return result
    End Function

    ''' <summary>
    ''' Unlike the other wrappers, this one unpacks the request into eight positional arguments, so
    ''' their order must match setCredicardPaymentTask: token, ride id, card identifier, value,
    ''' force flag, latitude, longitude, cpf.
    ''' </summary>
    Public Async Function setCredicardPayment(credicardPaymentRequest As cCredicardPaymentRequest) As Task(Of cResponse) Implements IService_API.setCredicardPayment
        ' The token is not among the logged fields here; only the ride id, the card identifier and
        ' the value are.
        IxdeNex.Business.Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "setCredicardPayment", credicardPaymentRequest.corridaID, credicardPaymentRequest.userCardIDentifier, credicardPaymentRequest.value, "", "", "", "", "", "", "")

        Dim result As cResponse = Await Task.Factory.StartNew(
            Function()
                Dim response As New cResponse

                response = Me.setCredicardPaymentTask(credicardPaymentRequest.token, credicardPaymentRequest.corridaID, credicardPaymentRequest.userCardIDentifier, credicardPaymentRequest.value, credicardPaymentRequest.forcePayment, credicardPaymentRequest.latitude, credicardPaymentRequest.longitude, credicardPaymentRequest.cpf)

                Return response
            End Function
        )

        Return result
    End Function

    Public Async Function setCredicard(credicardRequest As cCredicardRequest) As Task(Of cEStoneResult) Implements IService_API.setCredicard
        ' The card number is masked before logging: a null or empty value is logged as it is, and
        ' any other value keeps only its last four characters, so "5500000000001234" is logged as
        ' "****1234"; brand and expiry are converted with CStr.
        IxdeNex.Business.Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "setCredicard", If(String.IsNullOrEmpty(credicardRequest.creditCardNumber), credicardRequest.creditCardNumber, "****" & Right(credicardRequest.creditCardNumber, 4)), CStr(credicardRequest.creditCardBrand), CStr(credicardRequest.expMonth), CStr(credicardRequest.expYear), credicardRequest.holderName, "", "", "", "", "")

        Dim result As cEStoneResult = Await Task.Factory.StartNew(
            Function()
                Dim response As New cEStoneResult

                response = Me.setCredicardTask(credicardRequest)

                Return response
            End Function
        )

        Return result
    End Function

    ''' <summary>
    ''' Returns the integer produced by deleteUserTask; only the user id is logged, not the token.
    ''' </summary>
    Public Async Function deleteUser(nID As Integer, sToken As String) As Task(Of Integer) Implements IService_API.deleteUser

        IxdeNex.Business.Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "deleteUser", CStr(nID), "", "", "", "", "", "", "", "", "")

        Dim result As Integer = Await Task.Factory.StartNew(
         Function()

             Dim oService As New Service

             If Not HttpContext.Current Is Nothing Then
                 Dim ipAddress As String = HttpContext.Current.Request.UserHostAddress
             End If

             Return Me.deleteUserTask(nID, sToken)
         End Function
     )
        Return result
    End Function

    ''' <summary>
    ''' Health probe that logs with every field empty and returns whatever OnlineTask reports.
    ''' </summary>
    Public Async Function Online() As Task(Of Boolean) Implements IService_API.Online
        IxdeNex.Business.Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "Online", "", "", "", "", "", "", "", "", "", "")

        Dim result As Boolean = Await Task.Factory.StartNew(
            Function()
                Return Me.OnlineTask()
            End Function
        )
        Return result
    End Function

    ''' <summary>
    ''' Card removal here and card change below both log only the card identifier and pass the whole
    ''' request to their Task counterparts.
    ''' </summary>
    Public Async Function setRemoveCredicard(removeCredicardRequest As cRemoveCredicardRequest) As Task(Of cEStoneResult) Implements IService_API.setRemoveCredicard
        IxdeNex.Business.Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "setRemoveCredicard", removeCredicardRequest.userCardIDentifier, "", "", "", "", "", "", "", "", "")

        Dim result As cEStoneResult = Await Task.Factory.StartNew(
            Function()
                Dim response As New cEStoneResult

                response = Me.setRemoveCredicardTask(removeCredicardRequest)

                Return response
            End Function
        )

        Return result
    End Function

    Public Async Function setChangeCredicard(ChangeCredicardRequest As cChangeCredicardRequest) As Task(Of cEStoneResult) Implements IService_API.setChangeCredicard
        IxdeNex.Business.Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "setChangeCredicard", ChangeCredicardRequest.userCardIDentifier, "", "", "", "", "", "", "", "", "")

        Dim result As cEStoneResult = Await Task.Factory.StartNew(
            Function()
                Dim response As New cEStoneResult

                response = Me.setChangeCredicardTask(ChangeCredicardRequest)

                Return response
            End Function
        )

        Return result
    End Function
End Class
