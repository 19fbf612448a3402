' Each operation of the IService_API contract here hands its request to a method of the same name
' with a Task suffix, which does the actual work. Most operations first report the call to
' ACTION_MONITOR_SEND with the operation name and ten text fields, reading
' OperationContext.Current on the incoming thread. SendLocationToEmail, SetCoopInfo and SetLogInfo
' make no such report. The work method then runs on the thread pool through Task.Factory.StartNew.
' Its result, or any exception it throws, comes back to the caller through Await.
Imports System.ServiceModel
Imports System.ServiceModel.Activation
Imports System.Web
Imports System.ServiceModel.Description
Imports System.Transactions
Imports IxdeNex.Business
Imports IxdeNex.Business.syroLor.Service

Partial Public Class Service
    Implements IService_API

    ''' <summary>
    ''' The monitor call runs before the work is scheduled, so the call is recorded even if the work
    ''' method fails later; only the token is passed, and the other nine fields stay empty.
    ''' </summary>
    Public Async Function getCredicardList(CredicardListRequest As cCredicardListRequest) As Task(Of cCredicardListResult) Implements IService_API.getCredicardList
        ACTION_MONITOR_SEND(OperationContext.Current, "getCredicardList", CredicardListRequest.token, "", "", "", "", "", "", "", "", "")

        ' StartNew with a lambda that returns a value gives a Task(Of cCredicardListResult).
        ' Awaiting it frees the request thread while the work runs, and any exception from
        ' getCredicardListTask is rethrown at this line.
        Dim returnValue As cCredicardListResult = Await Task.Factory.StartNew(Function()
                                                                                  Return Me.getCredicardListTask(CredicardListRequest)
                                                                              End Function)

        Return returnValue
    End Function

    Public Async Function getFormaPgtoList(FormaPgtoListRequest As cFormaPgtoListRequest) As Task(Of cFormaPgtoListResult) Implements IService_API.getFormaPgtoList
        ' This follows the same pattern as getCredicardList, with the token as the only monitored
        ' value.
        ACTION_MONITOR_SEND(OperationContext.Current, "getFormaPgtoList", FormaPgtoListRequest.token, "", "", "", "", "", "", "", "", "")

        Dim returnValue As cFormaPgtoListResult = Await Task.Factory.StartNew(Function()
                                                                                  Return Me.getFormaPgtoListTask(FormaPgtoListRequest)
                                                                              End Function)

        Return returnValue
    End Function

    ''' <summary>
    ''' No monitor call is made for this operation, so it leaves no entry through
    ''' ACTION_MONITOR_SEND.
    ''' </summary>
    Public Async Function SendLocationToEmail(LocationToEmailRequest As cLocationToEmailRequest) As Task(Of cLocationToEmailResult) Implements IService_API.SendLocationToEmail
        Dim returnValue As cLocationToEmailResult = Await Task.Factory.StartNew(Function()
                                                                                    Return Me.SendLocationToEmailTask(LocationToEmailRequest)
                                                                                End Function)

        Return returnValue
    End Function

    Public Async Function SetCoopInfo(coopInfo As SetCoopInfoRequest) As Task(Of DefaultResponse(Of Boolean)) Implements IService_API.SetCoopInfo
        ' The type of result is inferred from SetCoopInfoTask, which must produce a
        ' DefaultResponse(Of Boolean) for the Return to match the declared signature.
        Dim result = Await Task.Factory.StartNew(Function()
                                                     Return Me.SetCoopInfoTask(coopInfo)
                                                 End Function)
        Return result
    End Function

    Public Async Function SetLogInfo(logInfo As SetLogRequest) As Task(Of DefaultResponse(Of Boolean)) Implements IService_API.SetLogInfo
        ' Like SetCoopInfo, this operation is not monitored, and its result type is inferred from
        ' SetLogInfoTask.
        Dim result = Await Task.Factory.StartNew(Function()
                                                     Return Me.SetLogInfoTask(logInfo)
                                                 End Function)
        Return result
    End Function


    Public Async Function GetListCompanyCC(getListCompanyCCContractRequest As CGetListCompanyCCRequest) As Task(Of cCompanyCCList) Implements IService_API.GetListCompanyCC
        ' CodGarnevio, Code and NameCC fill the first three monitor fields in that order, and the
        ' rest stay empty.
        ACTION_MONITOR_SEND(OperationContext.Current, "GetListCompanyCC", getListCompanyCCContractRequest.CodGarnevio, getListCompanyCCContractRequest.Code, getListCompanyCCContractRequest.NameCC, "", "", "", "", "", "", "")

        Dim returnValue As cCompanyCCList = Await Task.Factory.StartNew(Function()
                                                                            ' The request is unpacked into three separate
                                                                            ' arguments rather than passed whole, so the work
                                                                            ' method receives only these fields.
                                                                            Return Me.GetListCompanyCCTask(getListCompanyCCContractRequest.CodGarnevio, getListCompanyCCContractRequest.Code, getListCompanyCCContractRequest.NameCC)
                                                                        End Function)

        Return returnValue
    End Function

    Public Async Function GetListCompanyCCContract(getListCompanyCCContractRequest As CGetListCompanyCCContractRequest) As Task(Of cCompanyCCContractList) Implements IService_API.GetListCompanyCCContract
        ' The call is logged under the name getListCompanyCCContract. NameCCContract fills the
        ' fourth field, after the three fields it shares with GetListCompanyCC.
        ACTION_MONITOR_SEND(OperationContext.Current, "getListCompanyCCContract", getListCompanyCCContractRequest.CodGarnevio, getListCompanyCCContractRequest.Code, getListCompanyCCContractRequest.NameCC, getListCompanyCCContractRequest.NameCCContract, "", "", "", "", "", "")

        Dim returnValue As cCompanyCCContractList = Await Task.Factory.StartNew(Function()
                                                                                    Return Me.GetListCompanyCCContractTask(getListCompanyCCContractRequest.CodGarnevio, getListCompanyCCContractRequest.Code, getListCompanyCCContractRequest.NameCC, getListCompanyCCContractRequest.NameCCContract)
                                                                                End Function)

        Return returnValue
    End Function

    Public Async Function SetDispatchWeb(dispatchWebRequest As Business.SetDispatchWebRequest) As Task(Of Business.SetDispatchWebResponse) _
           Implements IService_API.SetDispatchWeb
        ' Cellphone is the only request value recorded here; the whole request object is then
        ' passed to SetDispatchWebTask.
        ACTION_MONITOR_SEND(OperationContext.Current, "SetDispatchWeb", dispatchWebRequest.Cellphone, "", "", "", "", "", "", "", "", "")

        Dim returnValue As Business.SetDispatchWebResponse = Await Task.Factory.StartNew(Function()
                                                                                    Return Me.SetDispatchWebTask(dispatchWebRequest)
                                                                                End Function)

        Return returnValue
    End Function
End Class
