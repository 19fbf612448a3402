Imports System.ServiceModel

''' <summary>
''' SessionMode.NotAllowed rejects sessionful bindings; with no UriTemplate, each WebGet path is its
''' method name.
''' </summary>
<ServiceContract(SessionMode:=SessionMode.NotAllowed)>
Public Interface IResolveai

    <OperationContract()>
    <WebGet(ResponseFormat:=WebMessageFormat.Json)>
    Sub DoWork()

    <OperationContract()>
    <WebGet(ResponseFormat:=WebMessageFormat.Json)>
    Function OnLine() As Boolean

End Interface
