Namespace svcTuCompra
    
    ''' <summary>
    ''' Message contracts of MovilWSImplService: each request wraps one element arg0 and each reply
    ''' one element return, unqualified, inside the operation's wrapper element. Only
    ''' confirmacionTransaccionMedioPago is called by this code; the body types of
    ''' consultarEstadoTransaccion, reversarTransaccionTarjeta and the listarBancos argument are
    ''' not known here and are declared as text.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="consultarEstadoTransaccion", WrapperNamespace:="http://movilws.tucompra.com.co/", IsWrapped:=true)>  _
    Partial Public Class consultarEstadoTransaccionRequest
        
        ''' <summary>
        ''' Namespace "" on the body member and Unqualified form put arg0 in no namespace inside the
        ''' wrapper element, which carries the service namespace:
        ''' &lt;ns:consultarEstadoTransaccion&gt;&lt;arg0&gt;…&lt;/arg0&gt;&lt;/ns:consultarEstadoTransaccion&gt;.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public arg0 As String
        
        ''' <summary>
        ''' The empty constructor lets the message be created first and filled field by field. The
        ''' serializer also needs it to build an instance when reading a message.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The argument shares the field's name, so Me is what tells the field apart from the
        ''' parameter; without it the assignment would write the parameter to itself.
        ''' </summary>
        Public Sub New(ByVal arg0 As String)
            MyBase.New
            Me.arg0 = arg0
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="consultarEstadoTransaccionResponse", WrapperNamespace:="http://movilws.tucompra.com.co/", IsWrapped:=true)>  _
    Partial Public Class consultarEstadoTransaccionResponse
        
        ''' <summary>
        ''' The field has to be written [return] because Return is a Visual Basic keyword.
        ''' XmlElement("return") sets the element name, so the XML still reads return in lowercase.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public [return] As String
        
        ''' <summary>
        ''' Used when the reply is read: the instance is created empty, and the return field is then
        ''' filled from the message body.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal [return] As String)
            MyBase.New
            ' Assigns through Me.[return], bracketed again, since the bare name would be read as
            ' the Return statement.
            Me.[return] = [return]
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="confirmacionTransaccionMedioPago", WrapperNamespace:="http://movilws.tucompra.com.co/", IsWrapped:=true)>  _
    Partial Public Class confirmacionTransaccionMedioPagoRequest
        
        ''' <summary>
        ''' The whole payment request travels as one element named arg0, whose children follow the
        ''' Order values of ConfirmacionTransaccionMedioPagoInput.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public arg0 As svcTuCompra.ConfirmacionTransaccionMedioPagoInput
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal arg0 As svcTuCompra.ConfirmacionTransaccionMedioPagoInput)
            MyBase.New
            ' Only the reference is stored, so edits to the input object after this constructor
            ' runs and before sending still reach the message.
            Me.arg0 = arg0
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="confirmacionTransaccionMedioPagoResponse", WrapperNamespace:="http://movilws.tucompra.com.co/", IsWrapped:=true)>  _
    Partial Public Class confirmacionTransaccionMedioPagoResponse
        
        ''' <summary>
        ''' A reply whose return element is missing leaves this field Nothing, so callers need a
        ''' Nothing check before reading CodigoRespuesta from it.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public [return] As svcTuCompra.ConfirmacionTransaccionMedioPagoResponseWS
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal [return] As svcTuCompra.ConfirmacionTransaccionMedioPagoResponseWS)
            MyBase.New
            Me.[return] = [return]
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="eliminarRecurrenciaToken", WrapperNamespace:="http://movilws.tucompra.com.co/", IsWrapped:=true)>  _
    Partial Public Class eliminarRecurrenciaTokenRequest
        
        ''' <summary>
        ''' eliminarRecurrenciaToken and consultaInfoToken take the same ConsultaTokenTarjetaInput
        ''' type, so one filled input can be passed to either operation.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public arg0 As svcTuCompra.ConsultaTokenTarjetaInput
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal arg0 As svcTuCompra.ConsultaTokenTarjetaInput)
            MyBase.New
            Me.arg0 = arg0
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="eliminarRecurrenciaTokenResponse", WrapperNamespace:="http://movilws.tucompra.com.co/", IsWrapped:=true)>  _
    Partial Public Class eliminarRecurrenciaTokenResponse
        
        ''' <summary>
        ''' The wrapper name is the operation name plus Response, the same pairing used by every
        ''' request and reply class here.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public [return] As svcTuCompra.ResponseDeleteWS
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal [return] As svcTuCompra.ResponseDeleteWS)
            MyBase.New
            Me.[return] = [return]
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="consultaInfoToken", WrapperNamespace:="http://movilws.tucompra.com.co/", IsWrapped:=true)>  _
    Partial Public Class consultaInfoTokenRequest
        
        ''' <summary>
        ''' The arg0 element name comes from the field name, since this XmlElement gives no name;
        ''' renaming the field changes the element the service receives.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public arg0 As svcTuCompra.ConsultaTokenTarjetaInput
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Same shape as the eliminarRecurrenciaToken request: one arg0 built from the given token
        ''' input.
        ''' </summary>
        Public Sub New(ByVal arg0 As svcTuCompra.ConsultaTokenTarjetaInput)
            MyBase.New
            Me.arg0 = arg0
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="consultaInfoTokenResponse", WrapperNamespace:="http://movilws.tucompra.com.co/", IsWrapped:=true)>  _
    Partial Public Class consultaInfoTokenResponse
        
        ''' <summary>
        ''' The reply of consultaInfoToken is one ConsultaTokenTarjetaResponse element named return,
        ''' read the same way as the other replies.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public [return] As svcTuCompra.ConsultaTokenTarjetaResponse
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal [return] As svcTuCompra.ConsultaTokenTarjetaResponse)
            MyBase.New
            Me.[return] = [return]
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="listarBancos", WrapperNamespace:="http://movilws.tucompra.com.co/", IsWrapped:=true)>  _
    Partial Public Class listarBancosRequest
        
        ''' <summary>
        ''' listarBancos takes a single text argument named arg0, in no namespace, inside the
        ''' listarBancos wrapper.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public arg0 As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal arg0 As String)
            MyBase.New
            Me.arg0 = arg0
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="listarBancosResponse", WrapperNamespace:="http://movilws.tucompra.com.co/", IsWrapped:=true)>  _
    Partial Public Class listarBancosResponse
        
        ''' <summary>
        ''' XmlElement on an array writes each bank as its own repeated return element directly
        ''' inside the wrapper, with no enclosing list element. A reply with no banks carries no
        ''' return element at all, so callers should allow for Nothing or an empty array.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public [return] As svcTuCompra.BancosWS()
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The array is stored as given, so later changes to its items are seen through this field.
        ''' </summary>
        Public Sub New(ByVal [return] As svcTuCompra.BancosWS())
            MyBase.New
            Me.[return] = [return]
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="reversarTransaccionTarjeta", WrapperNamespace:="http://movilws.tucompra.com.co/", IsWrapped:=true)>  _
    Partial Public Class reversarTransaccionTarjetaRequest
        
        ''' <summary>
        ''' The argument is sent as element text, and the XML writer escapes it, so markup placed in
        ''' the string arrives as characters, not as child elements.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public arg0 As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal arg0 As String)
            MyBase.New
            Me.arg0 = arg0
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="reversarTransaccionTarjetaResponse", WrapperNamespace:="http://movilws.tucompra.com.co/", IsWrapped:=true)>  _
    Partial Public Class reversarTransaccionTarjetaResponse
        
        ''' <summary>
        ''' The reply is read as the text content of the return element and handed back unparsed.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public [return] As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal [return] As String)
            MyBase.New
            Me.[return] = [return]
        End Sub
    End Class
    
End Namespace
