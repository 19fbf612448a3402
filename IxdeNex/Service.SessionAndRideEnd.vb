' Exposes the session, user-profile and ride-ending operations of the IService_API contract on the
' Service class. Each public method except GetKeyStatus first reports the call and a few of its
' arguments through ACTION_MONITOR_SEND. It then hands the real work to a matching synchronous
' Task-suffixed function started with Task.Factory.StartNew and awaits its result. No state is
' shared between these methods here. The returned JsonUserInfo, String or cResponse comes straight
' from the called task function.
Imports System.ServiceModel
Imports System.Web.Script.Serialization
Imports IxdeNex.Business
Imports System.ServiceModel.Web
Imports System.Data.SqlClient
Imports DVO.Core.Domain
Imports DVO.Core.DVOUtils
Imports DVO.Core.DataAccess
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security
Imports GatewayApiClient
Imports System.Web
Imports System.Xml.Serialization


Partial Public Class Service
    Implements IService_API

    Public Async Function loginWithNameIOS(strLogin As String, sCodigoSS As String, sVersao As String) As Task(Of JsonUserInfo) Implements IService_API.loginWithNameIOS
        ' Logged under the action name loginPostIOS rather than the method's own name.
        ACTION_MONITOR_SEND(OperationContext.Current, "loginPostIOS", strLogin, sCodigoSS, sVersao, "", "", "", "", "", "", "")

        ' The shared LoginPostGenericTask receives Modulo.DeviceType.IOS to know the device.
        ' StartNew runs the blocking work on a thread-pool thread, and Await rethrows any
        ' exception the task raised.
        Return Await Task.Factory.StartNew(Function() LoginPostGenericTask(strLogin, sCodigoSS, sVersao, Modulo.DeviceType.IOS))

    End Function

    Public Async Function GetKeyStatus(key As String) As Task(Of String) Implements IService_API.GetKeyStatus

        ' Unlike every other operation in this class, the key lookup is not reported to
        ' ACTION_MONITOR_SEND before running.
        Return Await Task.Factory.StartNew(Function() GetKeyStatusTask(key))

    End Function

    Public Async Function logoutSessionPost(sToken As String) As Task(Of cResponse) Implements IService_API.logoutSessionPost

        ' The session token itself is sent as the first monitored value, the same as in
        ' deleteUserPost.
        ACTION_MONITOR_SEND(OperationContext.Current, "logoutSessionPost", sToken, "", "", "", "", "", "", "", "", "")
        Return Await Task.Factory.StartNew(Function() logoutSessionPostTask(sToken))

    End Function

    Public Async Function updateUserPost(Name As String, Email As String, Cellphone As String, Login As String, Address As String,
                                         AddressNumber As String, Province As String, City As String, State As String, ZipCode As String,
                                         Phone1 As String, Phone2 As String, DataBirth As String, CPF As String, RG As String,
                                         CNH As String, MaritalStatus As String, Gender As String, CompanyID As String,
                                         sToken As String) As Task(Of cResponse) Implements IService_API.updateUserPost

        ' The monitor takes ten string slots, and only seven are filled, with the name, contact
        ' and address fields. The token and the remaining profile fields are not logged.
        ACTION_MONITOR_SEND(OperationContext.Current, "updateUserPost", Name, Email, Cellphone, Login, Address, State, City, "", "", "")
        Return Await Task.Factory.StartNew(Function() updateUserPostTask(Name, Email, Cellphone, Login, Address, AddressNumber, Province, City, State, ZipCode, Phone1, Phone2,
                                                                 DataBirth, CPF, RG, CNH, MaritalStatus, Gender, CompanyID, sToken))

    End Function

    Public Async Function setDispatchStatusRenew(sCorridaID As String, sToken As String) As Task(Of cResponse) Implements IService_API.setDispatchStatusRenew

        ACTION_MONITOR_SEND(OperationContext.Current, "setDispatchStatusRenew", sCorridaID, "", "", "", "", "", "", "", "", "")
        Return Await Task.Factory.StartNew(Function() setDispatchStatusRenewTask(sCorridaID, sToken))

    End Function

    Public Async Function deleteUserPost(sToken As String) As Task(Of cResponse) Implements IService_API.deleteUserPost

        ACTION_MONITOR_SEND(OperationContext.Current, "deleteUserPost", sToken, "", "", "", "", "", "", "", "", "")
        Return Await Task.Factory.StartNew(Function() deleteUserPostTask(sToken))

    End Function

    Public Async Function setFinallyDispatch(sCorridaID As Integer, sToken As String, price As Double, priceFull As Double, discount As Double, sLang As String) As Task(Of cResponse) Implements IService_API.setFinallyDispatch

        ' The ride id arrives as an Integer, so CStr converts it to fit the monitor's string
        ' parameters. The prices, discount and language are not logged.
        ACTION_MONITOR_SEND(OperationContext.Current, "setFinallyDispatch", CStr(sCorridaID), "", "", "", "", "", "", "", "", "")
        Return Await Task.Factory.StartNew(Function() setFinallyDispatchTask(sCorridaID, sToken, price, priceFull, discount, sLang))

    End Function

    Public Async Function setCancelDispatch(sCorridaID As Integer, sToken As String, isError As Boolean, sMotivoCancelamentoId As Integer, sLang As String, sTelephone As String) As Task(Of cResponse) Implements IService_API.setCancelDispatch

        If DEBUGMODE Then
            Dim Log As String = "{" &
                DebugRS.GetParamValue("sCorridaID", sCorridaID) &
                DebugRS.GetParamValue("sToken", sToken) &
                DebugRS.GetParamValue("isError", isError) &
                DebugRS.GetParamValue("sMotivoCancelamentoId", sMotivoCancelamentoId) &
                DebugRS.GetParamValue("sLang", sLang, True) &
                "}"
        End If

        ' Cancellations are recorded under the action name setCancelCorrida, so monitoring data
        ' for this operation appears under that key rather than setCancelDispatch.
        ACTION_MONITOR_SEND(OperationContext.Current, "setCancelCorrida", CStr(sCorridaID), "", "", "", "", "", "", "", "", "")
        ' sTelephone is forwarded to the task even though it is not among the monitored values.
        Return Await Task.Factory.StartNew(Function() setCancelCorridaTask(sCorridaID, sToken, isError, sMotivoCancelamentoId, sLang, sTelephone, ""))

    End Function

End Class
