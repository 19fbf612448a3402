' Defines the message shapes for a service call that returns a list of payment-form entries. The
' request carries only the two strings token and tokenSalt, and the response carries a status made
' of success, returnCode and description, plus an array of FormaPgtoWhatsApp items in value. All
' three classes follow the same pattern. Each data-member setter stores the new value only when it
' differs from the old one, and then raises PropertyChanged with the member's wire name. Each
' class also keeps members it does not recognise in ExtensionData, so that they survive a
' read-then-write round trip.
Option Strict On
Option Explicit On


Namespace syroLor.Service
    
    ''' <summary>
    ''' The data contract name and namespace are set explicitly, so the wire name stays fixed even
    ''' if the VB class is renamed, and it must match what the service expects.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetSmartbotFormaPgtoListRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/SmartcoopNET"),  _
     System.SerializableAttribute()>  _
    Public Class GetSmartbotFormaPgtoListRequest
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized keeps this field out of binary serialization, while the data contract
        ''' serializer reaches the stored extension data through the ExtensionData property.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets binary deserialization accept a stream that lacks this field, and the
        ''' field is then left as Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private tokenField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private tokenSaltField As String
        
        ''' <summary>
        ''' ExtensionData holds members that arrived on the wire without a matching property, and
        ''' they are written back out when the object is serialized again. Its setter raises no
        ''' change notification.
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
        ''' DataMember has no Name here, so the property name itself, lowercase "token", is the wire
        ''' name. Renaming the property would stop it matching the incoming and outgoing data.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property token() As String
            Get
                Return Me.tokenField
            End Get
            Set
                ' Strings are compared by reference, so the event also fires when the value is
                ' replaced by a different string instance holding the same text. Assigning the
                ' very same instance again leaves the field alone and raises nothing.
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
                If (Object.ReferenceEquals(Me.tokenSaltField, value) <> true) Then
                    Me.tokenSaltField = value
                    Me.RaisePropertyChanged("tokenSalt")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' The event's backing delegate is copied to a local first, so a handler detached between
        ''' the check and the call cannot turn into a null invocation. Nothing happens if no handler
        ''' is attached.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' The response carries the call's outcome in success, returnCode and description, and the
    ''' returned entries in value.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetSmartbotFormaPgtoListResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/SmartcoopNET"),  _
     System.SerializableAttribute()>  _
    Public Class GetSmartbotFormaPgtoListResponse
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private descriptionField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private returnCodeField As String
        
        ''' <summary>
        ''' As a Boolean, success defaults to False when the member is missing from the data.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private successField As Boolean
        
        ''' <summary>
        ''' When the member is absent, value stays Nothing, which is different from an empty array,
        ''' so readers should test for both cases.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private valueField() As FormaPgtoWhatsApp
        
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
                ' Booleans are compared by value. With success currently False, assigning False
                ' does nothing, while assigning True stores it and raises "success".
                If (Me.successField.Equals(value) <> true) Then
                    Me.successField = value
                    Me.RaisePropertyChanged("success")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property value() As FormaPgtoWhatsApp()
            Get
                Return Me.valueField
            End Get
            Set
                ' Only assigning a different array counts as a change. Replacing or editing
                ' elements inside the current array raises no event.
                If (Object.ReferenceEquals(Me.valueField, value) <> true) Then
                    Me.valueField = value
                    Me.RaisePropertyChanged("value")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' One payment-form entry as delivered inside the response's value array, with text fields, a
    ''' Guid identifier and two integers, OffType and Order.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="FormaPgtoWhatsApp", [Namespace]:="http://schemas.datacontract.org/2004/07/SmartcoopNET"),  _
     System.SerializableAttribute()>  _
    Public Class FormaPgtoWhatsApp
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AbrevField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ApplicationNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DescriptionField As String
        
        ''' <summary>
        ''' Identifier is a Guid value type, so it is never Nothing. When the member is absent it
        ''' simply keeps the Guid default.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IdentifierField As System.Guid
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private OffTypeField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private OrderField As Integer
        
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
        Public Property Abrev() As String
            Get
                Return Me.AbrevField
            End Get
            Set
                If (Object.ReferenceEquals(Me.AbrevField, value) <> true) Then
                    Me.AbrevField = value
                    Me.RaisePropertyChanged("Abrev")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ApplicationName() As String
            Get
                Return Me.ApplicationNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ApplicationNameField, value) <> true) Then
                    Me.ApplicationNameField = value
                    Me.RaisePropertyChanged("ApplicationName")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The wire name here is "Description" with a capital D, which is a separate name from the
        ''' response's lowercase "description".
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Description() As String
            Get
                Return Me.DescriptionField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DescriptionField, value) <> true) Then
                    Me.DescriptionField = value
                    Me.RaisePropertyChanged("Description")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Identifier() As System.Guid
            Get
                Return Me.IdentifierField
            End Get
            Set
                If (Me.IdentifierField.Equals(value) <> true) Then
                    Me.IdentifierField = value
                    Me.RaisePropertyChanged("Identifier")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property OffType() As Integer
            Get
                Return Me.OffTypeField
            End Get
            Set
                ' Integers are compared by value. For example, if OffType is 2, assigning 2 does
                ' nothing, and assigning 4 stores it and raises "OffType".
                If (Me.OffTypeField.Equals(value) <> true) Then
                    Me.OffTypeField = value
                    Me.RaisePropertyChanged("OffType")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Order() As Integer
            Get
                Return Me.OrderField
            End Get
            Set
                ' Order defaults to 0 when absent. Setting it from 3 to 3 does nothing, while
                ' setting it from 3 to 5 stores 5 and raises "Order".
                If (Me.OrderField.Equals(value) <> true) Then
                    Me.OrderField = value
                    Me.RaisePropertyChanged("Order")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Each class declares its own event and raiser, so a subscriber attached to the response
        ''' is not told about changes inside the FormaPgtoWhatsApp items in its array.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
End Namespace
