' Three data contracts are exchanged with a dispatch service: DriverInfo carries a driver number,
' an error text and taxi coordinates; RespDisp carries an error text, a request identifier and a
' nested Solution; Solution carries details, a user response and a ride identifier. Each class
' keeps its values in private backing fields that the serializer and the public properties both
' use. Each setter raises PropertyChanged through the class's own RaisePropertyChanged only when
' the new value differs from the stored one. ExtensionData holds members of incoming messages that
' the contract does not declare, so they are written back out when the object is serialized again.
Option Strict On
Option Explicit On
Imports System.Runtime.Serialization
Imports System.ComponentModel

Namespace TXONSMS

    <System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/SmartDispatch", Name:="DriverInfo")>
    Partial Public Class DriverInfo
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Marked NonSerialized so that binary serialization skips it; the data contract serializer
        ''' fills it through the ExtensionData property instead.
        ''' </summary>
        <System.NonSerializedAttribute()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        ''' <summary>
        ''' OptionalField lets binary deserialization accept an older stream that lacks this field;
        ''' the Double then stays at its default of 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private Driver_NumberField As Double

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private Optional_ErrorField As String

        ''' <summary>
        ''' Coordinates are kept as text and never parsed here, so any string, including Nothing,
        ''' passes through unchanged.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private Taxi_LatField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private Taxi_LngField As String

        ''' <summary>
        ''' The setter stores the value without a change check and raises no notification, unlike
        ''' the data member properties.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Driver_Number() As Double
            Get
                Return Me.Driver_NumberField
            End Get
            Set
                ' Double.Equals decides whether anything changed: setting 3.0 over 3.0 raises
                ' nothing, and NaN over NaN also raises nothing because Double.Equals treats NaN
                ' as equal to itself.
                If (Me.Driver_NumberField.Equals(value) <> True) Then
                    Me.Driver_NumberField = value
                    Me.RaisePropertyChanged("Driver_Number")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Optional_Error() As String
            Get
                Return Me.Optional_ErrorField
            End Get
            Set
                ' Strings are compared by reference, not by content, so a different string
                ' instance with the same text still raises the event, while Nothing over Nothing
                ' raises nothing.
                If (Object.ReferenceEquals(Me.Optional_ErrorField, value) <> True) Then
                    Me.Optional_ErrorField = value
                    Me.RaisePropertyChanged("Optional_Error")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Taxi_Lat() As String
            Get
                Return Me.Taxi_LatField
            End Get
            Set
                ' Same reference comparison as the other string setters; a latitude re-read from a
                ' new message raises Taxi_Lat even if its text is unchanged.
                If (Object.ReferenceEquals(Me.Taxi_LatField, value) <> True) Then
                    Me.Taxi_LatField = value
                    Me.RaisePropertyChanged("Taxi_Lat")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Taxi_Lng() As String
            Get
                Return Me.Taxi_LngField
            End Get
            Set
                If (Object.ReferenceEquals(Me.Taxi_LngField, value) <> True) Then
                    Me.Taxi_LngField = value
                    Me.RaisePropertyChanged("Taxi_Lng")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Subscribers are stored in the implicit PropertyChangedEvent field that
        ''' RaisePropertyChanged reads.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' The handler is copied into a local first, so a subscriber removed between the null
            ' check and the call cannot leave the invoked delegate as Nothing.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                ' The name passed in must match the property name exactly, since bindings match on
                ' this string.
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class

    <System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/SmartDispatch", Name:="RespDisp")>
    Partial Public Class RespDisp
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Holds undeclared members of a received RespDisp so they survive a round trip through the
        ''' data contract serializer.
        ''' </summary>
        <System.NonSerializedAttribute()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private Optional_ErrorField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private Request_IDField As String

        ''' <summary>
        ''' Holds a reference to a separate Solution object, which keeps its own backing fields and
        ''' change notifications.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private SolutionField As Global.IxdeNex.Business.TXONSMS.Solution

        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Optional_Error() As String
            Get
                Return Me.Optional_ErrorField
            End Get
            Set
                ' Reference comparison, as in DriverInfo: the error text raises the event whenever
                ' a different string instance is assigned.
                If (Object.ReferenceEquals(Me.Optional_ErrorField, value) <> True) Then
                    Me.Optional_ErrorField = value
                    Me.RaisePropertyChanged("Optional_Error")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Request_ID() As String
            Get
                Return Me.Request_IDField
            End Get
            Set
                ' Request_ID follows the same rule; assigning Nothing over an existing value
                ' raises the event once.
                If (Object.ReferenceEquals(Me.Request_IDField, value) <> True) Then
                    Me.Request_IDField = value
                    Me.RaisePropertyChanged("Request_ID")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Solution() As Global.IxdeNex.Business.TXONSMS.Solution
            Get
                Return Me.SolutionField
            End Get
            Set
                ' Only replacing the Solution instance raises Solution here; changing a property
                ' of the current Solution raises only that object's own PropertyChanged, so
                ' listeners must subscribe to it as well.
                If (Object.ReferenceEquals(Me.SolutionField, value) <> True) Then
                    Me.SolutionField = value
                    Me.RaisePropertyChanged("Solution")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Protected so that a derived class or another partial part of this class can raise the
        ''' event for its own members.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class

    <System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/SmartDispatch", Name:="Solution")>
    Partial Public Class Solution
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Excluded from binary serialization and set only through ExtensionData during data
        ''' contract deserialization.
        ''' </summary>
        <System.NonSerializedAttribute()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private DetailsField As String

        ''' <summary>
        ''' Kept as a string with no validation; an absent member leaves it Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private RespUsuarioField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private Ride_IDField As String

        ''' <summary>
        ''' Gives the data contract serializer a place to put unknown members; assigning Nothing
        ''' discards them.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Details() As String
            Get
                Return Me.DetailsField
            End Get
            Set
                ' Assigning the same string instance raises nothing, while equal text in a new
                ' instance raises Details.
                If (Object.ReferenceEquals(Me.DetailsField, value) <> True) Then
                    Me.DetailsField = value
                    Me.RaisePropertyChanged("Details")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property RespUsuario() As String
            Get
                Return Me.RespUsuarioField
            End Get
            Set
                If (Object.ReferenceEquals(Me.RespUsuarioField, value) <> True) Then
                    Me.RespUsuarioField = value
                    Me.RaisePropertyChanged("RespUsuario")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Ride_ID() As String
            Get
                Return Me.Ride_IDField
            End Get
            Set
                ' Ride_ID uses the same reference test, so the value is not normalised or compared
                ' by content before it is stored.
                If (Object.ReferenceEquals(Me.Ride_IDField, value) <> True) Then
                    Me.Ride_IDField = value
                    Me.RaisePropertyChanged("Ride_ID")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Same copy-then-invoke pattern as in the other two classes; with no subscribers the call
        ''' does nothing.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
End Namespace
