' Defines the client side of a WCF service: ClienteSS is a data contract type, and GarnevioClient
' is a ClientBase proxy whose operations each pass their arguments unchanged to the IGarnevio
' channel and return whatever the channel returns. ClienteSS keeps unrecognized wire members in
' ExtensionData so they survive a round trip. Its setters raise PropertyChanged only when the
' stored value changes. GarnevioClient holds no state of its own; the endpoint, binding and
' channel lifetime all come from ClientBase and the constructor the caller picks.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.ServiceModel
Namespace svcssGarnevio
    
    ''' <summary>
    ''' The Name and Namespace given here fix the element names on the wire, so they must stay equal
    ''' to the service's contract or every member deserializes as missing. SerializableAttribute
    ''' also lets the type go through field-based binary serialization.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ClienteSS", [Namespace]:="http://schemas.datacontract.org/2004/07/SSWCFGarnevio"),  _
     System.SerializableAttribute()>  _
    Public Class ClienteSS
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Binary serialization skips this field, so unknown members are kept only across data
        ''' contract serialization, which reads and writes them through ExtensionData.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Field-based deserialization of a payload that lacks this field still succeeds. The field
        ''' then keeps its default: False here, and Nothing for the string fields below.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AtivoField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private BancoGPSField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CodGarnevioField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IPGPSField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IPLocalGPSField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SSAddressField As String
        
        ''' <summary>
        ''' The data contract serializer fills this with members that have no matching property and
        ''' writes them back on the next serialization. Setting it raises no PropertyChanged.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Ativo() As Boolean
            Get
                Return Me.AtivoField
            End Get
            Set
                ' A Boolean is compared by value, so assigning the value already held raises no
                ' event.
                If (Me.AtivoField.Equals(value) <> true) Then
                    Me.AtivoField = value
                    Me.RaisePropertyChanged("Ativo")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property BancoGPS() As String
            Get
                Return Me.BancoGPSField
            End Get
            Set
                ' The comparison is by reference, not by text. A different String instance holding
                ' the same characters counts as a change and raises the event, while assigning
                ' Nothing over Nothing raises nothing. The same rule holds for every string
                ' property of this class.
                If (Object.ReferenceEquals(Me.BancoGPSField, value) <> true) Then
                    Me.BancoGPSField = value
                    Me.RaisePropertyChanged("BancoGPS")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CodGarnevio() As String
            Get
                Return Me.CodGarnevioField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CodGarnevioField, value) <> true) Then
                    Me.CodGarnevioField = value
                    Me.RaisePropertyChanged("CodGarnevio")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IPGPS() As String
            Get
                Return Me.IPGPSField
            End Get
            Set
                If (Object.ReferenceEquals(Me.IPGPSField, value) <> true) Then
                    Me.IPGPSField = value
                    Me.RaisePropertyChanged("IPGPS")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IPLocalGPS() As String
            Get
                Return Me.IPLocalGPSField
            End Get
            Set
                If (Object.ReferenceEquals(Me.IPLocalGPSField, value) <> true) Then
                    Me.IPLocalGPSField = value
                    Me.RaisePropertyChanged("IPLocalGPS")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SSAddress() As String
            Get
                Return Me.SSAddressField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SSAddressField, value) <> true) Then
                    Me.SSAddressField = value
                    Me.RaisePropertyChanged("SSAddress")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Handlers receive the property name exactly as passed to RaisePropertyChanged, so a
        ''' renamed property must also get its literal updated.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' With no handler attached, RaiseEvent does nothing. The event is raised synchronously
            ' on the thread that called the setter.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Adds no logic of its own. Each IGarnevio member forwards to ClientBase.Channel, so errors,
    ''' timeouts and faults come straight from the WCF channel.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class GarnevioClient
        Inherits System.ServiceModel.ClientBase(Of IxdeNex.Business.svcssGarnevio.IGarnevio)
        Implements IxdeNex.Business.svcssGarnevio.IGarnevio
        
        ''' <summary>
        ''' Reads the single client endpoint for IGarnevio from configuration. Throws when there is
        ''' none or more than one.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String)
            ' Binding and address are both taken from the named endpoint element in configuration.
            MyBase.New(endpointConfigurationName)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            ' Binding and other settings come from the named configuration element, while this
            ' address string replaces the address configured there.
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            ' Reads no configuration, so the caller must supply a complete binding and address.
            MyBase.New(binding, remoteAddress)
        End Sub
        
        Public Function Online() As Boolean Implements IxdeNex.Business.svcssGarnevio.IGarnevio.Online
            ' The first use of Channel makes ClientBase create and open the channel. Once that
            ' channel faults, further calls through this instance throw, so a new client must be
            ' built.
            Return MyBase.Channel.Online
        End Function
        
        Public Function OnlineAsync() As System.Threading.Tasks.Task(Of Boolean) Implements IxdeNex.Business.svcssGarnevio.IGarnevio.OnlineAsync
            ' Hands back the channel's task without awaiting it, so communication errors surface
            ' only when the caller awaits or reads the task.
            Return MyBase.Channel.OnlineAsync
        End Function
        
        Public Function GetFuso(ByVal Data As Date, ByVal Estado As String) As Integer Implements IxdeNex.Business.svcssGarnevio.IGarnevio.GetFuso
            ' The date and state string reach the service as given. The integer result is whatever
            ' the service computes, with no checking here.
            Return MyBase.Channel.GetFuso(Data, Estado)
        End Function
        
        Public Function GetFusoAsync(ByVal Data As Date, ByVal Estado As String) As System.Threading.Tasks.Task(Of Integer) Implements IxdeNex.Business.svcssGarnevio.IGarnevio.GetFusoAsync
            Return MyBase.Channel.GetFusoAsync(Data, Estado)
        End Function
        
        Public Function GetServiceInfo(ByVal Name As String, ByVal CodGarnevio As String, ByVal Token As String) As IxdeNex.Business.svcssGarnevio.ServiceInfo Implements IxdeNex.Business.svcssGarnevio.IGarnevio.GetServiceInfo
            ' Here the name comes first and the token last.
            Return MyBase.Channel.GetServiceInfo(Name, CodGarnevio, Token)
        End Function
        
        Public Function GetServiceInfoAsync(ByVal Name As String, ByVal CodGarnevio As String, ByVal Token As String) As System.Threading.Tasks.Task(Of IxdeNex.Business.svcssGarnevio.ServiceInfo) Implements IxdeNex.Business.svcssGarnevio.IGarnevio.GetServiceInfoAsync
            Return MyBase.Channel.GetServiceInfoAsync(Name, CodGarnevio, Token)
        End Function
        
        Public Function GetServicesInfo(ByVal Names() As String, ByVal CodGarnevio As String, ByVal Token As String) As IxdeNex.Business.svcssGarnevio.ServiceInfo() Implements IxdeNex.Business.svcssGarnevio.IGarnevio.GetServicesInfo
            ' The Names array is forwarded as is, so Nothing or an empty array goes to the service
            ' unchanged.
            Return MyBase.Channel.GetServicesInfo(Names, CodGarnevio, Token)
        End Function
        
        Public Function GetServicesInfoAsync(ByVal Names() As String, ByVal CodGarnevio As String, ByVal Token As String) As System.Threading.Tasks.Task(Of IxdeNex.Business.svcssGarnevio.ServiceInfo()) Implements IxdeNex.Business.svcssGarnevio.IGarnevio.GetServicesInfoAsync
            Return MyBase.Channel.GetServicesInfoAsync(Names, CodGarnevio, Token)
        End Function
        
        Public Function AddUpdateServiceInfo(ByVal UniqueNameID As String, ByVal Name As String, ByVal CodGarnevio As String, ByVal LocalAddress As String, ByVal RemoteAddress As String, ByVal Username As String, ByVal Password As String, ByVal ExtraData As String, ByVal Type As Integer, ByVal Token As String) As Boolean Implements IxdeNex.Business.svcssGarnevio.IGarnevio.AddUpdateServiceInfo
            ' The ten arguments are positional and must stay in this order to match the contract.
            ' Swapping any two of the strings, such as LocalAddress and RemoteAddress, would
            ' compile but send the wrong values.
            Return MyBase.Channel.AddUpdateServiceInfo(UniqueNameID, Name, CodGarnevio, LocalAddress, RemoteAddress, Username, Password, ExtraData, Type, Token)
        End Function
        
        Public Function AddUpdateServiceInfoAsync(ByVal UniqueNameID As String, ByVal Name As String, ByVal CodGarnevio As String, ByVal LocalAddress As String, ByVal RemoteAddress As String, ByVal Username As String, ByVal Password As String, ByVal ExtraData As String, ByVal Type As Integer, ByVal Token As String) As System.Threading.Tasks.Task(Of Boolean) Implements IxdeNex.Business.svcssGarnevio.IGarnevio.AddUpdateServiceInfoAsync
            Return MyBase.Channel.AddUpdateServiceInfoAsync(UniqueNameID, Name, CodGarnevio, LocalAddress, RemoteAddress, Username, Password, ExtraData, Type, Token)
        End Function
        
        Public Function SendSMS(ByVal Token As String, ByVal ProviderCode As Integer, ByVal CellPhone As String, ByVal Message As String, ByVal CodeSMS As String, ByVal DateTime As String) As IxdeNex.Business.svcssGarnevio.JSONString Implements IxdeNex.Business.svcssGarnevio.IGarnevio.SendSMS
            ' Inside this method the String parameter DateTime hides the System.DateTime type
            ' name, so that type has to be fully qualified here. The result is the service's
            ' JSONString reply, returned unchanged.
            Return MyBase.Channel.SendSMS(Token, ProviderCode, CellPhone, Message, CodeSMS, DateTime)
        End Function
        
        Public Function SendSMSAsync(ByVal Token As String, ByVal ProviderCode As Integer, ByVal CellPhone As String, ByVal Message As String, ByVal CodeSMS As String, ByVal DateTime As String) As System.Threading.Tasks.Task(Of IxdeNex.Business.svcssGarnevio.JSONString) Implements IxdeNex.Business.svcssGarnevio.IGarnevio.SendSMSAsync
            Return MyBase.Channel.SendSMSAsync(Token, ProviderCode, CellPhone, Message, CodeSMS, DateTime)
        End Function
        
        Public Function GetSSAddress(ByVal Token As String, ByVal CodGarnevio As String) As IxdeNex.Business.svcssGarnevio.JSONClienteSS Implements IxdeNex.Business.svcssGarnevio.IGarnevio.GetSSAddress
            ' Unlike GetServiceInfo, the token is the first argument here and CodGarnevio the
            ' second, so the two strings must not be swapped.
            Return MyBase.Channel.GetSSAddress(Token, CodGarnevio)
        End Function
        
        Public Function GetSSAddressAsync(ByVal Token As String, ByVal CodGarnevio As String) As System.Threading.Tasks.Task(Of IxdeNex.Business.svcssGarnevio.JSONClienteSS) Implements IxdeNex.Business.svcssGarnevio.IGarnevio.GetSSAddressAsync
            ' Same argument order as GetSSAddress. The task completes with the service's
            ' JSONClienteSS reply.
            Return MyBase.Channel.GetSSAddressAsync(Token, CodGarnevio)
        End Function
    End Class
End Namespace
