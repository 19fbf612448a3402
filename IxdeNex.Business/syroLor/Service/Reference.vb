' Defines four classes that carry data through .NET data-contract serialization, each tied to the
' same XML contract namespace by its DataContract attribute. Each class pairs private backing
' fields with public properties, and each data-member setter stores the new value and raises
' PropertyChanged only when the value differs from the stored one. Listeners therefore get one
' notification per real change, and the change is already visible when they are notified. Each
' class also keeps an ExtensionDataObject, so elements it does not declare survive a
' deserialize-then-serialize round trip. The classes never call each other and share no state;
' they share only this pattern and the contract namespace.
Namespace syroLor.Service
    
    ''' <summary>
    ''' The DataContract Name and Namespace, not the VB class name or namespace, fix the XML element
    ''' this type reads and writes. Renaming the class keeps the wire format, but changing either
    ''' attribute value breaks exchange with the other side. DebuggerStepThrough makes the debugger
    ''' step over these accessors. Serializable lets binary or SOAP formatters handle the same type
    ''' through its fields rather than its properties.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="cCorridaJson", [Namespace]:="http://schemas.datacontract.org/2004/07/syroLor"),  _
     System.SerializableAttribute()>  _
    Public Class cCorridaJson
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds the elements that the data-contract serializer read but could not map to any
        ''' DataMember here, and writes them back out on serialization. NonSerialized keeps it out
        ''' of binary or SOAP formatter output, so only data-contract round trips preserve these
        ''' unknown members.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets a binary or SOAP formatter stream that lacks this field still
        ''' deserialize, leaving the field at Nothing. The same applies to every OptionalField
        ''' member below. It has no effect on data-contract serialization, which is governed by the
        ''' DataMember attributes on the properties.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private coopdestField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private cooporigemField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private osField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private statusField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private tempoField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ticketField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private viaturaField As String
        
        ''' <summary>
        ''' Browsable(false) hides this property from property grids and designers. The setter,
        ''' unlike the data-member setters, skips the change check and raises no PropertyChanged, so
        ''' replacing the extension data notifies nobody.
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
        ''' DataMember without a Name uses the property name as the element name, so renaming
        ''' coopdest or any sibling property changes the wire format. The default IsRequired of
        ''' False means a message that omits the element deserializes without error and leaves the
        ''' backing field Nothing. With no Order set, the serializer writes members in ordinal
        ''' alphabetical order, whatever order they appear in source.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property coopdest() As String
            Get
                Return Me.coopdestField
            End Get
            Set
                ' Strings are compared by reference, not by content. Assigning a different String
                ' instance with the same text, for example one built by concatenating "A" and "B"
                ' when the field already holds "AB", still stores it and raises PropertyChanged.
                ' Assigning the same instance, or Nothing when the field is Nothing, does nothing.
                If (Object.ReferenceEquals(Me.coopdestField, value) = false) Then
                    Me.coopdestField = value
                    ' The event fires after the field is written, so a handler that reads coopdest
                    ' back inside its callback sees the new value. The name string must match the
                    ' property name exactly for bindings that filter on it.
                    Me.RaisePropertyChanged("coopdest")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property cooporigem() As String
            Get
                Return Me.cooporigemField
            End Get
            Set
                ' Same reference-equality rule as coopdest: equal text held in a new string
                ' instance counts as a change and notifies.
                If (Object.ReferenceEquals(Me.cooporigemField, value) = false) Then
                    Me.cooporigemField = value
                    Me.RaisePropertyChanged("cooporigem")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property os() As String
            Get
                Return Me.osField
            End Get
            Set
                ' Setting os to Nothing when it already holds a string counts as a change and
                ' raises the event. Setting it to Nothing again afterwards does not, because both
                ' references are Nothing.
                If (Object.ReferenceEquals(Me.osField, value) = false) Then
                    Me.osField = value
                    Me.RaisePropertyChanged("os")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property status() As String
            Get
                Return Me.statusField
            End Get
            Set
                ' A handler that assigns status again from inside its own PropertyChanged callback
                ' raises a nested event unless it passes the very same instance, which the
                ' reference check then rejects.
                If (Object.ReferenceEquals(Me.statusField, value) = false) Then
                    Me.statusField = value
                    Me.RaisePropertyChanged("status")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property tempo() As String
            Get
                Return Me.tempoField
            End Get
            Set
                ' tempo is kept as text, so no parsing or validation happens here; whatever string
                ' the other side sends is stored unchanged.
                If (Object.ReferenceEquals(Me.tempoField, value) = false) Then
                    Me.tempoField = value
                    Me.RaisePropertyChanged("tempo")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ticket() As String
            Get
                Return Me.ticketField
            End Get
            Set
                ' As with the other string members, notification depends on reference identity, so
                ' two deserializations of the same message always produce distinct instances and
                ' count as changes if assigned over each other.
                If (Object.ReferenceEquals(Me.ticketField, value) = false) Then
                    Me.ticketField = value
                    Me.RaisePropertyChanged("ticket")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property viatura() As String
            Get
                Return Me.viaturaField
            End Get
            Set
                ' Last data member of the class; its element still sorts by name on the wire
                ' rather than by its position in source.
                If (Object.ReferenceEquals(Me.viaturaField, value) = false) Then
                    Me.viaturaField = value
                    Me.RaisePropertyChanged("viatura")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Implements INotifyPropertyChanged. With no subscribers, RaiseEvent in VB does nothing,
        ''' so the setters need no null check before notifying.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Central notifier used by every data-member setter; Protected lets a derived class raise
        ''' the event for its own members with the same sender. Each call allocates a new
        ''' PropertyChangedEventArgs carrying only the name.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Same contract pattern as cCorridaJson but mixes strings with Boolean, Integer, Double and
    ''' Date members. Value-type members default to False, 0, 0.0 or Date.MinValue when their
    ''' element is absent, so a missing element cannot be told apart from one carrying that default.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="cMotoristaSendSYROLOR", [Namespace]:="http://schemas.datacontract.org/2004/07/syroLor"),  _
     System.SerializableAttribute()>  _
    Public Class cMotoristaSendSYROLOR
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AgenciaField As String
        
        ''' <summary>
        ''' A Boolean backing field starts as False. An incoming message that omits Ativo leaves it
        ''' False, exactly as if False had been sent.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AtivoField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private BancoField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CPFField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Car_MarcaField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Car_ModeloField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Car_PlacaField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CodGarnevioField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ContaField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CooperativaPoolField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DadCoopIdField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DeletedField As Boolean
        
        ''' <summary>
        ''' Integer backing field, 0 until set. The data-contract serializer rejects text that does
        ''' not parse as an Int32 rather than truncating it.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DistanciaBonusField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Driver_NameField As String
        
        ''' <summary>
        ''' Date field defaults to Date.MinValue. Despite the property name, nothing in this class
        ''' converts to or checks for UTC; the Kind of whatever value arrives is kept as is.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LastUpdateDateUTCField As Date
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NITField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Phone_1Field As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Phone_2Field As String
        
        ''' <summary>
        ''' Double backing field. Its comparison in the setter uses Double.Equals, whose NaN
        ''' handling differs from the = operator.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SaldoSyroLorLimitField As Double
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SindicalizadoField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TaxiCadeiranteField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TaxiCamionetaField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TaxiComumField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TaxiExecutivoField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TaxiMulherField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TituloField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TituloPoolField As String
        
        ''' <summary>
        ''' Same extension-data holder as in cCorridaJson; it is hidden from designers and changes
        ''' to it are not announced.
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
        Public Property Agencia() As String
            Get
                Return Me.AgenciaField
            End Get
            Set
                ' String members of this class use the same reference-identity check, so replacing
                ' Agencia with an equal but distinct string still notifies.
                If (Object.ReferenceEquals(Me.AgenciaField, value) = false) Then
                    Me.AgenciaField = value
                    Me.RaisePropertyChanged("Agencia")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Ativo() As Boolean
            Get
                Return Me.AtivoField
            End Get
            Set
                ' Value-type members compare with Equals, so content decides: setting Ativo to
                ' True when it is already True raises nothing, while False to True raises one
                ' event.
                If (Me.AtivoField.Equals(value) = false) Then
                    Me.AtivoField = value
                    Me.RaisePropertyChanged("Ativo")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Banco() As String
            Get
                Return Me.BancoField
            End Get
            Set
                If (Object.ReferenceEquals(Me.BancoField, value) = false) Then
                    Me.BancoField = value
                    Me.RaisePropertyChanged("Banco")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CPF() As String
            Get
                Return Me.CPFField
            End Get
            Set
                ' CPF is stored exactly as given; no formatting or digit checks happen on
                ' assignment or on deserialization.
                If (Object.ReferenceEquals(Me.CPFField, value) = false) Then
                    Me.CPFField = value
                    Me.RaisePropertyChanged("CPF")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Car_Marca() As String
            Get
                Return Me.Car_MarcaField
            End Get
            Set
                If (Object.ReferenceEquals(Me.Car_MarcaField, value) = false) Then
                    Me.Car_MarcaField = value
                    Me.RaisePropertyChanged("Car_Marca")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Car_Modelo() As String
            Get
                Return Me.Car_ModeloField
            End Get
            Set
                If (Object.ReferenceEquals(Me.Car_ModeloField, value) = false) Then
                    Me.Car_ModeloField = value
                    Me.RaisePropertyChanged("Car_Modelo")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Car_Placa() As String
            Get
                Return Me.Car_PlacaField
            End Get
            Set
                If (Object.ReferenceEquals(Me.Car_PlacaField, value) = false) Then
                    Me.Car_PlacaField = value
                    Me.RaisePropertyChanged("Car_Placa")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CodGarnevio() As String
            Get
                Return Me.CodGarnevioField
            End Get
            Set
                ' CodGarnevio follows the string rule: only reference identity suppresses the
                ' notification, not equal text.
                If (Object.ReferenceEquals(Me.CodGarnevioField, value) = false) Then
                    Me.CodGarnevioField = value
                    Me.RaisePropertyChanged("CodGarnevio")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Conta() As String
            Get
                Return Me.ContaField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ContaField, value) = false) Then
                    Me.ContaField = value
                    Me.RaisePropertyChanged("Conta")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CooperativaPool() As String
            Get
                Return Me.CooperativaPoolField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CooperativaPoolField, value) = false) Then
                    Me.CooperativaPoolField = value
                    Me.RaisePropertyChanged("CooperativaPool")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DadCoopId() As String
            Get
                Return Me.DadCoopIdField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DadCoopIdField, value) = false) Then
                    Me.DadCoopIdField = value
                    Me.RaisePropertyChanged("DadCoopId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Deleted() As Boolean
            Get
                Return Me.DeletedField
            End Get
            Set
                ' Boolean compared by value: a message that deserializes Deleted as False into a
                ' fresh instance raises nothing, since the field already starts as False.
                If (Me.DeletedField.Equals(value) = false) Then
                    Me.DeletedField = value
                    Me.RaisePropertyChanged("Deleted")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DistanciaBonus() As Integer
            Get
                Return Me.DistanciaBonusField
            End Get
            Set
                ' Integer equality by value: going from 0 to 250 raises one event, and assigning
                ' 250 again raises none. The serializer assigns the field directly, so
                ' deserialization itself raises no events.
                If (Me.DistanciaBonusField.Equals(value) = false) Then
                    Me.DistanciaBonusField = value
                    Me.RaisePropertyChanged("DistanciaBonus")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Driver_Name() As String
            Get
                Return Me.Driver_NameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.Driver_NameField, value) = false) Then
                    Me.Driver_NameField = value
                    Me.RaisePropertyChanged("Driver_Name")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property LastUpdateDateUTC() As Date
            Get
                Return Me.LastUpdateDateUTCField
            End Get
            Set
                ' Date.Equals compares only ticks and ignores Kind. Swapping a Local value for a
                ' Utc value with the same ticks therefore keeps the old value, old Kind included,
                ' and raises nothing.
                If (Me.LastUpdateDateUTCField.Equals(value) = false) Then
                    Me.LastUpdateDateUTCField = value
                    Me.RaisePropertyChanged("LastUpdateDateUTC")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property NIT() As String
            Get
                Return Me.NITField
            End Get
            Set
                If (Object.ReferenceEquals(Me.NITField, value) = false) Then
                    Me.NITField = value
                    Me.RaisePropertyChanged("NIT")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Phone_1() As String
            Get
                Return Me.Phone_1Field
            End Get
            Set
                If (Object.ReferenceEquals(Me.Phone_1Field, value) = false) Then
                    Me.Phone_1Field = value
                    Me.RaisePropertyChanged("Phone_1")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Phone_2() As String
            Get
                Return Me.Phone_2Field
            End Get
            Set
                If (Object.ReferenceEquals(Me.Phone_2Field, value) = false) Then
                    Me.Phone_2Field = value
                    Me.RaisePropertyChanged("Phone_2")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SaldoSyroLorLimit() As Double
            Get
                Return Me.SaldoSyroLorLimitField
            End Get
            Set
                ' Double.Equals treats NaN as equal to NaN, so assigning NaN twice raises once.
                ' Also, 0.0 and -0.0 count as equal, so switching between them keeps the old sign
                ' and raises nothing.
                If (Me.SaldoSyroLorLimitField.Equals(value) = false) Then
                    Me.SaldoSyroLorLimitField = value
                    Me.RaisePropertyChanged("SaldoSyroLorLimit")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Sindicalizado() As Integer
            Get
                Return Me.SindicalizadoField
            End Get
            Set
                ' Sindicalizado is an Integer, not a Boolean; any Int32 is accepted, and only a
                ' changed number raises the event.
                If (Me.SindicalizadoField.Equals(value) = false) Then
                    Me.SindicalizadoField = value
                    Me.RaisePropertyChanged("Sindicalizado")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TaxiCadeirante() As Boolean
            Get
                Return Me.TaxiCadeiranteField
            End Get
            Set
                ' The five Taxi flags are independent Booleans; nothing here keeps them mutually
                ' exclusive or requires any to be True.
                If (Me.TaxiCadeiranteField.Equals(value) = false) Then
                    Me.TaxiCadeiranteField = value
                    Me.RaisePropertyChanged("TaxiCadeirante")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TaxiCamioneta() As Boolean
            Get
                Return Me.TaxiCamionetaField
            End Get
            Set
                If (Me.TaxiCamionetaField.Equals(value) = false) Then
                    Me.TaxiCamionetaField = value
                    Me.RaisePropertyChanged("TaxiCamioneta")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TaxiComum() As Boolean
            Get
                Return Me.TaxiComumField
            End Get
            Set
                If (Me.TaxiComumField.Equals(value) = false) Then
                    Me.TaxiComumField = value
                    Me.RaisePropertyChanged("TaxiComum")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TaxiExecutivo() As Boolean
            Get
                Return Me.TaxiExecutivoField
            End Get
            Set
                If (Me.TaxiExecutivoField.Equals(value) = false) Then
                    Me.TaxiExecutivoField = value
                    Me.RaisePropertyChanged("TaxiExecutivo")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TaxiMulher() As Boolean
            Get
                Return Me.TaxiMulherField
            End Get
            Set
                If (Me.TaxiMulherField.Equals(value) = false) Then
                    Me.TaxiMulherField = value
                    Me.RaisePropertyChanged("TaxiMulher")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Titulo() As String
            Get
                Return Me.TituloField
            End Get
            Set
                If (Object.ReferenceEquals(Me.TituloField, value) = false) Then
                    Me.TituloField = value
                    Me.RaisePropertyChanged("Titulo")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TituloPool() As String
            Get
                Return Me.TituloPoolField
            End Get
            Set
                ' Final string member of this class; like the rest, it is absent-tolerant and ends
                ' up Nothing when its element is omitted.
                If (Object.ReferenceEquals(Me.TituloPoolField, value) = false) Then
                    Me.TituloPoolField = value
                    Me.RaisePropertyChanged("TituloPool")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Separate event declaration per class; subscribers of one class receive nothing from
        ''' instances of the others.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Identical to the notifier in cCorridaJson; the sender passed is always the instance
        ''' whose field changed.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Third contract in the same namespace. Besides strings and Booleans it holds three Date
    ''' members and two members typed by moduloLocalLanguageEnum and moduloeTipotxMsg, whose values
    ''' also travel under this class's contract.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="cSyroLorMsg", [Namespace]:="http://schemas.datacontract.org/2004/07/syroLor"),  _
     System.SerializableAttribute()>  _
    Public Class cSyroLorMsg
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AckField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private COOPField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CoopDestinoField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CorpoField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DataHoraField As Date
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DestinoField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private KeyField As String
        
        ''' <summary>
        ''' The backing field starts at the default value of its type, which is also what
        ''' deserialization leaves when the element is missing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Local_LanguageField As moduloLocalLanguageEnum
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private OrigemField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ProcessedField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Processed_DateField As Date
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private QTRSOnlyField As Boolean
        
        ''' <summary>
        ''' Same default-on-absence rule as Local_LanguageField; an omitted Tipo element is
        ''' indistinguishable from one carrying the default.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TipoField As moduloeTipotxMsg
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UltimoEnvioField As Date
        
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
        Public Property Ack() As Boolean
            Get
                Return Me.AckField
            End Get
            Set
                ' Ack compares by value, so repeatedly setting True raises one event only on the
                ' first transition from False.
                If (Me.AckField.Equals(value) = false) Then
                    Me.AckField = value
                    Me.RaisePropertyChanged("Ack")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property COOP() As String
            Get
                Return Me.COOPField
            End Get
            Set
                If (Object.ReferenceEquals(Me.COOPField, value) = false) Then
                    Me.COOPField = value
                    Me.RaisePropertyChanged("COOP")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CoopDestino() As String
            Get
                Return Me.CoopDestinoField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CoopDestinoField, value) = false) Then
                    Me.CoopDestinoField = value
                    Me.RaisePropertyChanged("CoopDestino")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Corpo() As String
            Get
                Return Me.CorpoField
            End Get
            Set
                ' Corpo is plain text with no length limit imposed here; any limit comes from the
                ' serializer or transport quotas.
                If (Object.ReferenceEquals(Me.CorpoField, value) = false) Then
                    Me.CorpoField = value
                    Me.RaisePropertyChanged("Corpo")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DataHora() As Date
            Get
                Return Me.DataHoraField
            End Get
            Set
                ' DataHora uses the tick-only Date comparison, so a Kind change alone is not
                ' stored or announced.
                If (Me.DataHoraField.Equals(value) = false) Then
                    Me.DataHoraField = value
                    Me.RaisePropertyChanged("DataHora")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Destino() As String
            Get
                Return Me.DestinoField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DestinoField, value) = false) Then
                    Me.DestinoField = value
                    Me.RaisePropertyChanged("Destino")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Key() As String
            Get
                Return Me.KeyField
            End Get
            Set
                ' Key uses reference identity like the other strings, so callers that rebuild an
                ' equal key string trigger a notification each time.
                If (Object.ReferenceEquals(Me.KeyField, value) = false) Then
                    Me.KeyField = value
                    Me.RaisePropertyChanged("Key")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Local_Language() As moduloLocalLanguageEnum
            Get
                Return Me.Local_LanguageField
            End Get
            Set
                ' Compared with Equals rather than by reference, so assigning a value equal to the
                ' stored one raises nothing.
                If (Me.Local_LanguageField.Equals(value) = false) Then
                    Me.Local_LanguageField = value
                    Me.RaisePropertyChanged("Local_Language")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Origem() As String
            Get
                Return Me.OrigemField
            End Get
            Set
                If (Object.ReferenceEquals(Me.OrigemField, value) = false) Then
                    Me.OrigemField = value
                    Me.RaisePropertyChanged("Origem")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Processed() As Boolean
            Get
                Return Me.ProcessedField
            End Get
            Set
                ' Processed and Processed_Date are independent: setting one never touches or
                ' notifies for the other, so callers must set both when both should change.
                If (Me.ProcessedField.Equals(value) = false) Then
                    Me.ProcessedField = value
                    Me.RaisePropertyChanged("Processed")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Processed_Date() As Date
            Get
                Return Me.Processed_DateField
            End Get
            Set
                ' A Processed_Date still at Date.MinValue means either that it was never set or
                ' that the element was absent; this class does not distinguish the two.
                If (Me.Processed_DateField.Equals(value) = false) Then
                    Me.Processed_DateField = value
                    Me.RaisePropertyChanged("Processed_Date")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property QTRSOnly() As Boolean
            Get
                Return Me.QTRSOnlyField
            End Get
            Set
                If (Me.QTRSOnlyField.Equals(value) = false) Then
                    Me.QTRSOnlyField = value
                    Me.RaisePropertyChanged("QTRSOnly")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Tipo() As moduloeTipotxMsg
            Get
                Return Me.TipoField
            End Get
            Set
                ' Same Equals-based check as Local_Language; the name passed to the event is
                ' "Tipo", matching the property.
                If (Me.TipoField.Equals(value) = false) Then
                    Me.TipoField = value
                    Me.RaisePropertyChanged("Tipo")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UltimoEnvio() As Date
            Get
                Return Me.UltimoEnvioField
            End Get
            Set
                ' UltimoEnvio changes only when its ticks differ, under the same Date comparison
                ' as DataHora.
                If (Me.UltimoEnvioField.Equals(value) = false) Then
                    Me.UltimoEnvioField = value
                    Me.RaisePropertyChanged("UltimoEnvio")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Event for this class alone, declared as in the other classes.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Raised after every accepted change; the event args carry the name only, so handlers read
        ''' the new value from the sender.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Smallest contract here: three members, all marked IsRequired, carried under the contract
    ''' name cResponseString. Their element names are the underscore-prefixed property names exactly
    ''' as written.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="cResponseString", [Namespace]:="http://schemas.datacontract.org/2004/07/syroLor"),  _
     System.SerializableAttribute()>  _
    Public Class cResponseString
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Unlike the fields in the other classes, these three carry no OptionalField. A binary or
        ''' SOAP formatter stream lacking any of them fails to deserialize instead of leaving a
        ''' default.
        ''' </summary>
        Private _cField As Integer
        
        Private _dField As String
        
        Private _vField As String
        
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
        ''' IsRequired:=true makes the data-contract serializer throw when the _c element is
        ''' missing, and also forces it to be written on output even when its value is 0.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _c() As Integer
            Get
                Return Me._cField
            End Get
            Set
                ' Integer compared by value; changing 0 to 200 raises one event, and assigning 200
                ' again raises none.
                If (Me._cField.Equals(value) = false) Then
                    Me._cField = value
                    Me.RaisePropertyChanged("_c")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required like _c: an incoming message without _d fails to deserialize. A present but nil
        ''' element still yields Nothing, since IsRequired checks presence, not content.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _d() As String
            Get
                Return Me._dField
            End Get
            Set
                ' Reference identity again: a fresh string equal to the stored _d still counts as
                ' a change and notifies.
                If (Object.ReferenceEquals(Me._dField, value) = false) Then
                    Me._dField = value
                    Me.RaisePropertyChanged("_d")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _v() As String
            Get
                Return Me._vField
            End Get
            Set
                ' Same rule as _d; only assigning the identical instance, or Nothing over Nothing,
                ' is skipped.
                If (Object.ReferenceEquals(Me._vField, value) = false) Then
                    Me._vField = value
                    Me.RaisePropertyChanged("_v")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Notifier for this class, raising after each accepted change to _c, _d or _v, with no
        ''' subscribers needed.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
