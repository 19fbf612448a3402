' Implements part of the IService_API operations of the partial Service class: saving and deleting
' a user's address, placing a taxi request in two forms, reloading a balance, and changing a
' password. Every method except ReloadKeysBalance follows the same pattern. It first records the
' call with ACTION_MONITOR_SEND, passing the current OperationContext, an operation name and ten
' value slots padded with empty strings. It then hands its arguments to a synchronous worker
' ending in "Task", runs it on a separate task with Task.Factory.StartNew, and awaits the
' cResponse. ReloadKeysBalance instead awaits an already asynchronous worker directly.
Imports System.Web
Imports IxdeNex.Business
Imports System.Math
Imports System.ServiceModel.Channels
Imports System.ServiceModel.Web
Imports System.Runtime.Serialization.Json
Imports System.Net.Mail
Imports System.ServiceModel
Imports System.ServiceModel.Activation
Imports DVO.Core.DataAccess


Partial Public Class Service
    Implements IService_API


    ''' <summary>
    ''' Every value, including the coordinates, arrives as a String and is passed through unparsed.
    ''' The cResponse returned is exactly what addAddressPostTask produces.
    ''' </summary>
    Public Async Function addAddressPost(ByVal userID As String,
            ByVal address As String,
            ByVal number As String,
            ByVal lat As String,
            ByVal lng As String,
            ByVal sToken As String
    ) As Task(Of cResponse) Implements IService_API.addAddressPost

        ' The token is left out of the monitor record, so only userID, address, number, lat and
        ' lng fill the first five slots. Logging happens before the worker starts, so the call is
        ' recorded even if the worker later throws.
        Call ACTION_MONITOR_SEND(OperationContext.Current, "addAddressPost", userID, address, number, lat, lng, "", "", "", "", "")

        ' The synchronous addAddressPostTask runs on a separate task. Any exception it throws surfaces at
        ' this Await and faults the returned task.
        Return Await Task.Factory.StartNew(Function() Me.addAddressPostTask(userID, address, number, lat, lng, sToken))

    End Function

    ''' <summary>
    ''' Only userID and addressID reach the monitor. The token goes solely to deleteAddressPostTask.
    ''' </summary>
    Public Async Function deleteAddressPost(ByVal userID As String,
            ByVal addressID As String,
            ByVal sToken As String
    ) As Task(Of cResponse) Implements IService_API.deleteAddressPost

        Call ACTION_MONITOR_SEND(OperationContext.Current, "deleteAddressPost", userID, addressID, "", "", "", "", "", "", "", "")

        ' The synchronous deleteAddressPostTask runs on a separate task. Any exception it throws surfaces
        ' at this Await.
        Return Await Task.Factory.StartNew(Function() Me.deleteAddressPostTask(userID, addressID, sToken))

    End Function


    ''' <summary>
    ''' Accepts the taxi request as a single cTaxiPostRequest and unpacks its properties into
    ''' getTaxiPostTask's positional parameters. It ends in the same worker as getTaxiPost.
    ''' </summary>
    Public Async Function getTaxiPostApp(taxiPostRequest As cTaxiPostRequest) As Task(Of cResponse) Implements IService_API.getTaxiPostApp
        ' A Nothing request is rejected before any property is read; otherwise the monitor call
        ' below would throw a NullReferenceException. No monitor entry is written in this case.
        If (taxiPostRequest Is Nothing) Then
            ' Code -3 carries the same message in three languages in D, D1 and D2. StartNew here
            ' only wraps a constant response, so the early exit still returns through the awaited
            ' task like the normal path.
            Return Await Task.Factory.StartNew(Function() New cResponse With {.C = -3, .D = "Dados de entrada inválidos", .D1 = "Invalid input data", .D2 = "Datos de entrada no válidos"})
        End If

        ' The call is logged under "getTaxiPost", not "getTaxiPostApp", so monitor entries from
        ' both entry points are recorded under the same name. Nine request fields are logged, and
        ' the last slot is empty.
        Call ACTION_MONITOR_SEND(OperationContext.Current, "getTaxiPost", taxiPostRequest.sPassenger, taxiPostRequest.sAddress, taxiPostRequest.sCity, taxiPostRequest.sState, taxiPostRequest.sAddress_Reference, taxiPostRequest.sCellphone, taxiPostRequest.sDestiny, taxiPostRequest.sCodCoop, taxiPostRequest.sCodCoopSS, "")

        ' The properties are read inside the lambda, so they are evaluated on the worker task
        ' after the monitor call. Arguments are positional and many are Strings, so this order
        ' must match getTaxiPostTask's parameter list exactly; swapping two string fields would
        ' still compile and silently mix values. The order here matches the one in getTaxiPost.
        Return Await Task.Factory.StartNew(Function() Me.getTaxiPostTask(taxiPostRequest.sPassenger,
                taxiPostRequest.sAddress,
                taxiPostRequest.sAddress_Number,
                taxiPostRequest.sAddress_Complement,
                taxiPostRequest.sNeighborhood,
                taxiPostRequest.sCity,
                taxiPostRequest.sState,
                taxiPostRequest.sAddress_Reference,
                taxiPostRequest.sPhone_1,
                taxiPostRequest.sPhone_2,
                taxiPostRequest.sCellphone,
                taxiPostRequest.sDestiny,
                taxiPostRequest.sVoucher,
                taxiPostRequest.sCodClienteVoucher,
                taxiPostRequest.sPayment,
                taxiPostRequest.sCC,
                taxiPostRequest.sRegistration,
                taxiPostRequest.sDatePrev,
                taxiPostRequest.sQTRsolic,
                taxiPostRequest.sLat,
                taxiPostRequest.sLng,
                taxiPostRequest.sCodCoop,
                taxiPostRequest.sCompanyID,
                taxiPostRequest.sCodCoopSS,
                taxiPostRequest.sToken,
                taxiPostRequest.sPwsETicket,
                taxiPostRequest.sPromoCode,
                taxiPostRequest.slatDestiny,
                taxiPostRequest.slngDestiny,
                taxiPostRequest.scarType,
                taxiPostRequest.soffType,
                taxiPostRequest.restrictionsSGC,
                taxiPostRequest.sRestrictions,
                taxiPostRequest.sRequiredFields,
                taxiPostRequest.sUserCardIDentifier,
                taxiPostRequest.sAmountInCents,
                taxiPostRequest.sForceRequest,
                taxiPostRequest.sMinCarYear,
                taxiPostRequest.sMinDriverEvaluation,
                taxiPostRequest.sEstimatedTime,
                taxiPostRequest.sEstimatedDistance,
                taxiPostRequest.sDatePrevUTC,
                taxiPostRequest.sQTRsolicUTC,
                taxiPostRequest.sLang,
                taxiPostRequest.sFixedPrice,
                taxiPostRequest.sCasoContrato,
                taxiPostRequest.sMotivo,
                taxiPostRequest.sDestinyList,
                taxiPostRequest.sEstimateValueApp))

    End Function


    ''' <summary>
    ''' Takes the same fields as cTaxiPostRequest as separate parameters and hands them to the same
    ''' getTaxiPostTask. There is no null check, since no request object is dereferenced here.
    ''' </summary>
    Public Async Function getTaxiPost(ByVal sPassenger As String,
            ByVal sAddress As String,
            ByVal sAddress_Number As String,
            ByVal sAddress_Complement As String,
            ByVal sNeighborhood As String,
            ByVal sCity As String,
            ByVal sState As String,
            ByVal sAddress_Reference As String,
            ByVal sPhone_1 As String,
            ByVal sPhone_2 As String,
            ByVal sCellphone As String,
            ByVal sDestiny As String,
            ByVal sVoucher As String,
            ByVal sCodClienteVoucher As String,
            ByVal sPayment As String,
            ByVal sCC As String,
            ByVal sRegistration As String,
            ByVal sDatePrev As String,
            ByVal sQTRsolic As String,
            ByVal sLat As String,
            ByVal sLng As String,
            ByVal sCodCoop As String,
            ByVal sCompanyID As String,
            ByVal sCodCoopSS As String,
            ByVal sToken As String,
            ByVal sPwsETicket As String,
            ByVal sPromoCode As String,
            ByVal slatDestiny As String,
            ByVal slngDestiny As String,
            ByVal scarType As Integer,
            ByVal soffType As String,
            ByVal restrictionsSGC As String,
            ByVal sRestrictions As String,
            ByVal sRequiredFields As String,
            ByVal sUserCardIDentifier As String,
            ByVal sAmountInCents As Integer,
            ByVal sForceRequest As Integer,
            ByVal sMinCarYear As Integer,
            ByVal sMinDriverEvaluation As Integer,
            ByVal sEstimatedTime As Integer,
            ByVal sEstimatedDistance As Integer,
            ByVal sDatePrevUTC As String,
            ByVal sQTRsolicUTC As String,
            ByVal sLang As String,
            ByVal sFixedPrice As Boolean,
            ByVal sCasoContrato As String,
            ByVal sMotivo As String,
            ByVal sDestinyList As cDestinyList,
            ByVal sEstimateValueApp As String
    ) As Task(Of cResponse) Implements IService_API.getTaxiPost

        ' Logs the same nine fields in the same slots and under the same name as getTaxiPostApp,
        ' so both entry points leave identical monitor records.
        Call ACTION_MONITOR_SEND(OperationContext.Current, "getTaxiPost", sPassenger, sAddress, sCity, sState, sAddress_Reference, sCellphone, sDestiny, sCodCoop, sCodCoopSS, "")

        ' The parameters are forwarded in declaration order. Any parameter added to
        ' getTaxiPostTask must be inserted at the same position here and in getTaxiPostApp.
        Return Await Task.Factory.StartNew(Function() Me.getTaxiPostTask(sPassenger,
                sAddress,
                sAddress_Number,
                sAddress_Complement,
                sNeighborhood,
                sCity,
                sState,
                sAddress_Reference,
                sPhone_1,
                sPhone_2,
                sCellphone,
                sDestiny,
                sVoucher,
                sCodClienteVoucher,
                sPayment,
                sCC,
                sRegistration,
                sDatePrev,
                sQTRsolic,
                sLat,
                sLng,
                sCodCoop,
                sCompanyID,
                sCodCoopSS,
                sToken,
                sPwsETicket,
                sPromoCode,
                slatDestiny,
                slngDestiny,
                scarType,
                soffType,
                restrictionsSGC,
                sRestrictions,
                sRequiredFields,
                sUserCardIDentifier,
                sAmountInCents,
                sForceRequest,
                sMinCarYear,
                sMinDriverEvaluation,
                sEstimatedTime,
                sEstimatedDistance,
                sDatePrevUTC,
                sQTRsolicUTC,
                sLang,
                sFixedPrice,
                sCasoContrato,
                sMotivo,
                sDestinyList,
                sEstimateValueApp))

    End Function

    ''' <summary>
    ''' Unlike the other operations, there is no monitor call and no StartNew, because
    ''' ReloadKeysBalanceTask already returns a task that is awaited directly. ConfigureAwait(False)
    ''' lets the continuation resume without the captured synchronization context. The result is a
    ''' plain String rather than a cResponse.
    ''' </summary>
    Public Async Function ReloadKeysBalance(ByVal token As String) As Task(Of String) Implements IService_API.ReloadKeysBalance
        Return Await ReloadKeysBalanceTask(token).ConfigureAwait(False)
    End Function

    ''' <summary>
    ''' Only sEmail is sent to the monitor; the new password and token go solely to
    ''' updatePasswordPostTask. Failures surface as a faulted task rather than a cResponse error
    ''' code.
    ''' </summary>
    Public Async Function updatePasswordPost(sEmail As String, sNewPws As String, sToken As String) As Task(Of cResponse) Implements IService_API.updatePasswordPost

        Call ACTION_MONITOR_SEND(OperationContext.Current, "updatePasswordPost", sEmail, "", "", "", "", "", "", "", "", "")

        ' The synchronous updatePasswordPostTask runs on a separate task. Any exception it throws surfaces
        ' at this Await.
        Return Await Task.Factory.StartNew(Function() Me.updatePasswordPostTask(sEmail, sNewPws, sToken))

    End Function

End Class
