' Defines the records a WCF service in the SSWCFGarnevio XML namespace sends and receives: a
' device record, a client record and a list of them, a one-field status request with its
' code-and-expiry result, and a list of backup-info requests. Each record keeps its values in
' private fields behind properties marked as data members, so DataContractSerializer reads and
' writes the XML through those getters and setters. Every setter stores a value and raises
' PropertyChanged only when the value differs from the stored one, so bound views follow real
' edits and skip no-op assignments. Elements a record does not declare are held in ExtensionData
' when read and written back when sent, so a record that is received, edited and returned keeps
' members unknown here. The classes share no state, and the only order that matters is that
' handlers must be attached before the assignments they are meant to see.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Runtime.Serialization
Imports System.Xml.Serialization


Namespace garnevioSVC
    
    ''' <summary>
    ''' The contract name and namespace together form the XML identity the service expects, so
    ''' changing either string stops this type matching the service's messages even though the class
    ''' name stays the same. DebuggerStepThrough makes the debugger step over these accessors
    ''' instead of into them.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="IMEI_Xml", [Namespace]:="http://schemas.datacontract.org/2004/07/SSWCFGarnevio"),  _
     System.SerializableAttribute()>  _
    Public Class IMEI_Xml
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized keeps the unknown-element store out of formatter-based serialization
        ''' enabled by SerializableAttribute; it plays no part in DataContractSerializer, which
        ''' fills and writes it through the ExtensionData property.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets formatter-based deserialization accept a stream that lacks this field
        ''' and leave it at its default. For DataContractSerializer, absence is tolerated because
        ''' DataMember leaves IsRequired at False, so a missing element also leaves the default: 0,
        ''' False, Nothing or Date.MinValue.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AplicacaoIMEIIDField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AtivoField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CalculaAreaPDAField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CodGarneVioField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IMEIField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IMEIIDField As Integer
        
        ''' <summary>
        ''' When the element is absent this stays at Date.MinValue, so code that reads
        ''' LastUpdateDate cannot tell a missing date from one the service really sent as that
        ''' value.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LastUpdateDateField As Date
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MbsUserIdGarnevioField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SMSField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServerField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SistemaOperacionalIDField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TipoAceitaCorridaField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TipoAparelhoIDField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TipoPendenciaField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private VersaoField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ViaturaField As String
        
        ''' <summary>
        ''' Browsable(False) hides the store from property grids and designers. Through
        ''' IExtensibleDataObject, the serializer puts elements it cannot map to a data member here
        ''' while reading and emits them again while writing the same instance.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                ' The setter replaces the store without raising PropertyChanged, because it is
                ' serializer bookkeeping rather than a data value that views bind to.
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' With no Name or Order given, the XML element is named exactly after the property, and
        ''' DataContractSerializer writes and expects members in ordinal order of those names.
        ''' Renaming a property therefore renames its element and can shift its position in the
        ''' sequence.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property AplicacaoIMEIID() As Integer
            Get
                Return Me.AplicacaoIMEIIDField
            End Get
            Set
                ' Integer.Equals compares by value, so assigning 5 to a property already holding 5
                ' leaves the field alone and raises nothing, while assigning 6 stores it and
                ' raises one event.
                If (Me.AplicacaoIMEIIDField.Equals(value) <> true) Then
                    Me.AplicacaoIMEIIDField = value
                    ' The event is raised after the assignment, so a handler that reads
                    ' AplicacaoIMEIID back sees the new value, not the old one.
                    Me.RaisePropertyChanged("AplicacaoIMEIID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Ativo() As Boolean
            Get
                Return Me.AtivoField
            End Get
            Set
                ' Same guard as the integer properties: writing True over True is ignored, and
                ' only a real flip notifies listeners.
                If (Me.AtivoField.Equals(value) <> true) Then
                    Me.AtivoField = value
                    Me.RaisePropertyChanged("Ativo")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CalculaAreaPDA() As Boolean
            Get
                Return Me.CalculaAreaPDAField
            End Get
            Set
                If (Me.CalculaAreaPDAField.Equals(value) <> true) Then
                    Me.CalculaAreaPDAField = value
                    Me.RaisePropertyChanged("CalculaAreaPDA")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The member name CodGarneVio differs in case from CodGarnevio on SmartwebClient and
        ''' clientStatusRequest. XML names are case-sensitive, so each spelling must stay as it is.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CodGarneVio() As String
            Get
                Return Me.CodGarneVioField
            End Get
            Set
                ' Strings are compared by reference, not by text. A new String instance holding
                ' the same characters as the stored one counts as a change and raises the event;
                ' the same instance, or Nothing over Nothing, raises nothing.
                If (Object.ReferenceEquals(Me.CodGarneVioField, value) <> true) Then
                    Me.CodGarneVioField = value
                    Me.RaisePropertyChanged("CodGarneVio")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IMEI() As String
            Get
                Return Me.IMEIField
            End Get
            Set
                ' Because the check is by reference, replacing Nothing with an empty string, or an
                ' empty string with Nothing, is treated as a change and notifies listeners.
                If (Object.ReferenceEquals(Me.IMEIField, value) <> true) Then
                    Me.IMEIField = value
                    Me.RaisePropertyChanged("IMEI")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IMEIID() As Integer
            Get
                Return Me.IMEIIDField
            End Get
            Set
                If (Me.IMEIIDField.Equals(value) <> true) Then
                    Me.IMEIIDField = value
                    Me.RaisePropertyChanged("IMEIID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property LastUpdateDate() As Date
            Get
                Return Me.LastUpdateDateField
            End Get
            Set
                ' DateTime.Equals compares ticks only and ignores Kind. A Utc value with the same
                ' ticks as a stored Local value counts as equal, so the field keeps its old Kind
                ' and no event is raised.
                If (Me.LastUpdateDateField.Equals(value) <> true) Then
                    Me.LastUpdateDateField = value
                    Me.RaisePropertyChanged("LastUpdateDate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property MbsUserIdGarnevio() As Integer
            Get
                Return Me.MbsUserIdGarnevioField
            End Get
            Set
                If (Me.MbsUserIdGarnevioField.Equals(value) <> true) Then
                    Me.MbsUserIdGarnevioField = value
                    Me.RaisePropertyChanged("MbsUserIdGarnevio")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Ordinal order compares raw character codes, so SMS is written before Server: the second
        ''' characters are 'M' (0x4D) and 'e' (0x65), and 0x4D is smaller.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SMS() As Integer
            Get
                Return Me.SMSField
            End Get
            Set
                If (Me.SMSField.Equals(value) <> true) Then
                    Me.SMSField = value
                    Me.RaisePropertyChanged("SMS")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Server follows SMS and precedes SistemaOperacionalID because 'e' sorts before 'i'; an
        ''' incoming message that lists these members in another order does not follow that
        ''' sequence.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Server() As String
            Get
                Return Me.ServerField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ServerField, value) <> true) Then
                    Me.ServerField = value
                    Me.RaisePropertyChanged("Server")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SistemaOperacionalID() As Integer
            Get
                Return Me.SistemaOperacionalIDField
            End Get
            Set
                If (Me.SistemaOperacionalIDField.Equals(value) <> true) Then
                    Me.SistemaOperacionalIDField = value
                    Me.RaisePropertyChanged("SistemaOperacionalID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TipoAceitaCorrida() As Integer
            Get
                Return Me.TipoAceitaCorridaField
            End Get
            Set
                If (Me.TipoAceitaCorridaField.Equals(value) <> true) Then
                    Me.TipoAceitaCorridaField = value
                    Me.RaisePropertyChanged("TipoAceitaCorrida")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TipoAparelhoID() As Integer
            Get
                Return Me.TipoAparelhoIDField
            End Get
            Set
                If (Me.TipoAparelhoIDField.Equals(value) <> true) Then
                    Me.TipoAparelhoIDField = value
                    Me.RaisePropertyChanged("TipoAparelhoID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TipoPendencia() As Integer
            Get
                Return Me.TipoPendenciaField
            End Get
            Set
                If (Me.TipoPendenciaField.Equals(value) <> true) Then
                    Me.TipoPendenciaField = value
                    Me.RaisePropertyChanged("TipoPendencia")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Versao() As String
            Get
                Return Me.VersaoField
            End Get
            Set
                If (Object.ReferenceEquals(Me.VersaoField, value) <> true) Then
                    Me.VersaoField = value
                    Me.RaisePropertyChanged("Versao")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Viatura is the last member in ordinal order, so it is the final element written for this
        ''' record, before any extension data.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Viatura() As String
            Get
                Return Me.ViaturaField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ViaturaField, value) <> true) Then
                    Me.ViaturaField = value
                    Me.RaisePropertyChanged("Viatura")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Nothing needs to subscribe: with no handler attached, RaiseEvent does nothing, so
        ''' assignments work the same with or without listeners.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected, so a derived class can notify for its own members. The name passed must match
        ''' the property exactly, since binding matches on that string and a misspelled name updates
        ''' nothing.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' A collection contract: the list is written as a SmartwebClientList element with each entry
    ''' wrapped in a SmartwebClient element. Being a List, it keeps insertion order and accepts
    ''' duplicates and Nothing entries.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.CollectionDataContractAttribute(Name:="SmartwebClientList", [Namespace]:="http://schemas.datacontract.org/2004/07/SSWCFGarnevio", ItemName:="SmartwebClient"),  _
     System.SerializableAttribute()>  _
    Public Class SmartwebClientList
        Inherits System.Collections.Generic.List(Of SmartwebClient)
    End Class
    
    ''' <summary>
    ''' The client record uses the same contract namespace as the device record. Its members are
    ''' independent of the device record's members, even where two members share a name such as
    ''' Ativo.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SmartwebClient", [Namespace]:="http://schemas.datacontract.org/2004/07/SSWCFGarnevio"),  _
     System.SerializableAttribute()>  _
    Public Class SmartwebClient
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Kept out of formatter serialization for the same reason as in the device record;
        ''' DataContractSerializer reaches it only through ExtensionData.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField again covers formatter-based reads; a missing AddressService element under
        ''' DataContractSerializer simply leaves this Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AddressServiceField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AddressServiceSWField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AtivoField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private BDPDAField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private BDSGCOOPField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CodGarnevioField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private GPS_ServicoField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private HabilitaBoletoField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private HabilitaCorridasField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IPPDAField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IPSGCOOPField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NomeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NomeFantasiaField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ReloadModeField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SGCOOP_ServicoField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SmartwebIDField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TemaField As String
        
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
        ''' AddressService sorts before AddressServiceSW because it is a prefix of the longer name,
        ''' and in ordinal order a shorter prefix comes first.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property AddressService() As String
            Get
                Return Me.AddressServiceField
            End Get
            Set
                ' Reference comparison, so assigning an equal but separately built address string
                ' raises PropertyChanged even though the text did not change.
                If (Object.ReferenceEquals(Me.AddressServiceField, value) <> true) Then
                    Me.AddressServiceField = value
                    Me.RaisePropertyChanged("AddressService")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property AddressServiceSW() As String
            Get
                Return Me.AddressServiceSWField
            End Get
            Set
                If (Object.ReferenceEquals(Me.AddressServiceSWField, value) <> true) Then
                    Me.AddressServiceSWField = value
                    Me.RaisePropertyChanged("AddressServiceSW")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Ativo here belongs to the client record alone; changing it raises this instance's event
        ''' and has no link to the device record's Ativo.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Ativo() As Boolean
            Get
                Return Me.AtivoField
            End Get
            Set
                If (Me.AtivoField.Equals(value) <> true) Then
                    Me.AtivoField = value
                    Me.RaisePropertyChanged("Ativo")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property BDPDA() As String
            Get
                Return Me.BDPDAField
            End Get
            Set
                If (Object.ReferenceEquals(Me.BDPDAField, value) <> true) Then
                    Me.BDPDAField = value
                    Me.RaisePropertyChanged("BDPDA")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property BDSGCOOP() As String
            Get
                Return Me.BDSGCOOPField
            End Get
            Set
                If (Object.ReferenceEquals(Me.BDSGCOOPField, value) <> true) Then
                    Me.BDSGCOOPField = value
                    Me.RaisePropertyChanged("BDSGCOOP")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The spelling CodGarnevio, with a lower-case s, is the wire name for this contract. It
        ''' must not be aligned with IMEI_Xml.CodGarneVio.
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
        
        ''' <summary>
        ''' The underscore is part of the element name GPS_Servico, so it must stay in the property
        ''' name for the element to match.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property GPS_Servico() As Boolean
            Get
                Return Me.GPS_ServicoField
            End Get
            Set
                If (Me.GPS_ServicoField.Equals(value) <> true) Then
                    Me.GPS_ServicoField = value
                    Me.RaisePropertyChanged("GPS_Servico")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property HabilitaBoleto() As Boolean
            Get
                Return Me.HabilitaBoletoField
            End Get
            Set
                If (Me.HabilitaBoletoField.Equals(value) <> true) Then
                    Me.HabilitaBoletoField = value
                    Me.RaisePropertyChanged("HabilitaBoleto")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property HabilitaCorridas() As Boolean
            Get
                Return Me.HabilitaCorridasField
            End Get
            Set
                If (Me.HabilitaCorridasField.Equals(value) <> true) Then
                    Me.HabilitaCorridasField = value
                    Me.RaisePropertyChanged("HabilitaCorridas")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IPPDA() As String
            Get
                Return Me.IPPDAField
            End Get
            Set
                If (Object.ReferenceEquals(Me.IPPDAField, value) <> true) Then
                    Me.IPPDAField = value
                    Me.RaisePropertyChanged("IPPDA")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IPSGCOOP() As String
            Get
                Return Me.IPSGCOOPField
            End Get
            Set
                If (Object.ReferenceEquals(Me.IPSGCOOPField, value) <> true) Then
                    Me.IPSGCOOPField = value
                    Me.RaisePropertyChanged("IPSGCOOP")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Nome() As String
            Get
                Return Me.NomeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.NomeField, value) <> true) Then
                    Me.NomeField = value
                    Me.RaisePropertyChanged("Nome")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property NomeFantasia() As String
            Get
                Return Me.NomeFantasiaField
            End Get
            Set
                If (Object.ReferenceEquals(Me.NomeFantasiaField, value) <> true) Then
                    Me.NomeFantasiaField = value
                    Me.RaisePropertyChanged("NomeFantasia")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' A Boolean member defaults to False when the element is missing, so an older message
        ''' without ReloadMode reads as False rather than failing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ReloadMode() As Boolean
            Get
                Return Me.ReloadModeField
            End Get
            Set
                If (Me.ReloadModeField.Equals(value) <> true) Then
                    Me.ReloadModeField = value
                    Me.RaisePropertyChanged("ReloadMode")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SGCOOP_Servico() As Boolean
            Get
                Return Me.SGCOOP_ServicoField
            End Get
            Set
                If (Me.SGCOOP_ServicoField.Equals(value) <> true) Then
                    Me.SGCOOP_ServicoField = value
                    Me.RaisePropertyChanged("SGCOOP_Servico")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' SmartwebID stays 0 when absent, so callers that treat 0 as a real identifier cannot tell
        ''' it apart from a missing one.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SmartwebID() As Integer
            Get
                Return Me.SmartwebIDField
            End Get
            Set
                If (Me.SmartwebIDField.Equals(value) <> true) Then
                    Me.SmartwebIDField = value
                    Me.RaisePropertyChanged("SmartwebID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Tema() As String
            Get
                Return Me.TemaField
            End Get
            Set
                ' Tema is last in ordinal order among the client members, so its element closes
                ' the client record in the XML.
                If (Object.ReferenceEquals(Me.TemaField, value) <> true) Then
                    Me.TemaField = value
                    Me.RaisePropertyChanged("Tema")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Same event contract as the device record: it is raised only from RaisePropertyChanged
        ''' and only after a value has changed.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Each record class has its own copy of this helper, so the classes share no base and no
        ''' notification state.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' This is the request half of the client status exchange, and it carries only CodGarnevio. If
    ''' CodGarnevio is Nothing, the serializer still writes the element, marked as nil.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="clientStatusRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/SSWCFGarnevio"),  _
     System.SerializableAttribute()>  _
    Public Class clientStatusRequest
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' The store lets a request received from a newer sender keep elements this contract lacks
        ''' and pass them on if the same instance is sent again.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' A missing CodGarnevio element leaves this Nothing on deserialization, because the data
        ''' member is not required.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CodGarnevioField As String
        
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
        ''' This is the request's only data member, so the request body holds one element, plus any
        ''' extension data the instance carries.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CodGarnevio() As String
            Get
                Return Me.CodGarnevioField
            End Get
            Set
                ' Comparison is by reference, so setting a freshly built code string with the same
                ' text still notifies listeners.
                If (Object.ReferenceEquals(Me.CodGarnevioField, value) <> true) Then
                    Me.CodGarnevioField = value
                    Me.RaisePropertyChanged("CodGarnevio")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' The helper raises the event synchronously on the caller's thread, so handlers run before
        ''' the setter returns.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' The result carries an integer code and an expiry date. Both are value types, so neither can
    ''' be Nothing; when absent they read as 0 and Date.MinValue.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="clientStatusResult", [Namespace]:="http://schemas.datacontract.org/2004/07/SSWCFGarnevio"),  _
     System.SerializableAttribute()>  _
    Public Class clientStatusResult
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Code is written before DataExpira because 'C' sorts before 'D' in ordinal order.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CodeField As Integer
        
        ''' <summary>
        ''' When the element is missing this stays at Date.MinValue, so an unset expiry reads as the
        ''' earliest possible date.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DataExpiraField As Date
        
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
                ' Integer.Equals compares by value: assigning the same code twice raises one event
                ' at most, and only for the first real change.
                If (Me.CodeField.Equals(value) <> true) Then
                    Me.CodeField = value
                    Me.RaisePropertyChanged("Code")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DataExpira() As Date
            Get
                Return Me.DataExpiraField
            End Get
            Set
                ' Because only ticks are compared, replacing the expiry with the same instant in a
                ' different Kind is ignored and keeps the stored Kind.
                If (Me.DataExpiraField.Equals(value) <> true) Then
                    Me.DataExpiraField = value
                    Me.RaisePropertyChanged("DataExpira")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Called only from the setters above, after the field is written, so handlers always
        ''' observe the updated value.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Written as a SetSSBackupInfoRequestList element whose entries are each wrapped in a
    ''' SetSSBackupInfoRequest element in the same namespace. As a List, it keeps insertion order
    ''' and accepts duplicates and Nothing entries.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.CollectionDataContractAttribute(Name:="SetSSBackupInfoRequestList", [Namespace]:="http://schemas.datacontract.org/2004/07/SSWCFGarnevio", ItemName:="SetSSBackupInfoRequest"),  _
     System.SerializableAttribute()>  _
    Public Class SetSSBackupInfoRequestList
        Inherits System.Collections.Generic.List(Of SetSSBackupInfoRequest)
    End Class
End Namespace
