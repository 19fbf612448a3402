' Declares the client contract for a second remote service. It covers a status check, a
' date-and-state lookup returning an integer, reading and storing named service records, sending
' an SMS, and fetching an address record. Unlike the payment contract, operations take plain
' positional parameters instead of request wrapper objects. Five of the seven operations carry a
' Token string on each call, so the contract itself holds no session state. Each operation again
' has a blocking method and a Task-returning twin sharing one Action.
Option Strict On
Option Explicit On

Imports System
Imports System.ServiceModel

Namespace svcssGarnevio
    
    ''' <summary>
    ''' No Namespace is given, so the contract uses WCF's default namespace, which is also the
    ''' prefix of every Action below. No serializer attribute is applied, so the default
    ''' DataContractSerializer formats the parameters.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="svcssGarnevio.IGarnevio")>  _
    Public Interface IGarnevio
        
        ''' <summary>
        ''' This takes no parameters and no Token, so it can be called before any credentials are
        ''' available.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IGarnevio/Online", ReplyAction:="http://tempuri.org/IGarnevio/OnlineResponse")>  _
        Function Online() As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IGarnevio/Online", ReplyAction:="http://tempuri.org/IGarnevio/OnlineResponse")>  _
        Function OnlineAsync() As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' GetFuso sends no Token, only a Date and a state string, and returns a bare Integer.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IGarnevio/GetFuso", ReplyAction:="http://tempuri.org/IGarnevio/GetFusoResponse")>  _
        Function GetFuso(ByVal Data As Date, ByVal Estado As String) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IGarnevio/GetFuso", ReplyAction:="http://tempuri.org/IGarnevio/GetFusoResponse")>  _
        Function GetFusoAsync(ByVal Data As Date, ByVal Estado As String) As System.Threading.Tasks.Task(Of Integer)
        
        ''' <summary>
        ''' The server identifies a record by the name and code passed here, together with the
        ''' Token.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IGarnevio/GetServiceInfo", ReplyAction:="http://tempuri.org/IGarnevio/GetServiceInfoResponse")>  _
        Function GetServiceInfo(ByVal Name As String, ByVal CodGarnevio As String, ByVal Token As String) As ServiceInfo
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IGarnevio/GetServiceInfo", ReplyAction:="http://tempuri.org/IGarnevio/GetServiceInfoResponse")>  _
        Function GetServiceInfoAsync(ByVal Name As String, ByVal CodGarnevio As String, ByVal Token As String) As System.Threading.Tasks.Task(Of ServiceInfo)
        
        ''' <summary>
        ''' This returns several ServiceInfo records in one round trip instead of one GetServiceInfo
        ''' call per name.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IGarnevio/GetServicesInfo", ReplyAction:="http://tempuri.org/IGarnevio/GetServicesInfoResponse")>  _
        Function GetServicesInfo(ByVal Names() As String, ByVal CodGarnevio As String, ByVal Token As String) As ServiceInfo()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IGarnevio/GetServicesInfo", ReplyAction:="http://tempuri.org/IGarnevio/GetServicesInfoResponse")>  _
        Function GetServicesInfoAsync(ByVal Names() As String, ByVal CodGarnevio As String, ByVal Token As String) As System.Threading.Tasks.Task(Of ServiceInfo())
        
        ''' <summary>
        ''' Parameter names become the element names in the message. Renaming a parameter without
        ''' changing the service means the server no longer receives that value. Type is sent as a
        ''' plain integer whose meaning the server defines. The call returns only a Boolean, with no
        ''' detail on failure.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IGarnevio/AddUpdateServiceInfo", ReplyAction:="http://tempuri.org/IGarnevio/AddUpdateServiceInfoResponse")>  _
        Function AddUpdateServiceInfo(ByVal UniqueNameID As String, ByVal Name As String, ByVal CodGarnevio As String, ByVal LocalAddress As String, ByVal RemoteAddress As String, ByVal Username As String, ByVal Password As String, ByVal ExtraData As String, ByVal Type As Integer, ByVal Token As String) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IGarnevio/AddUpdateServiceInfo", ReplyAction:="http://tempuri.org/IGarnevio/AddUpdateServiceInfoResponse")>  _
        Function AddUpdateServiceInfoAsync(ByVal UniqueNameID As String, ByVal Name As String, ByVal CodGarnevio As String, ByVal LocalAddress As String, ByVal RemoteAddress As String, ByVal Username As String, ByVal Password As String, ByVal ExtraData As String, ByVal Type As Integer, ByVal Token As String) As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' DateTime is sent as a String, so the caller must produce whatever text format the server
        ''' parses. The result comes back as a JSONString object rather than raw text.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IGarnevio/SendSMS", ReplyAction:="http://tempuri.org/IGarnevio/SendSMSResponse")>  _
        Function SendSMS(ByVal Token As String, ByVal ProviderCode As Integer, ByVal CellPhone As String, ByVal Message As String, ByVal CodeSMS As String, ByVal DateTime As String) As JSONString
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IGarnevio/SendSMS", ReplyAction:="http://tempuri.org/IGarnevio/SendSMSResponse")>  _
        Function SendSMSAsync(ByVal Token As String, ByVal ProviderCode As Integer, ByVal CellPhone As String, ByVal Message As String, ByVal CodeSMS As String, ByVal DateTime As String) As System.Threading.Tasks.Task(Of JSONString)
        
        ''' <summary>
        ''' The client code travels with the Token, and the reply deserializes into JSONClienteSS.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IGarnevio/GetSSAddress", ReplyAction:="http://tempuri.org/IGarnevio/GetSSAddressResponse")>  _
        Function GetSSAddress(ByVal Token As String, ByVal CodGarnevio As String) As JSONClienteSS
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IGarnevio/GetSSAddress", ReplyAction:="http://tempuri.org/IGarnevio/GetSSAddressResponse")>  _
        Function GetSSAddressAsync(ByVal Token As String, ByVal CodGarnevio As String) As System.Threading.Tasks.Task(Of JSONClienteSS)
    End Interface
    
End Namespace
