' Holds one response of the data contract RespAvail: a Request_ID string and an array of
' DriverInfo entries, serialized by DataContractSerializer under the declared namespace and also
' marked for binary serialization. Members that arrive but are not declared here are kept in
' ExtensionData, so sending the same object back passes them along. Each setter raises
' PropertyChanged only when it receives a different object reference.
Option Strict On
Option Explicit On


Namespace TXONSMS
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="RespAvail", [Namespace]:="http://schemas.datacontract.org/2004/07/SmartDispatch"),  _
     System.SerializableAttribute()>  _
    Public Class RespAvail
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized keeps this out of binary serialization; DataContractSerializer reaches it
        ''' only through the ExtensionData property.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets binary deserialization accept data that lacks this field and leave it
        ''' Nothing; Request_IDField below is marked the same way.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DriversField() As IxdeNex.Business.TXONSMS.DriverInfo
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Request_IDField As String
        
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
        Public Property Drivers() As IxdeNex.Business.TXONSMS.DriverInfo()
            Get
                Return Me.DriversField
            End Get
            Set
                ' This compares references. Assigning the same array instance raises nothing, and
                ' assigning a new array with equal elements raises the event. Changing elements
                ' inside the current array never raises it.
                If (Object.ReferenceEquals(Me.DriversField, value) <> true) Then
                    Me.DriversField = value
                    Me.RaisePropertyChanged("Drivers")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Request_ID() As String
            Get
                Return Me.Request_IDField
            End Get
            Set
                ' For strings this compares instances, not text, so a new string with the same
                ' characters as the old one still raises PropertyChanged.
                If (Object.ReferenceEquals(Me.Request_IDField, value) <> true) Then
                    Me.Request_IDField = value
                    Me.RaisePropertyChanged("Request_ID")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' RaiseEvent does nothing when no handler is attached. The name passed must match the
        ''' property name for listeners that filter on it.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
