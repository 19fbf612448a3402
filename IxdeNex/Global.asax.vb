Imports System.Web.SessionState

''' <summary>
''' ASP.NET wires these handlers by their names, so a renamed method is never called.
''' </summary>
Public Class Global_asax
    Inherits System.Web.HttpApplication

    Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the application is started
        ' The service areas (Modulo.Poligonos) load before the first request and refresh every
        ' UpdateThreadTime ms.
        IxdeNex.Business.Modulo.Poligonos.SetLastLoadInfo()
        IxdeNex.Business.Modulo.Poligonos.LoadInfoAsync().Wait()
        Task.Run(Async Function()
                     Do
                         Await Task.Delay(IxdeNex.Business.Modulo.Poligonos.UpdateThreadTime)
                         IxdeNex.Business.Modulo.Poligonos.SetLastLoadInfo()
                         Await IxdeNex.Business.Modulo.Poligonos.LoadInfoAsync()
                     Loop
                 End Function)
    End Sub

    Sub Session_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the session is started
    End Sub

    Sub Application_BeginRequest(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires at the beginning of each request
    End Sub

    Sub Application_AuthenticateRequest(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires upon attempting to authenticate the use
    End Sub

    Sub Application_Error(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when an error occurs
    End Sub

    ''' <summary>
    ''' Fires only with in-process session state; other session modes never raise it.
    ''' </summary>
    Sub Session_End(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the session ends
    End Sub

    Sub Application_End(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the application ends
    End Sub

End Class
