' Declares a serializable record type that travels over the wire and a client that relays calls to
' a remote service contract. FuncSW holds one row of data: each string, integer or double property
' maps to a data member, and a setter raises PropertyChanged only when the stored value actually
' changes. SSDispatchClient wraps ClientBase(Of ISSDispatch) and passes every call straight to the
' lazily created Channel, with no validation, retries or result handling of its own. ListFuncSW is
' the one operation shown that returns FuncSW, as an array; all other results come back as the
' service sends them.
Imports System.Runtime.Serialization

Namespace TXONSMS
    
    ''' <summary>
    ''' Record type used both for data contract serialization, through DataContract and DataMember,
    ''' and for classic serialization, through Serializable, so both attribute families must stay in
    ''' step when a member is added. Data contract serialization reads and writes the DataMember
    ''' properties, while the Serializable path copies the private fields directly. Implementing
    ''' IExtensibleDataObject lets the object keep members it does not recognize, and
    ''' INotifyPropertyChanged lets bound views follow edits.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="FuncSW", [Namespace]:="http://schemas.datacontract.org/2004/07/SmartDispatch"),  _
     System.SerializableAttribute()>  _
    Public Class FuncSW
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds the members of an incoming message that match no property here, so they can be
        ''' written back out on the next send. NonSerialized keeps this field out of the field-based
        ''' Serializable path, where it would otherwise be copied as well.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets the Serializable path read an older stream that lacks this field
        ''' without failing, and the field is then left as Nothing. Every data field below carries
        ''' the same attribute, so each can be missing from such a stream.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CCustoField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CargoField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CartaoField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CelularField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CentroCustoField As String
        
        ''' <summary>
        ''' An Integer field defaults to 0 when the incoming data lacks the member, so 0 here cannot
        ''' be told apart from a member that was never sent.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Cl_CContIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CodigoField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CodigoSegField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EmailField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EstabAtualField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IdentidadeField As Integer
        
        ''' <summary>
        ''' A Double field defaults to 0.0 when absent, just as the Integer fields default to 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Lim_UsadoField As Double
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LimiteField As Double
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MatriculaField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NomeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Senha_EVoucherField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TelefoneField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TelefoneIDField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UnidadeField As String
        
        ''' <summary>
        ''' Browsable(False) hides this from property grids, since it holds raw unknown members
        ''' rather than a user-editable value. The data contract serializer fills and reads it
        ''' through the IExtensibleDataObject interface, not as a data member.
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
        ''' DataMember with no Name uses the property name, CCusto, as the wire name, so renaming
        ''' the property changes the contract and breaks matching with the service. No Order is set,
        ''' so the serializer falls back to its default ordering of members.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CCusto() As String
            Get
                Return Me.CCustoField
            End Get
            Set
                ' Strings are compared by reference, not by content: assigning a different String
                ' instance with the same text still stores it and raises PropertyChanged, while
                ' assigning the very same instance, or Nothing over Nothing, does nothing. The
                ' same check guards every string property in this class.
                If (Object.ReferenceEquals(Me.CCustoField, value) <> true) Then
                    Me.CCustoField = value
                    Me.RaisePropertyChanged("CCusto")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Cargo() As String
            Get
                Return Me.CargoField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CargoField, value) <> true) Then
                    Me.CargoField = value
                    Me.RaisePropertyChanged("Cargo")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Cartao() As String
            Get
                Return Me.CartaoField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CartaoField, value) <> true) Then
                    Me.CartaoField = value
                    Me.RaisePropertyChanged("Cartao")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Celular() As String
            Get
                Return Me.CelularField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CelularField, value) <> true) Then
                    Me.CelularField = value
                    Me.RaisePropertyChanged("Celular")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CentroCusto() As String
            Get
                Return Me.CentroCustoField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CentroCustoField, value) <> true) Then
                    Me.CentroCustoField = value
                    Me.RaisePropertyChanged("CentroCusto")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Cl_CContId() As Integer
            Get
                Return Me.Cl_CContIdField
            End Get
            Set
                ' Value-type properties compare with Equals, so setting 5 when 5 is already stored
                ' raises no event. Every Integer property in this class follows this pattern.
                If (Me.Cl_CContIdField.Equals(value) <> true) Then
                    Me.Cl_CContIdField = value
                    Me.RaisePropertyChanged("Cl_CContId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Codigo() As String
            Get
                Return Me.CodigoField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CodigoField, value) <> true) Then
                    Me.CodigoField = value
                    Me.RaisePropertyChanged("Codigo")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CodigoSeg() As Integer
            Get
                Return Me.CodigoSegField
            End Get
            Set
                If (Me.CodigoSegField.Equals(value) <> true) Then
                    Me.CodigoSegField = value
                    Me.RaisePropertyChanged("CodigoSeg")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Email() As String
            Get
                Return Me.EmailField
            End Get
            Set
                If (Object.ReferenceEquals(Me.EmailField, value) <> true) Then
                    Me.EmailField = value
                    Me.RaisePropertyChanged("Email")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property EstabAtual() As String
            Get
                Return Me.EstabAtualField
            End Get
            Set
                If (Object.ReferenceEquals(Me.EstabAtualField, value) <> true) Then
                    Me.EstabAtualField = value
                    Me.RaisePropertyChanged("EstabAtual")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Identidade() As Integer
            Get
                Return Me.IdentidadeField
            End Get
            Set
                If (Me.IdentidadeField.Equals(value) <> true) Then
                    Me.IdentidadeField = value
                    Me.RaisePropertyChanged("Identidade")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Lim_Usado() As Double
            Get
                Return Me.Lim_UsadoField
            End Get
            Set
                ' Double.Equals treats NaN as equal to NaN, so assigning NaN twice raises the
                ' event only once, and it treats 0.0 and -0.0 as equal, so swapping one for the
                ' other leaves the old value stored with no event. Limite uses the same check.
                If (Me.Lim_UsadoField.Equals(value) <> true) Then
                    Me.Lim_UsadoField = value
                    Me.RaisePropertyChanged("Lim_Usado")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Limite() As Double
            Get
                Return Me.LimiteField
            End Get
            Set
                If (Me.LimiteField.Equals(value) <> true) Then
                    Me.LimiteField = value
                    Me.RaisePropertyChanged("Limite")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Matricula() As String
            Get
                Return Me.MatriculaField
            End Get
            Set
                If (Object.ReferenceEquals(Me.MatriculaField, value) <> true) Then
                    Me.MatriculaField = value
                    Me.RaisePropertyChanged("Matricula")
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
        Public Property Senha_EVoucher() As String
            Get
                Return Me.Senha_EVoucherField
            End Get
            Set
                If (Object.ReferenceEquals(Me.Senha_EVoucherField, value) <> true) Then
                    Me.Senha_EVoucherField = value
                    Me.RaisePropertyChanged("Senha_EVoucher")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Telefone() As String
            Get
                Return Me.TelefoneField
            End Get
            Set
                If (Object.ReferenceEquals(Me.TelefoneField, value) <> true) Then
                    Me.TelefoneField = value
                    Me.RaisePropertyChanged("Telefone")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TelefoneID() As Integer
            Get
                Return Me.TelefoneIDField
            End Get
            Set
                If (Me.TelefoneIDField.Equals(value) <> true) Then
                    Me.TelefoneIDField = value
                    Me.RaisePropertyChanged("TelefoneID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Unidade() As String
            Get
                Return Me.UnidadeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.UnidadeField, value) <> true) Then
                    Me.UnidadeField = value
                    Me.RaisePropertyChanged("Unidade")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Handlers are invoked synchronously on whatever thread runs the setter, including the
        ''' deserializer's thread during reads that go through the properties.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Called only after the field has been assigned, so handlers already see the new value.
        ''' RaiseEvent with no subscribers does nothing in Visual Basic, so no null check is needed.
        ''' An exception thrown by a handler propagates out of the setter, but the new value stays
        ''' stored. Being Protected, subclasses can raise the event for their own properties.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Client proxy for the ISSDispatch contract. Each method is a blocking call that forwards its
    ''' arguments in the same order to MyBase.Channel and returns the reply unchanged. The channel
    ''' is created and opened on first use. Service faults and communication or timeout failures
    ''' surface as exceptions from these methods. After such a failure the client is typically
    ''' faulted and must be aborted and replaced rather than reused. As a ClientBase it should be
    ''' closed or aborted when done.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class SSDispatchClient
        Inherits System.ServiceModel.ClientBase(Of IxdeNex.Business.TXONSMS.ISSDispatch)
        Implements IxdeNex.Business.TXONSMS.ISSDispatch
        
        ''' <summary>
        ''' Uses the single client endpoint in configuration that matches the ISSDispatch contract,
        ''' so configuration must define exactly one such endpoint or construction fails.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Selects a named client endpoint from configuration, which is needed when more than one
        ''' endpoint serves this contract.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Takes binding and behaviors from the named configuration endpoint but sends to
        ''' remoteAddress, given as a string, instead of the configured address.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Bypasses configuration entirely: the caller supplies both the binding and the address,
        ''' so timeouts, message size limits and security come only from the passed Binding.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Returns whatever Boolean the service replies. If the service cannot be reached, the call
        ''' throws rather than returning False, so callers probing availability need to catch
        ''' exceptions.
        ''' </summary>
        Public Function Online() As Boolean Implements IxdeNex.Business.TXONSMS.ISSDispatch.Online
            Return MyBase.Channel.Online
        End Function
        
        Public Function DoWork() As Boolean Implements IxdeNex.Business.TXONSMS.ISSDispatch.DoWork
            Return MyBase.Channel.DoWork
        End Function
        
        Public Function AppPath() As String Implements IxdeNex.Business.TXONSMS.ISSDispatch.AppPath
            Return MyBase.Channel.AppPath
        End Function
        
        ''' <summary>
        ''' The coordinates go out as strings exactly as given; no parsing, range check or culture
        ''' formatting happens on this side. That differs from SetMessage_VehiclesInRadius, which
        ''' takes Doubles.
        ''' </summary>
        Public Function Availability(ByVal request_id As String, ByVal customer_lat As String, ByVal customer_lng As String, ByVal Req_CodGarnevio As String) As IxdeNex.Business.TXONSMS.RespAvail Implements IxdeNex.Business.TXONSMS.ISSDispatch.Availability
            Return MyBase.Channel.Availability(request_id, customer_lat, customer_lng, Req_CodGarnevio)
        End Function
        
        ''' <summary>
        ''' Passes 28 string arguments strictly by position. Because every parameter is a String,
        ''' swapping two arguments compiles without error and only shows up in the service's
        ''' behavior, so any change must keep this order aligned with the ISSDispatch declaration.
        ''' </summary>
        Public Function Dispatch(ByVal Req_ID As String, ByVal Req_Date As String, ByVal Req_Time As String, ByVal Req_Address As String, ByVal Req_Lat As String, ByVal Req_Lng As String, ByVal Req_Num_Passengers As String, ByVal Req_Details As String, ByVal Req_Destination As String, ByVal Req_CodGarnevio As String, ByVal Cust_Name As String, ByVal Cust_Phone As String, ByVal Cust_Mobile As String, ByVal Req_CNPJ As String, ByVal Req_Sinistro As String, ByVal Req_CodEmpresa As String, ByVal Req_Matricula As String, ByVal Req_CentroCusto As String, ByVal Req_Voucher As String, ByVal Req_FormaPgto As String, ByVal Req_API As String, ByVal Req_Prog As String, ByVal Req_Senha As String, ByVal Req_Email As String, ByVal Req_Address_Number As String, ByVal Req_Address_Complement As String, ByVal Req_Address_Neighborhood As String, ByVal Req_CodGarnevio_Origem As String) As IxdeNex.Business.TXONSMS.RespDisp Implements IxdeNex.Business.TXONSMS.ISSDispatch.Dispatch
            Return MyBase.Channel.Dispatch(Req_ID, Req_Date, Req_Time, Req_Address, Req_Lat, Req_Lng, Req_Num_Passengers, Req_Details, Req_Destination, Req_CodGarnevio, Cust_Name, Cust_Phone, Cust_Mobile, Req_CNPJ, Req_Sinistro, Req_CodEmpresa, Req_Matricula, Req_CentroCusto, Req_Voucher, Req_FormaPgto, Req_API, Req_Prog, Req_Senha, Req_Email, Req_Address_Number, Req_Address_Complement, Req_Address_Neighborhood, Req_CodGarnevio_Origem)
        End Function
        
        ''' <summary>
        ''' Same 28 arguments in the same order as Dispatch, plus Req_Address_City as a 29th and
        ''' last parameter. Both return RespDisp.
        ''' </summary>
        Public Function DispatchWithCity(ByVal Req_ID As String, ByVal Req_Date As String, ByVal Req_Time As String, ByVal Req_Address As String, ByVal Req_Lat As String, ByVal Req_Lng As String, ByVal Req_Num_Passengers As String, ByVal Req_Details As String, ByVal Req_Destination As String, ByVal Req_CodGarnevio As String, ByVal Cust_Name As String, ByVal Cust_Phone As String, ByVal Cust_Mobile As String, ByVal Req_CNPJ As String, ByVal Req_Sinistro As String, ByVal Req_CodEmpresa As String, ByVal Req_Matricula As String, ByVal Req_CentroCusto As String, ByVal Req_Voucher As String, ByVal Req_FormaPgto As String, ByVal Req_API As String, ByVal Req_Prog As String, ByVal Req_Senha As String, ByVal Req_Email As String, ByVal Req_Address_Number As String, ByVal Req_Address_Complement As String, ByVal Req_Address_Neighborhood As String, ByVal Req_CodGarnevio_Origem As String, ByVal Req_Address_City As String) As IxdeNex.Business.TXONSMS.RespDisp Implements IxdeNex.Business.TXONSMS.ISSDispatch.DispatchWithCity
            Return MyBase.Channel.DispatchWithCity(Req_ID, Req_Date, Req_Time, Req_Address, Req_Lat, Req_Lng, Req_Num_Passengers, Req_Details, Req_Destination, Req_CodGarnevio, Cust_Name, Cust_Phone, Cust_Mobile, Req_CNPJ, Req_Sinistro, Req_CodEmpresa, Req_Matricula, Req_CentroCusto, Req_Voucher, Req_FormaPgto, Req_API, Req_Prog, Req_Senha, Req_Email, Req_Address_Number, Req_Address_Complement, Req_Address_Neighborhood, Req_CodGarnevio_Origem, Req_Address_City)
        End Function
        
        ''' <summary>
        ''' Sends the whole request as one DispatchSyroLorRequest object instead of a positional
        ''' list, so fields are matched by member rather than by argument order.
        ''' </summary>
        Public Function DispatchSyroLor(ByVal DispatchSyroLorRequest As IxdeNex.Business.TXONSMS.DispatchSyroLorRequest) As IxdeNex.Business.TXONSMS.RespDisp Implements IxdeNex.Business.TXONSMS.ISSDispatch.DispatchSyroLor
            Return MyBase.Channel.DispatchSyroLor(DispatchSyroLorRequest)
        End Function
        
        ''' <summary>
        ''' Returns the service's string reply as is; this client does not interpret it as success
        ''' or failure.
        ''' </summary>
        Public Function Cancel(ByVal request_id As String, ByVal Req_CodGarnevio As String) As String Implements IxdeNex.Business.TXONSMS.ISSDispatch.Cancel
            Return MyBase.Channel.Cancel(request_id, Req_CodGarnevio)
        End Function
        
        ''' <summary>
        ''' Acao is an Integer and Areas a free string, both passed through unchecked; the meaning
        ''' of their values is decided by the service.
        ''' </summary>
        Public Function Disable(ByVal CodGarneVio As String, ByVal Acao As Integer, ByVal Areas As String) As Boolean Implements IxdeNex.Business.TXONSMS.ISSDispatch.Disable
            Return MyBase.Channel.Disable(CodGarneVio, Acao, Areas)
        End Function
        
        Public Function History(ByVal CodGarneVio As String, ByVal Numcham As Integer) As String Implements IxdeNex.Business.TXONSMS.ISSDispatch.History
            Return MyBase.Channel.History(CodGarneVio, Numcham)
        End Function
        
        Public Function RelDetails(ByVal CodGarneVio As String, ByVal Year As Integer, ByVal Month As Integer) As String Implements IxdeNex.Business.TXONSMS.ISSDispatch.RelDetails
            Return MyBase.Channel.RelDetails(CodGarneVio, Year, Month)
        End Function
        
        Public Function CallBack(ByVal CodGarneVio As String, ByVal request_id As String) As String Implements IxdeNex.Business.TXONSMS.ISSDispatch.CallBack
            Return MyBase.Channel.CallBack(CodGarneVio, request_id)
        End Function
        
        Public Function Fleet(ByVal CodGarneVio As String) As String Implements IxdeNex.Business.TXONSMS.ISSDispatch.Fleet
            Return MyBase.Channel.Fleet(CodGarneVio)
        End Function
        
        Public Function SMS(ByVal Telefone As String, ByVal Mensagem As String, ByVal Operadora As String, ByVal CodGarnevio As String) As String Implements IxdeNex.Business.TXONSMS.ISSDispatch.SMS
            Return MyBase.Channel.SMS(Telefone, Mensagem, Operadora, CodGarnevio)
        End Function
        
        Public Function Message(ByVal request_id As String, ByVal Req_CodGarnevio As String, ByVal sMessage As String) As String Implements IxdeNex.Business.TXONSMS.ISSDispatch.Message
            Return MyBase.Channel.Message(request_id, Req_CodGarnevio, sMessage)
        End Function
        
        Public Function FleetDetails(ByVal CodGarneVio As String) As String Implements IxdeNex.Business.TXONSMS.ISSDispatch.FleetDetails
            Return MyBase.Channel.FleetDetails(CodGarneVio)
        End Function
        
        Public Function Validation(ByVal CodGarneVio As String, ByVal CodEmpresa As String, ByVal Matricula As String, ByVal CentroCusto As String, ByVal Voucher As String) As String Implements IxdeNex.Business.TXONSMS.ISSDispatch.Validation
            Return MyBase.Channel.Validation(CodGarneVio, CodEmpresa, Matricula, CentroCusto, Voucher)
        End Function
        
        Public Function NameCompany(ByVal CodGarneVio As String, ByVal CodEmpresa As String) As String Implements IxdeNex.Business.TXONSMS.ISSDispatch.NameCompany
            Return MyBase.Channel.NameCompany(CodGarneVio, CodEmpresa)
        End Function
        
        ''' <summary>
        ''' Returns the service's array of ListCompany as received. No null or empty check is done
        ''' here, so callers must handle whatever the service sends for no matches.
        ''' </summary>
        Public Function ListCompany(ByVal CodGarneVio As String, ByVal NameEmpresa As String) As IxdeNex.Business.TXONSMS.ListCompany() Implements IxdeNex.Business.TXONSMS.ISSDispatch.ListCompany
            Return MyBase.Channel.ListCompany(CodGarneVio, NameEmpresa)
        End Function
        
        Public Function Occupied(ByVal CodGarnevio As String, ByVal RequestID As String) As String Implements IxdeNex.Business.TXONSMS.ISSDispatch.Occupied
            Return MyBase.Channel.Occupied(CodGarnevio, RequestID)
        End Function
        
        Public Function SWRequest(ByVal Requests As String, ByVal SWCodGarnevio As String) As String Implements IxdeNex.Business.TXONSMS.ISSDispatch.SWRequest
            Return MyBase.Channel.SWRequest(Requests, SWCodGarnevio)
        End Function
        
        ''' <summary>
        ''' The only operation shown that returns FuncSW records, so changes to FuncSW's data
        ''' members must still match what this call receives. The array is passed back without
        ''' filtering or copying.
        ''' </summary>
        Public Function ListFuncSW(ByVal CodGarneVio As String) As IxdeNex.Business.TXONSMS.FuncSW() Implements IxdeNex.Business.TXONSMS.ISSDispatch.ListFuncSW
            Return MyBase.Channel.ListFuncSW(CodGarneVio)
        End Function
        
        Public Function EmailGestor(ByVal CodGarneVio As String, ByVal CodigoEmpresa As String, ByVal CentroCusto As String) As String Implements IxdeNex.Business.TXONSMS.ISSDispatch.EmailGestor
            Return MyBase.Channel.EmailGestor(CodGarneVio, CodigoEmpresa, CentroCusto)
        End Function
        
        ''' <summary>
        ''' ConsultaETicket, ValidaETicket and ConsultaETicketWeb share one signature, Token,
        ''' CodGarneVio, CodigoEmpresa, ETicket, Senha, so calls to them can be swapped by mistake
        ''' without any compile error.
        ''' </summary>
        Public Function ConsultaETicket(ByVal Token As String, ByVal CodGarneVio As String, ByVal CodigoEmpresa As String, ByVal ETicket As String, ByVal Senha As String) As String Implements IxdeNex.Business.TXONSMS.ISSDispatch.ConsultaETicket
            Return MyBase.Channel.ConsultaETicket(Token, CodGarneVio, CodigoEmpresa, ETicket, Senha)
        End Function
        
        Public Function ValidaETicket(ByVal Token As String, ByVal CodGarneVio As String, ByVal CodigoEmpresa As String, ByVal ETicket As String, ByVal Senha As String) As String Implements IxdeNex.Business.TXONSMS.ISSDispatch.ValidaETicket
            Return MyBase.Channel.ValidaETicket(Token, CodGarneVio, CodigoEmpresa, ETicket, Senha)
        End Function
        
        Public Function MudaStatusETicket(ByVal Token As String, ByVal CodGarneVio As String, ByVal ETicket As String, ByVal Status As String) As String Implements IxdeNex.Business.TXONSMS.ISSDispatch.MudaStatusETicket
            Return MyBase.Channel.MudaStatusETicket(Token, CodGarneVio, ETicket, Status)
        End Function
        
        ''' <summary>
        ''' Viatura, Valor, Numcham and Km are sent as strings, so numeric formatting, such as the
        ''' decimal separator in Valor, is left entirely to the caller.
        ''' </summary>
        Public Function AtualizaETicket(ByVal Token As String, ByVal CodGarneVio As String, ByVal ETicket As String, ByVal Viatura As String, ByVal Valor As String, ByVal CorridaId As String, ByVal Numcham As String, ByVal Km As String) As String Implements IxdeNex.Business.TXONSMS.ISSDispatch.AtualizaETicket
            Return MyBase.Channel.AtualizaETicket(Token, CodGarneVio, ETicket, Viatura, Valor, CorridaId, Numcham, Km)
        End Function
        
        Public Function ConsultaLimiteETicket(ByVal Token As String, ByVal CodGarneVio As String, ByVal ETicket As String) As String Implements IxdeNex.Business.TXONSMS.ISSDispatch.ConsultaLimiteETicket
            Return MyBase.Channel.ConsultaLimiteETicket(Token, CodGarneVio, ETicket)
        End Function
        
        Public Function SetETicketEnable(ByVal Codigo As String, ByVal Nome As String, ByVal Nome_Fantasia As String, ByVal Cl_CContId As String, ByVal CodGarnevio As String) As String Implements IxdeNex.Business.TXONSMS.ISSDispatch.SetETicketEnable
            Return MyBase.Channel.SetETicketEnable(Codigo, Nome, Nome_Fantasia, Cl_CContId, CodGarnevio)
        End Function
        
        Public Function AvailabilitySpace(ByVal CodGarnevio As String, ByVal Ponto As String) As String Implements IxdeNex.Business.TXONSMS.ISSDispatch.AvailabilitySpace
            Return MyBase.Channel.AvailabilitySpace(CodGarnevio, Ponto)
        End Function
        
        ''' <summary>
        ''' Takes 18 positional string arguments. Unlike Dispatch and DispatchWithCity, it returns a
        ''' plain String rather than RespDisp, so callers cannot treat the two dispatch paths
        ''' interchangeably.
        ''' </summary>
        Public Function Dispatch_eTicket(ByVal eTicket As String, ByVal SenhaCrypto As String, ByVal Senha As String, ByVal Endereco As String, ByVal Latitude As String, ByVal Longitude As String, ByVal NumeroPassageiro As String, ByVal Detalhes As String, ByVal Origem As String, ByVal Destino As String, ByVal CodGarnevio As String, ByVal Nome As String, ByVal Telefone As String, ByVal CodigoEmpresa As String, ByVal Matricula As String, ByVal CentroCusto As String, ByVal Prog As String, ByVal DataHoraProg As String) As String Implements IxdeNex.Business.TXONSMS.ISSDispatch.Dispatch_eTicket
            Return MyBase.Channel.Dispatch_eTicket(eTicket, SenhaCrypto, Senha, Endereco, Latitude, Longitude, NumeroPassageiro, Detalhes, Origem, Destino, CodGarnevio, Nome, Telefone, CodigoEmpresa, Matricula, CentroCusto, Prog, DataHoraProg)
        End Function
        
        Public Function ConsultaETicketWeb(ByVal Token As String, ByVal CodGarneVio As String, ByVal CodigoEmpresa As String, ByVal ETicket As String, ByVal Senha As String) As String Implements IxdeNex.Business.TXONSMS.ISSDispatch.ConsultaETicketWeb
            Return MyBase.Channel.ConsultaETicketWeb(Token, CodGarneVio, CodigoEmpresa, ETicket, Senha)
        End Function
        
        ''' <summary>
        ''' The four WebViewResolveAi operations pass Organization_Id, and where present Year and
        ''' Week, as strings with no range checks on this side.
        ''' </summary>
        Public Function WebViewResolveAi_GetSummarized_LastWeek(ByVal Organization_Id As String) As String Implements IxdeNex.Business.TXONSMS.ISSDispatch.WebViewResolveAi_GetSummarized_LastWeek
            Return MyBase.Channel.WebViewResolveAi_GetSummarized_LastWeek(Organization_Id)
        End Function
        
        Public Function WebViewResolveAi_GetSummarized_Year(ByVal Organization_Id As String, ByVal Year As String) As String Implements IxdeNex.Business.TXONSMS.ISSDispatch.WebViewResolveAi_GetSummarized_Year
            Return MyBase.Channel.WebViewResolveAi_GetSummarized_Year(Organization_Id, Year)
        End Function
        
        Public Function WebViewResolveAi_GetSummarized_WeekOfYear(ByVal Organization_Id As String, ByVal Year As String) As String Implements IxdeNex.Business.TXONSMS.ISSDispatch.WebViewResolveAi_GetSummarized_WeekOfYear
            Return MyBase.Channel.WebViewResolveAi_GetSummarized_WeekOfYear(Organization_Id, Year)
        End Function
        
        Public Function WebViewResolveAi_GetSummarized_Week(ByVal Organization_Id As String, ByVal Year As String, ByVal Week As String) As String Implements IxdeNex.Business.TXONSMS.ISSDispatch.WebViewResolveAi_GetSummarized_Week
            Return MyBase.Channel.WebViewResolveAi_GetSummarized_Week(Organization_Id, Year, Week)
        End Function
        
        Public Function eTicket_GetCompanyeTicket(ByVal ETicket As String, ByVal CodGarneVio As String) As String Implements IxdeNex.Business.TXONSMS.ISSDispatch.eTicket_GetCompanyeTicket
            Return MyBase.Channel.eTicket_GetCompanyeTicket(ETicket, CodGarneVio)
        End Function
        
        Public Function SmartDispatch_eTicket_GetNumcham(ByVal CodGarnevio As String, ByVal eTicket As String) As String Implements IxdeNex.Business.TXONSMS.ISSDispatch.SmartDispatch_eTicket_GetNumcham
            Return MyBase.Channel.SmartDispatch_eTicket_GetNumcham(CodGarnevio, eTicket)
        End Function
        
        ''' <summary>
        ''' The coordinates and radius travel as Doubles, so the serializer handles their format,
        ''' unlike the string coordinates in Availability and Dispatch. vLivres is an Integer passed
        ''' through unchanged. The Boolean reply is returned as is, and communication failures throw
        ''' rather than returning False.
        ''' </summary>
        Public Function SetMessage_VehiclesInRadius(ByVal vCodGarnevio As String, ByVal vMessage As String, ByVal vLat As Double, ByVal vLng As Double, ByVal vRadius As Double, ByVal vLivres As Integer) As Boolean Implements IxdeNex.Business.TXONSMS.ISSDispatch.SetMessage_VehiclesInRadius
            Return MyBase.Channel.SetMessage_VehiclesInRadius(vCodGarnevio, vMessage, vLat, vLng, vRadius, vLivres)
        End Function
    End Class
End Namespace
