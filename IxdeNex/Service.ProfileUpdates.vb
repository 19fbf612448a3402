' Exposes service operations for vehicle positions near a point, device tokens, user validation
' and profile updates, pending items and temporary user info, as asynchronous calls. Every
' operation follows the same path: it first reports its name and selected arguments to
' Business.Modulo.ACTION_MONITOR_SEND, using the current OperationContext, and then runs the
' matching synchronous ...Task method of this class on a thread-pool task and awaits its result.
' OperationContext.Current is thread-bound in WCF, so it is read on the calling thread before the
' work moves to another thread.
Imports System.ServiceModel
Imports Microsoft.VisualBasic
Imports PagarmeApiSDKStandard
Imports PagarmeApiSDKStandard.Http
Imports PagarmeApiSDKStandard.Models
Imports GatewayApiClient
Imports System.Web

Partial Public Class Service
    Implements IService_API



    Public Async Function getVtrsPerimeter(ByVal sLat As String, ByVal sLng As String, ByVal sCodCoopSS As String, ByVal sCarType As Integer, ByVal sMaxCars As Integer) As Task(Of List(Of Business.PositionFit)) Implements IService_API.getVtrsPerimeter

        ' Latitude and longitude arrive as strings and go unparsed to both the monitor and the
        ' worker method, while the car type and maximum count go only to the worker.
        Business.Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "getVtrsPerimeter", sLat, sLng, sCodCoopSS)

        ' Any exception thrown inside getVtrsPerimeterTask surfaces to the caller through Await
        ' rather than being lost on the worker thread.
        Return Await Task.Factory.StartNew(Function()
                                               Return Me.getVtrsPerimeterTask(sLat, sLng, sCodCoopSS, sCarType, sMaxCars)
                                           End Function)

    End Function
    Public Async Function setUpdateDeviceToken(sToken As String, sDeviceToken As String, sSO As Integer) As Task(Of Boolean) Implements IService_API.setUpdateDeviceToken

        ' Only the device token and the integer system code, converted with CStr, are reported,
        ' and sToken is handed only to the worker method.
        Business.Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "setUpdateDeviceToken", sDeviceToken, CStr(sSO))

        Return Await Task.Factory.StartNew(Function()
                                               Return Me.setUpdateDeviceTokenTask(sToken, sDeviceToken, sSO)
                                           End Function)
    End Function

    Public Async Function setValidateUserUpdate(sToken As String, sCode As String) As Task(Of Business.cResponse) Implements IService_API.setValidateUserUpdate

        Business.Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "setValidateUserUpdate", sCode)


        Return Await Task.Factory.StartNew(Function()
                                               Return Me.setValidateUserUpdateTask(sToken, sCode)
                                           End Function)
    End Function
    Public Async Function setUserProfileUpdate(userProfileUpdateRequest As Business.UserProfileUpdateRequest) As Task(Of Business.cResponse) Implements IService_API.setUserProfileUpdate

        ' Name and Cellphone are read from the request before the task starts, so a Nothing
        ' request fails here with a NullReferenceException and the worker never runs.
        Business.Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "SetUserProfileUpdate", userProfileUpdateRequest.Name, userProfileUpdateRequest.Cellphone)

        Return Await Task.Factory.StartNew(Function()
                                               Return Me.setUserProfileUpdateTask(userProfileUpdateRequest)
                                           End Function)
    End Function
    Public Async Function setUserUpdate(sToken As String, sName As String, sCellphone As String) As Task(Of Business.cResponse) Implements IService_API.setUserUpdate

        ' In debug mode the three parameters are combined into one brace-wrapped string, with True
        ' passed only for the last one, sCellphone.
        If Business.Modulo.DEBUGMODE Then
            Dim sParams As String = "{" & Business.DebugRS.GetParamValue("sToken", sToken, False) &
                                    Business.DebugRS.GetParamValue("sName", sName, False) &
                                    Business.DebugRS.GetParamValue("sCellphone", sCellphone, True) & "}"
        End If

        Business.Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "setUserUpdate", sName, sCellphone)

        Return Await Task.Factory.StartNew(Function()
                                               Return Me.setUserUpdateTask(sToken, sName, sCellphone)
                                           End Function)
    End Function

    Public Async Function getPendencia(sCodCoopSS As String) As Task(Of Business.cResponsePend) Implements IService_API.getPendencia

        Business.Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "getPendencia", sCodCoopSS)

        Return Await Task.Factory.StartNew(Function()
                                               Return Me.getPendenciaTask(sCodCoopSS)
                                           End Function)
    End Function
    Public Async Function getListPendencia(sCodCoopSS As String, sTipo As Integer) As Task(Of Business.cResponsePend) Implements IService_API.getListPendencia

        ' The integer type code is turned into text with CStr so that it can be reported next to
        ' the cooperative code.
        Business.Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "getListPendencia", sCodCoopSS, CStr(sTipo))

        Return Await Task.Factory.StartNew(Function()
                                               Return Me.getListPendenciaTask(sCodCoopSS, sTipo)
                                           End Function)
    End Function

    Public Async Function GetUserTempInfo(StartMinuteInterval As Integer, EndMinuteInterval As Integer) As Task(Of Business.clsUserTempList) Implements IService_API.GetUserTempInfo

        ' Both minute bounds are reported as text, and the same integers are handed unchanged to
        ' GetUserTempInfoTask, so a maintainer can check the monitor entry against the interval
        ' that was queried.
        Business.Modulo.ACTION_MONITOR_SEND(OperationContext.Current, "GetUserTempInfo", CStr(StartMinuteInterval), CStr(EndMinuteInterval))

        Return Await Task.Factory.StartNew(Function()
                                               Return Me.GetUserTempInfoTask(StartMinuteInterval, EndMinuteInterval)
                                           End Function)
    End Function

End Class
