' Holds the data contracts a WCF client exchanges with the service. There are three request shapes
' (SaveLoginIMEIRequest, ResetPasswordIMEIRequest, ConnectLoginIMEIRequest) and four result
' shapes, each carrying an integer Code and a string Result. A caller fills a request's
' properties, and the serializer writes each DataMember under its property name inside the
' contract's Name and Namespace. The reply is read back into the matching result type through the
' same property setters. Every class stores unrecognised incoming elements in ExtensionData so
' they survive a read-then-write round trip, and raises PropertyChanged from a setter only when it
' sees a change.
Namespace garnevioSVC
    
    ''' <summary>
    ''' The serializer matches on the DataContract Name and Namespace, not on the VB class name.
    ''' Renaming the class is harmless, but editing either attribute value stops the service's
    ''' element from binding here. DebuggerStepThrough makes the debugger step over these members.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="DriverRegistrationResult", [Namespace]:="http://schemas.datacontract.org/2004/07/SSWCFGarnevio"),  _
     System.SerializableAttribute()>  _
    Public Class DriverRegistrationResult
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized keeps this out of the SerializableAttribute (binary/SOAP formatter) path.
        ''' The data-contract serializer fills it instead through the ExtensionData property, whose
        ''' getter and setter only read and write this field.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets a formatter-serialized stream that lacks this field still
        ''' deserialize, leaving the Integer at its default of 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CodeField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ResultField As String
        
        ''' <summary>
        ''' Receives any elements in an incoming message that this contract does not declare, and
        ''' writes them back out when the same object is serialized again. Setting it to Nothing
        ''' drops that data on the next send. Unlike the other setters, it raises no change
        ''' notification.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Carries no Name argument, so the element is written as "Code" with a capital C. That
        ''' differs from the lowercase "code" string member on SaveLoginIMEIRequest, and the two are
        ''' separate elements on the wire.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Code() As Integer
            Get
                Return Me.CodeField
            End Get
            Set
                ' Integer.Equals compares by value, so assigning 7 when the field already holds 7
                ' raises nothing. On a fresh object the field starts at 0, so a first assignment
                ' of 0 is also silent.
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
                ' ReferenceEquals compares string identity, not text. Assigning a second String
                ' instance holding the same characters as the stored one still raises "Result".
                ' Assigning Nothing when the field is already Nothing does not.
                If (Object.ReferenceEquals(Me.ResultField, value) <> true) Then
                    Me.ResultField = value
                    Me.RaisePropertyChanged("Result")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The event's implicit backing field, PropertyChangedEvent, is what RaisePropertyChanged
        ''' reads. It stays Nothing until someone adds a handler, so setters called while the
        ''' serializer reads a reply normally notify no one.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Copying the delegate into a local before the null test means a handler removed on
            ' another thread between the test and the call cannot leave the code invoking Nothing.
            Dim handler As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (handler) Is Nothing) Then
                ' The name passed is the literal the setter supplies. Renaming a property without
                ' updating its string makes bound listeners refresh the wrong name.
                handler(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' The largest request. It declares thirteen data members besides ExtensionData, one string or
    ''' integer each, and none has an explicit Order. The serializer therefore writes them in
    ''' ordinal name order, which matches the declaration order here (codGarnevio sorts before code
    ''' because "G" precedes "e").
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SaveLoginIMEIRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/SSWCFGarnevio"),  _
     System.SerializableAttribute()>  _
    Public Class SaveLoginIMEIRequest
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Without EmitDefaultValue set to False on its DataMember, an unset appID is still sent,
        ''' as 0. Unset string members are likewise sent as nil elements rather than omitted.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private appIDField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private cellphoneField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private codGarnevioField As String
        
        ''' <summary>
        ''' A string here, whereas the result types expose an Integer named Code. The two share no
        ''' storage or meaning in this code.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private codeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private cpfField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private emailField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private imeiField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private loginField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private nameField As String
        
        ''' <summary>
        ''' Stores and sends exactly the string assigned. Nothing in this class derives it from
        ''' passwordSalt or relates the two, so any pairing between them is up to the caller and the
        ''' service.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private passwordField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private passwordSaltField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private tituloField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private tokenField As String
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same pattern as Code on the result types: the value comparison suppresses the event for
        ''' an unchanged Integer, and the wire element name is the property name "appID".
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property appID() As Integer
            Get
                Return Me.appIDField
            End Get
            Set
                If (Me.appIDField.Equals(value) <> true) Then
                    Me.appIDField = value
                    Me.RaisePropertyChanged("appID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property cellphone() As String
            Get
                Return Me.cellphoneField
            End Get
            Set
                ' Each string setter in this class follows this shape. Identity check, store, then
                ' raise with the property's own name, so a listener sees the new value already in
                ' place when the event fires.
                If (Object.ReferenceEquals(Me.cellphoneField, value) <> true) Then
                    Me.cellphoneField = value
                    Me.RaisePropertyChanged("cellphone")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property codGarnevio() As String
            Get
                Return Me.codGarnevioField
            End Get
            Set
                ' The wire name "codGarnevio" comes from the property name. Changing the
                ' property's spelling changes the element the service receives unless a Name
                ' argument is added to DataMember.
                If (Object.ReferenceEquals(Me.codGarnevioField, value) <> true) Then
                    Me.codGarnevioField = value
                    Me.RaisePropertyChanged("codGarnevio")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property code() As String
            Get
                Return Me.codeField
            End Get
            Set
                ' Because the comparison is by reference, building the same code text twice (for
                ' example from two separate concatenations) and assigning both raises "code"
                ' twice.
                If (Object.ReferenceEquals(Me.codeField, value) <> true) Then
                    Me.codeField = value
                    Me.RaisePropertyChanged("code")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property cpf() As String
            Get
                Return Me.cpfField
            End Get
            Set
                ' The cpf property on the other two request types has the same name and type, so a
                ' caller can copy the value across without conversion.
                If (Object.ReferenceEquals(Me.cpfField, value) <> true) Then
                    Me.cpfField = value
                    Me.RaisePropertyChanged("cpf")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property email() As String
            Get
                Return Me.emailField
            End Get
            Set
                If (Object.ReferenceEquals(Me.emailField, value) <> true) Then
                    Me.emailField = value
                    Me.RaisePropertyChanged("email")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property imei() As String
            Get
                Return Me.imeiField
            End Get
            Set
                ' The value is kept exactly as given. No trimming, length check or format check
                ' happens before it is stored or sent.
                If (Object.ReferenceEquals(Me.imeiField, value) <> true) Then
                    Me.imeiField = value
                    Me.RaisePropertyChanged("imei")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property login() As String
            Get
                Return Me.loginField
            End Get
            Set
                ' Stored independently of email, cpf and cellphone. The class imposes no rule that
                ' one of them must be set.
                If (Object.ReferenceEquals(Me.loginField, value) <> true) Then
                    Me.loginField = value
                    Me.RaisePropertyChanged("login")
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
        Public Property password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                ' Raises "password" with the property name only, never the value, so listeners
                ' must read the property themselves to see it.
                If (Object.ReferenceEquals(Me.passwordField, value) <> true) Then
                    Me.passwordField = value
                    Me.RaisePropertyChanged("password")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property passwordSalt() As String
            Get
                Return Me.passwordSaltField
            End Get
            Set
                If (Object.ReferenceEquals(Me.passwordSaltField, value) <> true) Then
                    Me.passwordSaltField = value
                    Me.RaisePropertyChanged("passwordSalt")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property titulo() As String
            Get
                Return Me.tituloField
            End Get
            Set
                ' Like the others, titulo keeps its lowercase property name as the element name,
                ' and that spelling is what the service contract must expect.
                If (Object.ReferenceEquals(Me.tituloField, value) <> true) Then
                    Me.tituloField = value
                    Me.RaisePropertyChanged("titulo")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property token() As String
            Get
                Return Me.tokenField
            End Get
            Set
                ' The last member in name order, so it is the final element the serializer writes
                ' for this request.
                If (Object.ReferenceEquals(Me.tokenField, value) <> true) Then
                    Me.tokenField = value
                    Me.RaisePropertyChanged("token")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The same event pattern is repeated per class rather than inherited, since every contract
        ''' here derives directly from Object.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected rather than Private, so a subclass can raise notifications for members it
        ''' adds. The classes are not NotInheritable.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim handler As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (handler) Is Nothing) Then
                handler(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' The same shape as DriverRegistrationResult but under a different contract Name. The
    ''' serializer will not accept one in place of the other, even though their members match
    ''' exactly.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SaveLoginIMEIResult", [Namespace]:="http://schemas.datacontract.org/2004/07/SSWCFGarnevio"),  _
     System.SerializableAttribute()>  _
    Public Class SaveLoginIMEIResult
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Defaults to 0 whenever the reply omits the Code element. A caller cannot tell "sent as
        ''' 0" apart from "absent" by reading this field alone.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CodeField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ResultField As String
        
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
                ' A reply that deserializes Code as 0 leaves the field equal to its default, so
                ' the setter takes the no-change branch and stores nothing new.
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
                ' When Result is missing from a reply, the field keeps its default of Nothing, and
                ' callers reading it must allow for that.
                If (Object.ReferenceEquals(Me.ResultField, value) <> true) Then
                    Me.ResultField = value
                    Me.RaisePropertyChanged("Result")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim handler As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (handler) Is Nothing) Then
                handler(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' The smallest request, with only cpf and token as data members. Everything else the service
    ''' may need has to reach it through those two values or through ExtensionData.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ResetPasswordIMEIRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/SSWCFGarnevio"),  _
     System.SerializableAttribute()>  _
    Public Class ResetPasswordIMEIRequest
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField matters only for the formatter path. The data-contract serializer ignores
        ''' it and follows the DataMember on the property instead.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private cpfField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private tokenField As String
        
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
                ' The setter raises "cpf", matching the property name exactly, as the other cpf
                ' properties in this namespace do.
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
                ' A reference comparison again: assigning a string with the same text from a
                ' different source still counts as a change.
                If (Object.ReferenceEquals(Me.tokenField, value) <> true) Then
                    Me.tokenField = value
                    Me.RaisePropertyChanged("token")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim handler As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (handler) Is Nothing) Then
                handler(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Same Code and Result layout as the other result types. Only the contract Name distinguishes
    ''' it on the wire.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ResetPasswordIMEIResult", [Namespace]:="http://schemas.datacontract.org/2004/07/SSWCFGarnevio"),  _
     System.SerializableAttribute()>  _
    Public Class ResetPasswordIMEIResult
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CodeField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ResultField As String
        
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
                ' Value comparison on Integer. For example, a Code that goes 0, 3, 3, 0 raises on
                ' the second and fourth assignments only.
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
                ' Assigning String.Empty over Nothing raises, because the two are different
                ' references. Assigning the same Empty instance again does not.
                If (Object.ReferenceEquals(Me.ResultField, value) <> true) Then
                    Me.ResultField = value
                    Me.RaisePropertyChanged("Result")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim handler As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (handler) Is Nothing) Then
                handler(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Its four members (appID, cpf, imei, token) are declared with the same names and types on
    ''' SaveLoginIMEIRequest. Values can be carried over directly, but the two contracts remain
    ''' distinct types to the serializer.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ConnectLoginIMEIRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/SSWCFGarnevio"),  _
     System.SerializableAttribute()>  _
    Public Class ConnectLoginIMEIRequest
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Default 0 when never assigned, and sent as 0, because the DataMember does not suppress
        ''' default values.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private appIDField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private cpfField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private imeiField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private tokenField As String
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property appID() As Integer
            Get
                Return Me.appIDField
            End Get
            Set
                ' The Equals call is on the current field value, so it works even when the field
                ' holds 0. Integer cannot be Nothing, so there is no null case here.
                If (Me.appIDField.Equals(value) <> true) Then
                    Me.appIDField = value
                    Me.RaisePropertyChanged("appID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property cpf() As String
            Get
                Return Me.cpfField
            End Get
            Set
                If (Object.ReferenceEquals(Me.cpfField, value) <> true) Then
                    Me.cpfField = value
                    Me.RaisePropertyChanged("cpf")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property imei() As String
            Get
                Return Me.imeiField
            End Get
            Set
                ' Setting imei to Nothing after a real value raises "imei", because the references
                ' differ. The serializer then writes a nil element for it.
                If (Object.ReferenceEquals(Me.imeiField, value) <> true) Then
                    Me.imeiField = value
                    Me.RaisePropertyChanged("imei")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property token() As String
            Get
                Return Me.tokenField
            End Get
            Set
                ' Stores and sends the token exactly as given. This class never generates or
                ' checks it.
                If (Object.ReferenceEquals(Me.tokenField, value) <> true) Then
                    Me.tokenField = value
                    Me.RaisePropertyChanged("token")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim handler As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (handler) Is Nothing) Then
                handler(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' The last result contract, with the same members as the other three. Its distinct Name is
    ''' what keeps it from being swapped with them during deserialization.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ConnectLoginIMEIResult", [Namespace]:="http://schemas.datacontract.org/2004/07/SSWCFGarnevio"),  _
     System.SerializableAttribute()>  _
    Public Class ConnectLoginIMEIResult
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CodeField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ResultField As String
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                ' The incoming unknown-element store is kept per instance. Reusing one result
                ' object for a later reply replaces it with that reply's extension data.
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Code() As Integer
            Get
                Return Me.CodeField
            End Get
            Set
                ' Value equality on Integer, so repeated replies with the same Code leave a bound
                ' view untouched.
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
                ' Reference equality, so each freshly deserialized Result string normally counts
                ' as a change and raises "Result" if a handler is attached.
                If (Object.ReferenceEquals(Me.ResultField, value) <> true) Then
                    Me.ResultField = value
                    Me.RaisePropertyChanged("Result")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Reading the implicit event field once into a local keeps the test and the call
            ' consistent, even if handlers are added or removed concurrently.
            Dim handler As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (handler) Is Nothing) Then
                ' Handlers run synchronously on the thread that called the setter, before the
                ' setter returns.
                handler(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
End Namespace
