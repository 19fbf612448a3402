Imports System.ServiceModel
Imports System.ServiceModel.Activation
Imports System.ServiceModel.Channels
Imports System.ServiceModel.Description
Imports System.ServiceModel.Dispatcher

''' <summary>
''' Creates the hosts named by the .svc files. Mono's WCF writes an operation that returns Task(Of T) as the Task
''' object itself, so before the host opens each such operation is set to reply with T, and its invoker returns
''' the Task's Result.
''' </summary>
Public Class TaskServiceHostFactory
    Inherits ServiceHostFactory

    ' Mono's ServiceHostFactory does not implement this overload, which the .svc activation calls.
    Public Overrides Function CreateServiceHost(constructorString As String, baseAddresses() As Uri) As ServiceHostBase
        Return CreateServiceHost(System.Web.Compilation.BuildManager.GetType(constructorString, True), baseAddresses)
    End Function

    Protected Overrides Function CreateServiceHost(serviceType As Type, baseAddresses() As Uri) As ServiceHost
        Dim host = MyBase.CreateServiceHost(serviceType, baseAddresses)
        For Each endpoint In host.Description.Endpoints
            For Each operation In endpoint.Contract.Operations
                If operation.Messages.Count < 2 Then Continue For
                Dim returnValue = operation.Messages(1).Body.ReturnValue
                If returnValue Is Nothing OrElse returnValue.Type Is Nothing Then Continue For
                If returnValue.Type.IsGenericType AndAlso returnValue.Type.GetGenericTypeDefinition() Is GetType(Task(Of )) Then
                    returnValue.Type = returnValue.Type.GetGenericArguments()(0)
                    If operation.Behaviors.Find(Of TaskResultBehavior)() Is Nothing Then operation.Behaviors.Add(New TaskResultBehavior())
                End If
            Next
        Next
        Return host
    End Function

    Private Class TaskResultBehavior
        Implements IOperationBehavior

        Public Sub AddBindingParameters(operationDescription As OperationDescription, bindingParameters As BindingParameterCollection) Implements IOperationBehavior.AddBindingParameters
        End Sub

        Public Sub ApplyClientBehavior(operationDescription As OperationDescription, clientOperation As ClientOperation) Implements IOperationBehavior.ApplyClientBehavior
        End Sub

        Public Sub ApplyDispatchBehavior(operationDescription As OperationDescription, dispatchOperation As DispatchOperation) Implements IOperationBehavior.ApplyDispatchBehavior
            dispatchOperation.Invoker = New TaskResultInvoker(dispatchOperation.Invoker)
        End Sub

        Public Sub Validate(operationDescription As OperationDescription) Implements IOperationBehavior.Validate
        End Sub
    End Class

    Private Class TaskResultInvoker
        Implements IOperationInvoker

        Private ReadOnly inner As IOperationInvoker

        Public Sub New(inner As IOperationInvoker)
            Me.inner = inner
        End Sub

        Public ReadOnly Property IsSynchronous As Boolean Implements IOperationInvoker.IsSynchronous
            Get
                Return True
            End Get
        End Property

        Public Function AllocateInputs() As Object() Implements IOperationInvoker.AllocateInputs
            Return inner.AllocateInputs()
        End Function

        Public Function Invoke(instance As Object, inputs() As Object, ByRef outputs() As Object) As Object Implements IOperationInvoker.Invoke
            Dim task = inner.Invoke(instance, inputs, outputs)
            If task Is Nothing Then Return Nothing
            Try
                Return task.GetType().GetProperty("Result").GetValue(task)
            Catch ex As Reflection.TargetInvocationException When TypeOf ex.InnerException Is AggregateException
                Throw CType(ex.InnerException, AggregateException).InnerException
            End Try
        End Function

        Public Function InvokeBegin(instance As Object, inputs() As Object, callback As AsyncCallback, state As Object) As IAsyncResult Implements IOperationInvoker.InvokeBegin
            Throw New NotSupportedException()
        End Function

        Public Function InvokeEnd(instance As Object, ByRef outputs() As Object, result As IAsyncResult) As Object Implements IOperationInvoker.InvokeEnd
            Throw New NotSupportedException()
        End Function
    End Class
End Class
