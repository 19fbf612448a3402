' Defines six data-contract classes whose values cross a DataContractSerializer boundary under one
' shared contract namespace. Each class stores its values in private fields behind properties.
' Every data setter compares the incoming value with its field, stores it only when it differs,
' and then raises PropertyChanged with the property's own name, so listeners get one event per
' real change. RespDisp holds a Solution instance; no other class here refers to another. Each
' class also keeps an ExtensionDataObject, so elements it does not list can be carried through a
' read-and-write round trip. DebuggerStepThrough makes the debugger step over all of these
' members, and nothing here validates values: empty, zero and Nothing pass through unchanged.
Option Strict On
Option Explicit On


Namespace syroLor.Service
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="cDestiny", [Namespace]:="http://schemas.datacontract.org/2004/07/BririrelNET"),  _
     System.SerializableAttribute()>  _
    Partial Public Class cDestiny
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized makes field-based formatters that honour the Serializable attribute skip
        ''' this field. DataContractSerializer reaches it only through the ExtensionData property,
        ''' where it parks unrecognised incoming elements so they can be written out again.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets a field-based formatter read a stream that lacks this field without
        ''' throwing. The field then keeps its default, which is Nothing here. Every other
        ''' OptionalField in this file works the same way.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private addressField As String
        
        ''' <summary>
        ''' A Double defaults to 0.0, so after deserialization an omitted latitude and a value sent
        ''' as exactly 0.0 look the same. The same holds for longitudeField.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private latitudeField As Double
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private longitudeField As Double
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private obsField As String
        
        ''' <summary>
        ''' This field is named order, but it is only a data member and has no effect on the
        ''' sequence in which the serializer writes members.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private orderField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private usersField As String
        
        ''' <summary>
        ''' Unlike the data properties, this setter neither compares values nor raises
        ''' PropertyChanged, so replacing the extension data is silent. Browsable(false) keeps the
        ''' property out of designer property grids.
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
        ''' No Name is given, so the wire element uses the property name exactly as written, case
        ''' included. Renaming address therefore changes the contract. Members without an Order are
        ''' written in ordinal alphabetical order, which in this class matches the declaration
        ''' order.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property address() As String
            Get
                Return Me.addressField
            End Get
            Set
                ' Strings are compared by reference, not by content. If the field holds one "abc"
                ' instance and a different "abc" instance is assigned, the test finds them
                ' unequal, stores the new instance and fires PropertyChanged even though the text
                ' is the same. Assigning Nothing while the field is already Nothing raises
                ' nothing.
                If (Object.ReferenceEquals(Me.addressField, value) <> true) Then
                    Me.addressField = value
                    ' The event is raised only after the field holds the new value, so a handler
                    ' that reads address sees the updated string.
                    Me.RaisePropertyChanged("address")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property latitude() As Double
            Get
                Return Me.latitudeField
            End Get
            Set
                ' Double.Equals differs from the = operator at the edges. With NaN stored,
                ' assigning NaN again counts as equal and raises nothing, whereas = would call
                ' them unequal. With 0.0 stored, assigning -0.0 also counts as equal, so the field
                ' keeps 0.0 and no event fires.
                If (Me.latitudeField.Equals(value) <> true) Then
                    Me.latitudeField = value
                    Me.RaisePropertyChanged("latitude")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property longitude() As Double
            Get
                Return Me.longitudeField
            End Get
            Set
                ' Uses the same Double.Equals rule as latitude, including the NaN and
                ' negative-zero cases.
                If (Me.longitudeField.Equals(value) <> true) Then
                    Me.longitudeField = value
                    Me.RaisePropertyChanged("longitude")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property obs() As String
            Get
                Return Me.obsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.obsField, value) <> true) Then
                    Me.obsField = value
                    Me.RaisePropertyChanged("obs")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property order() As Integer
            Get
                Return Me.orderField
            End Get
            Set
                ' Integers compare by value: assigning 5 over a stored 5 does nothing. Any
                ' different value, negative ones included, is stored and announced.
                If (Me.orderField.Equals(value) <> true) Then
                    Me.orderField = value
                    Me.RaisePropertyChanged("order")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property users() As String
            Get
                Return Me.usersField
            End Get
            Set
                ' Uses reference comparison again, so a rebuilt users string with identical text
                ' still triggers the event.
                If (Object.ReferenceEquals(Me.usersField, value) <> true) Then
                    Me.usersField = value
                    Me.RaisePropertyChanged("users")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Declared with Implements, so binding clients that look for INotifyPropertyChanged find
        ''' this event. It is the only way these objects report changes.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected, so a class deriving from cDestiny can announce changes through the same
        ''' event. The name passed must match a property name exactly, because listeners match on
        ''' that string. Handlers run synchronously inside the setter. If one throws, the exception
        ''' leaves the setter after the field was already assigned, so the new value stays in place.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' RaiseEvent does nothing when no handler is attached, which is the normal case for an
            ' object just produced by deserialization.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="RespDisp", [Namespace]:="http://schemas.datacontract.org/2004/07/BririrelNET"),  _
     System.SerializableAttribute()>  _
    Partial Public Class RespDisp
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Plays the same role as in cDestiny: it holds elements the contract does not list, so
        ''' they survive a round trip.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' None of the three data members of RespDisp is marked as required, so each stays Nothing
        ''' when an incoming message omits it.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Optional_ErrorField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Request_IDField As String
        
        ''' <summary>
        ''' Holds a reference to a Solution object, and the setter stores that reference as given.
        ''' Edits made through any other holder of the same instance are therefore visible here.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SolutionField As Solution
        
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
        Public Property Optional_Error() As String
            Get
                Return Me.Optional_ErrorField
            End Get
            Set
                If (Object.ReferenceEquals(Me.Optional_ErrorField, value) <> true) Then
                    Me.Optional_ErrorField = value
                    Me.RaisePropertyChanged("Optional_Error")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Request_ID() As String
            Get
                Return Me.Request_IDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.Request_IDField, value) <> true) Then
                    Me.Request_IDField = value
                    Me.RaisePropertyChanged("Request_ID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Wire order follows ordinal alphabetical order of the member names: Optional_Error,
        ''' Request_ID, Solution. Here that also matches the declaration order.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Solution() As Solution
            Get
                Return Me.SolutionField
            End Get
            Set
                ' Only replacing the whole Solution instance passes this reference test, and
                ' assigning the same instance again raises nothing. Setting Details or another
                ' property on the Solution already held raises that object's own PropertyChanged,
                ' not RespDisp's. A listener on RespDisp must also subscribe to the nested object
                ' to see such edits.
                If (Object.ReferenceEquals(Me.SolutionField, value) <> true) Then
                    Me.SolutionField = value
                    Me.RaisePropertyChanged("Solution")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Works the same as the cDestiny helper. Each class keeps its own copy because the classes
        ''' share no base type other than Object.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Solution", [Namespace]:="http://schemas.datacontract.org/2004/07/BririrelNET"),  _
     System.SerializableAttribute()>  _
    Partial Public Class Solution
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' All three Solution members are strings that default to Nothing. Nothing here checks that
        ''' any of them is present or non-empty.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DetailsField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RespUsuarioField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Ride_IDField As String
        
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
        Public Property Details() As String
            Get
                Return Me.DetailsField
            End Get
            Set
                ' Uses the same reference test as the other string setters: a new instance with
                ' equal text still fires the Details event.
                If (Object.ReferenceEquals(Me.DetailsField, value) <> true) Then
                    Me.DetailsField = value
                    Me.RaisePropertyChanged("Details")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property RespUsuario() As String
            Get
                Return Me.RespUsuarioField
            End Get
            Set
                If (Object.ReferenceEquals(Me.RespUsuarioField, value) <> true) Then
                    Me.RespUsuarioField = value
                    Me.RaisePropertyChanged("RespUsuario")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Ride_ID is stored as text, so an identifier such as "0042" keeps its leading zeros
        ''' exactly as received.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Ride_ID() As String
            Get
                Return Me.Ride_IDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.Ride_IDField, value) <> true) Then
                    Me.Ride_IDField = value
                    Me.RaisePropertyChanged("Ride_ID")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="AvaliacaoSyroLorRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/BririrelNET"),  _
     System.SerializableAttribute()>  _
    Partial Public Class AvaliacaoSyroLorRequest
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' The Integer members of this class (Avaliador, CorridaID, Pontuacao and TokenSalt)
        ''' default to 0 when omitted, so a receiver cannot tell a missing value from one sent as 0.
        ''' No range is enforced, so negative values pass through.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AvaliadorField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CodGarnevioField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CorridaIDField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ObservacaoField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PontuacaoField As Integer
        
        ''' <summary>
        ''' Token is a string and TokenSalt is an Integer. The class only carries both values and
        ''' never checks one against the other.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TokenField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TokenSaltField As Integer
        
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
        ''' Members are written in ordinal alphabetical order: Avaliador, CodGarnevio, CorridaID,
        ''' Observacao, Pontuacao, Token, TokenSalt. Here that matches the declaration order.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Avaliador() As Integer
            Get
                Return Me.AvaliadorField
            End Get
            Set
                ' Compares the Integer by value, so the event fires only when the number actually
                ' changes.
                If (Me.AvaliadorField.Equals(value) <> true) Then
                    Me.AvaliadorField = value
                    Me.RaisePropertyChanged("Avaliador")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CodGarnevio() As String
            Get
                Return Me.CodGarnevioField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CodGarnevioField, value) <> true) Then
                    Me.CodGarnevioField = value
                    Me.RaisePropertyChanged("CodGarnevio")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' CorridaID has the same name and Integer type as in MotivoCancelamentoSyroLorRequest, so
        ''' both classes describe it with the same element on the wire.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CorridaID() As Integer
            Get
                Return Me.CorridaIDField
            End Get
            Set
                If (Me.CorridaIDField.Equals(value) <> true) Then
                    Me.CorridaIDField = value
                    Me.RaisePropertyChanged("CorridaID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Observacao() As String
            Get
                Return Me.ObservacaoField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ObservacaoField, value) <> true) Then
                    Me.ObservacaoField = value
                    Me.RaisePropertyChanged("Observacao")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Pontuacao() As Integer
            Get
                Return Me.PontuacaoField
            End Get
            Set
                ' No bounds are applied: any Integer, including 0 or a negative number, is stored
                ' and announced if it differs from the current value.
                If (Me.PontuacaoField.Equals(value) <> true) Then
                    Me.PontuacaoField = value
                    Me.RaisePropertyChanged("Pontuacao")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Token() As String
            Get
                Return Me.TokenField
            End Get
            Set
                ' Uses reference comparison, so assigning an equal but separately built token
                ' string still raises PropertyChanged for Token.
                If (Object.ReferenceEquals(Me.TokenField, value) <> true) Then
                    Me.TokenField = value
                    Me.RaisePropertyChanged("Token")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TokenSalt() As Integer
            Get
                Return Me.TokenSaltField
            End Get
            Set
                ' TokenSalt raises its own event, separate from Token's, so a listener that tracks
                ' both sees two notifications when both are set.
                If (Me.TokenSaltField.Equals(value) <> true) Then
                    Me.TokenSaltField = value
                    Me.RaisePropertyChanged("TokenSalt")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="AvaliacaoSyroLorResult", [Namespace]:="http://schemas.datacontract.org/2004/07/BririrelNET"),  _
     System.SerializableAttribute()>  _
    Partial Public Class AvaliacaoSyroLorResult
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' C is the only Integer member of this class; D, D1, D2 and V are strings.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private D1Field As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private D2Field As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private VField As String
        
        ''' <summary>
        ''' Keeps incoming elements that match none of C, D, D1, D2 or V, so a message with extra
        ''' members still deserializes and the extras are written back on reserialization.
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
        ''' No Name argument is given, so the wire element is the single letter C, and renaming this
        ''' property renames the element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property C() As Integer
            Get
                Return Me.CField
            End Get
            Set
                ' With 0 stored, assigning 0 raises nothing. Assigning 1 stores 1 and raises
                ' PropertyChanged with the name C.
                If (Me.CField.Equals(value) <> true) Then
                    Me.CField = value
                    Me.RaisePropertyChanged("C")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property D() As String
            Get
                Return Me.DField
            End Get
            Set
                ' Uses reference comparison, like every string setter in this file.
                If (Object.ReferenceEquals(Me.DField, value) <> true) Then
                    Me.DField = value
                    Me.RaisePropertyChanged("D")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property D1() As String
            Get
                Return Me.D1Field
            End Get
            Set
                If (Object.ReferenceEquals(Me.D1Field, value) <> true) Then
                    Me.D1Field = value
                    Me.RaisePropertyChanged("D1")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' In alphabetical wire order, D comes before D1 and D1 before D2, because a shorter prefix
        ''' sorts first. The full order is C, D, D1, D2, V.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property D2() As String
            Get
                Return Me.D2Field
            End Get
            Set
                If (Object.ReferenceEquals(Me.D2Field, value) <> true) Then
                    Me.D2Field = value
                    Me.RaisePropertyChanged("D2")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property V() As String
            Get
                Return Me.VField
            End Get
            Set
                If (Object.ReferenceEquals(Me.VField, value) <> true) Then
                    Me.VField = value
                    Me.RaisePropertyChanged("V")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="MotivoCancelamentoSyroLorRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/BririrelNET"),  _
     System.SerializableAttribute()>  _
    Partial Public Class MotivoCancelamentoSyroLorRequest
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' This is the cancellation reason for a ride. It carries both SyroLorMotivoCancelamentoID and
        ''' Descricao, and nothing here requires either one or checks that the two agree.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' CodGarnevioField, CorridaIDField, TokenField and TokenSaltField repeat the names and
        ''' types used in AvaliacaoSyroLorRequest. The two classes share no base type, so changing
        ''' one does not change the other.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CodGarnevioField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CorridaIDField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DescricaoField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TokenField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TokenSaltField As Integer
        
        ''' <summary>
        ''' Both SyroLor identifiers are Integers that default to 0 when absent.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SyroLorLanguageCodeIDField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SyroLorMotivoCancelamentoIDField As Integer
        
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
        ''' Wire order is ordinal alphabetical, not declaration order: CodGarnevio, CorridaID,
        ''' Descricao, SyroLorLanguageCodeID, SyroLorMotivoCancelamentoID, Token, TokenSalt. The two
        ''' SyroLor members are declared last but written before Token, because S sorts before T.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CodGarnevio() As String
            Get
                Return Me.CodGarnevioField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CodGarnevioField, value) <> true) Then
                    Me.CodGarnevioField = value
                    Me.RaisePropertyChanged("CodGarnevio")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CorridaID() As Integer
            Get
                Return Me.CorridaIDField
            End Get
            Set
                If (Me.CorridaIDField.Equals(value) <> true) Then
                    Me.CorridaIDField = value
                    Me.RaisePropertyChanged("CorridaID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Descricao() As String
            Get
                Return Me.DescricaoField
            End Get
            Set
                ' Descricao is set independently of SyroLorMotivoCancelamentoID, and each setter
                ' raises only its own property name.
                If (Object.ReferenceEquals(Me.DescricaoField, value) <> true) Then
                    Me.DescricaoField = value
                    Me.RaisePropertyChanged("Descricao")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Token() As String
            Get
                Return Me.TokenField
            End Get
            Set
                If (Object.ReferenceEquals(Me.TokenField, value) <> true) Then
                    Me.TokenField = value
                    Me.RaisePropertyChanged("Token")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TokenSalt() As Integer
            Get
                Return Me.TokenSaltField
            End Get
            Set
                If (Me.TokenSaltField.Equals(value) <> true) Then
                    Me.TokenSaltField = value
                    Me.RaisePropertyChanged("TokenSalt")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The language code is an Integer like the other identifiers, so 0 means either unset or a
        ''' real code of 0, and the class does not tell them apart.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SyroLorLanguageCodeID() As Integer
            Get
                Return Me.SyroLorLanguageCodeIDField
            End Get
            Set
                If (Me.SyroLorLanguageCodeIDField.Equals(value) <> true) Then
                    Me.SyroLorLanguageCodeIDField = value
                    Me.RaisePropertyChanged("SyroLorLanguageCodeID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SyroLorMotivoCancelamentoID() As Integer
            Get
                Return Me.SyroLorMotivoCancelamentoIDField
            End Get
            Set
                ' Compares by value, so assigning the stored identifier again is a no-op, while
                ' any other number is stored and raises SyroLorMotivoCancelamentoID.
                If (Me.SyroLorMotivoCancelamentoIDField.Equals(value) <> true) Then
                    Me.SyroLorMotivoCancelamentoIDField = value
                    Me.RaisePropertyChanged("SyroLorMotivoCancelamentoID")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' This last copy of the notification helper behaves like the one in cDestiny: it is
        ''' synchronous, and it does nothing when no handler is attached.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
