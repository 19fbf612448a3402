' Declares the wire types and the client proxy for a geocoding service reached through WCF. Point
' and City are data contracts: the DataContractSerializer fills their private fields through the
' DataMember properties when a reply arrives, keeps unknown elements in ExtensionData so they are
' written back on the next send, and each setter raises PropertyChanged only when the stored value
' changes. SSGeocodingClient inherits channel management from ClientBase and implements
' ISSGeocoding by handing every call, synchronous or Task-based, straight to MyBase.Channel with
' its arguments untouched, so validation, formatting and error handling belong to the service or
' the caller.
Namespace svcGeocoding

    ''' <summary>
    ''' The DataContract Name and Namespace fix the element name and XML namespace this type uses on
    ''' the wire; they must match what the service sends, or the serializer will not map the reply
    ''' onto this class. Serializable also lets formatter-based serialization handle it through the
    ''' private fields.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Point", [Namespace]:="http://schemas.datacontract.org/2004/07/MaplinkSS")>  _
    Public Class Point
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Holds elements the serializer did not recognise so they survive a read-then-write round
        ''' trip; NonSerialized keeps this buffer out of formatter-based serialization, where only
        ''' the declared fields travel.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        ''' <summary>
        ''' OptionalField lets formatter-based deserialization accept a stream that lacks this
        ''' field, leaving it at its default (False here, Nothing for the String fields below)
        ''' instead of failing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private lowPrecisionField As Boolean

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private xField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private x4Field As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private yField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private y4Field As String

        ''' <summary>
        ''' Browsable(False) hides the extension buffer from property grids; the serializer reads
        ''' and writes it through the IExtensibleDataObject interface, so callers normally leave it
        ''' alone.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property lowPrecision() As Boolean
            Get
                Return Me.lowPrecisionField
            End Get
            Set
                ' Boolean is a value type, so the change test compares by value: setting False
                ' over False raises nothing, while flipping to True stores it and notifies once.
                If (Me.lowPrecisionField.Equals(value) <> true) Then
                    Me.lowPrecisionField = value
                    Me.RaisePropertyChanged("lowPrecision")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property x() As String
            Get
                Return Me.xField
            End Get
            Set
                ' Strings are compared by reference, not by text: assigning a different String
                ' instance holding the same characters as the current one still stores it and
                ' raises PropertyChanged, while Nothing over Nothing or the identical instance
                ' raises nothing. The same rule holds for every String property below.
                If (Object.ReferenceEquals(Me.xField, value) <> true) Then
                    Me.xField = value
                    Me.RaisePropertyChanged("x")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property x4() As String
            Get
                Return Me.x4Field
            End Get
            Set
                If (Object.ReferenceEquals(Me.x4Field, value) <> true) Then
                    Me.x4Field = value
                    Me.RaisePropertyChanged("x4")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property y() As String
            Get
                Return Me.yField
            End Get
            Set
                If (Object.ReferenceEquals(Me.yField, value) <> true) Then
                    Me.yField = value
                    Me.RaisePropertyChanged("y")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property y4() As String
            Get
                Return Me.y4Field
            End Get
            Set
                If (Object.ReferenceEquals(Me.y4Field, value) <> true) Then
                    Me.y4Field = value
                    Me.RaisePropertyChanged("y4")
                End If
            End Set
        End Property

        ''' <summary>
        ''' With no subscriber attached, RaiseEvent does nothing, so the setters need no handler
        ''' check.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Every setter passes its own property name as a literal; renaming a property without
        ''' updating that literal leaves bound listeners watching the old name.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' City follows the same pattern as Point, three optional String members under the same
    ''' contract namespace, so the setter and extension-data rules above apply unchanged.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="City", [Namespace]:="http://schemas.datacontract.org/2004/07/MaplinkSS")>  _
    Public Class City
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private countryField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private nameField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private stateField As String

        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property country() As String
            Get
                Return Me.countryField
            End Get
            Set
                ' Nothing in this class checks values; an empty or Nothing country is stored and
                ' serialized as is.
                If (Object.ReferenceEquals(Me.countryField, value) <> true) Then
                    Me.countryField = value
                    Me.RaisePropertyChanged("country")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property name() As String
            Get
                Return Me.nameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.nameField, value) <> true) Then
                    Me.nameField = value
                    Me.RaisePropertyChanged("name")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property state() As String
            Get
                Return Me.stateField
            End Get
            Set
                If (Object.ReferenceEquals(Me.stateField, value) <> true) Then
                    Me.stateField = value
                    Me.RaisePropertyChanged("state")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Proxy for ISSGeocoding: ClientBase owns the channel factory and channel, so each instance
    ''' carries connection state. After a communication failure the channel faults and the instance
    ''' should be aborted and replaced rather than reused, and it should be closed or disposed when
    ''' finished.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class SSGeocodingClient
        Inherits System.ServiceModel.ClientBase(Of IxdeNex.Business.svcGeocoding.ISSGeocoding)
        Implements IxdeNex.Business.svcGeocoding.ISSGeocoding

        ''' <summary>
        ''' Uses the single client endpoint configured for ISSGeocoding in the application
        ''' configuration; ClientBase throws if none or more than one such endpoint is configured.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Selects the configured client endpoint whose name matches; a name absent from
        ''' configuration makes ClientBase throw here.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub

        ''' <summary>
        ''' Takes binding and behaviours from the named configuration endpoint but replaces its
        ''' address with this string, which ClientBase turns into an EndpointAddress.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        ''' <summary>
        ''' Bypasses configuration entirely: the caller supplies both the binding and the address.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub

        ''' <summary>
        ''' Forwards to MyBase.Channel, which ClientBase opens on first use; any fault or
        ''' communication exception from the service propagates to the caller unchanged, as it does
        ''' for every operation below.
        ''' </summary>
        Public Function Online() As Boolean Implements svcGeocoding.ISSGeocoding.Online
            Return MyBase.Channel.Online
        End Function

        ''' <summary>
        ''' The Task is returned without awaiting, so a failure surfaces only when the caller awaits
        ''' or inspects it; each Async member below behaves the same way.
        ''' </summary>
        Public Function OnlineAsync() As System.Threading.Tasks.Task(Of Boolean) Implements svcGeocoding.ISSGeocoding.OnlineAsync
            Return MyBase.Channel.OnlineAsync
        End Function

        ''' <summary>
        ''' The key string travels as given; the returned String is whatever status text the service
        ''' produces.
        ''' </summary>
        Public Function GetKeyStatus(ByVal key As String) As String Implements svcGeocoding.ISSGeocoding.GetKeyStatus
            Return MyBase.Channel.GetKeyStatus(key)
        End Function

        Public Function GetKeyStatusAsync(ByVal key As String) As System.Threading.Tasks.Task(Of String) Implements svcGeocoding.ISSGeocoding.GetKeyStatusAsync
            Return MyBase.Channel.GetKeyStatusAsync(key)
        End Function

        ''' <summary>
        ''' token and fromLocalProvider go to the service untouched; this client keeps no record of
        ''' the reloaded balance.
        ''' </summary>
        Public Function ReloadKeysBalance(ByVal token As String, ByVal fromLocalProvider As Boolean) As String Implements svcGeocoding.ISSGeocoding.ReloadKeysBalance
            Return MyBase.Channel.ReloadKeysBalance(token, fromLocalProvider)
        End Function

        Public Function ReloadKeysBalanceAsync(ByVal token As String, ByVal fromLocalProvider As Boolean) As System.Threading.Tasks.Task(Of String) Implements svcGeocoding.ISSGeocoding.ReloadKeysBalanceAsync
            Return MyBase.Channel.ReloadKeysBalanceAsync(token, fromLocalProvider)
        End Function

        Public Function GetServicePath(ByVal token As String) As String Implements svcGeocoding.ISSGeocoding.GetServicePath
            Return MyBase.Channel.GetServicePath(token)
        End Function

        Public Function GetServicePathAsync(ByVal token As String) As System.Threading.Tasks.Task(Of String) Implements svcGeocoding.ISSGeocoding.GetServicePathAsync
            Return MyBase.Channel.GetServicePathAsync(token)
        End Function

        ''' <summary>
        ''' Latitude and longitude are sent as text, not numbers, so the caller decides their
        ''' format; a value written with a comma decimal separator under some cultures reaches the
        ''' service exactly that way. The reply is deserialized into a Response object.
        ''' </summary>
        Public Function GetAddress(ByVal Lat As String, ByVal Lng As String, ByVal AppID As String, ByVal CodCli As String) As svcGeocoding.Response Implements svcGeocoding.ISSGeocoding.GetAddress
            Return MyBase.Channel.GetAddress(Lat, Lng, AppID, CodCli)
        End Function

        Public Function GetAddressAsync(ByVal Lat As String, ByVal Lng As String, ByVal AppID As String, ByVal CodCli As String) As System.Threading.Tasks.Task(Of svcGeocoding.Response) Implements svcGeocoding.ISSGeocoding.GetAddressAsync
            Return MyBase.Channel.GetAddressAsync(Lat, Lng, AppID, CodCli)
        End Function

        ''' <summary>
        ''' Same argument order as GetAddress plus Username fifth; since all five are String,
        ''' swapping positions compiles but sends the wrong values.
        ''' </summary>
        Public Function GetAddressWithName(ByVal Lat As String, ByVal Lng As String, ByVal AppID As String, ByVal CodCli As String, ByVal Username As String) As svcGeocoding.Response Implements svcGeocoding.ISSGeocoding.GetAddressWithName
            Return MyBase.Channel.GetAddressWithName(Lat, Lng, AppID, CodCli, Username)
        End Function

        Public Function GetAddressWithNameAsync(ByVal Lat As String, ByVal Lng As String, ByVal AppID As String, ByVal CodCli As String, ByVal Username As String) As System.Threading.Tasks.Task(Of svcGeocoding.Response) Implements svcGeocoding.ISSGeocoding.GetAddressWithNameAsync
            Return MyBase.Channel.GetAddressWithNameAsync(Lat, Lng, AppID, CodCli, Username)
        End Function

        ''' <summary>
        ''' Returns a plain String rather than a Response object, from the same four arguments as
        ''' GetAddress.
        ''' </summary>
        Public Function GetOnlyAddress(ByVal Lat As String, ByVal Lng As String, ByVal AppID As String, ByVal CodCli As String) As String Implements svcGeocoding.ISSGeocoding.GetOnlyAddress
            Return MyBase.Channel.GetOnlyAddress(Lat, Lng, AppID, CodCli)
        End Function

        Public Function GetOnlyAddressAsync(ByVal Lat As String, ByVal Lng As String, ByVal AppID As String, ByVal CodCli As String) As System.Threading.Tasks.Task(Of String) Implements svcGeocoding.ISSGeocoding.GetOnlyAddressAsync
            Return MyBase.Channel.GetOnlyAddressAsync(Lat, Lng, AppID, CodCli)
        End Function

        Public Function GetOnlyAddressFull(ByVal Lat As String, ByVal Lng As String, ByVal AppID As String, ByVal CodCli As String) As String Implements svcGeocoding.ISSGeocoding.GetOnlyAddressFull
            Return MyBase.Channel.GetOnlyAddressFull(Lat, Lng, AppID, CodCli)
        End Function

        Public Function GetOnlyAddressFullAsync(ByVal Lat As String, ByVal Lng As String, ByVal AppID As String, ByVal CodCli As String) As System.Threading.Tasks.Task(Of String) Implements svcGeocoding.ISSGeocoding.GetOnlyAddressFullAsync
            Return MyBase.Channel.GetOnlyAddressFullAsync(Lat, Lng, AppID, CodCli)
        End Function

        ''' <summary>
        ''' Same four positional String arguments as GetAddress, returning the service's String
        ''' reply unchanged.
        ''' </summary>
        Public Function GetAddressToGarnevioService(ByVal Lat As String, ByVal Lng As String, ByVal AppID As String, ByVal CodCli As String) As String Implements svcGeocoding.ISSGeocoding.GetAddressToGarnevioService
            Return MyBase.Channel.GetAddressToGarnevioService(Lat, Lng, AppID, CodCli)
        End Function

        Public Function GetAddressToGarnevioServiceAsync(ByVal Lat As String, ByVal Lng As String, ByVal AppID As String, ByVal CodCli As String) As System.Threading.Tasks.Task(Of String) Implements svcGeocoding.ISSGeocoding.GetAddressToGarnevioServiceAsync
            Return MyBase.Channel.GetAddressToGarnevioServiceAsync(Lat, Lng, AppID, CodCli)
        End Function

        ''' <summary>
        ''' Takes no coordinates; AppID, CodCli and Username are forwarded and the service's Integer
        ''' reply is returned as is.
        ''' </summary>
        Public Function GetLimitFromCodSS(ByVal AppID As String, ByVal CodCli As String, ByVal Username As String) As Integer Implements svcGeocoding.ISSGeocoding.GetLimitFromCodSS
            Return MyBase.Channel.GetLimitFromCodSS(AppID, CodCli, Username)
        End Function

        Public Function GetLimitFromCodSSAsync(ByVal AppID As String, ByVal CodCli As String, ByVal Username As String) As System.Threading.Tasks.Task(Of Integer) Implements svcGeocoding.ISSGeocoding.GetLimitFromCodSSAsync
            Return MyBase.Channel.GetLimitFromCodSSAsync(AppID, CodCli, Username)
        End Function

        ''' <summary>
        ''' Identical signature to GetAddressWithName but bound to a separate service operation, so
        ''' the two are not interchangeable on the wire even though arguments and return type match.
        ''' </summary>
        Public Function GetAddressWithNamePost(ByVal Lat As String, ByVal Lng As String, ByVal AppID As String, ByVal CodCli As String, ByVal Username As String) As svcGeocoding.Response Implements svcGeocoding.ISSGeocoding.GetAddressWithNamePost
            Return MyBase.Channel.GetAddressWithNamePost(Lat, Lng, AppID, CodCli, Username)
        End Function

        Public Function GetAddressWithNamePostAsync(ByVal Lat As String, ByVal Lng As String, ByVal AppID As String, ByVal CodCli As String, ByVal Username As String) As System.Threading.Tasks.Task(Of svcGeocoding.Response) Implements svcGeocoding.ISSGeocoding.GetAddressWithNamePostAsync
            Return MyBase.Channel.GetAddressWithNamePostAsync(Lat, Lng, AppID, CodCli, Username)
        End Function

        ''' <summary>
        ''' WithLowPrecision is the only non-String argument and is passed through as a Boolean; the
        ''' reply is a String.
        ''' </summary>
        Public Function GetOnlyAddressFullWithLowPrecision(ByVal Lat As String, ByVal Lng As String, ByVal AppID As String, ByVal CodCli As String, ByVal WithLowPrecision As Boolean) As String Implements svcGeocoding.ISSGeocoding.GetOnlyAddressFullWithLowPrecision
            Return MyBase.Channel.GetOnlyAddressFullWithLowPrecision(Lat, Lng, AppID, CodCli, WithLowPrecision)
        End Function

        Public Function GetOnlyAddressFullWithLowPrecisionAsync(ByVal Lat As String, ByVal Lng As String, ByVal AppID As String, ByVal CodCli As String, ByVal WithLowPrecision As Boolean) As System.Threading.Tasks.Task(Of String) Implements svcGeocoding.ISSGeocoding.GetOnlyAddressFullWithLowPrecisionAsync
            Return MyBase.Channel.GetOnlyAddressFullWithLowPrecisionAsync(Lat, Lng, AppID, CodCli, WithLowPrecision)
        End Function
    End Class
End Namespace
