' Describes the XML message shapes that DataContractSerializer uses for a ride message and for two
' request and reply pairs. The first pair sends pickup and destination text and coordinates,
' contact numbers, location fields, a payment identifier and tokens, and gets back a success flag,
' a return code and a description. The second pair sends an origin point, a destination point and
' tokens, and gets back a discount flag, a success flag and an AreaInfoResult for each point. Each
' class keeps its values in private fields behind properties, and every setter raises
' PropertyChanged only when its comparison finds a change. Each class also has an ExtensionData
' slot that holds elements the serializer could not match, so they can be written back out. No
' call order is needed: objects are filled by setting properties or by deserialization, which goes
' through the same setters.
Option Strict On
Option Explicit On


Namespace syroLor.Service
    
    ''' <summary>
    ''' Message tied to a ride. Every member is IsRequired, so DataContractSerializer throws when
    ''' any of _ci, _dh, _m, _mi or _mo is missing from incoming XML, and it always writes all five.
    ''' No Order is given, so members are expected in ordinal name order (_ci, _dh, _m, _mi, _mo).
    ''' This contract's namespace is IxdeNex.Business, unlike the SmartcoopNET namespace of the
    ''' other contracts here, and it has to match the service's exactly for elements to be
    ''' recognized.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="cCorridaMensagem", [Namespace]:="http://schemas.datacontract.org/2004/07/IxdeNex.Business"),  _
     System.SerializableAttribute()>  _
    Public Class cCorridaMensagem
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds incoming elements that the serializer could not map to a member. NonSerialized
        ''' keeps it out of field-based formatter serialization, so only DataContractSerializer
        ''' carries these elements through a round trip.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' A deserialized object always gets this from the XML because the member is required; a
        ''' newly constructed object starts at 0 until the property is set.
        ''' </summary>
        Private _ciField As Integer
        
        ''' <summary>
        ''' Starts as Nothing on a new object. All required members are always written, so Nothing
        ''' goes out as a nil element rather than being left out.
        ''' </summary>
        Private _dhField As String
        
        Private _mField As String
        
        Private _miField As Integer
        
        Private _moField As String
        
        '''<summary>
        '''Campo de memória de dados de extensão do objeto. Esse método é usado normalmente por levar os dados de serialização do objeto com o tempo, 
        '''incluindo para se anexar a tipos adicionais a diferentes versões do objeto.
        '''Por exemplo, a partir da versão 2 do objeto, um campo adicional pode ser adicionado à sua serialização.
        '''O campo armazena os dados do campo para o qual a deserialização de objeto ainda não percebeu a existência.
        '''</summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                ' Returns the stored reference itself, so code that assigns it to another instance
                ' shares the same ExtensionDataObject with it.
                Return Me.extensionDataField
            End Get
            Set
                ' No PropertyChanged is raised here, unlike the data members, so bound listeners
                ' never see ExtensionData replaced.
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _ci() As Integer
            Get
                Return Me._ciField
            End Get
            Set
                ' Integer.Equals compares values. Setting 5 over a stored 5 does nothing, while
                ' setting 5 over 6 stores 5 and raises PropertyChanged("_ci").
                If (Me._ciField.Equals(value) <> true) Then
                    Me._ciField = value
                    ' The event carries the literal property name, so a renamed property whose
                    ' string is not renamed too leaves listeners waiting on a name that never
                    ' fires.
                    Me.RaisePropertyChanged("_ci")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _dh() As String
            Get
                Return Me._dhField
            End Get
            Set
                ' Strings are compared by reference, not by text. Assigning the same instance
                ' raises nothing, but a separate string with equal text, such as one built by
                ' concatenation, is stored and still raises PropertyChanged.
                If (Object.ReferenceEquals(Me._dhField, value) <> true) Then
                    Me._dhField = value
                    Me.RaisePropertyChanged("_dh")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _m() As String
            Get
                Return Me._mField
            End Get
            Set
                ' ReferenceEquals(Nothing, Nothing) is True, so setting Nothing over Nothing is
                ' ignored. Setting Nothing over any string counts as a change and notifies.
                If (Object.ReferenceEquals(Me._mField, value) <> true) Then
                    Me._mField = value
                    Me.RaisePropertyChanged("_m")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _mi() As Integer
            Get
                Return Me._miField
            End Get
            Set
                ' During deserialization this setter runs on a fresh object that has no
                ' subscribers, so the event it raises reaches no handler.
                If (Me._miField.Equals(value) <> true) Then
                    Me._miField = value
                    Me.RaisePropertyChanged("_mi")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _mo() As String
            Get
                Return Me._moField
            End Get
            Set
                If (Object.ReferenceEquals(Me._moField, value) <> true) Then
                    Me._moField = value
                    Me.RaisePropertyChanged("_mo")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Handlers run synchronously inside the setter, on whichever thread made the assignment,
        ''' and only after the field already holds the new value.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected so that a derived class can raise notifications for its own members through
        ''' the same event.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' A handler that throws propagates out through the property setter after the field has
            ' been assigned, so the object keeps the new value even though the assignment appears
            ' to fail.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Request with pickup and destination data, contact data, location fields, a payment
    ''' identifier and tokens. Every member is optional: an absent element leaves its property at
    ''' the type default. With no Order given, members are written alphabetically, from address
    ''' through tokenSalt.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SetDispatchWebRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/SmartcoopNET"),  _
     System.SerializableAttribute()>  _
    Public Class SetDispatchWebRequest
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Unknown elements in an incoming request land here and are written back when the object
        ''' is serialized again.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField only affects the field-based Serializable path. There, a stream that lacks
        ''' this field leaves it at its default instead of failing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private addressField As String
        
        ''' <summary>
        ''' If the element is absent this stays 0.0, which cannot be told apart from a coordinate
        ''' that was really sent as 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private addressLatitudeField As Double
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private addressLongitudeField As Double
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private addressNumberField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private appTokenField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private appUIDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private cellphoneField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private cityField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private destinyField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private destinyLatitudeField As Double
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private destinyLongitudeField As Double
        
        ''' <summary>
        ''' A Guid-typed member. The setter compares it by value, so assigning a Guid equal to the
        ''' stored one raises nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private formaPgtoWhatsAppIdentifierField As System.Guid
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private localCodeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private neighborhoodField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private passengerField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private phoneField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private stateField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private tokenField As String
        
        ''' <summary>
        ''' Integer-typed here. An absent tokenSalt element leaves it at 0, which looks the same as
        ''' a sent 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private tokenSaltField As Integer
        
        '''<summary>
        '''Campo de memória de dados de extensão do objeto. Esse método é usado normalmente por levar os dados de serialização do objeto com o tempo, 
        '''incluindo para se anexar a tipos adicionais a diferentes versões do objeto.
        '''Por exemplo, a partir da versão 2 do objeto, um campo adicional pode ser adicionado à sua serialização.
        '''O campo armazena os dados do campo para o qual a deserialização de objeto ainda não percebeu a existência.
        '''</summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                ' Setting this to Nothing discards every unknown element held, so the next
                ' serialization writes only the known members.
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Without Order, members are read in alphabetical order. An element that arrives out of
        ''' that order is not bound to its property.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property address() As String
            Get
                Return Me.addressField
            End Get
            Set
                If (Object.ReferenceEquals(Me.addressField, value) <> true) Then
                    Me.addressField = value
                    Me.RaisePropertyChanged("address")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property addressLatitude() As Double
            Get
                Return Me.addressLatitudeField
            End Get
            Set
                ' Double.Equals treats NaN as equal to NaN and 0.0 as equal to -0.0. For example,
                ' with 0.0 stored, setting -0.0 is judged no change, so the field keeps 0.0 and
                ' nothing is raised.
                If (Me.addressLatitudeField.Equals(value) <> true) Then
                    Me.addressLatitudeField = value
                    Me.RaisePropertyChanged("addressLatitude")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property addressLongitude() As Double
            Get
                Return Me.addressLongitudeField
            End Get
            Set
                ' Stored independently of addressLatitude. Setting 12.5 over 0.0 stores the value
                ' and notifies, while setting 12.5 again does nothing.
                If (Me.addressLongitudeField.Equals(value) <> true) Then
                    Me.addressLongitudeField = value
                    Me.RaisePropertyChanged("addressLongitude")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property addressNumber() As String
            Get
                Return Me.addressNumberField
            End Get
            Set
                ' addressNumber is text, not a number, so it is stored exactly as given, with no
                ' parsing or range check.
                If (Object.ReferenceEquals(Me.addressNumberField, value) <> true) Then
                    Me.addressNumberField = value
                    Me.RaisePropertyChanged("addressNumber")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property appToken() As String
            Get
                Return Me.appTokenField
            End Get
            Set
                ' Stored as given. Nothing here trims, checks or masks the value, and it is
                ' serialized like any other member.
                If (Object.ReferenceEquals(Me.appTokenField, value) <> true) Then
                    Me.appTokenField = value
                    Me.RaisePropertyChanged("appToken")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property appUID() As String
            Get
                Return Me.appUIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.appUIDField, value) <> true) Then
                    Me.appUIDField = value
                    Me.RaisePropertyChanged("appUID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property cellphone() As String
            Get
                Return Me.cellphoneField
            End Get
            Set
                If (Object.ReferenceEquals(Me.cellphoneField, value) <> true) Then
                    Me.cellphoneField = value
                    Me.RaisePropertyChanged("cellphone")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property city() As String
            Get
                Return Me.cityField
            End Get
            Set
                If (Object.ReferenceEquals(Me.cityField, value) <> true) Then
                    Me.cityField = value
                    Me.RaisePropertyChanged("city")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property destiny() As String
            Get
                Return Me.destinyField
            End Get
            Set
                If (Object.ReferenceEquals(Me.destinyField, value) <> true) Then
                    Me.destinyField = value
                    Me.RaisePropertyChanged("destiny")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property destinyLatitude() As Double
            Get
                Return Me.destinyLatitudeField
            End Get
            Set
                ' The destination coordinate setters follow the same Double.Equals rule, including
                ' the NaN and signed-zero cases, as the address ones.
                If (Me.destinyLatitudeField.Equals(value) <> true) Then
                    Me.destinyLatitudeField = value
                    Me.RaisePropertyChanged("destinyLatitude")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property destinyLongitude() As Double
            Get
                Return Me.destinyLongitudeField
            End Get
            Set
                If (Me.destinyLongitudeField.Equals(value) <> true) Then
                    Me.destinyLongitudeField = value
                    Me.RaisePropertyChanged("destinyLongitude")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property formaPgtoWhatsAppIdentifier() As System.Guid
            Get
                Return Me.formaPgtoWhatsAppIdentifierField
            End Get
            Set
                ' Guid.Equals compares the full value, so only an assignment that differs in some
                ' part of the Guid raises PropertyChanged.
                If (Me.formaPgtoWhatsAppIdentifierField.Equals(value) <> true) Then
                    Me.formaPgtoWhatsAppIdentifierField = value
                    Me.RaisePropertyChanged("formaPgtoWhatsAppIdentifier")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property localCode() As String
            Get
                Return Me.localCodeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.localCodeField, value) <> true) Then
                    Me.localCodeField = value
                    Me.RaisePropertyChanged("localCode")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property neighborhood() As String
            Get
                Return Me.neighborhoodField
            End Get
            Set
                If (Object.ReferenceEquals(Me.neighborhoodField, value) <> true) Then
                    Me.neighborhoodField = value
                    Me.RaisePropertyChanged("neighborhood")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property passenger() As String
            Get
                Return Me.passengerField
            End Get
            Set
                If (Object.ReferenceEquals(Me.passengerField, value) <> true) Then
                    Me.passengerField = value
                    Me.RaisePropertyChanged("passenger")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property phone() As String
            Get
                Return Me.phoneField
            End Get
            Set
                If (Object.ReferenceEquals(Me.phoneField, value) <> true) Then
                    Me.phoneField = value
                    Me.RaisePropertyChanged("phone")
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
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property token() As String
            Get
                Return Me.tokenField
            End Get
            Set
                If (Object.ReferenceEquals(Me.tokenField, value) <> true) Then
                    Me.tokenField = value
                    Me.RaisePropertyChanged("token")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' tokenSalt is Integer here but String in GetSyroLorDiscountAllowedRequest. Each type belongs
        ''' to its own contract, so one goes out as an xs:int and the other as an xs:string, and
        ''' values are not interchangeable between the two requests.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property tokenSalt() As Integer
            Get
                Return Me.tokenSaltField
            End Get
            Set
                ' Integer comparison: with the default 0 stored, assigning 0 raises nothing, so a
                ' listener cannot tell that 0 was set on purpose.
                If (Me.tokenSaltField.Equals(value) <> true) Then
                    Me.tokenSaltField = value
                    Me.RaisePropertyChanged("tokenSalt")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Each contract class has its own event and raiser. Listeners attached to a request
        ''' therefore never hear changes to a response object.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply to the dispatch request, with a success flag, a return code and a description. All
    ''' three are optional, so a reply without a success element reads as success = False, the same
    ''' as an explicit failure. In that case returnCode and description stay Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SetDispatchWebResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/SmartcoopNET"),  _
     System.SerializableAttribute()>  _
    Public Class SetDispatchWebResponse
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private descriptionField As String
        
        ''' <summary>
        ''' returnCode is carried as a string, so any checks on it are text comparisons rather than
        ''' numeric ones.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private returnCodeField As String
        
        ''' <summary>
        ''' A Boolean defaults to False. A missing element and a false one give the same value after
        ''' deserialization.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private successField As Boolean
        
        '''<summary>
        '''Campo de memória de dados de extensão do objeto. Esse método é usado normalmente por levar os dados de serialização do objeto com o tempo, 
        '''incluindo para se anexar a tipos adicionais a diferentes versões do objeto.
        '''Por exemplo, a partir da versão 2 do objeto, um campo adicional pode ser adicionado à sua serialização.
        '''O campo armazena os dados do campo para o qual a deserialização de objeto ainda não percebeu a existência.
        '''</summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                ' The serializer assigns this on read. Replacing it before sending changes which
                ' unknown elements are written back.
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property description() As String
            Get
                Return Me.descriptionField
            End Get
            Set
                If (Object.ReferenceEquals(Me.descriptionField, value) <> true) Then
                    Me.descriptionField = value
                    Me.RaisePropertyChanged("description")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property returnCode() As String
            Get
                Return Me.returnCodeField
            End Get
            Set
                ' Reference comparison again: a separate string with the same code text still
                ' counts as a change and notifies.
                If (Object.ReferenceEquals(Me.returnCodeField, value) <> true) Then
                    Me.returnCodeField = value
                    Me.RaisePropertyChanged("returnCode")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property success() As Boolean
            Get
                Return Me.successField
            End Get
            Set
                ' A fresh object already holds False, so setting False raises nothing. Only a real
                ' change between True and False notifies.
                If (Me.successField.Equals(value) <> true) Then
                    Me.successField = value
                    Me.RaisePropertyChanged("success")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' The argument is a plain string name, so a listener that filters by name must match the
        ''' property name exactly, including its case.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Request about a discount between an origin and a destination, given as two latitude and
    ''' longitude pairs plus token and tokenSalt strings. The alphabetical write order is
    ''' destinyLatitude, destinyLongitude, originLatitude, originLongitude, token, tokenSalt, so the
    ''' destination coordinates come before the origin ones on the wire.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetSyroLorDiscountAllowedRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/SmartcoopNET"),  _
     System.SerializableAttribute()>  _
    Public Class GetSyroLorDiscountAllowedRequest
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds unmatched elements, as in the other contracts, and is likewise excluded from
        ''' formatter serialization.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private destinyLatitudeField As Double
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private destinyLongitudeField As Double
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private originLatitudeField As Double
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private originLongitudeField As Double
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private tokenField As String
        
        ''' <summary>
        ''' String-typed here. The value is carried as text with no numeric conversion in either
        ''' direction.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private tokenSaltField As String
        
        '''<summary>
        '''Campo de memória de dados de extensão do objeto. Esse método é usado normalmente por levar os dados de serialização do objeto com o tempo, 
        '''incluindo para se anexar a tipos adicionais a diferentes versões do objeto.
        '''Por exemplo, a partir da versão 2 do objeto, um campo adicional pode ser adicionado à sua serialização.
        '''O campo armazena os dados do campo para o qual a deserialização de objeto ainda não percebeu a existência.
        '''</summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property destinyLatitude() As Double
            Get
                Return Me.destinyLatitudeField
            End Get
            Set
                ' No check ties the coordinates together. Setting only destinyLatitude leaves
                ' destinyLongitude at 0.0, and the serializer still writes both.
                If (Me.destinyLatitudeField.Equals(value) <> true) Then
                    Me.destinyLatitudeField = value
                    Me.RaisePropertyChanged("destinyLatitude")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property destinyLongitude() As Double
            Get
                Return Me.destinyLongitudeField
            End Get
            Set
                If (Me.destinyLongitudeField.Equals(value) <> true) Then
                    Me.destinyLongitudeField = value
                    Me.RaisePropertyChanged("destinyLongitude")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property originLatitude() As Double
            Get
                Return Me.originLatitudeField
            End Get
            Set
                ' The origin setters are independent of the destination ones. Values put in the
                ' wrong pair are serialized under the wrong names with nothing to catch it.
                If (Me.originLatitudeField.Equals(value) <> true) Then
                    Me.originLatitudeField = value
                    Me.RaisePropertyChanged("originLatitude")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property originLongitude() As Double
            Get
                Return Me.originLongitudeField
            End Get
            Set
                If (Me.originLongitudeField.Equals(value) <> true) Then
                    Me.originLongitudeField = value
                    Me.RaisePropertyChanged("originLongitude")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property token() As String
            Get
                Return Me.tokenField
            End Get
            Set
                ' Compared by reference, so reassigning a token string rebuilt from the same text
                ' still raises PropertyChanged.
                If (Object.ReferenceEquals(Me.tokenField, value) <> true) Then
                    Me.tokenField = value
                    Me.RaisePropertyChanged("token")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property tokenSalt() As String
            Get
                Return Me.tokenSaltField
            End Get
            Set
                ' Unlike the Integer tokenSalt setter, which compares values, this one compares
                ' references, so equal text held in separate instances notifies.
                If (Object.ReferenceEquals(Me.tokenSaltField, value) <> true) Then
                    Me.tokenSaltField = value
                    Me.RaisePropertyChanged("tokenSalt")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Subscribers get the sender and property name only, so they must read the property again
        ''' to see the new value.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply with discountAllowed and success flags, a returnCode, a description, and an
    ''' AreaInfoResult for each of the origin and the destination. Both flags are optional and
    ''' default to False, so a reply without discountAllowed reads as no discount allowed.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetSyroLorDiscountAllowedRequestResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/SmartcoopNET"),  _
     System.SerializableAttribute()>  _
    Public Class GetSyroLorDiscountAllowedRequestResponse
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private descriptionField As String
        
        ''' <summary>
        ''' A nested contract object. If the element is absent or nil this stays Nothing, so callers
        ''' must check it before reading its members.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private destinyAreaInfoResultField As AreaInfoResult
        
        ''' <summary>
        ''' Stored apart from successField. The code sets no relation between the two flags, so each
        ''' one has to be read on its own.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private discountAllowedField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private originAreaInfoResultField As AreaInfoResult
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private returnCodeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private successField As Boolean
        
        '''<summary>
        '''Campo de memória de dados de extensão do objeto. Esse método é usado normalmente por levar os dados de serialização do objeto com o tempo, 
        '''incluindo para se anexar a tipos adicionais a diferentes versões do objeto.
        '''Por exemplo, a partir da versão 2 do objeto, um campo adicional pode ser adicionado à sua serialização.
        '''O campo armazena os dados do campo para o qual a deserialização de objeto ainda não percebeu a existência.
        '''</summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property description() As String
            Get
                Return Me.descriptionField
            End Get
            Set
                If (Object.ReferenceEquals(Me.descriptionField, value) <> true) Then
                    Me.descriptionField = value
                    Me.RaisePropertyChanged("description")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property destinyAreaInfoResult() As AreaInfoResult
            Get
                Return Me.destinyAreaInfoResultField
            End Get
            Set
                ' Compared by reference: assigning a different AreaInfoResult with the same
                ' contents still notifies, while changes made inside the current instance raise
                ' nothing here.
                If (Object.ReferenceEquals(Me.destinyAreaInfoResultField, value) <> true) Then
                    Me.destinyAreaInfoResultField = value
                    Me.RaisePropertyChanged("destinyAreaInfoResult")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property discountAllowed() As Boolean
            Get
                Return Me.discountAllowedField
            End Get
            Set
                ' Value comparison on a Boolean, so only a flip between True and False reaches
                ' listeners.
                If (Me.discountAllowedField.Equals(value) <> true) Then
                    Me.discountAllowedField = value
                    Me.RaisePropertyChanged("discountAllowed")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property originAreaInfoResult() As AreaInfoResult
            Get
                Return Me.originAreaInfoResultField
            End Get
            Set
                ' Replacing the origin result leaves destinyAreaInfoResult untouched. Both hold
                ' references, so assigning one instance to both properties, or to two responses,
                ' shares it.
                If (Object.ReferenceEquals(Me.originAreaInfoResultField, value) <> true) Then
                    Me.originAreaInfoResultField = value
                    Me.RaisePropertyChanged("originAreaInfoResult")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property returnCode() As String
            Get
                Return Me.returnCodeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.returnCodeField, value) <> true) Then
                    Me.returnCodeField = value
                    Me.RaisePropertyChanged("returnCode")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property success() As Boolean
            Get
                Return Me.successField
            End Get
            Set
                ' Independent of discountAllowed. Setting success never changes or resets the
                ' discount flag.
                If (Me.successField.Equals(value) <> true) Then
                    Me.successField = value
                    Me.RaisePropertyChanged("success")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Same raiser as the other classes. A throwing handler leaves the new value stored, and
        ''' the exception propagates out of the setter that called it.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
