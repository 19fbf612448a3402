Imports System.ServiceModel
Imports System.ServiceModel.Activation
Imports System.ServiceModel.Channels
Imports System.ServiceModel.Description
Imports System.ServiceModel.Dispatcher

''' <summary>
''' Creates the hosts named by the .svc files. Mono's WCF writes an operation that returns Task(Of T) as the Task
''' object itself, so before the host opens each such operation is set to reply with T, and its invoker runs the
''' operation's work on the calling thread and answers with the Task's Result. An exception that an operation lets
''' through, a request body that cannot be read and a query value that does not convert are answered as a JSON error
''' with HTTP status 500: Mono's own fault writer fails on webHttp endpoints and ends the whole host, Mono answers
''' an error outside the operation with an empty 200 and leaves a body it cannot read unanswered. Mono's UriTemplate
''' also cuts a query value at its first "=" (even sent as %3D), so string parameters are read again from the
''' request's query.
''' </summary>
Public Class TaskServiceHostFactory
    Inherits ServiceHostFactory

    ' Mono's ServiceHostFactory does not implement this overload, which the .svc activation calls.
    Public Overrides Function CreateServiceHost(constructorString As String, baseAddresses() As Uri) As ServiceHostBase
        ' With throwOnError set to True, BuildManager.GetType throws when the .svc names a type it
        ' cannot resolve, so Nothing is never passed on to the type overload below.
        Return CreateServiceHost(System.Web.Compilation.BuildManager.GetType(constructorString, True), baseAddresses)
    End Function

    ''' <summary>
    ''' All the changes edit the host description before the host is returned. WCF applies the
    ''' behaviors' ApplyDispatchBehavior only when the host opens, so each formatter, invoker and
    ''' error handler added here is in place for the first request.
    ''' </summary>
    Protected Overrides Function CreateServiceHost(serviceType As Type, baseAddresses() As Uri) As ServiceHost
        Dim host = MyBase.CreateServiceHost(serviceType, baseAddresses)
        For Each endpoint In host.Description.Endpoints
            ' Edits to this element list only take effect through the CustomBinding built from it
            ' below.
            Dim elements = endpoint.Binding.CreateBindingElements()
            ' If a binding has no encoding element, Find gives Nothing and IndexOf gives -1, so
            ' the assignment throws. Every endpoint's binding is therefore expected to carry an
            ' encoder.
            Dim encoding = elements.Find(Of MessageEncodingBindingElement)()
            elements(elements.IndexOf(encoding)) = New BodyErrorEncodingElement(encoding)
            ' The new binding keeps the old name and namespace. Its behaviour now comes only from
            ' the element list, with the wrapped encoder in the original encoder's place.
            endpoint.Binding = New CustomBinding(endpoint.Binding.Name, endpoint.Binding.Namespace, elements.ToArray())
            For Each operation In endpoint.Contract.Operations
                ' Added to every operation, not only those returning a Task, so string parameters
                ' are re-read from the query for all of them.
                operation.Behaviors.Add(New QueryStringBehavior())
                ' Messages(1) is the reply message; a one-way operation has only the request and
                ' nothing to rewrite.
                If operation.Messages.Count < 2 Then Continue For
                Dim returnValue = operation.Messages(1).Body.ReturnValue
                If returnValue Is Nothing OrElse returnValue.Type Is Nothing Then Continue For
                ' Only the generic Task(Of T) matches; a plain Task or any other return type keeps
                ' its declared reply type and the default invoker.
                If returnValue.Type.IsGenericType AndAlso returnValue.Type.GetGenericTypeDefinition() Is GetType(Task(Of )) Then
                    ' For example, Task(Of Integer) becomes Integer, so the serializer expects the
                    ' Integer that TaskResultInvoker returns instead of the Task object.
                    returnValue.Type = returnValue.Type.GetGenericArguments()(0)
                    ' The Find guard keeps the invoker from being wrapped a second time if the
                    ' same operation description is visited again.
                    If operation.Behaviors.Find(Of TaskResultBehavior)() Is Nothing Then operation.Behaviors.Add(New TaskResultBehavior())
                End If
            Next
        Next
        ' Added at service level so its ApplyDispatchBehavior runs once the channel dispatchers
        ' exist, then covers every endpoint.
        host.Description.Behaviors.Add(New JsonErrorBehavior())
        Return host
    End Function

    ''' <summary>
    ''' Acts both as the behavior that installs the handler and as the handler itself: the same
    ''' instance is added to every channel dispatcher.
    ''' </summary>
    Private Class JsonErrorBehavior
        Implements IServiceBehavior, IErrorHandler

        Public Sub AddBindingParameters(serviceDescription As ServiceDescription, serviceHostBase As ServiceHostBase, endpoints As ObjectModel.Collection(Of ServiceEndpoint), bindingParameters As BindingParameterCollection) Implements IServiceBehavior.AddBindingParameters
        End Sub

        Public Sub ApplyDispatchBehavior(serviceDescription As ServiceDescription, serviceHostBase As ServiceHostBase) Implements IServiceBehavior.ApplyDispatchBehavior
            For Each dispatcher As ChannelDispatcher In serviceHostBase.ChannelDispatchers
                ' Each dispatcher gets this one stateless instance, so faults from every endpoint
                ' are logged and shaped the same way.
                dispatcher.ErrorHandlers.Add(Me)
            Next
        End Sub

        Public Sub Validate(serviceDescription As ServiceDescription, serviceHostBase As ServiceHostBase) Implements IServiceBehavior.Validate
        End Sub

        ''' <summary>
        ''' Returning True tells the dispatcher the error is handled, so it does not abort the
        ''' session or instance context. The line on standard error is then the only place the full
        ''' exception and stack appear.
        ''' </summary>
        Public Function HandleError([error] As Exception) As Boolean Implements IErrorHandler.HandleError
            Console.Error.WriteLine("Service error: " & [error].ToString())
            Return True
        End Function

        ''' <summary>
        ''' The dispatcher calls this to build the reply message for an error, which is then sent in
        ''' place of the operation's reply.
        ''' </summary>
        Public Sub ProvideFault([error] As Exception, version As MessageVersion, ByRef fault As Message) Implements IErrorHandler.ProvideFault
            ' The body is just the exception's Message, written as a JSON string by
            ' DataContractJsonSerializer, so the client sees text such as "Input string was not in
            ' a correct format." and never the stack trace.
            fault = Message.CreateMessage(version, Nothing, [error].Message, New Runtime.Serialization.Json.DataContractJsonSerializer(GetType(String)))
            ' Marks the body as JSON for the web encoder, matching the JSON serializer used above.
            fault.Properties.Add(WebBodyFormatMessageProperty.Name, New WebBodyFormatMessageProperty(WebContentFormat.Json))
            ' The 500 is set on the message's HTTP property and also, when a web operation context
            ' exists, on the outgoing response.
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
            ' Wraps the formatter WCF built for this operation. The parts come from Messages(0),
            ' the request, and each part's Index is its position in the method's parameter array.
            dispatchOperation.Formatter = New QueryStringFormatter(dispatchOperation.Formatter, operationDescription.Messages(0).Body.Parts)
        End Sub

        Public Sub Validate(operationDescription As OperationDescription) Implements IOperationBehavior.Validate
        End Sub
    End Class

    Private Class QueryStringFormatter
        Implements IDispatchMessageFormatter

        ''' <summary>
        ''' The formatter WCF built; this wrapper delegates to it and then only overwrites string
        ''' parameters from the raw query.
        ''' </summary>
        Private ReadOnly inner As IDispatchMessageFormatter
        Private ReadOnly parts As MessagePartDescriptionCollection

        Public Sub New(inner As IDispatchMessageFormatter, parts As MessagePartDescriptionCollection)
            Me.inner = inner
            Me.parts = parts
        End Sub

        ' Mono answers the JSON error (JsonErrorBehavior.ProvideFault) only for a TargetInvocationException.
        Public Sub DeserializeRequest(message As Message, parameters() As Object) Implements IDispatchMessageFormatter.DeserializeRequest
            ' Parsed from the request URI in the To header before anything else. ParseQueryString
            ' percent-decodes and splits only at the first "=", so "?q=a%3Db" and "?q=a=b" both
            ' give "a=b".
            Dim query = If(message.Headers.To Is Nothing, Nothing, System.Web.HttpUtility.ParseQueryString(message.Headers.To.Query))
            Dim bodyError As Object = Nothing
            ' An unreadable body arrives as an empty message that carries the encoder's exception.
            ' It is raised here, before the inner formatter tries to read the empty body.
            If message.Properties.TryGetValue(BodyErrorEncoder.PropertyName, bodyError) Then Throw New Reflection.TargetInvocationException(CType(bodyError, Exception))
            Try
                ' For example, "?id=abc" for an Integer parameter fails inside the inner formatter
                ' and is rewrapped by the Catch below.
                inner.DeserializeRequest(message, parameters)
            Catch ex As Exception
                Throw New Reflection.TargetInvocationException(ex)
            End Try
            ' With no To address there is nothing to re-read, and the inner formatter's values
            ' stand.
            If query Is Nothing Then Return
            For Each part As MessagePartDescription In parts
                ' Only String parameters whose name is in the query are replaced. "?q=" gives ""
                ' because only a missing key is skipped, and a repeated key ("?q=a&q=b") gives
                ' "a,b", as NameValueCollection joins values. The Index check skips parts beyond
                ' the parameter array.
                If part.Type Is GetType(String) AndAlso part.Index < parameters.Length AndAlso query(part.Name) IsNot Nothing Then parameters(part.Index) = query(part.Name)
            Next
        End Sub

        Public Function SerializeReply(messageVersion As MessageVersion, parameters() As Object, result As Object) As Message Implements IDispatchMessageFormatter.SerializeReply
            ' Replies pass through unchanged; for a task operation the result is already the
            ' unwrapped T.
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
            ' Wraps the invoker WCF made for the method, so the method is still called through it.
            dispatchOperation.Invoker = New TaskResultInvoker(dispatchOperation.Invoker)
        End Sub

        Public Sub Validate(operationDescription As OperationDescription) Implements IOperationBehavior.Validate
        End Sub
    End Class

    ''' <summary>
    ''' Calls the method through the inner invoker, waits for the Task it returns and hands back
    ''' that Task's Result. This matches the reply type CreateServiceHost rewrote to T.
    ''' </summary>
    Private Class TaskResultInvoker
        Implements IOperationInvoker

        Private ReadOnly inner As IOperationInvoker

        Public Sub New(inner As IOperationInvoker)
            Me.inner = inner
        End Sub

        Public ReadOnly Property IsSynchronous As Boolean Implements IOperationInvoker.IsSynchronous
            Get
                ' True makes the dispatcher call Invoke, so InvokeBegin and InvokeEnd, which only
                ' throw, are not used.
                Return True
            End Get
        End Property

        Public Function AllocateInputs() As Object() Implements IOperationInvoker.AllocateInputs
            ' Sizing the input array is left to the inner invoker.
            Return inner.AllocateInputs()
        End Function

        ' The operation runs under CallerThreadScheduler, so the work it starts (Task.Factory.StartNew) runs on this
        ' thread, which waits for the reply anyway, instead of waiting for another pool thread.
        Public Function Invoke(instance As Object, inputs() As Object, ByRef outputs() As Object) As Object Implements IOperationInvoker.Invoke
            ' Filled from inside the lambda, since a ByRef parameter cannot be captured in a
            ' lambda.
            Dim results() As Object = Nothing
            ' With the caller-thread scheduler, StartNew runs the lambda before it returns, so
            ' started is already complete or faulted on the next line.
            Dim started = Threading.Tasks.Task.Factory.StartNew(Function() inner.Invoke(instance, inputs, results), Threading.CancellationToken.None, TaskCreationOptions.None, CallerThreadScheduler.Instance)
            ' An exception thrown by the method itself faults started; its first inner exception
            ' is raised again.
            If started.IsFaulted Then Throw started.Exception.InnerException
            outputs = results
            ' The method returned its Task boxed as Object. CType to the non-generic base works
            ' for any Task(Of T), and a method that returns Nothing gets a Nothing reply.
            Dim task = CType(started.Result, Threading.Tasks.Task)
            If task Is Nothing Then Return Nothing
            Try
                ' Wait throws AggregateException for a faulted or cancelled task. Only the first
                ' inner exception is passed on, wrapped so the error handler answers it.
                task.Wait()
            Catch ex As AggregateException
                Throw New Reflection.TargetInvocationException(ex.InnerException)
            End Try
            ' Read by reflection because T is known only at run time. For example, a Task(Of
            ' Integer) finished with 42 returns a boxed 42, which the rewritten reply type then
            ' serializes.
            Return task.GetType().GetProperty("Result").GetValue(task)
        End Function

        Public Function InvokeBegin(instance As Object, inputs() As Object, callback As AsyncCallback, state As Object) As IAsyncResult Implements IOperationInvoker.InvokeBegin
            Throw New NotSupportedException()
        End Function

        Public Function InvokeEnd(instance As Object, ByRef outputs() As Object, result As IAsyncResult) As Object Implements IOperationInvoker.InvokeEnd
            Throw New NotSupportedException()
        End Function
    End Class

    ' Runs each task at once on the thread that starts or continues it.
    Private Class CallerThreadScheduler
        Inherits TaskScheduler

        ''' <summary>
        ''' Holds no state, so one shared instance serves every call.
        ''' </summary>
        Public Shared ReadOnly Instance As New CallerThreadScheduler()

        Protected Overrides Sub QueueTask(task As Task)
            ' A queued task runs at once, inside the StartNew or continuation that queued it,
            ' instead of going to the thread pool.
            TryExecuteTask(task)
        End Sub

        Protected Overrides Function TryExecuteTaskInline(task As Task, taskWasPreviouslyQueued As Boolean) As Boolean
            ' Inlining, for example from Wait, is always allowed; TryExecuteTask returns False for
            ' a task that has already run, so nothing runs twice.
            Return TryExecuteTask(task)
        End Function

        Protected Overrides Function GetScheduledTasks() As IEnumerable(Of Task)
            ' No task is ever held waiting, so there is none to report.
            Return Enumerable.Empty(Of Task)()
        End Function
    End Class

    ' Reads request bodies with the binding's own encoder; a body it cannot read becomes an empty message that
    ' carries the error (property PropertyName), which QueryStringFormatter answers as the operation's error.
    Private Class BodyErrorEncodingElement
        Inherits MessageEncodingBindingElement

        ''' <summary>
        ''' The original encoding element; settings and capabilities are delegated to it so the
        ''' binding behaves as before the wrap.
        ''' </summary>
        Private ReadOnly inner As MessageEncodingBindingElement

        Public Sub New(inner As MessageEncodingBindingElement)
            Me.inner = inner
        End Sub

        ''' <summary>
        ''' Get and set both go to the inner element, so the wrapper can never report a different
        ''' message version.
        ''' </summary>
        Public Overrides Property MessageVersion As MessageVersion
            Get
                Return inner.MessageVersion
            End Get
            Set(value As MessageVersion)
                inner.MessageVersion = value
            End Set
        End Property

        Public Overrides Function CreateMessageEncoderFactory() As MessageEncoderFactory
            ' Each call builds a new factory around the encoder of a fresh inner factory.
            Return New BodyErrorEncoderFactory(inner.CreateMessageEncoderFactory().Encoder)
        End Function

        Public Overrides Function Clone() As BindingElement
            ' Cloning keeps the wrapper around a clone of the inner element, so a copied binding
            ' still turns unreadable bodies into error messages.
            Return New BodyErrorEncodingElement(CType(inner.Clone(), MessageEncodingBindingElement))
        End Function

        Public Overrides Function GetProperty(Of T As Class)(context As BindingContext) As T
            ' Capability queries are answered by the inner element, so the rest of the channel
            ' stack sees the same properties as before.
            Return inner.GetProperty(Of T)(context)
        End Function
    End Class

    Private Class BodyErrorEncoderFactory
        Inherits MessageEncoderFactory

        Private ReadOnly bodyEncoder As MessageEncoder

        Public Sub New(inner As MessageEncoder)
            ' Built once per factory; Encoder returns this same wrapper every time.
            bodyEncoder = New BodyErrorEncoder(inner)
        End Sub

        Public Overrides ReadOnly Property Encoder As MessageEncoder
            Get
                Return bodyEncoder
            End Get
        End Property

        Public Overrides ReadOnly Property MessageVersion As MessageVersion
            Get
                Return bodyEncoder.MessageVersion
            End Get
        End Property
    End Class

    Private Class BodyErrorEncoder
        Inherits MessageEncoder

        ''' <summary>
        ''' Key of the message property that carries the read exception; QueryStringFormatter looks
        ''' it up by this name.
        ''' </summary>
        Public Const PropertyName As String = "IxdeNex.BodyError"
        Private ReadOnly inner As MessageEncoder

        Public Sub New(inner As MessageEncoder)
            Me.inner = inner
        End Sub

        Public Overrides ReadOnly Property ContentType As String
            Get
                Return inner.ContentType
            End Get
        End Property

        Public Overrides ReadOnly Property MediaType As String
            Get
                Return inner.MediaType
            End Get
        End Property

        Public Overrides ReadOnly Property MessageVersion As MessageVersion
            Get
                Return inner.MessageVersion
            End Get
        End Property

        Public Overrides Function IsContentTypeSupported(contentType As String) As Boolean
            Return inner.IsContentTypeSupported(contentType)
        End Function

        Public Overrides Function ReadMessage(buffer As ArraySegment(Of Byte), bufferManager As BufferManager, contentType As String) As Message
            ' The buffered read passes straight through with no catch; only the streamed overload
            ' below turns a failed read into an error message.
            Return inner.ReadMessage(buffer, bufferManager, contentType)
        End Function

        Public Overrides Function ReadMessage(stream As IO.Stream, maxSizeOfHeaders As Integer, contentType As String) As Message
            Try
                ' For example, a malformed JSON body makes the inner read throw. The request then
                ' goes on as an empty message of the same version with the exception attached, and
                ' QueryStringFormatter raises it.
                Return inner.ReadMessage(stream, maxSizeOfHeaders, contentType)
            Catch ex As Exception
                Dim unread = Message.CreateMessage(inner.MessageVersion, Nothing)
                unread.Properties.Add(PropertyName, ex)
                Return unread
            End Try
        End Function

        Public Overrides Sub WriteMessage(message As Message, stream As IO.Stream)
            ' Writing is left entirely to the original encoder.
            inner.WriteMessage(message, stream)
        End Sub

        Public Overrides Function WriteMessage(message As Message, maxMessageSize As Integer, bufferManager As BufferManager, messageOffset As Integer) As ArraySegment(Of Byte)
            Return inner.WriteMessage(message, maxMessageSize, bufferManager, messageOffset)
        End Function
    End Class
End Class
