Imports System.ServiceModel
Imports System.ServiceModel.Activation
Imports System.ServiceModel.Channels
Imports System.ServiceModel.Description
Imports System.ServiceModel.Dispatcher

''' <summary>
''' Creates the hosts named by the .svc files. Mono's WCF writes an operation that returns Task(Of T) as the Task
''' object itself, so before the host opens each such operation is set to reply with T, and its invoker returns
''' the Task's Result. An exception that an operation lets through is answered as a JSON error with HTTP status 500:
''' Mono's own fault writer fails on webHttp endpoints and ends the whole host. Mono's UriTemplate also cuts a query
''' value at its first "=" (even sent as %3D), so string parameters are read again from the request's query.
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
                operation.Behaviors.Add(New QueryStringBehavior())
                If operation.Messages.Count < 2 Then Continue For
                Dim returnValue = operation.Messages(1).Body.ReturnValue
                If returnValue Is Nothing OrElse returnValue.Type Is Nothing Then Continue For
                If returnValue.Type.IsGenericType AndAlso returnValue.Type.GetGenericTypeDefinition() Is GetType(Task(Of )) Then
                    returnValue.Type = returnValue.Type.GetGenericArguments()(0)
                    If operation.Behaviors.Find(Of TaskResultBehavior)() Is Nothing Then operation.Behaviors.Add(New TaskResultBehavior())
                End If
            Next
        Next
        host.Description.Behaviors.Add(New JsonErrorBehavior())
        Return host
    End Function

    Private Class JsonErrorBehavior
        Implements IServiceBehavior, IErrorHandler

        Public Sub AddBindingParameters(serviceDescription As ServiceDescription, serviceHostBase As ServiceHostBase, endpoints As ObjectModel.Collection(Of ServiceEndpoint), bindingParameters As BindingParameterCollection) Implements IServiceBehavior.AddBindingParameters
        End Sub

        Public Sub ApplyDispatchBehavior(serviceDescription As ServiceDescription, serviceHostBase As ServiceHostBase) Implements IServiceBehavior.ApplyDispatchBehavior
            For Each dispatcher As ChannelDispatcher In serviceHostBase.ChannelDispatchers
                dispatcher.ErrorHandlers.Add(Me)
            Next
        End Sub

        Public Sub Validate(serviceDescription As ServiceDescription, serviceHostBase As ServiceHostBase) Implements IServiceBehavior.Validate
        End Sub

        Public Function HandleError([error] As Exception) As Boolean Implements IErrorHandler.HandleError
            Console.Error.WriteLine("Service error: " & [error].ToString())
            Return True
        End Function

        Public Sub ProvideFault([error] As Exception, version As MessageVersion, ByRef fault As Message) Implements IErrorHandler.ProvideFault
            fault = Message.CreateMessage(version, Nothing, [error].Message, New Runtime.Serialization.Json.DataContractJsonSerializer(GetType(String)))
            fault.Properties.Add(WebBodyFormatMessageProperty.Name, New WebBodyFormatMessageProperty(WebContentFormat.Json))
            fault.Properties.Add(HttpResponseMessageProperty.Name, New HttpResponseMessageProperty With {.StatusCode = Net.HttpStatusCode.InternalServerError})
            If WebOperationContext.Current IsNot Nothing Then WebOperationContext.Current.OutgoingResponse.StatusCode = Net.HttpStatusCode.InternalServerError
        End Sub
    End Class

    Private Class QueryStringBehavior
        Implements IOperationBehavior

        Public Sub AddBindingParameters(operationDescription As OperationDescription, bindingParameters As BindingParameterCollection) Implements IOperationBehavior.AddBindingParameters
        End Sub

        Public Sub ApplyClientBehavior(operationDescription As OperationDescription, clientOperation As ClientOperation) Implements IOperationBehavior.ApplyClientBehavior
        End Sub

        Public Sub ApplyDispatchBehavior(operationDescription As OperationDescription, dispatchOperation As DispatchOperation) Implements IOperationBehavior.ApplyDispatchBehavior
            dispatchOperation.Formatter = New QueryStringFormatter(dispatchOperation.Formatter, operationDescription.Messages(0).Body.Parts)
        End Sub

        Public Sub Validate(operationDescription As OperationDescription) Implements IOperationBehavior.Validate
        End Sub
    End Class

    Private Class QueryStringFormatter
        Implements IDispatchMessageFormatter

        Private ReadOnly inner As IDispatchMessageFormatter
        Private ReadOnly parts As MessagePartDescriptionCollection

        Public Sub New(inner As IDispatchMessageFormatter, parts As MessagePartDescriptionCollection)
            Me.inner = inner
            Me.parts = parts
        End Sub

        Public Sub DeserializeRequest(message As Message, parameters() As Object) Implements IDispatchMessageFormatter.DeserializeRequest
            Dim query = If(message.Headers.To Is Nothing, Nothing, System.Web.HttpUtility.ParseQueryString(message.Headers.To.Query))
            inner.DeserializeRequest(message, parameters)
            If query Is Nothing Then Return
            For Each part As MessagePartDescription In parts
                If part.Type Is GetType(String) AndAlso part.Index < parameters.Length AndAlso query(part.Name) IsNot Nothing Then parameters(part.Index) = query(part.Name)
            Next
        End Sub

        Public Function SerializeReply(messageVersion As MessageVersion, parameters() As Object, result As Object) As Message Implements IDispatchMessageFormatter.SerializeReply
            Return inner.SerializeReply(messageVersion, parameters, result)
        End Function
    End Class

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
