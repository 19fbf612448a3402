' Data contracts that carry a geocoding reply into this business layer. Response wraps one Address
' and one Point, and Address nests a City, its own Point, a MapProvider, and a set of text fields
' and Boolean flags. The data contract serializer reads and writes each class through its public
' properties, while the private backing fields carry the markers used by classic runtime
' serialization. Each setter stores a new value and raises PropertyChanged only when the value
' differs, so bound views refresh without redundant notifications. Members the reply carries but
' these classes do not declare are kept in ExtensionData, so a deserialize-then-serialize round
' trip does not drop them.
Imports System.Runtime.Serialization

Namespace svcGeocoding
    
    ''' <summary>
    ''' The contract name and namespace set here, not the .NET class name, must match the service's
    ''' schema. If they differ, the serializer no longer recognises the incoming members.
    ''' DebuggerStepThrough makes the debugger step over these accessors.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Response", [Namespace]:="http://schemas.datacontract.org/2004/07/MaplinkSS")>  _
    Public Class Response
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized keeps the unknown-member store out of classic runtime serialization. Only
        ''' the data contract serializer fills it and writes it back, through ExtensionData.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets classic runtime deserialization accept a stream that lacks this
        ''' field, leaving it Nothing instead of failing. The data contract serializer reaches the
        ''' field only through the address property.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private addressField As IxdeNex.Business.svcGeocoding.Address
        
        ''' <summary>
        ''' This is held separately from any point inside address, and nothing here keeps the two in
        ''' step.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private pointField As IxdeNex.Business.svcGeocoding.Point
        
        ''' <summary>
        ''' Browsable(False) hides this store from property grids. The serializer sets it while
        ''' reading and writes its contents out again on the next serialization, so replacing or
        ''' clearing it discards any unknown members captured.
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
        
        ''' <summary>
        ''' DataMember without a Name uses the property name, so the wire element is the lower-case
        ''' address, and renaming the property breaks the contract. With no Order given, members are
        ''' written alphabetically.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property address() As IxdeNex.Business.svcGeocoding.Address
            Get
                Return Me.addressField
            End Get
            Set
                ' This is a reference comparison, not value equality. Assigning a different but
                ' equal Address still raises the event, while reassigning the same instance, or
                ' Nothing over Nothing, is silent.
                If (Object.ReferenceEquals(Me.addressField, value) <> true) Then
                    Me.addressField = value
                    Me.RaisePropertyChanged("address")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property point() As IxdeNex.Business.svcGeocoding.Point
            Get
                Return Me.pointField
            End Get
            Set
                ' The same reference rule as address applies: a new Point with identical contents
                ' counts as a change.
                If (Object.ReferenceEquals(Me.pointField, value) <> true) Then
                    Me.pointField = value
                    Me.RaisePropertyChanged("point")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Raised from each setter on a real change, including setters the serializer calls while
        ''' it reads a reply.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected, so derived classes can notify for their own members. With no subscribers,
        ''' RaiseEvent does nothing, so calling this before anyone listens has no effect.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' The sender is this instance and the arguments carry only the property name, so
            ' handlers must read the new value back from the object.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Address holds the location text, nested contracts and status flags of one result. Its
    ''' contract name and namespace must match the service's schema just as Response's do.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Address", [Namespace]:="http://schemas.datacontract.org/2004/07/MaplinkSS")>  _
    Public Class Address
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' This plays the same role as in Response: it keeps unknown members for round trips and
        ''' stays out of classic runtime serialization.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Like every backing field here, this is optional for classic deserialization. A string
        ''' that is absent stays Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private addressField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private addressFullField As String
        
        ''' <summary>
        ''' Boolean flags default to False when absent, so a missing flag reads the same as one sent
        ''' as False, and the class cannot tell the two apart.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private cachedField As Boolean
        
        ''' <summary>
        ''' City is a nested contract. A reply without it leaves this Nothing, so callers must check
        ''' it before reading its members.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private cityField As IxdeNex.Business.svcGeocoding.City
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private districtField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private freeField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private houseNumberField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private loadedField As Boolean
        
        ''' <summary>
        ''' ok, overQueryLimit, requestDenied and zeroResults are separate flags. Nothing in this
        ''' class requires that at most one is set, or that they agree with responseStatus.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private okField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private overQueryLimitField As Boolean
        
        ''' <summary>
        ''' This point is independent of Response.point; the two can differ, or either can be
        ''' Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private pointField As IxdeNex.Business.svcGeocoding.Point
        
        ''' <summary>
        ''' Unlike the reference-typed fields here, the provider setter decides a change with Equals
        ''' rather than reference identity.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private providerField As IxdeNex.Business.svcGeocoding.MapProvider
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private requestDeniedField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private responseStatusField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private streetField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private zeroResultsField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private zipField As String
        
        ''' <summary>
        ''' Browsable(False) hides the store from property grids. The serializer assigns it on read
        ''' and writes its contents back on output, so clearing it loses captured members.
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
        Public Property address() As String
            Get
                Return Me.addressField
            End Get
            Set
                ' Strings compare by reference. Assigning a separately built string with the same
                ' text raises address again, because equal text in another instance is not the
                ' same object.
                If (Object.ReferenceEquals(Me.addressField, value) <> true) Then
                    Me.addressField = value
                    Me.RaisePropertyChanged("address")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property addressFull() As String
            Get
                Return Me.addressFullField
            End Get
            Set
                If (Object.ReferenceEquals(Me.addressFullField, value) <> true) Then
                    Me.addressFullField = value
                    Me.RaisePropertyChanged("addressFull")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property cached() As Boolean
            Get
                Return Me.cachedField
            End Get
            Set
                ' Booleans compare by value. With cached at False, assigning False raises nothing,
                ' while assigning True stores it and raises cached once.
                If (Me.cachedField.Equals(value) <> true) Then
                    Me.cachedField = value
                    Me.RaisePropertyChanged("cached")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property city() As IxdeNex.Business.svcGeocoding.City
            Get
                Return Me.cityField
            End Get
            Set
                ' This is a reference comparison: replacing city with a new City that holds the
                ' same data still raises city.
                If (Object.ReferenceEquals(Me.cityField, value) <> true) Then
                    Me.cityField = value
                    Me.RaisePropertyChanged("city")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property district() As String
            Get
                Return Me.districtField
            End Get
            Set
                If (Object.ReferenceEquals(Me.districtField, value) <> true) Then
                    Me.districtField = value
                    Me.RaisePropertyChanged("district")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property free() As Boolean
            Get
                Return Me.freeField
            End Get
            Set
                If (Me.freeField.Equals(value) <> true) Then
                    Me.freeField = value
                    Me.RaisePropertyChanged("free")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property houseNumber() As String
            Get
                Return Me.houseNumberField
            End Get
            Set
                If (Object.ReferenceEquals(Me.houseNumberField, value) <> true) Then
                    Me.houseNumberField = value
                    Me.RaisePropertyChanged("houseNumber")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property loaded() As Boolean
            Get
                Return Me.loadedField
            End Get
            Set
                ' As with the other flags, repeated assignments of the same value after the first
                ' raise no further notifications.
                If (Me.loadedField.Equals(value) <> true) Then
                    Me.loadedField = value
                    Me.RaisePropertyChanged("loaded")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ok() As Boolean
            Get
                Return Me.okField
            End Get
            Set
                If (Me.okField.Equals(value) <> true) Then
                    Me.okField = value
                    Me.RaisePropertyChanged("ok")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property overQueryLimit() As Boolean
            Get
                Return Me.overQueryLimitField
            End Get
            Set
                If (Me.overQueryLimitField.Equals(value) <> true) Then
                    Me.overQueryLimitField = value
                    Me.RaisePropertyChanged("overQueryLimit")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property point() As IxdeNex.Business.svcGeocoding.Point
            Get
                Return Me.pointField
            End Get
            Set
                If (Object.ReferenceEquals(Me.pointField, value) <> true) Then
                    Me.pointField = value
                    Me.RaisePropertyChanged("point")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property provider() As IxdeNex.Business.svcGeocoding.MapProvider
            Get
                Return Me.providerField
            End Get
            Set
                ' Equals on the stored provider decides the change, so reassigning an equal value
                ' raises nothing.
                If (Me.providerField.Equals(value) <> true) Then
                    Me.providerField = value
                    Me.RaisePropertyChanged("provider")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property requestDenied() As Boolean
            Get
                Return Me.requestDeniedField
            End Get
            Set
                If (Me.requestDeniedField.Equals(value) <> true) Then
                    Me.requestDeniedField = value
                    Me.RaisePropertyChanged("requestDenied")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property responseStatus() As String
            Get
                Return Me.responseStatusField
            End Get
            Set
                ' responseStatus is free text that is never checked against the Boolean flags. Any
                ' string, including Nothing, is accepted.
                If (Object.ReferenceEquals(Me.responseStatusField, value) <> true) Then
                    Me.responseStatusField = value
                    Me.RaisePropertyChanged("responseStatus")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property street() As String
            Get
                Return Me.streetField
            End Get
            Set
                If (Object.ReferenceEquals(Me.streetField, value) <> true) Then
                    Me.streetField = value
                    Me.RaisePropertyChanged("street")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property zeroResults() As Boolean
            Get
                Return Me.zeroResultsField
            End Get
            Set
                If (Me.zeroResultsField.Equals(value) <> true) Then
                    Me.zeroResultsField = value
                    Me.RaisePropertyChanged("zeroResults")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' As the last member alphabetically, zip is written last by the serializer, since no Order
        ''' is set on any member.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property zip() As String
            Get
                Return Me.zipField
            End Get
            Set
                If (Object.ReferenceEquals(Me.zipField, value) <> true) Then
                    Me.zipField = value
                    Me.RaisePropertyChanged("zip")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Every setter in Address raises this with the lower-case property name, which is also the
        ''' element name on the wire.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' This works as in Response: it does nothing when no handler is attached, and derived
        ''' classes can call it.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
