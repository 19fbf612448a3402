' Data contracts for a remote service: a backup-info request with its result record, and a driver
' registration request that carries a nested cDriver. Each class keeps private backing fields and
' exposes them as DataMember properties that the serializer reads and writes. Members the class
' does not declare are held in ExtensionData through IExtensibleDataObject. Each setter raises
' PropertyChanged through its own RaisePropertyChanged, and only when the new value differs: value
' types are compared with Equals and reference types with Object.ReferenceEquals. With Option
' Strict Off, implicit narrowing conversions and late binding are allowed in this file, so
' assigning, say, a Double to an Integer property compiles and rounds at run time.
Option Strict Off

Namespace garnevioSVC

    ''' <summary>
    ''' The DataContract Name and Namespace set the element name and XML namespace on the wire, not
    ''' the VB class name. Renaming the class is harmless, but changing either string stops messages
    ''' from matching the other side. DebuggerStepThrough makes the debugger step over these members
    ''' rather than into them.
    ''' </summary>
    <System.Serializable(),
     System.Diagnostics.DebuggerStepThrough(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
     System.Runtime.Serialization.DataContractAttribute(Name:="SetSSBackupInfoRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/SSWCFGarnevio")>
    Public Class SetSSBackupInfoRequest
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' NonSerialized keeps this out of formatters that work from the Serializable attribute.
        ''' Under the data contract serializer, elements this class does not declare are captured
        ''' here on read and written back on write, so a request that is read and then resent keeps
        ''' them.
        ''' </summary>
        <System.NonSerialized()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        ''' <summary>
        ''' OptionalField lets Serializable-based deserialization accept a stream that lacks this
        ''' field, leaving it Nothing instead of failing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private CodGarnevioField As String

        ''' <summary>
        ''' If this is absent on read, it stays at the Date default, midnight of 1 January year 1,
        ''' which cannot be told apart from a value that was really sent as that.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private DataHoraField As Date

        ''' <summary>
        ''' An Integer with no range check here; a missing element leaves 0, the same as an explicit
        ''' 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private MidiaField As Integer

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private ModeloBackupField As Integer

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private PendenciaField As Integer

        ''' <summary>
        ''' A Double, compared in its setter with Double.Equals, which differs from the = operator
        ''' on the edge cases noted there.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private TamanhoField As Double

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private TipoField As String

        ''' <summary>
        ''' Browsable(False) hides this from property grids and designers; it still takes part in
        ''' serialization through the interface.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(False)>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                ' Returns whatever the serializer or caller last stored, possibly Nothing when no
                ' unknown members were seen.
                Return Me.extensionDataField
            End Get
            Set(value As System.Runtime.Serialization.ExtensionDataObject)
                ' Unlike the data properties, this setter neither checks for a change nor raises
                ' PropertyChanged.
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' With no Name given, the wire name is the property name exactly as spelled and is
        ''' case-sensitive. With no Order given, the data contract serializer writes members in
        ''' alphabetical order, not declaration order. Deserialization assigns through this setter,
        ''' so the change check and event below also run while a message is being read.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property CodGarnevio() As String
            Get
                Return Me.CodGarnevioField
            End Get
            Set(value As String)
                ' Strings are compared by reference, not by value. An equal string held in a
                ' different instance is still stored and still raises "CodGarnevio". Only the very
                ' same instance, or Nothing over Nothing, is skipped, so listeners can get a
                ' change event when the text did not change.
                If Not (Object.ReferenceEquals(Me.CodGarnevioField, value)) Then
                    Me.CodGarnevioField = value
                    Me.RaisePropertyChanged("CodGarnevio")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property DataHora() As Date
            Get
                Return Me.DataHoraField
            End Get
            Set(value As Date)
                ' Date.Equals compares ticks only and ignores Kind. Example: if the field holds
                ' 10:00 as Utc and 10:00 with the same ticks as Local is assigned, the check finds
                ' them equal, nothing is stored, and the field keeps Utc.
                If Not (Me.DataHoraField.Equals(value)) Then
                    Me.DataHoraField = value
                    Me.RaisePropertyChanged("DataHora")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Midia() As Integer
            Get
                Return Me.MidiaField
            End Get
            Set(value As Integer)
                ' For Integer, Equals matches =. On a new object the field is 0, so assigning 0
                ' stores nothing and raises no event.
                If Not (Me.MidiaField.Equals(value)) Then
                    Me.MidiaField = value
                    Me.RaisePropertyChanged("Midia")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property ModeloBackup() As Integer
            Get
                Return Me.ModeloBackupField
            End Get
            Set(value As Integer)
                ' Same pattern as Midia: only a different Integer is stored and reported as
                ' "ModeloBackup".
                If Not (Me.ModeloBackupField.Equals(value)) Then
                    Me.ModeloBackupField = value
                    Me.RaisePropertyChanged("ModeloBackup")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Pendencia() As Integer
            Get
                Return Me.PendenciaField
            End Get
            Set(value As Integer)
                ' Same value check; assigning the current number again is skipped without an
                ' event.
                If Not (Me.PendenciaField.Equals(value)) Then
                    Me.PendenciaField = value
                    Me.RaisePropertyChanged("Pendencia")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Tamanho() As Double
            Get
                Return Me.TamanhoField
            End Get
            Set(value As Double)
                ' Double.Equals treats NaN as equal to NaN, so assigning NaN twice raises once,
                ' where = would call them different. It also treats 0.0 and -0.0 as equal, so
                ' switching between them is skipped and the field keeps its old sign.
                If Not (Me.TamanhoField.Equals(value)) Then
                    Me.TamanhoField = value
                    Me.RaisePropertyChanged("Tamanho")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Tipo() As String
            Get
                Return Me.TipoField
            End Get
            Set(value As String)
                ' Reference comparison, as explained for CodGarnevio: an equal but separate string
                ' still raises "Tipo".
                If Not (Object.ReferenceEquals(Me.TipoField, value)) Then
                    Me.TipoField = value
                    Me.RaisePropertyChanged("Tipo")
                End If
            End Set
        End Property

        ''' <summary>
        ''' VB's RaiseEvent does nothing when no handler is attached, so setters work the same
        ''' whether or not anyone listens.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Protected so that derived classes can also notify. The name passed must match the
        ''' property name exactly, case included, because listeners match on that string.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Handlers run synchronously on the thread that called the setter, after the field has
            ' been updated. An exception from a handler leaves the setter with the new value
            ' already stored.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' The reply record for the backup call, under the same XML namespace as
    ''' SetSSBackupInfoRequest, carrying only a number and a text.
    ''' </summary>
    <System.Serializable(),
     System.Diagnostics.DebuggerStepThrough(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
     System.Runtime.Serialization.DataContractAttribute(Name:="SetSSBackupInfoResult", [Namespace]:="http://schemas.datacontract.org/2004/07/SSWCFGarnevio")>
    Public Class SetSSBackupInfoResult
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        <System.NonSerialized()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        ''' <summary>
        ''' If the element is missing, code stays 0, which cannot be told apart from a reply that
        ''' sent 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private codeField As Integer

        ''' <summary>
        ''' Stays Nothing when the reply has no message element.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private messageField As String

        <Global.System.ComponentModel.BrowsableAttribute(False)>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As System.Runtime.Serialization.ExtensionDataObject)
                ' Plain assignment with no event, as on the other classes.
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' The lower-case name is the wire name; "Code" would be a different element and would not
        ''' be read into this property.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property code() As Integer
            Get
                Return Me.codeField
            End Get
            Set(value As Integer)
                ' Integer comparison; an unchanged code raises nothing.
                If Not (Me.codeField.Equals(value)) Then
                    Me.codeField = value
                    Me.RaisePropertyChanged("code")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property message() As String
            Get
                Return Me.messageField
            End Get
            Set(value As String)
                ' Reference comparison: a message read anew from a reply is a new string instance,
                ' so it raises "message" even when the text matches.
                If Not (Object.ReferenceEquals(Me.messageField, value)) Then
                    Me.messageField = value
                    Me.RaisePropertyChanged("message")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' The registration message. Its own scalar members sit in the SSWCFGarnevio namespace, while
    ''' the Driver member holds a cDriver whose members are written under the cDriver contract's
    ''' namespace.
    ''' </summary>
    <System.Serializable(),
     System.Diagnostics.DebuggerStepThrough(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
     System.Runtime.Serialization.DataContractAttribute(Name:="DriverRegistrationRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/SSWCFGarnevio")>
    Public Class DriverRegistrationRequest
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        <System.NonSerialized()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        ''' <summary>
        ''' Holds a reference to a cDriver, not a copy. Whatever instance is assigned is serialized
        ''' as it stands at send time.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private DriverField As cDriver

        ''' <summary>
        ''' Free text with no check here; what values the service accepts is not enforced on this
        ''' side.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private actionField As String

        ''' <summary>
        ''' An Integer; absence on read and an explicit 0 both give 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private aplicacaoImeiPadraoField As Integer

        ''' <summary>
        ''' Stored as given; no trimming or format check takes place in this class.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private codGarnevioField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private dnsExternoField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private empresaField As String

        ''' <summary>
        ''' The wire name is "iMEI", which differs in case from "Imei" on cDriver, so the two are
        ''' separate elements.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private iMEIField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private imeiBotoesTelaField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private nomeField As String

        ''' <summary>
        ''' Any Integer, negative or zero included, is stored; no port-range check is done here.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private portaPdaField As Integer

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private tipoAceitaCorridaDefaultField As Integer

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private tituloField As String

        ''' <summary>
        ''' Stored as given and sent as plain text inside the message.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private tokenField As String

        <Global.System.ComponentModel.BrowsableAttribute(False)>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As System.Runtime.Serialization.ExtensionDataObject)
                ' Replaces the held unknown members with no event.
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' The wire name is "Driver", with a capital letter, unlike the lower-case members around
        ''' it.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Driver() As cDriver
            Get
                Return Me.DriverField
            End Get
            Set(value As cDriver)
                ' Only assigning a different cDriver instance raises "Driver". Changing properties
                ' on the cDriver already held does not raise anything here; listeners must
                ' subscribe to that cDriver's own PropertyChanged.
                If Not (Object.ReferenceEquals(Me.DriverField, value)) Then
                    Me.DriverField = value
                    Me.RaisePropertyChanged("Driver")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property action() As String
            Get
                Return Me.actionField
            End Get
            Set(value As String)
                If Not (Object.ReferenceEquals(Me.actionField, value)) Then
                    Me.actionField = value
                    Me.RaisePropertyChanged("action")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property aplicacaoImeiPadrao() As Integer
            Get
                Return Me.aplicacaoImeiPadraoField
            End Get
            Set(value As Integer)
                ' Integer comparison; reassigning the same number raises no event.
                If Not (Me.aplicacaoImeiPadraoField.Equals(value)) Then
                    Me.aplicacaoImeiPadraoField = value
                    Me.RaisePropertyChanged("aplicacaoImeiPadrao")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property codGarnevio() As String
            Get
                Return Me.codGarnevioField
            End Get
            Set(value As String)
                ' The lower-case spelling differs from CodGarnevio on the backup request. Each is
                ' a separate wire name, and they are not interchangeable.
                If Not (Object.ReferenceEquals(Me.codGarnevioField, value)) Then
                    Me.codGarnevioField = value
                    Me.RaisePropertyChanged("codGarnevio")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property dnsExterno() As String
            Get
                Return Me.dnsExternoField
            End Get
            Set(value As String)
                ' Reference comparison, so an equal string from another source still raises
                ' "dnsExterno".
                If Not (Object.ReferenceEquals(Me.dnsExternoField, value)) Then
                    Me.dnsExternoField = value
                    Me.RaisePropertyChanged("dnsExterno")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property empresa() As String
            Get
                Return Me.empresaField
            End Get
            Set(value As String)
                If Not (Object.ReferenceEquals(Me.empresaField, value)) Then
                    Me.empresaField = value
                    Me.RaisePropertyChanged("empresa")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property iMEI() As String
            Get
                Return Me.iMEIField
            End Get
            Set(value As String)
                ' An empty string and Nothing are different references, so going from Nothing to
                ' "" raises "iMEI"; whether either is serialized as an element follows the
                ' DataMember defaults, which emit default values.
                If Not (Object.ReferenceEquals(Me.iMEIField, value)) Then
                    Me.iMEIField = value
                    Me.RaisePropertyChanged("iMEI")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property imeiBotoesTela() As String
            Get
                Return Me.imeiBotoesTelaField
            End Get
            Set(value As String)
                If Not (Object.ReferenceEquals(Me.imeiBotoesTelaField, value)) Then
                    Me.imeiBotoesTelaField = value
                    Me.RaisePropertyChanged("imeiBotoesTela")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property nome() As String
            Get
                Return Me.nomeField
            End Get
            Set(value As String)
                ' Same reference rule as the other string setters: only the same instance, or
                ' Nothing over Nothing, is skipped.
                If Not (Object.ReferenceEquals(Me.nomeField, value)) Then
                    Me.nomeField = value
                    Me.RaisePropertyChanged("nome")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property portaPda() As Integer
            Get
                Return Me.portaPdaField
            End Get
            Set(value As Integer)
                ' Integer comparison; assigning the current port again is skipped.
                If Not (Me.portaPdaField.Equals(value)) Then
                    Me.portaPdaField = value
                    Me.RaisePropertyChanged("portaPda")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property tipoAceitaCorridaDefault() As Integer
            Get
                Return Me.tipoAceitaCorridaDefaultField
            End Get
            Set(value As Integer)
                ' Integer with no range check; an unknown code is stored as is.
                If Not (Me.tipoAceitaCorridaDefaultField.Equals(value)) Then
                    Me.tipoAceitaCorridaDefaultField = value
                    Me.RaisePropertyChanged("tipoAceitaCorridaDefault")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property titulo() As String
            Get
                Return Me.tituloField
            End Get
            Set(value As String)
                ' The wire name "titulo" is lower case; cDriver has its own "Titulo", a separate
                ' member in another namespace.
                If Not (Object.ReferenceEquals(Me.tituloField, value)) Then
                    Me.tituloField = value
                    Me.RaisePropertyChanged("titulo")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property token() As String
            Get
                Return Me.tokenField
            End Get
            Set(value As String)
                ' Reference comparison; a new token string with the same text still raises
                ' "token".
                If Not (Object.ReferenceEquals(Me.tokenField, value)) Then
                    Me.tokenField = value
                    Me.RaisePropertyChanged("token")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Each of these classes declares its own event; a handler on DriverRegistrationRequest
        ''' hears nothing from its nested cDriver.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Creates new event args on each call; the sender is always this instance.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Declared under a different XML namespace from the other three contracts. Its members stay in
    ''' that namespace when it is nested inside DriverRegistrationRequest, so changing the Namespace
    ''' string breaks reading it both alone and inside the registration message.
    ''' </summary>
    <System.Serializable(),
     System.Diagnostics.DebuggerStepThrough(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
     System.Runtime.Serialization.DataContractAttribute(Name:="cDriver", [Namespace]:="http://schemas.datacontract.org/2004/07/SmartcoopNET")>
    Public Class cDriver
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        <System.NonSerialized()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        ''' <summary>
        ''' An Integer rather than Boolean; any number is stored, and no mapping of values is done
        ''' in this class.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private AceitaCartaoField As Integer

        ''' <summary>
        ''' With no range check, a year of 0 is what a missing element leaves behind.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private Ano_FabricacaoField As Integer

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private Ano_ModeloField As Integer

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private AtendenteField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private AtivoField As Integer

        ''' <summary>
        ''' Stored as text with no format or checksum test here; punctuation and leading zeros are
        ''' kept exactly as assigned.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private CPFField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private CoopTitularField As String

        ''' <summary>
        ''' Wire name "Imei", distinct in case from "iMEI" on the registration request.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private ImeiField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private MaquinaCartaoField As Integer

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private MarcaField As String

        ''' <summary>
        ''' An Integer id; 0 results both from absence and from an explicit 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private MbsUserIdGarnevioField As Integer

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private ModeloField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private NitField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private NomeField As String

        ''' <summary>
        ''' The underscores are part of the wire name, so the element is "PDA_Remove_QRT" exactly.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private PDA_Remove_QRTField As Integer

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private PlacaField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private PlantaoField As Integer

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private PoolField As Integer

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private PrestadorField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private SindicalizadoField As Integer

        ''' <summary>
        ''' Declared between Sindicalizado and Telefone, but without an Order the serializer places
        ''' members alphabetically, so declaration order has no effect on the wire.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private LandaVioField As Integer

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private TelefoneField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private TelefoneContatoField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private TituloField As String

        <Global.System.ComponentModel.BrowsableAttribute(False)>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As System.Runtime.Serialization.ExtensionDataObject)
                ' Plain assignment, as on the other contracts; unknown members from a newer peer
                ' survive a read and a rewrite only through this field.
                Me.extensionDataField = value
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property AceitaCartao() As Integer
            Get
                Return Me.AceitaCartaoField
            End Get
            Set(value As Integer)
                ' Integer comparison; the event fires only when the number changes.
                If Not (Me.AceitaCartaoField.Equals(value)) Then
                    Me.AceitaCartaoField = value
                    Me.RaisePropertyChanged("AceitaCartao")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Ano_Fabricacao() As Integer
            Get
                Return Me.Ano_FabricacaoField
            End Get
            Set(value As Integer)
                ' Same Integer check; reassigning the same year is silent.
                If Not (Me.Ano_FabricacaoField.Equals(value)) Then
                    Me.Ano_FabricacaoField = value
                    Me.RaisePropertyChanged("Ano_Fabricacao")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Ano_Modelo() As Integer
            Get
                Return Me.Ano_ModeloField
            End Get
            Set(value As Integer)
                If Not (Me.Ano_ModeloField.Equals(value)) Then
                    Me.Ano_ModeloField = value
                    Me.RaisePropertyChanged("Ano_Modelo")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Atendente() As String
            Get
                Return Me.AtendenteField
            End Get
            Set(value As String)
                ' Reference comparison: equal text in a separate string instance still raises
                ' "Atendente".
                If Not (Object.ReferenceEquals(Me.AtendenteField, value)) Then
                    Me.AtendenteField = value
                    Me.RaisePropertyChanged("Atendente")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Ativo() As Integer
            Get
                Return Me.AtivoField
            End Get
            Set(value As Integer)
                ' Integer comparison; reassigning the current value raises nothing.
                If Not (Me.AtivoField.Equals(value)) Then
                    Me.AtivoField = value
                    Me.RaisePropertyChanged("Ativo")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property CPF() As String
            Get
                Return Me.CPFField
            End Get
            Set(value As String)
                ' Reference comparison, so setting the same CPF text from a freshly built string
                ' raises "CPF" even though nothing visible changed.
                If Not (Object.ReferenceEquals(Me.CPFField, value)) Then
                    Me.CPFField = value
                    Me.RaisePropertyChanged("CPF")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property CoopTitular() As String
            Get
                Return Me.CoopTitularField
            End Get
            Set(value As String)
                If Not (Object.ReferenceEquals(Me.CoopTitularField, value)) Then
                    Me.CoopTitularField = value
                    Me.RaisePropertyChanged("CoopTitular")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Imei() As String
            Get
                Return Me.ImeiField
            End Get
            Set(value As String)
                If Not (Object.ReferenceEquals(Me.ImeiField, value)) Then
                    Me.ImeiField = value
                    Me.RaisePropertyChanged("Imei")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property MaquinaCartao() As Integer
            Get
                Return Me.MaquinaCartaoField
            End Get
            Set(value As Integer)
                ' Integer comparison; no event for an unchanged value.
                If Not (Me.MaquinaCartaoField.Equals(value)) Then
                    Me.MaquinaCartaoField = value
                    Me.RaisePropertyChanged("MaquinaCartao")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Marca() As String
            Get
                Return Me.MarcaField
            End Get
            Set(value As String)
                If Not (Object.ReferenceEquals(Me.MarcaField, value)) Then
                    Me.MarcaField = value
                    Me.RaisePropertyChanged("Marca")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property MbsUserIdGarnevio() As Integer
            Get
                Return Me.MbsUserIdGarnevioField
            End Get
            Set(value As Integer)
                ' Only a different Integer is stored and reported.
                If Not (Me.MbsUserIdGarnevioField.Equals(value)) Then
                    Me.MbsUserIdGarnevioField = value
                    Me.RaisePropertyChanged("MbsUserIdGarnevio")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Modelo() As String
            Get
                Return Me.ModeloField
            End Get
            Set(value As String)
                If Not (Object.ReferenceEquals(Me.ModeloField, value)) Then
                    Me.ModeloField = value
                    Me.RaisePropertyChanged("Modelo")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Nit() As String
            Get
                Return Me.NitField
            End Get
            Set(value As String)
                If Not (Object.ReferenceEquals(Me.NitField, value)) Then
                    Me.NitField = value
                    Me.RaisePropertyChanged("Nit")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Nome() As String
            Get
                Return Me.NomeField
            End Get
            Set(value As String)
                ' Reference comparison, as with the other strings in this class.
                If Not (Object.ReferenceEquals(Me.NomeField, value)) Then
                    Me.NomeField = value
                    Me.RaisePropertyChanged("Nome")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property PDA_Remove_QRT() As Integer
            Get
                Return Me.PDA_Remove_QRTField
            End Get
            Set(value As Integer)
                ' Integer comparison; the event name includes the underscores so that it matches
                ' the property name.
                If Not (Me.PDA_Remove_QRTField.Equals(value)) Then
                    Me.PDA_Remove_QRTField = value
                    Me.RaisePropertyChanged("PDA_Remove_QRT")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Placa() As String
            Get
                Return Me.PlacaField
            End Get
            Set(value As String)
                ' Stored exactly as given; no normalizing of case or spacing is done here.
                If Not (Object.ReferenceEquals(Me.PlacaField, value)) Then
                    Me.PlacaField = value
                    Me.RaisePropertyChanged("Placa")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Plantao() As Integer
            Get
                Return Me.PlantaoField
            End Get
            Set(value As Integer)
                ' Integer comparison; an unchanged value raises nothing.
                If Not (Me.PlantaoField.Equals(value)) Then
                    Me.PlantaoField = value
                    Me.RaisePropertyChanged("Plantao")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Pool() As Integer
            Get
                Return Me.PoolField
            End Get
            Set(value As Integer)
                ' Same Integer check as the other flags.
                If Not (Me.PoolField.Equals(value)) Then
                    Me.PoolField = value
                    Me.RaisePropertyChanged("Pool")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Prestador() As String
            Get
                Return Me.PrestadorField
            End Get
            Set(value As String)
                If Not (Object.ReferenceEquals(Me.PrestadorField, value)) Then
                    Me.PrestadorField = value
                    Me.RaisePropertyChanged("Prestador")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Sindicalizado() As Integer
            Get
                Return Me.SindicalizadoField
            End Get
            Set(value As Integer)
                ' Only a changed Integer is stored and reported.
                If Not (Me.SindicalizadoField.Equals(value)) Then
                    Me.SindicalizadoField = value
                    Me.RaisePropertyChanged("Sindicalizado")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The wire name is "LandaVio" exactly; renaming the property changes the element, since no
        ''' Name is set on the DataMember.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property LandaVio() As Integer
            Get
                Return Me.LandaVioField
            End Get
            Set(value As Integer)
                ' Integer comparison; reassigning the current value is silent.
                If Not (Me.LandaVioField.Equals(value)) Then
                    Me.LandaVioField = value
                    Me.RaisePropertyChanged("LandaVio")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Telefone() As String
            Get
                Return Me.TelefoneField
            End Get
            Set(value As String)
                ' Reference comparison; an equal phone string built elsewhere still raises
                ' "Telefone".
                If Not (Object.ReferenceEquals(Me.TelefoneField, value)) Then
                    Me.TelefoneField = value
                    Me.RaisePropertyChanged("Telefone")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property TelefoneContato() As String
            Get
                Return Me.TelefoneContatoField
            End Get
            Set(value As String)
                ' Same reference rule; going from Nothing to an empty string raises
                ' "TelefoneContato".
                If Not (Object.ReferenceEquals(Me.TelefoneContatoField, value)) Then
                    Me.TelefoneContatoField = value
                    Me.RaisePropertyChanged("TelefoneContato")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Titulo() As String
            Get
                Return Me.TituloField
            End Get
            Set(value As String)
                ' Raises "Titulo" with a capital letter, the name of this class's property, not
                ' the lower-case one on the registration request.
                If Not (Object.ReferenceEquals(Me.TituloField, value)) Then
                    Me.TituloField = value
                    Me.RaisePropertyChanged("Titulo")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Listeners attached here hear about changes to this driver only, not to the request that
        ''' holds it.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Runs synchronously, so every handler completes before the setter that called it
            ' returns.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
