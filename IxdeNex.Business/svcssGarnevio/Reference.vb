' Declares three data contracts: ServiceInfo carries a set of named String fields plus an Integer
' Type, while JSONString and JSONClienteSS share a c, d and v shape that differs only in the type
' of v. Each class stores its data in private fields that the DataContractSerializer fills through
' the DataMember properties, keeps unknown elements in ExtensionData for round trips, and raises
' PropertyChanged from a setter only after the stored value has changed.
Namespace svcssGarnevio

    ''' <summary>
    ''' The contract name and namespace must match what the service emits; ServiceInfo lives in a
    ''' different XML namespace from the two JSON classes below, so none of them can stand in for
    ''' another on the wire.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ServiceInfo", [Namespace]:="http://schemas.datacontract.org/2004/07/SSWCFGarnevio")>  _
    Public Class ServiceInfo
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Buffer for elements this class does not declare; without it, members the service adds
        ''' would be dropped when an instance is written back.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        ''' <summary>
        ''' OptionalField lets formatter-based deserialization accept data lacking this field; the
        ''' String fields then stay Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ExtraDataField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LocalAddressField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NameField As String

        ''' <summary>
        ''' Password and PasswordSalt are ordinary String members here: nothing in this class
        ''' transforms or hides them, and they serialize like every other DataMember.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PasswordField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PasswordSaltField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RemoteAddressField As String

        ''' <summary>
        ''' When the element is absent this stays 0, so callers cannot tell an absent Type from an
        ''' explicit 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TypeField As Integer

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UniqueNameField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UsernameField As String

        ''' <summary>
        ''' Hidden from property grids; the serializer reaches it through IExtensibleDataObject
        ''' rather than by name.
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
        Public Property ExtraData() As String
            Get
                Return Me.ExtraDataField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ExtraDataField, value) <> true) Then
                    Me.ExtraDataField = value
                    Me.RaisePropertyChanged("ExtraData")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property LocalAddress() As String
            Get
                Return Me.LocalAddressField
            End Get
            Set
                If (Object.ReferenceEquals(Me.LocalAddressField, value) <> true) Then
                    Me.LocalAddressField = value
                    Me.RaisePropertyChanged("LocalAddress")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Name() As String
            Get
                Return Me.NameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.NameField, value) <> true) Then
                    Me.NameField = value
                    Me.RaisePropertyChanged("Name")
                End If
            End Set
        End Property

        ''' <summary>
        ''' As with the other String setters, a new instance with identical text still raises
        ''' PropertyChanged, because the test is ReferenceEquals.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Password() As String
            Get
                Return Me.PasswordField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PasswordField, value) <> true) Then
                    Me.PasswordField = value
                    Me.RaisePropertyChanged("Password")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PasswordSalt() As String
            Get
                Return Me.PasswordSaltField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PasswordSaltField, value) <> true) Then
                    Me.PasswordSaltField = value
                    Me.RaisePropertyChanged("PasswordSalt")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property RemoteAddress() As String
            Get
                Return Me.RemoteAddressField
            End Get
            Set
                If (Object.ReferenceEquals(Me.RemoteAddressField, value) <> true) Then
                    Me.RemoteAddressField = value
                    Me.RaisePropertyChanged("RemoteAddress")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Type is a VB keyword, so the property name is bracketed; the DataMember name still
        ''' defaults to the plain name Type, and the notification passes "Type" to match.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property [Type]() As Integer
            Get
                Return Me.TypeField
            End Get
            Set
                ' Value comparison for the Integer: writing 3 over 3 raises nothing, writing 4
                ' over 3 stores 4 and notifies once.
                If (Me.TypeField.Equals(value) <> true) Then
                    Me.TypeField = value
                    Me.RaisePropertyChanged("Type")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UniqueName() As String
            Get
                Return Me.UniqueNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.UniqueNameField, value) <> true) Then
                    Me.UniqueNameField = value
                    Me.RaisePropertyChanged("UniqueName")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Username() As String
            Get
                Return Me.UsernameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.UsernameField, value) <> true) Then
                    Me.UsernameField = value
                    Me.RaisePropertyChanged("Username")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' JSONString and JSONClienteSS share this JSONResponse namespace and the members c, d and v;
    ''' here v is a String.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="JSONString", [Namespace]:="http://schemas.datacontract.org/2004/07/SSWCFGarnevio.JSONResponse")>  _
    Public Class JSONString
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        ''' <summary>
        ''' Stays 0 when the element is missing from the data, like TypeField above.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private cField As Integer

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private dField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private vField As String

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
        Public Property c() As Integer
            Get
                Return Me.cField
            End Get
            Set
                If (Me.cField.Equals(value) <> true) Then
                    Me.cField = value
                    Me.RaisePropertyChanged("c")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property d() As String
            Get
                Return Me.dField
            End Get
            Set
                ' d and v compare by reference, so replacing either with a distinct String of
                ' equal text still notifies.
                If (Object.ReferenceEquals(Me.dField, value) <> true) Then
                    Me.dField = value
                    Me.RaisePropertyChanged("d")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property v() As String
            Get
                Return Me.vField
            End Get
            Set
                If (Object.ReferenceEquals(Me.vField, value) <> true) Then
                    Me.vField = value
                    Me.RaisePropertyChanged("v")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Same c and d members as JSONString, but v holds a ClienteSS object rather than text, so the
    ''' serializer must build that object from the nested element.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="JSONClienteSS", [Namespace]:="http://schemas.datacontract.org/2004/07/SSWCFGarnevio.JSONResponse")>  _
    Public Class JSONClienteSS
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private cField As Integer

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private dField As String

        ''' <summary>
        ''' Nothing until the serializer or a caller assigns it; code reading members of v must
        ''' handle that case.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private vField As ClienteSS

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
        Public Property c() As Integer
            Get
                Return Me.cField
            End Get
            Set
                If (Me.cField.Equals(value) <> true) Then
                    Me.cField = value
                    Me.RaisePropertyChanged("c")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property d() As String
            Get
                Return Me.dField
            End Get
            Set
                If (Object.ReferenceEquals(Me.dField, value) <> true) Then
                    Me.dField = value
                    Me.RaisePropertyChanged("d")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property v() As ClienteSS
            Get
                Return Me.vField
            End Get
            Set
                ' Reference comparison on an object: assigning another ClienteSS instance notifies
                ' even if its contents match, and changing a member of the held instance raises
                ' nothing here, since this container only watches its own field.
                If (Object.ReferenceEquals(Me.vField, value) <> true) Then
                    Me.vField = value
                    Me.RaisePropertyChanged("v")
                End If
            End Set
        End Property

        ''' <summary>
        ''' RaiseEvent is a no-op with no subscribers, so each setter can notify without checking
        ''' for handlers.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Protected, so a derived class can raise notifications for its own members; the name
        ''' passed must match the property's declared name for bound listeners to react.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
