' Exposes the IService_API operations as asynchronous methods of the partial Service class, each a
' thin wrapper around a same-named method ending in Task that does the actual work. Every wrapper
' except AppPath first passes the current WCF OperationContext, the operation name and some of its
' arguments to Modulo.ACTION_MONITOR_SEND. It then queues the matching Task method with
' Task.Factory.StartNew and awaits it, so the operation's result or exception reaches the caller
' through the returned task.
Imports IxdeNex.Business

Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports System.Collections.Generic
Imports IxdeNex.Business.enuTipoMsgWS
Imports IxdeNex.Business.enuStatusCorrida
Imports IxdeNex.Business.enuSimNao
Imports System.Threading.Tasks

Partial Public Class Service : Implements IService_API

    Public Async Function setSendSMSDispatch(sCorridaID As String) As Task(Of cResponse) Implements IService_API.setSendSMSDispatch

        ' The monitor call runs before the work is queued, so it reads OperationContext.Current on
        ' the thread that received the request.
        Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "setSendSMSDispatch", sCorridaID)

        ' StartNew on a lambda that returns a cResponse yields a Task(Of cResponse), and Await
        ' unwraps it to the plain value this method returns.
        Return Await Task.Factory.StartNew(Function() Me.setSendSMSDispatchTask(sCorridaID))

    End Function

    Public Async Function setInsertFavorits(sTitle As String, sAddress As String, sAddress_Number As String, sNeighborhood As String, sCity As String, sState As String, sLat As String, sLng As String, sToken As String, sFavoritoTypeId As Integer) As Task(Of cResponse) Implements IService_API.setInsertFavorits

        ' The logged arguments stop at sLng; sToken and sFavoritoTypeId are passed to the worker
        ' but not to the monitor.
        Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "setInsertFavorits", sTitle, sAddress, sAddress_Number, sNeighborhood, sCity, sState, sLat, sLng)

        Return Await Task.Factory.StartNew(Function() Me.setInsertFavoritsTask(sTitle,
                                                                                         sAddress,
                                                                                         sAddress_Number,
                                                                                         sNeighborhood,
                                                                                         sCity,
                                                                                         sState,
                                                                                         sLat,
                                                                                         sLng,
                                                                                         sToken,
                                                                                         sFavoritoTypeId))

    End Function

    Public Async Function setDeleteFavorits(sFavoritList As String, sToken As String) As Task(Of cResponse) Implements IService_API.setDeleteFavorits

        ' Only the favorite list is logged, while sToken still goes on to setDeleteFavoritsTask.
        Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "setDeleteFavorits", sFavoritList)

        Return Await Task.Factory.StartNew(Function() Me.setDeleteFavoritsTask(sFavoritList, sToken))

    End Function

    Public Async Function sendSMSClientPost(sCorridaID As Integer, sMsg As String, sTipoMsg As Integer) As Task(Of Integer) Implements IService_API.sendSMSClientPost

        ' The monitor call takes its values as strings here, so the integer ride ID and message
        ' type are converted with CStr, while the worker gets the original integers.
        Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "sendSMSClientPost", CStr(sCorridaID), sMsg, CStr(sTipoMsg))

        Return Await Task.Factory.StartNew(Function() Me.sendSMSClientPostTask(sCorridaID,
                                                                                         sMsg,
                                                                                         sTipoMsg))

    End Function

    Public Async Function setInsertListFavorits(sListFavorits As cListFavoritos, sToken As String) As Task(Of cResponse) Implements IService_API.setInsertListFavorits

        ' Only the operation name is logged, without the cListFavoritos object or the token.
        Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "setInsertListFavorits")

        Return Await Task.Factory.StartNew(Function() Me.setInsertListFavoritsTask(sListFavorits, sToken))

    End Function

    Public Async Function getBusinessName(sCode As String, sCodCoopSS As String, sLatitude As String, sLongitude As String) As Task(Of Business.cSimpleBusiness) Implements IService_API.getBusinessName

        Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "getBusinessName", sCode, sCodCoopSS)

        Return Await Task.Factory.StartNew(Function() Me.getBusinessNameTask(sCode, sCodCoopSS, sLatitude, sLongitude))

    End Function

    Public Async Function AppPath() As Task(Of String) Implements IService_API.AppPath

        ' AppPath is the only wrapper here that makes no monitor call before queuing its worker.
        Return Await Task.Factory.StartNew(Function() Me.AppPathTask())

    End Function

    Public Async Function getListBusinessName(sFilter As String, sCodCoopSS As String, sLatitude As String, sLongitude As String) As Task(Of List(Of cSimpleBusiness)) Implements IService_API.getListBusinessName

        ' sLatitude and sLongitude reach the worker but are not logged, as in getBusinessName.
        Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "getListBusinessName", sFilter, sCodCoopSS)

        Return Await Task.Factory.StartNew(Function() Me.getListBusinessNameTask(sFilter, sCodCoopSS, sLatitude, sLongitude))

    End Function

End Class
