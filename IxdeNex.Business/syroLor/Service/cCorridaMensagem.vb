' Defines data contracts that DataContractSerializer maps to and from service messages: a driver
' record, company items and their list wrappers, a ride-info result, and a response carrying an
' array of cCorridaMensagem. Each class keeps one private backing field per member and exposes it
' through a DataMember property. That property's setter assigns the value and raises
' PropertyChanged only when it judges the value changed. Elements the contract does not declare
' are kept in ExtensionData, so they survive a read-modify-write round trip. Apart from the lists
' holding their item types and cResponse holding an array, the classes are independent, share no
' state and need no call order.
Imports System.Runtime.Serialization

Namespace syroLor.Service

    ''' <summary>
    ''' DriverInfo is the only contract here in the syroLor namespace; the other classes use the
    ''' BririrelNET or IxdeNex.Business namespaces. The DataContract name and namespace must match
    ''' the service exactly, or members deserialize as defaults.
    ''' </summary>
    <Serializable(),
     DebuggerStepThrough(),
     CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
     DataContractAttribute(Name:="DriverInfo", [Namespace]:="http://schemas.datacontract.org/2004/07/syroLor")>
    Public Class DriverInfo
        Inherits Object
        Implements IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' DataContractSerializer fills this with any elements the contract does not declare and
        ''' writes them back out on serialization. NonSerialized keeps it out of binary formatter
        ''' streams, so a binary copy loses those unknown elements.
        ''' </summary>
        <NonSerialized()>
        Private extensionDataField As ExtensionDataObject

        ''' <summary>
        ''' OptionalField lets a binary formatter read a stream that lacks this field without
        ''' throwing; the field then keeps its default of 0.0.
        ''' </summary>
        <OptionalField()>
        Private BalanceField As Double

        <OptionalField()>
        Private TitleField As String

        ''' <summary>
        ''' Plain get and set with no change notification; assigning a new object discards whatever
        ''' unknown elements were captured before.
        ''' </summary>
        Public Property ExtensionData As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' With no Order given, DataContractSerializer writes members alphabetically by name, so
        ''' Balance precedes Title in the XML whatever order the properties are declared in.
        ''' </summary>
        <DataMemberAttribute()>
        Public Property Balance As Double
            Get
                Return Me.BalanceField
            End Get
            Set(value As Double)
                ' Double.Equals treats NaN as equal to NaN and 0.0 as equal to -0.0. Setting NaN
                ' twice therefore raises one event. Setting -0.0 over 0.0 changes nothing, so the
                ' field keeps 0.0.
                If (Me.BalanceField.Equals(value) <> True) Then
                    Me.BalanceField = value
                    ' The field is assigned before the event, so handlers that read Balance see
                    ' the new value.
                    Me.RaisePropertyChanged("Balance")
                End If
            End Set
        End Property

        <DataMemberAttribute()>
        Public Property Title As String
            Get
                Return Me.TitleField
            End Get
            Set(value As String)
                ' ReferenceEquals compares instances, not text. Assigning a separately built
                ' string with the same characters still updates the field and raises Title, while
                ' Nothing over Nothing raises nothing.
                If (Object.ReferenceEquals(Me.TitleField, value) <> True) Then
                    Me.TitleField = value
                    Me.RaisePropertyChanged("Title")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Handlers run synchronously on the thread that calls a setter. This includes
        ''' deserialization, because the serializer assigns DataMember properties through these
        ''' setters, though a freshly created object has no handlers yet.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Protected so a derived class can raise notifications for its own members. RaiseEvent
        ''' with no subscribers does nothing, so no null check is needed.
        ''' </summary>
        Protected Sub RaisePropertyChanged(propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Maps the list to an element named cCompanyCCList whose children are each named cCompanyCC.
    ''' An empty list serializes as that element with no children, and the class adds nothing beyond
    ''' List behaviour.
    ''' </summary>
    <Serializable(),
     DebuggerStepThrough(),
     CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
     CollectionDataContractAttribute(Name:="cCompanyCCList", [Namespace]:="http://schemas.datacontract.org/2004/07/BririrelNET", ItemName:="cCompanyCC")>
    Public Class cCompanyCCList
        Inherits List(Of cCompanyCC)

    End Class

    ''' <summary>
    ''' Item type of cCompanyCCList; each item element holds a single NameCC member, plus any
    ''' unknown elements kept per item in ExtensionData.
    ''' </summary>
    <Serializable(),
     DebuggerStepThrough(),
     CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
     DataContractAttribute(Name:="cCompanyCC", [Namespace]:="http://schemas.datacontract.org/2004/07/BririrelNET")>
    Public Class cCompanyCC
        Inherits Object
        Implements IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Holds undeclared elements of one item only, so each list entry round-trips its own
        ''' extras independently of the others.
        ''' </summary>
        <NonSerialized()>
        Private extensionDataField As ExtensionDataObject

        ''' <summary>
        ''' When the NameCC element is absent, the field stays Nothing rather than an empty string.
        ''' </summary>
        <OptionalField()>
        Private NameCCField As String

        Public Property ExtensionData As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        <DataMemberAttribute()>
        Public Property NameCC As String
            Get
                Return Me.NameCCField
            End Get
            Set(value As String)
                ' As with the other string members, change is judged by instance. The same
                ' instance is a no-op, and a different instance raises NameCC even when the text
                ' is equal.
                If (Object.ReferenceEquals(Me.NameCCField, value) <> True) Then
                    Me.NameCCField = value
                    Me.RaisePropertyChanged("NameCC")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Same collection shape as cCompanyCCList, but for cCompanyCCContract items. Because it
    ''' inherits List, Add, indexing and LINQ work on it directly, and no wrapper member appears in
    ''' the XML.
    ''' </summary>
    <Serializable(),
     DebuggerStepThrough(),
     CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
     CollectionDataContractAttribute(Name:="cCompanyCCContractList", [Namespace]:="http://schemas.datacontract.org/2004/07/BririrelNET", ItemName:="cCompanyCCContract")>
    Public Class cCompanyCCContractList
        Inherits List(Of cCompanyCCContract)
    End Class

    ''' <summary>
    ''' Item type of cCompanyCCContractList, carrying one string member and its own extension data.
    ''' </summary>
    <Serializable(),
     DebuggerStepThrough(),
     CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
     DataContractAttribute(Name:="cCompanyCCContract", [Namespace]:="http://schemas.datacontract.org/2004/07/BririrelNET")>
    Public Class cCompanyCCContract
        Inherits Object
        Implements IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        <NonSerialized()>
        Private extensionDataField As ExtensionDataObject

        ''' <summary>
        ''' Nothing when the element is missing; callers reading NameCCContract must allow for that.
        ''' </summary>
        <OptionalField()>
        Private NameCCContractField As String

        Public Property ExtensionData As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        <DataMemberAttribute()>
        Public Property NameCCContract As String
            Get
                Return Me.NameCCContractField
            End Get
            Set(value As String)
                ' Reassigning the current instance is skipped, so repeated binding updates with
                ' the same string object raise no event.
                If (Object.ReferenceEquals(Me.NameCCContractField, value) <> True) Then
                    Me.NameCCContractField = value
                    Me.RaisePropertyChanged("NameCCContract")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Result contract for ride information: address parts, destination, driver and vehicle fields,
    ''' coordinates and two timestamps. Coordinates are strings, so callers parse them. Missing
    ''' elements leave strings as Nothing, dates at Date.MinValue and LinkSmsFollowDriver at 0.
    ''' </summary>
    <Serializable(),
     DebuggerStepThrough(),
     CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
     DataContractAttribute(Name:="GetCorridaInfoWebResult", [Namespace]:="http://schemas.datacontract.org/2004/07/BririrelNET")>
    Public Class GetCorridaInfoWebResult
        Inherits Object
        Implements IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Unknown elements in a ride-info message are kept here, so a result can be passed on
        ''' without losing members it does not declare.
        ''' </summary>
        <NonSerialized()>
        Private extensionDataField As ExtensionDataObject

        <OptionalField()>
        Private AddressField As String

        <OptionalField()>
        Private BairroField As String

        <OptionalField()>
        Private CidadeField As String

        <OptionalField()>
        Private ComplementoField As String

        ''' <summary>
        ''' DataGPS and DataHoraChegada are the only Date members. Their setters compare by ticks,
        ''' which matters for the Kind each value carries.
        ''' </summary>
        <OptionalField()>
        Private DataGPSField As Date

        <OptionalField()>
        Private DataHoraChegadaField As Date

        <OptionalField()>
        Private DestinyField As String

        <OptionalField()>
        Private DriversNameField As String

        <OptionalField()>
        Private IdentifierField As String

        <OptionalField()>
        Private LatField As String

        <OptionalField()>
        Private LatDestinyField As String

        <OptionalField()>
        Private LatVtrField As String

        ''' <summary>
        ''' The only integer member. 0 is both its default and what an absent element yields, so a
        ''' received 0 cannot be told apart from a missing one.
        ''' </summary>
        <OptionalField()>
        Private LinkSmsFollowDriverField As Integer

        <OptionalField()>
        Private LngField As String

        <OptionalField()>
        Private LngDestinyField As String

        <OptionalField()>
        Private LngVtrField As String

        <OptionalField()>
        Private MarcaField As String

        <OptionalField()>
        Private ModeloField As String

        <OptionalField()>
        Private NumeroField As String

        <OptionalField()>
        Private PlacaField As String

        <OptionalField()>
        Private ProgField As String

        <OptionalField()>
        Private RuaField As String

        <OptionalField()>
        Private StatusField As String

        <OptionalField()>
        Private TelMotoristaField As String

        <OptionalField()>
        Private TimeField As String

        <OptionalField()>
        Private TituloField As String

        ''' <summary>
        ''' Shared by all the members below for round-tripping; no setter here checks or notifies.
        ''' </summary>
        Public Property ExtensionData As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' Properties are declared in ordinal alphabetical order, which matches the order the
        ''' serializer writes them in when no Order is set.
        ''' </summary>
        <DataMemberAttribute()>
        Public Property Address As String
            Get
                Return Me.AddressField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.AddressField, value) <> True) Then
                    Me.AddressField = value
                    Me.RaisePropertyChanged("Address")
                End If
            End Set
        End Property

        <DataMemberAttribute()>
        Public Property Bairro As String
            Get
                Return Me.BairroField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.BairroField, value) <> True) Then
                    Me.BairroField = value
                    Me.RaisePropertyChanged("Bairro")
                End If
            End Set
        End Property

        <DataMemberAttribute()>
        Public Property Cidade As String
            Get
                Return Me.CidadeField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.CidadeField, value) <> True) Then
                    Me.CidadeField = value
                    Me.RaisePropertyChanged("Cidade")
                End If
            End Set
        End Property

        <DataMemberAttribute()>
        Public Property Complemento As String
            Get
                Return Me.ComplementoField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.ComplementoField, value) <> True) Then
                    Me.ComplementoField = value
                    Me.RaisePropertyChanged("Complemento")
                End If
            End Set
        End Property

        <DataMemberAttribute()>
        Public Property DataGPS As Date
            Get
                Return Me.DataGPSField
            End Get
            Set(value As Date)
                ' Date.Equals compares ticks only and ignores Kind. Assigning a Utc value whose
                ' ticks match a stored Local value is skipped, so the field keeps the old Kind and
                ' no event fires.
                If (Me.DataGPSField.Equals(value) <> True) Then
                    Me.DataGPSField = value
                    Me.RaisePropertyChanged("DataGPS")
                End If
            End Set
        End Property

        <DataMemberAttribute()>
        Public Property DataHoraChegada As Date
            Get
                Return Me.DataHoraChegadaField
            End Get
            Set(value As Date)
                ' Same tick-only comparison as DataGPS. On a fresh object, assigning Date.MinValue
                ' raises nothing because the field already holds it.
                If (Me.DataHoraChegadaField.Equals(value) <> True) Then
                    Me.DataHoraChegadaField = value
                    Me.RaisePropertyChanged("DataHoraChegada")
                End If
            End Set
        End Property

        <DataMemberAttribute()>
        Public Property Destiny As String
            Get
                Return Me.DestinyField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.DestinyField, value) <> True) Then
                    Me.DestinyField = value
                    Me.RaisePropertyChanged("Destiny")
                End If
            End Set
        End Property

        <DataMemberAttribute()>
        Public Property DriversName As String
            Get
                Return Me.DriversNameField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.DriversNameField, value) <> True) Then
                    Me.DriversNameField = value
                    Me.RaisePropertyChanged("DriversName")
                End If
            End Set
        End Property

        <DataMemberAttribute()>
        Public Property Identifier As String
            Get
                Return Me.IdentifierField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.IdentifierField, value) <> True) Then
                    Me.IdentifierField = value
                    Me.RaisePropertyChanged("Identifier")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Coordinates are held as text exactly as received. An empty string and Nothing are
        ''' different instances here, so switching between them raises Lat.
        ''' </summary>
        <DataMemberAttribute()>
        Public Property Lat As String
            Get
                Return Me.LatField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.LatField, value) <> True) Then
                    Me.LatField = value
                    Me.RaisePropertyChanged("Lat")
                End If
            End Set
        End Property

        <DataMemberAttribute()>
        Public Property LatDestiny As String
            Get
                Return Me.LatDestinyField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.LatDestinyField, value) <> True) Then
                    Me.LatDestinyField = value
                    Me.RaisePropertyChanged("LatDestiny")
                End If
            End Set
        End Property

        <DataMemberAttribute()>
        Public Property LatVtr As String
            Get
                Return Me.LatVtrField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.LatVtrField, value) <> True) Then
                    Me.LatVtrField = value
                    Me.RaisePropertyChanged("LatVtr")
                End If
            End Set
        End Property

        <DataMemberAttribute()>
        Public Property LinkSmsFollowDriver As Integer
            Get
                Return Me.LinkSmsFollowDriverField
            End Get
            Set(value As Integer)
                ' Integer.Equals is a plain value comparison, so assigning the current number
                ' again never raises LinkSmsFollowDriver.
                If (Me.LinkSmsFollowDriverField.Equals(value) <> True) Then
                    Me.LinkSmsFollowDriverField = value
                    Me.RaisePropertyChanged("LinkSmsFollowDriver")
                End If
            End Set
        End Property

        <DataMemberAttribute()>
        Public Property Lng As String
            Get
                Return Me.LngField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.LngField, value) <> True) Then
                    Me.LngField = value
                    Me.RaisePropertyChanged("Lng")
                End If
            End Set
        End Property

        <DataMemberAttribute()>
        Public Property LngDestiny As String
            Get
                Return Me.LngDestinyField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.LngDestinyField, value) <> True) Then
                    Me.LngDestinyField = value
                    Me.RaisePropertyChanged("LngDestiny")
                End If
            End Set
        End Property

        <DataMemberAttribute()>
        Public Property LngVtr As String
            Get
                Return Me.LngVtrField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.LngVtrField, value) <> True) Then
                    Me.LngVtrField = value
                    Me.RaisePropertyChanged("LngVtr")
                End If
            End Set
        End Property

        <DataMemberAttribute()>
        Public Property Marca As String
            Get
                Return Me.MarcaField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.MarcaField, value) <> True) Then
                    Me.MarcaField = value
                    Me.RaisePropertyChanged("Marca")
                End If
            End Set
        End Property

        <DataMemberAttribute()>
        Public Property Modelo As String
            Get
                Return Me.ModeloField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.ModeloField, value) <> True) Then
                    Me.ModeloField = value
                    Me.RaisePropertyChanged("Modelo")
                End If
            End Set
        End Property

        <DataMemberAttribute()>
        Public Property Numero As String
            Get
                Return Me.NumeroField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.NumeroField, value) <> True) Then
                    Me.NumeroField = value
                    Me.RaisePropertyChanged("Numero")
                End If
            End Set
        End Property

        <DataMemberAttribute()>
        Public Property Placa As String
            Get
                Return Me.PlacaField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.PlacaField, value) <> True) Then
                    Me.PlacaField = value
                    Me.RaisePropertyChanged("Placa")
                End If
            End Set
        End Property

        <DataMemberAttribute()>
        Public Property Prog As String
            Get
                Return Me.ProgField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.ProgField, value) <> True) Then
                    Me.ProgField = value
                    Me.RaisePropertyChanged("Prog")
                End If
            End Set
        End Property

        <DataMemberAttribute()>
        Public Property Rua As String
            Get
                Return Me.RuaField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.RuaField, value) <> True) Then
                    Me.RuaField = value
                    Me.RaisePropertyChanged("Rua")
                End If
            End Set
        End Property

        <DataMemberAttribute()>
        Public Property Status As String
            Get
                Return Me.StatusField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.StatusField, value) <> True) Then
                    Me.StatusField = value
                    Me.RaisePropertyChanged("Status")
                End If
            End Set
        End Property

        <DataMemberAttribute()>
        Public Property TelMotorista As String
            Get
                Return Me.TelMotoristaField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.TelMotoristaField, value) <> True) Then
                    Me.TelMotoristaField = value
                    Me.RaisePropertyChanged("TelMotorista")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Time is carried as text, unlike DataGPS and DataHoraChegada, so no date parsing or tick
        ''' comparison applies to it.
        ''' </summary>
        <DataMemberAttribute()>
        Public Property Time As String
            Get
                Return Me.TimeField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.TimeField, value) <> True) Then
                    Me.TimeField = value
                    Me.RaisePropertyChanged("Time")
                End If
            End Set
        End Property

        <DataMemberAttribute()>
        Public Property Titulo As String
            Get
                Return Me.TituloField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.TituloField, value) <> True) Then
                    Me.TituloField = value
                    Me.RaisePropertyChanged("Titulo")
                End If
            End Set
        End Property

        ''' <summary>
        ''' One event serves every member; handlers tell members apart by PropertyName in the event
        ''' arguments.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Called only after the backing field is assigned, and only when the setter found a
        ''' change.
        ''' </summary>
        Protected Sub RaisePropertyChanged(propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Response contract in the IxdeNex.Business namespace. Property names are the element names on
    ''' the wire, so renaming C, D, D1, D2, M or V changes the XML and stops binding unless a
    ''' DataMember Name keeps the old name.
    ''' </summary>
    <Serializable(),
     DebuggerStepThrough(),
     CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
     DataContractAttribute(Name:="cResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/IxdeNex.Business")>
    Public Class cResponse
        Inherits Object
        Implements IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Keeps elements of a response that this contract does not declare, so they are written
        ''' back when the object is serialized again.
        ''' </summary>
        <NonSerialized()>
        Private extensionDataField As ExtensionDataObject

        <OptionalField()>
        Private CField As Integer

        <OptionalField()>
        Private DField As String

        <OptionalField()>
        Private D1Field As String

        <OptionalField()>
        Private D2Field As String

        ''' <summary>
        ''' An array rather than a list. It is Nothing when the element is absent and an empty array
        ''' when the element is present with no children.
        ''' </summary>
        <OptionalField()>
        Private MField() As cCorridaMensagem

        <OptionalField()>
        Private VField As String

        Public Property ExtensionData As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        <DataMemberAttribute()>
        Public Property C As Integer
            Get
                Return Me.CField
            End Get
            Set(value As Integer)
                ' Value comparison: setting C to its current number raises nothing, and the first
                ' assignment of 0 on a new object is also silent.
                If (Me.CField.Equals(value) <> True) Then
                    Me.CField = value
                    Me.RaisePropertyChanged("C")
                End If
            End Set
        End Property

        <DataMemberAttribute()>
        Public Property D As String
            Get
                Return Me.DField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.DField, value) <> True) Then
                    Me.DField = value
                    Me.RaisePropertyChanged("D")
                End If
            End Set
        End Property

        <DataMemberAttribute()>
        Public Property D1 As String
            Get
                Return Me.D1Field
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.D1Field, value) <> True) Then
                    Me.D1Field = value
                    Me.RaisePropertyChanged("D1")
                End If
            End Set
        End Property

        <DataMemberAttribute()>
        Public Property D2 As String
            Get
                Return Me.D2Field
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.D2Field, value) <> True) Then
                    Me.D2Field = value
                    Me.RaisePropertyChanged("D2")
                End If
            End Set
        End Property

        <DataMemberAttribute()>
        Public Property M As cCorridaMensagem()
            Get
                Return Me.MField
            End Get
            Set(value As cCorridaMensagem())
                ' Change is judged by array identity. Writing into an element of the current array
                ' raises nothing; only assigning a different array instance updates the field and
                ' notifies.
                If (Object.ReferenceEquals(Me.MField, value) <> True) Then
                    Me.MField = value
                    Me.RaisePropertyChanged("M")
                End If
            End Set
        End Property

        <DataMemberAttribute()>
        Public Property V As String
            Get
                Return Me.VField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.VField, value) <> True) Then
                    Me.VField = value
                    Me.RaisePropertyChanged("V")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Raises the event with the literal member name passed by each setter, so a renamed
        ''' property needs its string updated to match.
        ''' </summary>
        Protected Sub RaisePropertyChanged(propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

End Namespace
