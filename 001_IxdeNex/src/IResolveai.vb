Imports System.ServiceModel

<ServiceContract(SessionMode:=SessionMode.NotAllowed)>
Public Interface IResolveai

    <OperationContract()>
    Sub DoWork()

    <OperationContract()>
    Function OnLine() As Boolean

End Interface
