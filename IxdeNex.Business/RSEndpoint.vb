' Builds a WCF client proxy of type T for a service address, picking the plain HTTP or the HTTPS
' basic binding by testing the address for "https". SetEndPoint_serviceSVC must run first: it
' stores the address, raises the chosen binding's size and reader quotas to Int32.MaxValue, sets
' its send timeout and creates the EndpointAddress. SetService then builds T through a (binding,
' endpoint) constructor and reads the proxy's InnerChannel by reflection. Exceptions in either
' step are swallowed, so fields keep whatever values they had. GetRSEndpoint wraps the address
' constructor and retries proxy creation if service is still Nothing.
Imports System.Net.Security
Imports System.Reflection
Imports System.ServiceModel

Public Class RSEndpoint(Of T As New)

#Region " Propriedades & Campos "


    ''' <summary>
    ''' Set only by SetEndPoint_serviceSVC and read by SetService through ServiceAddress, so it is
    ''' Nothing until an address has been set.
    ''' </summary>
    Private _serviceAddress As String

    ''' <summary>
    ''' Both bindings exist from construction, but only the one matching the address gets the raised
    ''' quotas and the timeout.
    ''' </summary>
    Public Binding As New BasicHttpBinding()
    Public BindingHttps As New BasicHttpsBinding()
    Public Endpoint As EndpointAddress
    Public service As T
    Public IsHttpsConnection As Boolean = False

    ' Campos privados para cache de reflexão e estado de carregamento
    Private _innerChannelProperty As PropertyInfo
    Private _Loaded As Boolean

    Public InnerChannel As IClientChannel

#End Region

#Region " Properties "


    Public ReadOnly Property ServiceAddress As String
        Get
            Return _serviceAddress
        End Get
    End Property

    Public ReadOnly Property Loaded As Boolean
        Get
            Return _Loaded
        End Get
    End Property

    ''' <summary>
    ''' Retorna o canal interno do proxy WCF, usando cache de reflexão.
    ''' </summary>
    ''' <param name="serviceClient">Proxy do serviço WCF</param>
    ''' <returns>O IClientChannel interno ou Nothing, em caso de falha</returns>
    Private Function GetInnerChannel(serviceClient As Object) As IClientChannel
        ' Se já tiver sido feito cache, reutiliza. Do contrário, captura via reflexão.
        GetInnerChannel = Nothing
        Try
            ' The PropertyInfo is looked up once per instance, from the first proxy passed in, and
            ' reused afterwards; if T has no public InnerChannel property it stays Nothing and the
            ' ?. below yields Nothing.
            If _innerChannelProperty Is Nothing Then
                _innerChannelProperty = serviceClient.GetType().GetProperty("InnerChannel")
            End If
            ' Retorna o channel
            Return TryCast(_innerChannelProperty?.GetValue(serviceClient), IClientChannel)
        Catch
            ' Any reflection error, or a value that is not an IClientChannel, gives Nothing
            ' instead of an exception.
            Return Nothing
        End Try
    End Function

#End Region

#Region " Construtores "
    Public Sub New()
    End Sub

    ''' <summary>
    ''' A null or empty address leaves Endpoint Nothing, so SetService does nothing and Loaded stays
    ''' False.
    ''' </summary>
    Public Sub New(Address As String)
        SetEndPoint_serviceSVC(Address)
        SetService()
    End Sub

    ''' <summary>
    ''' Timeout is in seconds and is applied only to the binding the address selects.
    ''' </summary>
    Public Sub New(Address As String, Optional Timeout As Integer = 30)
        SetEndPoint_serviceSVC(Address, Timeout)
        SetService()
    End Sub
#End Region

#Region " Public Methods "
    Public Sub SetService()
        Try


            ' Without an endpoint there is nothing to connect to; service, InnerChannel and Loaded
            ' are left as they were.
            If Me.Endpoint IsNot Nothing Then
                Me.IsHttpsConnection = Me.ServiceAddress.ContainsInsensitive("https", StringComparison.CurrentCultureIgnoreCase)

                If Me.IsHttpsConnection Then
                    ' Activator passes the binding and endpoint to T's matching constructor; if T
                    ' has none, the exception is swallowed and Loaded stays False.
                    Me.service = Activator.CreateInstance(GetType(T), BindingHttps, Endpoint)
                Else
                    Me.service = Activator.CreateInstance(GetType(T), Binding, Endpoint)
                End If

                ' Carrega InnerChannel para uso em Proxy
                Me.InnerChannel = GetInnerChannel(Me.service)

                ' Set even when GetInnerChannel returned Nothing, so Loaded does not guarantee an
                ' InnerChannel.
                Me._Loaded = True
            End If

        Catch

        End Try
    End Sub

    Public Sub SetEndPoint_serviceSVC(Address As String, Optional Timeout As Integer = 30)

        ' A null or empty address changes no field at all.
        If Not String.IsNullOrEmpty(Address) Then
            Try
                ' Define o address
                Me._serviceAddress = Address

                ' Seleciona Bindind de acordo com o serviceAddress.ContainsInsensitive("https")
                Me.IsHttpsConnection = Me.ServiceAddress?.ContainsInsensitive("https", StringComparison.CurrentCultureIgnoreCase)
                If Me.IsHttpsConnection Then
                    With BindingHttps
                        .MaxReceivedMessageSize = Int32.MaxValue
                        .MaxReceivedMessageSize = 2147483647
                        .MaxBufferPoolSize = 2147483647
                        .ReaderQuotas.MaxDepth = 2147483647
                        .ReaderQuotas.MaxStringContentLength = 2147483647
                        .ReaderQuotas.MaxArrayLength = 2147483647
                        .ReaderQuotas.MaxBytesPerRead = 2147483647
                        .ReaderQuotas.MaxNameTableCharCount = 2147483647
                        ' TimeSpan(0, 0, Timeout) is hours, minutes, seconds, so the default 30
                        ' gives 30 seconds, and 90 rolls over to 1 minute 30 seconds.
                        .SendTimeout = New TimeSpan(0, 0, Timeout)
                    End With
                Else
                    With Binding
                        .MaxReceivedMessageSize = Int32.MaxValue
                        .MaxReceivedMessageSize = 2147483647
                        .MaxBufferPoolSize = 2147483647
                        .ReaderQuotas.MaxDepth = 2147483647
                        .ReaderQuotas.MaxStringContentLength = 2147483647
                        .ReaderQuotas.MaxArrayLength = 2147483647
                        .ReaderQuotas.MaxBytesPerRead = 2147483647
                        .ReaderQuotas.MaxNameTableCharCount = 2147483647
                        .SendTimeout = New TimeSpan(0, 0, Timeout)
                    End With
                End If

                ' Monta o Endpoint
                Endpoint = New EndpointAddress(Address)
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' If anything in the body throws, the result is whatever GetRSEndpoint held then: Nothing if
    ''' construction failed, otherwise a partly built instance.
    ''' </summary>
    Public Shared Function GetRSEndpoint(serviceAddress As String) As RSEndpoint(Of T)
        GetRSEndpoint = Nothing

        Try

            ' The initializer reassigns IsHttpsConnection after the constructor has already
            ' computed it with the same test.
            GetRSEndpoint = New RSEndpoint(Of T)(serviceAddress) With {.IsHttpsConnection = serviceAddress.ContainsInsensitive("https", StringComparison.CurrentCultureIgnoreCase)}
            If GetRSEndpoint.service IsNot Nothing Then
                ' O construtor já criou o serviço e o InnerChannel
            ElseIf GetRSEndpoint.IsHttpsConnection Then
                ' Reached when the constructor's SetService failed or skipped; a Nothing Endpoint
                ' is passed through to T as is.
                GetRSEndpoint.service = Activator.CreateInstance(GetType(T), GetRSEndpoint.BindingHttps, GetRSEndpoint.Endpoint)
            Else
                GetRSEndpoint.service = Activator.CreateInstance(GetType(T), GetRSEndpoint.Binding, GetRSEndpoint.Endpoint)
            End If
            ' Always re-reads InnerChannel, even when the constructor already set it; this path
            ' never sets Loaded.
            GetRSEndpoint.InnerChannel = GetRSEndpoint.GetInnerChannel(GetRSEndpoint.service)

        Catch ex As Exception

        End Try

    End Function
#End Region

End Class
