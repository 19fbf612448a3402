Imports System.Net
Imports System.ServiceModel
Imports System.Web
Imports IxdeNex.Business
Imports DVO.Core.DataAccess
Imports System.Security.Cryptography
Imports System.Data.SqlClient

Partial Public Class Service
Implements IService_API

    Public Async Function getParameters(parametersRequest As cParametersRequest) As Task(Of cParametersResult) Implements IService_API.getParameters
        IxdeNex.Business.Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "getParameters", parametersRequest.token, "", "", "", "", "", "", "", "", "")

        Dim result As cParametersResult = Await Task.Factory.StartNew(
            Function()
                Dim response As New cParametersResult

                response = Business.Modulo.fParameters(parametersRequest.token)

                Return response
            End Function
        )

        Return result
    End Function

    Public Async Function sendFCMGoogle(fcmGoogleRequest As cFCMGoogleRequest) As Task(Of cFCMGoogleResult) Implements IService_API.sendFCMGoogle
        IxdeNex.Business.Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "sendFCMGoogle", fcmGoogleRequest.sendTo, fcmGoogleRequest.dataValues, "", "", "", "", "", "", "", "")

        Dim result As cFCMGoogleResult = Await Task.Factory.StartNew(
            Function()
                Dim response As New cFCMGoogleResult

                response = Business.Modulo.fDEBUG_SendFCMGoogle(fcmGoogleRequest.sendTo, fcmGoogleRequest.dataValues)

                Return response
            End Function
        )

        Return result
    End Function

    Public Async Function getEstimatedTime(EstimatedTimeRequest As cEstimatedTimeRequest) As Task(Of cEstimatedTimeResult) Implements IService_API.getEstimatedTime
        IxdeNex.Business.Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "getEstimatedTime", EstimatedTimeRequest.token, "", "", "", "", "", "", "", "", "")

        Dim result As cEstimatedTimeResult = Await Task.Factory.StartNew(
            Function()
                Dim response As New cEstimatedTimeResult

                response = Business.Modulo.fsetEstimateTimes(EstimatedTimeRequest.token)

                Return response
            End Function
        )

        Return result
    End Function

    Public Async Function setCredicardPayment(credicardPaymentRequest As cCredicardPaymentRequest) As Task(Of cResponse) Implements IService_API.setCredicardPayment
        IxdeNex.Business.Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "setCredicardPayment", credicardPaymentRequest.corridaID, credicardPaymentRequest.userCardIDentifier, credicardPaymentRequest.value, "", "", "", "", "", "", "")

        Dim result As cResponse = Await Task.Factory.StartNew(
            Function()
                Dim response As New cResponse

                response = Business.Modulo.fSetCorridaPayment(credicardPaymentRequest.corridaID, credicardPaymentRequest.userCardIDentifier, credicardPaymentRequest.value)

                Return response
            End Function
        )

        Return result
    End Function

    Public Async Function setCredicard(credicardRequest As cCredicardRequest) As Task(Of cEStoneResult) Implements IService_API.setCredicard
        IxdeNex.Business.Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "setCredicard", If(String.IsNullOrEmpty(credicardRequest.creditCardNumber), credicardRequest.creditCardNumber, "****" & Right(credicardRequest.creditCardNumber, 4)), CStr(credicardRequest.creditCardBrand), CStr(credicardRequest.expMonth), CStr(credicardRequest.expYear), credicardRequest.holderName, "", "", "", "", "")

        Dim result As cEStoneResult = Await Task.Factory.StartNew(
            Function()
                Dim response As New cEStoneResult

                response = Business.Modulo.fsetCredicard(credicardRequest.creditCardNumber, credicardRequest.creditCardBrand, credicardRequest.expMonth, credicardRequest.expYear, credicardRequest.holderName, credicardRequest.token)

                Return response
            End Function
        )

        Return result
    End Function

    Public Async Function deleteUser(nID As Integer) As Task(Of Integer) Implements IService_API.deleteUser

        IxdeNex.Business.Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "deleteUser", CStr(nID), "", "", "", "", "", "", "", "", "")

        Dim result As Integer = Await Task.Factory.StartNew(
         Function()

             Dim oService As New Service

             If Not HttpContext.Current Is Nothing Then
                 Dim ipAddress As String = HttpContext.Current.Request.UserHostAddress
             End If

             Dim clsDb As New cDataBaseSQL
             Dim parameters As New List(Of SqlParameter)

             parameters.Add(New SqlParameter("@nID", SqlDbType.Int) With {.Value = nID})
             clsDb.Execute(My.Resources.usp_access_delete_userPhysicLogic, parameters)

             Return CInt(nID)
         End Function
     )
        Return result
    End Function

    Public Async Function Online() As Task(Of Boolean) Implements IService_API.Online
        IxdeNex.Business.Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "Online", "", "", "", "", "", "", "", "", "", "")

        Dim result As Boolean = Await Task.Factory.StartNew(
            Function()
                Return True
            End Function
        )
        Return result
    End Function

    Public Async Function setRemoveCredicard(removeCredicardRequest As cRemoveCredicardRequest) As Task(Of cEStoneResult) Implements IService_API.setRemoveCredicard
        IxdeNex.Business.Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "setRemoveCredicard", removeCredicardRequest.userCardIDentifier, "", "", "", "", "", "", "", "", "")

        Dim result As cEStoneResult = Await Task.Factory.StartNew(
            Function()
                Dim response As New cEStoneResult

                response = Business.Modulo.fsetRemoveCredicard(removeCredicardRequest.userCardIDentifier, removeCredicardRequest.token)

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

                response = Business.Modulo.fsetChangeCredicard(ChangeCredicardRequest)

                Return response
            End Function
        )

        Return result
    End Function
End Class
