' Exposes user, coop and favourites lookups as asynchronous service operations. Most operations
' first report their name and selected arguments through Modulo.ACTION_MONITOR_SEND, passing the
' current OperationContext. Each one then hands the real work to a matching synchronous *Task
' method on a thread pool task and awaits its result. No state is shared between the operations
' beyond the class instance.
Imports IxdeNex.Business
Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports System.Xml.Serialization
Imports System.Runtime.CompilerServices

Partial Public Class Service
    Implements IService_API
#Region "USERS"
    ''' <summary>
    ''' The monitor call runs on the request thread before the work moves to the thread pool task.
    ''' It receives no argument values here, so the token is not reported. Awaiting the task unwraps
    ''' the JsonUserInfo produced by getUserInfoTask.
    ''' </summary>
    Async Function getUserInfo(sToken As String) As Task(Of JsonUserInfo) Implements IService_API.getUserInfo
        IxdeNex.Business.Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "getUserInfo", "", "", "", "", "", "", "", "", "", "")
        Return Await Task.Factory.StartNew(Function() Me.getUserInfoTask(sToken))
    End Function
    Async Function getUserInfoSimple(sToken As String) As Task(Of JsonUserInfo) Implements IService_API.getUserInfoSimple
        IxdeNex.Business.Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "getUserInfoSimple", "", "", "", "", "", "", "", "", "", "")
        Return Await Task.Factory.StartNew(Function() Me.getUserInfoSimpleTask(sToken))
    End Function
    ''' <summary>
    ''' Follows the same pattern as getUserInfo but returns the cUser produced by
    ''' getUserInfoCompleteTask instead of a JsonUserInfo.
    ''' </summary>
    Async Function getUserInfoComplete(sToken As String) As Task(Of cUser) Implements IService_API.getUserInfoComplete
        IxdeNex.Business.Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "getUserInfoComplete", "", "", "", "", "", "", "", "", "", "")
        Return Await Task.Factory.StartNew(Function() Me.getUserInfoCompleteTask(sToken))
    End Function
#End Region

#Region "COOP"
    Async Function getListCoops() As Task(Of List(Of Business.cCoop)) Implements IService_API.getListCoops
        IxdeNex.Business.Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "getListCoops", "", "", "", "", "", "", "", "", "", "")
        Return Await Task.Factory.StartNew(Function() Me.getListCoopsTask())
    End Function
    ''' <summary>
    ''' GetServicePath is the only operation in this group that sends no monitor record; it only
    ''' offloads GetServicePathTask.
    ''' </summary>
    Async Function GetServicePath(Token As String) As Task(Of String) Implements IService_API.GetServicePath
        Return Await Task.Factory.StartNew(Function() Me.GetServicePathTask(Token))
    End Function
    Async Function getCoops(sCodeSS As String) As Task(Of List(Of Business.cCoop)) Implements IService_API.getCoops
        ' sCodeSS fills the first detail slot of the monitor call, and the remaining nine slots
        ' are empty strings.
        IxdeNex.Business.Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "getCoops", sCodeSS, "", "", "", "", "", "", "", "", "")
        Return Await Task.Factory.StartNew(Function() Me.getCoopsTask(sCodeSS))
    End Function
    Async Function getListCoopSimple() As Task(Of List(Of Business.cCoopSimple)) Implements IService_API.getListCoopSimple
        IxdeNex.Business.Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "getListCoopSimple", "", "", "", "", "", "", "", "", "", "")
        Return Await Task.Factory.StartNew(Function() Me.getListCoopSimpleTask())
    End Function
    Async Function getCoopSimple(sCodeSS As String) As Task(Of List(Of Business.cCoopSimple)) Implements IService_API.getCoopSimple
        IxdeNex.Business.Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "getCoopSimple", sCodeSS, "", "", "", "", "", "", "", "", "")
        Return Await Task.Factory.StartNew(Function() Me.getCoopSimpleTask(sCodeSS))
    End Function
#End Region

#Region "分享"

    Async Function getFavorits(sToken As String, sLastUpdateDate As String) As Task(Of cListFavoritos) Implements IService_API.getFavorits
        ' Only sLastUpdateDate is reported to the monitor; sToken goes to getFavoritsTask alone.
        IxdeNex.Business.Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "getFavorits", sLastUpdateDate, "", "", "", "", "", "", "", "", "")
        Return Await Task.Factory.StartNew(Function() Me.getFavoritsTask(sToken, sLastUpdateDate))
    End Function

#End Region

End Class
