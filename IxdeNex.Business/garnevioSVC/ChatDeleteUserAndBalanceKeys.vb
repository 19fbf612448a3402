' Defines the message shapes that a chat-send operation, a user-delete operation and a
' balance-keys lookup exchange with a service in the SSWCFGarnevio data-contract namespace. Every
' class is a plain property bag: DataContractSerializer fills it from the incoming XML or reads it
' to build the outgoing XML, and no class calls another except GetBalanceKeysResult, which carries
' an RSKeyValues list. All of them follow one pattern. Each public property wraps a private field,
' each setter raises PropertyChanged only when the stored value changes, and ExtensionData holds
' any XML members the class does not declare, so they survive a read-then-write round trip. Option
' Strict bans implicit narrowing conversions and late binding in this file.
Option Strict On
Option Explicit On


Namespace garnevioSVC
    
    ''' <summary>
    ''' Request body for the chat send call. None of the DataMember attributes set Order or
    ''' IsRequired, so DataContractSerializer writes the members in alphabetical order by property
    ''' name. When an element is absent on read, its field keeps its default value: Nothing for a
    ''' String, 0 for an Integer. The shared Namespace string and the Name argument have to match
    ''' the service's contract exactly, or the XML elements will not bind to this type.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SendMessageChatAPIRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/SSWCFGarnevio"),  _
     System.SerializableAttribute()>  _
    Public Class SendMessageChatAPIRequest
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Keeps elements the receiver sent but this class does not declare. NonSerialized leaves
        ''' it out of [Serializable]-style binary serialization, so only the data-contract path
        ''' carries unknown members.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets [Serializable]-style deserialization accept an older stream that
        ''' lacks this field and leave it Nothing. The same holds for every OptionalField member in
        ''' the file.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private cellphoneField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private chatApiInstanceField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private chatApiTokenField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private codGarnevioField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private messageField As String
        
        ''' <summary>
        ''' Integer rather than Boolean, so any value the service sends passes through unchanged. An
        ''' absent element leaves 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private monitoringSmartBotField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private tokenField As String
        
        ''' <summary>
        ''' Also an Integer, with 0 when the element is missing. Its setter uses value equality,
        ''' like monitoringSmartBot.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private useWhatsAppActiveField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private zApiInstanceField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private zApiTokenField As String
        
        ''' <summary>
        ''' Browsable(False) hides this member from property grids. The serializer reads and writes
        ''' it through the IExtensibleDataObject interface.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                ' Unlike the data properties, this setter neither compares the old and new values
                ' nor raises PropertyChanged.
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property cellphone() As String
            Get
                Return Me.cellphoneField
            End Get
            Set
                ' Strings are compared by reference, not by text. A new string instance with the
                ' same characters, for example one built at runtime from "555" & "1234" when the
                ' field already holds "5551234", still counts as a change: it is stored and raises
                ' the event. Assigning the very same instance, or Nothing over Nothing, does
                ' neither.
                If (Object.ReferenceEquals(Me.cellphoneField, value) <> true) Then
                    Me.cellphoneField = value
                    Me.RaisePropertyChanged("cellphone")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property chatApiInstance() As String
            Get
                Return Me.chatApiInstanceField
            End Get
            Set
                If (Object.ReferenceEquals(Me.chatApiInstanceField, value) <> true) Then
                    Me.chatApiInstanceField = value
                    Me.RaisePropertyChanged("chatApiInstance")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property chatApiToken() As String
            Get
                Return Me.chatApiTokenField
            End Get
            Set
                If (Object.ReferenceEquals(Me.chatApiTokenField, value) <> true) Then
                    Me.chatApiTokenField = value
                    Me.RaisePropertyChanged("chatApiToken")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property codGarnevio() As String
            Get
                Return Me.codGarnevioField
            End Get
            Set
                If (Object.ReferenceEquals(Me.codGarnevioField, value) <> true) Then
                    Me.codGarnevioField = value
                    Me.RaisePropertyChanged("codGarnevio")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property message() As String
            Get
                Return Me.messageField
            End Get
            Set
                If (Object.ReferenceEquals(Me.messageField, value) <> true) Then
                    Me.messageField = value
                    Me.RaisePropertyChanged("message")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property monitoringSmartBot() As Integer
            Get
                Return Me.monitoringSmartBotField
            End Get
            Set
                ' Value types use Equals, so two equal integers count as no change. Setting 2,
                ' then 2 again, raises PropertyChanged once.
                If (Me.monitoringSmartBotField.Equals(value) <> true) Then
                    Me.monitoringSmartBotField = value
                    Me.RaisePropertyChanged("monitoringSmartBot")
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
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property useWhatsAppActive() As Integer
            Get
                Return Me.useWhatsAppActiveField
            End Get
            Set
                If (Me.useWhatsAppActiveField.Equals(value) <> true) Then
                    Me.useWhatsAppActiveField = value
                    Me.RaisePropertyChanged("useWhatsAppActive")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property zApiInstance() As String
            Get
                Return Me.zApiInstanceField
            End Get
            Set
                If (Object.ReferenceEquals(Me.zApiInstanceField, value) <> true) Then
                    Me.zApiInstanceField = value
                    Me.RaisePropertyChanged("zApiInstance")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property zApiToken() As String
            Get
                Return Me.zApiTokenField
            End Get
            Set
                If (Object.ReferenceEquals(Me.zApiTokenField, value) <> true) Then
                    Me.zApiTokenField = value
                    Me.RaisePropertyChanged("zApiToken")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Listeners are notified after a field has already been updated, so a handler that reads
        ''' the property sees the new value.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Callers pass the property's name as a literal. Renaming a property without updating its
        ''' string leaves listeners watching a name that never fires. In VB, RaiseEvent does nothing
        ''' when no handler is attached.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply to the chat send call. It carries two strings and no status code, so callers have to
    ''' interpret the text themselves. Both members are Nothing when the reply omits them.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SendMessageChatAPIResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/SSWCFGarnevio"),  _
     System.SerializableAttribute()>  _
    Public Class SendMessageChatAPIResponse
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Written as the chatAPILogResponse element. Because DataMember sets no Name, the element
        ''' name is the property name and is case-sensitive.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private chatAPILogResponseField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private returnValueField As String
        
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
        Public Property chatAPILogResponse() As String
            Get
                Return Me.chatAPILogResponseField
            End Get
            Set
                ' Same reference test as the request's string setters: an equal but distinct
                ' string still replaces the field and raises the event.
                If (Object.ReferenceEquals(Me.chatAPILogResponseField, value) <> true) Then
                    Me.chatAPILogResponseField = value
                    Me.RaisePropertyChanged("chatAPILogResponse")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property returnValue() As String
            Get
                Return Me.returnValueField
            End Get
            Set
                If (Object.ReferenceEquals(Me.returnValueField, value) <> true) Then
                    Me.returnValueField = value
                    Me.RaisePropertyChanged("returnValue")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Request body for the user-delete call. It holds two strings, cpf and token, and serializes
    ''' them in that alphabetical order. Either one is sent as an empty, nil-marked element when it
    ''' is left Nothing.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="DeleteUserRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/SSWCFGarnevio"),  _
     System.SerializableAttribute()>  _
    Public Class DeleteUserRequest
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Stored as received; nothing here trims, validates or formats the value before it is
        ''' sent.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private cpfField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private tokenField As String
        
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
        Public Property cpf() As String
            Get
                Return Me.cpfField
            End Get
            Set
                ' Reference comparison again, so reassigning a freshly built equal string still
                ' raises PropertyChanged("cpf").
                If (Object.ReferenceEquals(Me.cpfField, value) <> true) Then
                    Me.cpfField = value
                    Me.RaisePropertyChanged("cpf")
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
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply to the user-delete call. Its members are named Code and Result with capital letters.
    ''' The XML elements must therefore be Code and Result, and lowercase code/result elements would
    ''' land in ExtensionData instead of these fields.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="DeleteUserResult", [Namespace]:="http://schemas.datacontract.org/2004/07/SSWCFGarnevio"),  _
     System.SerializableAttribute()>  _
    Public Class DeleteUserResult
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Stays 0 when the reply omits Code, so a caller cannot tell a missing element from a sent
        ''' zero.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CodeField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ResultField As String
        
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
        Public Property Code() As Integer
            Get
                Return Me.CodeField
            End Get
            Set
                ' Integer equality here, so repeating the same code raises no second notification.
                If (Me.CodeField.Equals(value) <> true) Then
                    Me.CodeField = value
                    Me.RaisePropertyChanged("Code")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Result() As String
            Get
                Return Me.ResultField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ResultField, value) <> true) Then
                    Me.ResultField = value
                    Me.RaisePropertyChanged("Result")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Request body for the balance-keys lookup. It mixes strings with a Boolean and a Guid. The
    ''' value-type members never hold Nothing: when unset they serialize their defaults, so the
    ''' service always receives some value for them.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetBalanceKeysRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/SSWCFGarnevio"),  _
     System.SerializableAttribute()>  _
    Public Class GetBalanceKeysRequest
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private codGarnevioField As String
        
        ''' <summary>
        ''' Defaults to False when the caller never sets it. The setter raises an event only when
        ''' the flag actually flips.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private fromLocalProviderField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private keyTypeTagField As String
        
        ''' <summary>
        ''' Guid is a value type, so this member is always written, even when the caller never
        ''' assigned one.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private providerIdentifierField As System.Guid
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private tokenField As String
        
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
        Public Property codGarnevio() As String
            Get
                Return Me.codGarnevioField
            End Get
            Set
                If (Object.ReferenceEquals(Me.codGarnevioField, value) <> true) Then
                    Me.codGarnevioField = value
                    Me.RaisePropertyChanged("codGarnevio")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property fromLocalProvider() As Boolean
            Get
                Return Me.fromLocalProviderField
            End Get
            Set
                ' Boolean Equals: setting True twice raises PropertyChanged once.
                If (Me.fromLocalProviderField.Equals(value) <> true) Then
                    Me.fromLocalProviderField = value
                    Me.RaisePropertyChanged("fromLocalProvider")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property keyTypeTag() As String
            Get
                Return Me.keyTypeTagField
            End Get
            Set
                If (Object.ReferenceEquals(Me.keyTypeTagField, value) <> true) Then
                    Me.keyTypeTagField = value
                    Me.RaisePropertyChanged("keyTypeTag")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property providerIdentifier() As System.Guid
            Get
                Return Me.providerIdentifierField
            End Get
            Set
                ' Guids compare by their value through Equals, so assigning a separately parsed
                ' copy of the same identifier is not treated as a change.
                If (Me.providerIdentifierField.Equals(value) <> true) Then
                    Me.providerIdentifierField = value
                    Me.RaisePropertyChanged("providerIdentifier")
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
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply to the balance-keys lookup. Its members are lowercase code and result, unlike
    ''' DeleteUserResult's Code and Result, so the two result types bind to differently named XML
    ''' elements even though they look alike. The keys themselves arrive in keyValues.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetBalanceKeysResult", [Namespace]:="http://schemas.datacontract.org/2004/07/SSWCFGarnevio"),  _
     System.SerializableAttribute()>  _
    Public Class GetBalanceKeysResult
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Defaults to 0 when the element is missing from the reply.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private codeField As Integer
        
        ''' <summary>
        ''' Nothing when the reply omits the element. Callers should check for Nothing before
        ''' iterating.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private keyValuesField As RSKeyValues
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private resultField As String
        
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
        Public Property code() As Integer
            Get
                Return Me.codeField
            End Get
            Set
                If (Me.codeField.Equals(value) <> true) Then
                    Me.codeField = value
                    Me.RaisePropertyChanged("code")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property keyValues() As RSKeyValues
            Get
                Return Me.keyValuesField
            End Get
            Set
                ' Only replacing the whole list object raises PropertyChanged. Adding, removing or
                ' editing items in the list already held here raises nothing.
                If (Object.ReferenceEquals(Me.keyValuesField, value) <> true) Then
                    Me.keyValuesField = value
                    Me.RaisePropertyChanged("keyValues")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property result() As String
            Get
                Return Me.resultField
            End Get
            Set
                ' Reference comparison, as in the other string setters.
                If (Object.ReferenceEquals(Me.resultField, value) <> true) Then
                    Me.resultField = value
                    Me.RaisePropertyChanged("result")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Collection contract: DataContractSerializer writes this list as an RSKeyValues element whose
    ''' children are each named RSKeyValue. ItemName has to match the service's element name, or the
    ''' items will not be read. The type gains no members of its own; it exists so the list gets
    ''' this contract name and item name.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.CollectionDataContractAttribute(Name:="RSKeyValues", [Namespace]:="http://schemas.datacontract.org/2004/07/SSWCFGarnevio", ItemName:="RSKeyValue"),  _
     System.SerializableAttribute()>  _
    Public Class RSKeyValues
        Inherits System.Collections.Generic.List(Of RSKeyValue)
    End Class
End Namespace
