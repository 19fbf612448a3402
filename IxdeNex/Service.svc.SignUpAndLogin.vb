Imports System.Web
Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports IxdeNex.Business

Partial Public Class Service
    Implements IService_API

''' <summary>
''' Each newUserPost variant logs the call, then runs its matching synchronous task through
''' Task.Factory.StartNew and awaits the cResponse that task returns. Optional fields default to
''' empty strings, SystemOP to 0 and SMSLogin to False.
''' </summary>
Public Async Function newUserPost2(ByVal Name As String, ByVal Email As String, ByVal Cellphone As String, ByVal Password As String, ByVal FacebookID As String, ByVal Login As String, Optional Address As String = "", Optional AddressNumber As String = "", Optional Province As String = "", Optional City As String = "", Optional State As String = "", Optional ZipCode As String = "", Optional Phone1 As String = "", Optional Phone2 As String = "", Optional DataBirth As String = "", Optional CPF As String = "", Optional RG As String = "", Optional CNH As String = "", Optional MaritalStatus As String = "", Optional Gender As String = "", Optional CompanyID As String = "", Optional CodigoSS As String = "", Optional SystemOP As Integer = 0, Optional SMSLogin As Boolean = False) As Task(Of cResponse) Implements IService_API.newUserPost2
    ' The monitor runs before the work starts, so it records every attempt, even one that later
    ' fails. Only name, email, cellphone, login, address, state and city fill its ten slots, and
    ' the unused slots get "". Password, FacebookID and the document numbers are not sent.
    Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "newUserPost2", Name, Email, Cellphone, Login, Address, State, City, "", "", "")
    Return Await Task.Factory.StartNew(Of cResponse)(
    Function()
    ' All 24 arguments are forwarded in the order they are declared, including Password and
    ' FacebookID, so the task sees exactly what the caller sent.
    Return Me.newUserPost2Task(Name, Email, Cellphone, Password, FacebookID, Login, Address, AddressNumber, Province, City, State, ZipCode, Phone1, Phone2, DataBirth, CPF, RG, CNH, MaritalStatus, Gender, CompanyID, CodigoSS, SystemOP, SMSLogin)
    End Function)
End Function

''' <summary>
''' Same shape as newUserPost2, but it logs under "newUserPost3" and hands the work to
''' newUserPost3Task.
''' </summary>
Public Async Function newUserPost3(ByVal Name As String, ByVal Email As String, ByVal Cellphone As String, ByVal Password As String, ByVal FacebookID As String, ByVal Login As String, Optional Address As String = "", Optional AddressNumber As String = "", Optional Province As String = "", Optional City As String = "", Optional State As String = "", Optional ZipCode As String = "", Optional Phone1 As String = "", Optional Phone2 As String = "", Optional DataBirth As String = "", Optional CPF As String = "", Optional RG As String = "", Optional CNH As String = "", Optional MaritalStatus As String = "", Optional Gender As String = "", Optional CompanyID As String = "", Optional CodigoSS As String = "", Optional SystemOP As Integer = 0, Optional SMSLogin As Boolean = False) As Task(Of cResponse) Implements IService_API.newUserPost3
    Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "newUserPost3", Name, Email, Cellphone, Login, Address, State, City, "", "", "")
    Return Await Task.Factory.StartNew(Of cResponse)(
    Function()
    Return Me.newUserPost3Task(Name, Email, Cellphone, Password, FacebookID, Login, Address, AddressNumber, Province, City, State, ZipCode, Phone1, Phone2, DataBirth, CPF, RG, CNH, MaritalStatus, Gender, CompanyID, CodigoSS, SystemOP, SMSLogin)
    End Function)
End Function

''' <summary>
''' Same shape again, logged as "newUserPost4" and run by newUserPost4Task.
''' </summary>
Public Async Function newUserPost4(ByVal Name As String, ByVal Email As String, ByVal Cellphone As String, ByVal Password As String, ByVal FacebookID As String, ByVal Login As String, Optional Address As String = "", Optional AddressNumber As String = "", Optional Province As String = "", Optional City As String = "", Optional State As String = "", Optional ZipCode As String = "", Optional Phone1 As String = "", Optional Phone2 As String = "", Optional DataBirth As String = "", Optional CPF As String = "", Optional RG As String = "", Optional CNH As String = "", Optional MaritalStatus As String = "", Optional Gender As String = "", Optional CompanyID As String = "", Optional CodigoSS As String = "", Optional SystemOP As Integer = 0, Optional SMSLogin As Boolean = False) As Task(Of cResponse) Implements IService_API.newUserPost4
    Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "newUserPost4", Name, Email, Cellphone, Login, Address, State, City, "", "", "")
    Return Await Task.Factory.StartNew(Of cResponse)(
    Function()
    Return Me.newUserPost4Task(Name, Email, Cellphone, Password, FacebookID, Login, Address, AddressNumber, Province, City, State, ZipCode, Phone1, Phone2, DataBirth, CPF, RG, CNH, MaritalStatus, Gender, CompanyID, CodigoSS, SystemOP, SMSLogin)
    End Function)
End Function

Public Async Function accountValidatePost(code As String, email As String) As Task(Of cResponse) Implements IService_API.accountValidatePost
    ' The validation code and the email are the only two values logged. The other eight slots are
    ' empty.
    Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "accountValidatePost", code, email, "", "", "", "", "", "", "", "")
    Return Await Task.Factory.StartNew(Of cResponse)(Function() Me.accountValidatePostTask(code, email))
End Function

''' <summary>
''' The request object is read for the monitor before the task starts. A Nothing request therefore
''' throws on the calling side, not inside the task.
''' </summary>
Public Async Function AccountValidateAndEdit(ByVal accountValidateAndEditRequest As AccountValidateAndEditRequest) As Task(Of cResponse) Implements IService_API.AccountValidateAndEdit
    ' The request fields fill the monitor slots in this order: name, cellphone, email, CodigoSS.
    Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "AccountValidateAndEdit", accountValidateAndEditRequest.Name, accountValidateAndEditRequest.Cellphone, accountValidateAndEditRequest.Email, accountValidateAndEditRequest.CodigoSS, "", "", "", "", "", "")
    Return Await Task.Factory.StartNew(Of cResponse)(Function() Me.AccountValidateAndEditTask(accountValidateAndEditRequest))
End Function

Public Async Function getToken() As Task(Of cResponse) Implements IService_API.getToken
    ' With no arguments, the monitor only records the method name.
    Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "getToken", "", "", "", "", "", "", "", "", "", "")
    Return Await Task.Factory.StartNew(Of cResponse)(Function() Me.getTokenTask)
End Function

''' <summary>
''' The caller is always treated as an Android device, and the device token is passed on to the
''' shared login work.
''' </summary>
Public Async Function loginWithName(ByVal strLogin As String, ByVal sCodigoSS As String, ByVal sVersao As String, ByVal sDeviceToken As String) As Task(Of JsonUserInfo) Implements IService_API.loginWithName
    ' This call is logged as "loginPost", not "loginWithName", so monitor entries for it are found
    ' under that name.
    Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "loginPost", strLogin, sCodigoSS, sVersao, sDeviceToken, "", "", "", "", "", "")
    Return Await Task.Factory.StartNew(Of JsonUserInfo)(Function() Me.LoginPostGenericTask(strLogin, sCodigoSS, sVersao, Modulo.DeviceType.Android, sDeviceToken))
End Function

' The Android and iOS login doors of the left-out synchronous copy (syroLorSvcBririrel.svc.vb), on the same work
' method; the password travels inside strLogin, as in loginWithName.
Public Function LoginPostAndroidTask(ByVal strLogin As String, ByVal sCodigoSS As String, ByVal sVersao As String, ByVal sDeviceToken As String) As JsonUserInfo Implements IService_API.LoginPostAndroidTask
    ' This runs on the calling thread with no monitor call, unlike the async methods above, and
    ' returns the JsonUserInfo directly.
    Return Me.LoginPostGenericTask(strLogin, sCodigoSS, sVersao, Modulo.DeviceType.Android, sDeviceToken)
End Function

Public Function LoginPostIosTask(ByVal strLogin As String, ByVal sCodigoSS As String, ByVal sVersao As String) As JsonUserInfo Implements IService_API.LoginPostIosTask
    ' This entry point takes no device token, so an empty one is passed to the shared login work.
    Return Me.LoginPostGenericTask(strLogin, sCodigoSS, sVersao, Modulo.DeviceType.IOS, "")
End Function

End Class
