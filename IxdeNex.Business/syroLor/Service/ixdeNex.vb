' Defines five serializable data contracts that carry request and result values to and from remote
' services, matched on the wire by the contract Name and Namespace in each attribute rather than
' by the VB class name. Each class pairs private backing fields with public DataMember properties.
' A setter stores the new value and raises PropertyChanged only when it differs from the stored
' one, so listeners see changes and not repeated assignments. Members the local class does not
' declare are kept in ExtensionData while deserializing and written back when the object is
' serialized again, so they survive a round trip.
Namespace syroLor.Service


''' <summary>
''' The DataContract Name and Namespace strings decide how this type is recognised when serialized,
''' so renaming the VB class is harmless but editing either string stops it matching the peer's
''' payload. DebuggerStepThrough makes the debugger step over these accessors.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
 System.Runtime.Serialization.DataContractAttribute(Name:="cCorridaAvaliacaoDriverResult", [Namespace]:="http://schemas.datacontract.org/2004/07/syroLor"),  _
 System.SerializableAttribute()>  _
Public Class cCorridaAvaliacaoDriverResult
    Inherits Object
    Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' NonSerialized keeps the unknown-member store out of the classic serialization enabled by
    ''' SerializableAttribute. The data contract serializer reaches it through the ExtensionData
    ''' property instead.
    ''' </summary>
    <System.NonSerializedAttribute()>  _
    Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

    ''' <summary>
    ''' OptionalField lets a classic serialized stream that lacks this field still deserialize. The
    ''' field then keeps its default of 0 for Integer and Nothing for String.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private cField As Integer

    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private dField As String

    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private vField As String

    ''' <summary>
    ''' Browsable(false) hides this property from designer property grids. Unlike the data
    ''' properties, its setter raises no PropertyChanged.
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
    Public Property c() As Integer
        Get
            Return Me.cField
        End Get
        Set
            ' Integer.Equals compares values, so setting c to 5 when it already holds 5 leaves the
            ' field untouched and raises no event.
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
            ' Strings are compared by reference, not by text. A different string instance with the
            ' same characters still counts as a change and raises PropertyChanged, while assigning
            ' Nothing over Nothing raises nothing.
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

    ''' <summary>
    ''' Handlers run synchronously inside the setter that changed the value, on the caller's thread,
    ''' before the setter returns.
    ''' </summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        ' In VB, RaiseEvent does nothing when no handler is attached, so the setters need no null
        ' check before calling this. It is Protected so subclasses can raise notifications for
        ' their own members.
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' Carries the input for the evaluation call. It has six data members in total, mixing Integers
''' compared by value with Strings compared by reference, under the syroLor contract namespace.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"), _
 System.Runtime.Serialization.DataContractAttribute(Name:="cCorridaAvaliacaoDriverRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/syroLor"), _
 System.SerializableAttribute()> _
Public Class cCorridaAvaliacaoDriverRequest
    Inherits Object
    Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Classic serialization skips this store, so unknown members captured by the data contract
    ''' serializer are lost if the object goes through that path.
    ''' </summary>
    <System.NonSerializedAttribute()> _
    Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

    ''' <summary>
    ''' Missing from an older stream, CorridaId deserializes as 0, which cannot be told apart from
    ''' an explicit 0.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private CorridaIdField As Integer

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private ObservacaoField As String

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private PontuacaoField As Integer

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private TokenField As String

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private TokenSaltField As Integer

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private ViaturaField As String

    ''' <summary>
    ''' Holds whatever extra elements the sender included that this class does not declare.
    ''' </summary>
    <Global.System.ComponentModel.BrowsableAttribute(false)>
    Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set
            Me.extensionDataField = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property CorridaId() As Integer
        Get
            Return Me.CorridaIdField
        End Get
        Set
            ' Setting the same integer twice raises PropertyChanged only on the first call.
            If (Me.CorridaIdField.Equals(value) <> true) Then
                Me.CorridaIdField = value
                Me.RaisePropertyChanged("CorridaId")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property Observacao() As String
        Get
            Return Me.ObservacaoField
        End Get
        Set
            ' An equal but separately built Observacao string still raises PropertyChanged here.
            If (Object.ReferenceEquals(Me.ObservacaoField, value) <> true) Then
                Me.ObservacaoField = value
                Me.RaisePropertyChanged("Observacao")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property Pontuacao() As Integer
        Get
            Return Me.PontuacaoField
        End Get
        Set
            ' Pontuacao is compared by value, so only a different number triggers a notification.
            If (Me.PontuacaoField.Equals(value) <> true) Then
                Me.PontuacaoField = value
                Me.RaisePropertyChanged("Pontuacao")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property Token() As String
        Get
            Return Me.TokenField
        End Get
        Set
            ' Token follows the same reference comparison as the other string members.
            If (Object.ReferenceEquals(Me.TokenField, value) <> true) Then
                Me.TokenField = value
                Me.RaisePropertyChanged("Token")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property TokenSalt() As Integer
        Get
            Return Me.TokenSaltField
        End Get
        Set
            ' TokenSalt defaults to 0 when absent from the payload. Like the other integers, it
            ' notifies only when the number actually changes.
            If (Me.TokenSaltField.Equals(value) <> true) Then
                Me.TokenSaltField = value
                Me.RaisePropertyChanged("TokenSalt")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property Viatura() As String
        Get
            Return Me.ViaturaField
        End Get
        Set
            ' Viatura uses reference comparison, so assigning the same string instance again
            ' raises no event.
            If (Object.ReferenceEquals(Me.ViaturaField, value) <> true) Then
                Me.ViaturaField = value
                Me.RaisePropertyChanged("Viatura")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Listeners subscribe here to react to any of the six data members changing.
    ''' </summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        ' The property name passed in is the VB property name, not the backing field name.
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' Has the same three members as the evaluation result but a different contract Name. The
''' serializer therefore treats the two as distinct types even though their shapes match.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
 System.Runtime.Serialization.DataContractAttribute(Name:="cDriverAccountBalanceResult", [Namespace]:="http://schemas.datacontract.org/2004/07/syroLor"),  _
 System.SerializableAttribute()>  _
Public Class cDriverAccountBalanceResult
    Inherits Object
    Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

    <System.NonSerializedAttribute()>  _
    Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

    ''' <summary>
    ''' c is the only integer member, and its default is 0 when the payload omits it.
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
            ' Value comparison: an unchanged c raises nothing.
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
            ' Reference comparison: the same text in a new string instance still raises
            ' PropertyChanged for d.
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
            ' v behaves like d: Nothing replacing Nothing raises no event.
            If (Object.ReferenceEquals(Me.vField, value) <> true) Then
                Me.vField = value
                Me.RaisePropertyChanged("v")
            End If
        End Set
    End Property

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Raises PropertyChanged with the given name for every attached handler.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' A third contract with the same c, d and v layout, told apart on the wire only by its Name.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
 System.Runtime.Serialization.DataContractAttribute(Name:="cDriverAccountRepasseResult", [Namespace]:="http://schemas.datacontract.org/2004/07/syroLor"),
 System.SerializableAttribute()>
Public Class cDriverAccountRepasseResult
    Inherits Object
    Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Classic serialization leaves this store out.
    ''' </summary>
    <System.NonSerializedAttribute()>
    Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private cField As Integer

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private dField As String

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private vField As String

    ''' <summary>
    ''' Preserves elements not declared by this class across deserialization and reserialization.
    ''' </summary>
    <Global.System.ComponentModel.BrowsableAttribute(false)>
    Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set
            Me.extensionDataField = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property c() As Integer
        Get
            Return Me.cField
        End Get
        Set
            ' Only a different integer updates c and notifies.
            If (Me.cField.Equals(value) <> true) Then
                Me.cField = value
                Me.RaisePropertyChanged("c")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property d() As String
        Get
            Return Me.dField
        End Get
        Set
            ' Reference comparison, as in the other string setters.
            If (Object.ReferenceEquals(Me.dField, value) <> true) Then
                Me.dField = value
                Me.RaisePropertyChanged("d")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property v() As String
        Get
            Return Me.vField
        End Get
        Set
            ' Nothing assigned over Nothing is treated as no change.
            If (Object.ReferenceEquals(Me.vField, value) <> true) Then
                Me.vField = value
                Me.RaisePropertyChanged("v")
            End If
        End Set
    End Property

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Called only from the setters of this class.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' Unlike the other four contracts, this one sits in the SmartcoopNET namespace. Its elements are
''' qualified by that namespace, and changing it to match the others would break matching.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
 System.Runtime.Serialization.DataContractAttribute(Name:="GetPaIdFromCoopResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/SmartcoopNET"),
 System.SerializableAttribute()>
Public Class GetPaIdFromCoopResponse
    Inherits Object
    Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' As in the other classes, classic serialization skips unknown members.
    ''' </summary>
    <System.NonSerializedAttribute()>
    Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

    ''' <summary>
    ''' Code defaults to 0 when the payload omits it.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private CodeField As Integer

    ''' <summary>
    ''' PAIdDestiny and PAIdOrigin are plain integers that fall back to 0 when missing, so a 0 may
    ''' mean the value was absent.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private PAIdDestinyField As Integer

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private PAIdOriginField As Integer

    ''' <summary>
    ''' Success defaults to False when absent, which reads the same as an explicit False.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private SuccessField As Boolean

    ''' <summary>
    ''' Keeps unrecognised elements so that re-serializing does not drop them.
    ''' </summary>
    <Global.System.ComponentModel.BrowsableAttribute(false)>
    Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set
            Me.extensionDataField = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property Code() As Integer
        Get
            Return Me.CodeField
        End Get
        Set
            ' Integer value comparison decides whether Code notifies.
            If (Me.CodeField.Equals(value) <> true) Then
                Me.CodeField = value
                Me.RaisePropertyChanged("Code")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property PAIdDestiny() As Integer
        Get
            Return Me.PAIdDestinyField
        End Get
        Set
            ' Notifies only when the destination value changes.
            If (Me.PAIdDestinyField.Equals(value) <> true) Then
                Me.PAIdDestinyField = value
                Me.RaisePropertyChanged("PAIdDestiny")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property PAIdOrigin() As Integer
        Get
            Return Me.PAIdOriginField
        End Get
        Set
            ' Notifies only when the origin value changes.
            If (Me.PAIdOriginField.Equals(value) <> true) Then
                Me.PAIdOriginField = value
                Me.RaisePropertyChanged("PAIdOrigin")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property Success() As Boolean
        Get
            Return Me.SuccessField
        End Get
        Set
            ' Boolean.Equals compares values, so setting True twice raises PropertyChanged once.
            If (Me.SuccessField.Equals(value) <> true) Then
                Me.SuccessField = value
                Me.RaisePropertyChanged("Success")
            End If
        End Set
    End Property

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Shared by all four setters of this contract to publish the changed property name.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

End Namespace
