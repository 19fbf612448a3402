' Declares the client side of a remote geocoding service as a WCF service contract, plus one
' data-contract enumeration. Each operation appears twice: a synchronous method and a
' Task-returning Async twin that carries the identical Action and ReplyAction. WCF treats the twin
' pair as one operation, so either can be called against the same endpoint. Most operations turn a
' latitude and longitude, sent as strings together with AppID and CodCli, into an address,
' returned either as a Response object or as plain text. The rest take a key, a token or an AppID,
' CodCli and Username triple and return a Boolean, a string or an Integer.
Namespace svcGeocoding
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="svcGeocoding.ISSGeocoding")>  _
    Public Interface ISSGeocoding
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSGeocoding/Online", ReplyAction:="http://tempuri.org/ISSGeocoding/OnlineResponse")>  _
        Function Online() As Boolean
        
        ''' <summary>
        ''' WCF pairs a method with its Async twin by name and matching Action, so renaming only one
        ''' of them, or changing only one Action string, leaves two operations with one action and
        ''' the channel cannot be built. Transport faults surface when the Task is awaited.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSGeocoding/Online", ReplyAction:="http://tempuri.org/ISSGeocoding/OnlineResponse")>  _
        Function OnlineAsync() As System.Threading.Tasks.Task(Of Boolean)
        
        ''' <summary>
        ''' Takes a single key string and returns its status as text; the Async twin must keep the
        ''' same parameter name, since that name is the element name in the message.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSGeocoding/GetKeyStatus", ReplyAction:="http://tempuri.org/ISSGeocoding/GetKeyStatusResponse")>  _
        Function GetKeyStatus(ByVal key As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSGeocoding/GetKeyStatus", ReplyAction:="http://tempuri.org/ISSGeocoding/GetKeyStatusResponse")>  _
        Function GetKeyStatusAsync(ByVal key As String) As System.Threading.Tasks.Task(Of String)
        
        ''' <summary>
        ''' fromLocalProvider is one of only two Boolean inputs in this contract, the other being
        ''' WithLowPrecision, and token travels as an ordinary string argument, as it does in
        ''' GetServicePath.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSGeocoding/ReloadKeysBalance", ReplyAction:="http://tempuri.org/ISSGeocoding/ReloadKeysBalanceResponse")>  _
        Function ReloadKeysBalance(ByVal token As String, ByVal fromLocalProvider As Boolean) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSGeocoding/ReloadKeysBalance", ReplyAction:="http://tempuri.org/ISSGeocoding/ReloadKeysBalanceResponse")>  _
        Function ReloadKeysBalanceAsync(ByVal token As String, ByVal fromLocalProvider As Boolean) As System.Threading.Tasks.Task(Of String)
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSGeocoding/GetServicePath", ReplyAction:="http://tempuri.org/ISSGeocoding/GetServicePathResponse")>  _
        Function GetServicePath(ByVal token As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSGeocoding/GetServicePath", ReplyAction:="http://tempuri.org/ISSGeocoding/GetServicePathResponse")>  _
        Function GetServicePathAsync(ByVal token As String) As System.Threading.Tasks.Task(Of String)
        
        ''' <summary>
        ''' Returns the Response data type, as GetAddressWithName and GetAddressWithNamePost do,
        ''' while GetOnlyAddress and its relatives return plain strings; Lat and Lng are text, so
        ''' the caller's number formatting is sent unchanged.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSGeocoding/GetAddress", ReplyAction:="http://tempuri.org/ISSGeocoding/GetAddressResponse")>  _
        Function GetAddress(ByVal Lat As String, ByVal Lng As String, ByVal AppID As String, ByVal CodCli As String) As Response
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSGeocoding/GetAddress", ReplyAction:="http://tempuri.org/ISSGeocoding/GetAddressResponse")>  _
        Function GetAddressAsync(ByVal Lat As String, ByVal Lng As String, ByVal AppID As String, ByVal CodCli As String) As System.Threading.Tasks.Task(Of Response)
        
        ''' <summary>
        ''' Takes the same four arguments as GetAddress with Username appended as a fifth, so the
        ''' first four keep their positions and callers only add one value.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSGeocoding/GetAddressWithName", ReplyAction:="http://tempuri.org/ISSGeocoding/GetAddressWithNameResponse")>  _
        Function GetAddressWithName(ByVal Lat As String, ByVal Lng As String, ByVal AppID As String, ByVal CodCli As String, ByVal Username As String) As Response
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSGeocoding/GetAddressWithName", ReplyAction:="http://tempuri.org/ISSGeocoding/GetAddressWithNameResponse")>  _
        Function GetAddressWithNameAsync(ByVal Lat As String, ByVal Lng As String, ByVal AppID As String, ByVal CodCli As String, ByVal Username As String) As System.Threading.Tasks.Task(Of Response)
        
        ''' <summary>
        ''' GetOnlyAddress, GetOnlyAddressFull and GetAddressToGarnevioService share one argument
        ''' list but are distinct actions. Calling one never reaches the others.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSGeocoding/GetOnlyAddress", ReplyAction:="http://tempuri.org/ISSGeocoding/GetOnlyAddressResponse")>  _
        Function GetOnlyAddress(ByVal Lat As String, ByVal Lng As String, ByVal AppID As String, ByVal CodCli As String) As String
        
        ''' <summary>
        ''' Awaiting this Task yields the same string that the synchronous GetOnlyAddress returns,
        ''' since both use one action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSGeocoding/GetOnlyAddress", ReplyAction:="http://tempuri.org/ISSGeocoding/GetOnlyAddressResponse")>  _
        Function GetOnlyAddressAsync(ByVal Lat As String, ByVal Lng As String, ByVal AppID As String, ByVal CodCli As String) As System.Threading.Tasks.Task(Of String)
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSGeocoding/GetOnlyAddressFull", ReplyAction:="http://tempuri.org/ISSGeocoding/GetOnlyAddressFullResponse")>  _
        Function GetOnlyAddressFull(ByVal Lat As String, ByVal Lng As String, ByVal AppID As String, ByVal CodCli As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSGeocoding/GetOnlyAddressFull", ReplyAction:="http://tempuri.org/ISSGeocoding/GetOnlyAddressFullResponse")>  _
        Function GetOnlyAddressFullAsync(ByVal Lat As String, ByVal Lng As String, ByVal AppID As String, ByVal CodCli As String) As System.Threading.Tasks.Task(Of String)
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSGeocoding/GetAddressToGarnevioService", ReplyAction:="http://tempuri.org/ISSGeocoding/GetAddressToGarnevioServiceResponse")>  _
        Function GetAddressToGarnevioService(ByVal Lat As String, ByVal Lng As String, ByVal AppID As String, ByVal CodCli As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSGeocoding/GetAddressToGarnevioService", ReplyAction:="http://tempuri.org/ISSGeocoding/GetAddressToGarnevioServiceResponse")>  _
        Function GetAddressToGarnevioServiceAsync(ByVal Lat As String, ByVal Lng As String, ByVal AppID As String, ByVal CodCli As String) As System.Threading.Tasks.Task(Of String)
        
        ''' <summary>
        ''' This is the only operation here that returns an Integer; it takes no coordinates, only
        ''' the AppID, CodCli and Username triple that GetAddressWithName also carries.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSGeocoding/GetLimitFromCodSS", ReplyAction:="http://tempuri.org/ISSGeocoding/GetLimitFromCodSSResponse")>  _
        Function GetLimitFromCodSS(ByVal AppID As String, ByVal CodCli As String, ByVal Username As String) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSGeocoding/GetLimitFromCodSS", ReplyAction:="http://tempuri.org/ISSGeocoding/GetLimitFromCodSSResponse")>  _
        Function GetLimitFromCodSSAsync(ByVal AppID As String, ByVal CodCli As String, ByVal Username As String) As System.Threading.Tasks.Task(Of Integer)
        
        ''' <summary>
        ''' Its signature is identical to GetAddressWithName, yet it is a separate action, so the
        ''' two are not interchangeable on the wire even though the compiler accepts either call.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSGeocoding/GetAddressWithNamePost", ReplyAction:="http://tempuri.org/ISSGeocoding/GetAddressWithNamePostResponse")>  _
        Function GetAddressWithNamePost(ByVal Lat As String, ByVal Lng As String, ByVal AppID As String, ByVal CodCli As String, ByVal Username As String) As Response
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSGeocoding/GetAddressWithNamePost", ReplyAction:="http://tempuri.org/ISSGeocoding/GetAddressWithNamePostResponse")>  _
        Function GetAddressWithNamePostAsync(ByVal Lat As String, ByVal Lng As String, ByVal AppID As String, ByVal CodCli As String, ByVal Username As String) As System.Threading.Tasks.Task(Of Response)
        
        ''' <summary>
        ''' Takes GetOnlyAddressFull's four arguments plus a Boolean WithLowPrecision flag; passing
        ''' False still goes through this action, not through GetOnlyAddressFull.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSGeocoding/GetOnlyAddressFullWithLowPrecision", ReplyAction:="http://tempuri.org/ISSGeocoding/GetOnlyAddressFullWithLowPrecisionResponse")>  _
        Function GetOnlyAddressFullWithLowPrecision(ByVal Lat As String, ByVal Lng As String, ByVal AppID As String, ByVal CodCli As String, ByVal WithLowPrecision As Boolean) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISSGeocoding/GetOnlyAddressFullWithLowPrecision", ReplyAction:="http://tempuri.org/ISSGeocoding/GetOnlyAddressFullWithLowPrecisionResponse")>  _
        Function GetOnlyAddressFullWithLowPrecisionAsync(ByVal Lat As String, ByVal Lng As String, ByVal AppID As String, ByVal CodCli As String, ByVal WithLowPrecision As Boolean) As System.Threading.Tasks.Task(Of String)
    End Interface

    
    ''' <summary>
    ''' The data-contract Name and Namespace must match the service's schema exactly, or replies
    ''' carrying this type fail to deserialize. Members are written on the wire by name, not by the
    ''' numbers 0 to 4, so renaming a member changes the text exchanged while renumbering does not.
    ''' A name the client lacks raises a serialization error when a reply is read.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="MapProvider", [Namespace]:="http://schemas.datacontract.org/2004/07/MaplinkSS")>  _
    Public Enum MapProvider
        
        ''' <summary>
        ''' Zero is the default for any MapProvider field or variable left unset, so an
        ''' uninitialised value reads as None and is sent under that name.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        None = 0
        
        ''' <summary>
        ''' This member and the three after it carry EnumMemberAttribute without a Value, so the
        ''' wire text of each is exactly its VB name.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Maplink = 1
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        GMaps = 2
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Here = 3
        
        ''' <summary>
        ''' A member added after this one is sent by its name, which a service lacking that name in
        ''' its schema cannot read.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Mapbox = 4
    End Enum
End Namespace
