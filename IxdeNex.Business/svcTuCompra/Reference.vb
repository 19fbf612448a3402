Imports System.ComponentModel
Imports System.Xml.Serialization
Namespace svcTuCompra
    
    ''' <summary>
    ''' XmlSerializer type for the service's SOAP messages. The XML namespace must match the
    ''' service's, or elements are not recognised. This class does not derive from System.Exception
    ''' and cannot be thrown or caught. Inside this namespace an unqualified Exception names this
    ''' class, so the framework type must be written as System.Exception.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://movilws.tucompra.com.co/")>  _
    Public Class [Exception]
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Starts as Nothing and stays so until the setter runs; deserialization fills it through
        ''' the message property rather than by writing this field directly.
        ''' </summary>
        Private messageField As String
        
        ''' <summary>
        ''' Not a public field or property, so XmlSerializer neither writes nor reads it; only
        ''' listeners attached in code ever receive it.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Without IsNullable, a message of Nothing leaves the element out altogether. The members
        ''' in the classes below instead write an element marked as nil.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property message() As String
            Get
                ' Returns Nothing when the fault reply had no message element, since the field is
                ' never given a default value.
                Return Me.messageField
            End Get
            Set
                ' Setters in this file raise PropertyChanged on every assignment, even when the
                ' value is unchanged.
                Me.messageField = value
                ' The field is stored before the event is raised, so a handler that reads message
                ' sees the new text, and a handler that throws leaves that text already stored.
                Me.RaisePropertyChanged("message")
            End Set
        End Property
        
        ''' <summary>
        ''' Protected and keyed by a plain string, so a derived class can announce its own
        ''' properties, but a misspelled name still compiles and reaches listeners as an unknown
        ''' property.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' RaiseEvent does nothing when no handler is attached, so objects freshly built by the
            ' serializer fire into no listeners; when handlers exist they run synchronously inside
            ' the setter, on the caller's thread.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Carries one bank entry as a code and a name, written and read in that order.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://movilws.tucompra.com.co/")>  _
    Public Class BancosWS
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Kept as text, so a code such as "007" keeps its leading zeros through the round trip
        ''' instead of becoming the number 7.
        ''' </summary>
        Private codigoBancoField As String
        
        ''' <summary>
        ''' Independent of the code field; a reply may fill one and leave the other nil, and nothing
        ''' here checks them against each other.
        ''' </summary>
        Private nombreBancoField As String
        
        ''' <summary>
        ''' Each class in this namespace declares its own event and raiser with no shared base
        ''' class, so a change to notification has to be repeated in every class.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' IsNullable:=true writes Nothing as an empty element with xsi:nil="true", and reads such
        ''' an element back as Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=0)>  _
        Public Property codigoBanco() As String
            Get
                ' Yields Nothing for a nil or absent element, so callers should test for Nothing
                ' before calling string methods on the result.
                Return Me.codigoBancoField
            End Get
            Set
                ' No validation or trimming happens here. An empty string differs from Nothing: ""
                ' is written as an empty element without xsi:nil and read back as "", while
                ' Nothing is written as nil and read back as Nothing.
                Me.codigoBancoField = value
                Me.RaisePropertyChanged("codigoBanco")
            End Set
        End Property
        
        ''' <summary>
        ''' Order fixes the element sequence the service's schema expects. Once one member of a
        ''' class has an Order, every serialized member needs one, or XmlSerializer throws when the
        ''' serializer is built.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=1)>  _
        Public Property nombreBanco() As String
            Get
                ' Returns Nothing for a nil element, exactly as codigoBanco does, so both must be
                ' checked separately.
                Return Me.nombreBancoField
            End Get
            Set
                Me.nombreBancoField = value
                Me.RaisePropertyChanged("nombreBanco")
            End Set
        End Property
        
        ''' <summary>
        ''' Passes Me as the sender, so one listener attached to several BancosWS objects can tell
        ''' which entry changed.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Here estado is a String, unlike the Nullable(Of Boolean) in ResponseDeleteWS, so its values
    ''' must be compared as text.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://movilws.tucompra.com.co/")>  _
    Public Class ConsultaTokenTarjetaResponse
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' All five reply fields below are Strings; none is converted to a number or a flag during
        ''' deserialization, so any text the service sends is accepted as is.
        ''' </summary>
        Private franquiciaField As String
        
        ''' <summary>
        ''' The serializer checks neither its length nor that it holds only digits; callers get the
        ''' element text unchanged.
        ''' </summary>
        Private ultimosNumerosField As String
        
        ''' <summary>
        ''' Has its own storage; it is not linked to the tokenTarjeta property of
        ''' ConsultaTokenTarjetaInput even though both use the same element name.
        ''' </summary>
        Private tokenTarjetaField As String
        
        Private estadoField As String
        
        Private descripcionField As String
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Unqualified form writes these element names without the type's XML namespace, which is
        ''' how the service expects child elements.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=0)>  _
        Public Property franquicia() As String
            Get
                Return Me.franquiciaField
            End Get
            Set
                Me.franquiciaField = value
                Me.RaisePropertyChanged("franquicia")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=1)>  _
        Public Property ultimosNumeros() As String
            Get
                Return Me.ultimosNumerosField
            End Get
            Set
                Me.ultimosNumerosField = value
                Me.RaisePropertyChanged("ultimosNumeros")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=2)>  _
        Public Property tokenTarjeta() As String
            Get
                Return Me.tokenTarjetaField
            End Get
            Set
                Me.tokenTarjetaField = value
                Me.RaisePropertyChanged("tokenTarjeta")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=3)>  _
        Public Property estado() As String
            Get
                ' With VB's = operator a Nothing string compares equal to "", so estado = "" is
                ' True for a nil element; estado.Equals(x) instead throws NullReferenceException
                ' when estado is Nothing.
                Return Me.estadoField
            End Get
            Set
                Me.estadoField = value
                Me.RaisePropertyChanged("estado")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=4)>  _
        Public Property descripcion() As String
            Get
                Return Me.descripcionField
            End Get
            Set
                Me.descripcionField = value
                Me.RaisePropertyChanged("descripcion")
            End Set
        End Property
        
        ''' <summary>
        ''' Same pattern as the other classes: Me is the sender and the name string is not checked
        ''' against the real property names.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Request body for the card-token query. Its six elements are sent in Order 0 to 5. Any added
    ''' member needs an Order value, and that value decides where its element falls in the sequence.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://movilws.tucompra.com.co/")>  _
    Public Class ConsultaTokenTarjetaInput
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' First of the six request fields; each holds whatever the caller assigns until the object
        ''' is serialized, and no field is required by the code here.
        ''' </summary>
        Private terminalField As String
        
        Private usuarioField As String
        
        ''' <summary>
        ''' Written as ordinary element text like every other member; XML escaping of characters
        ''' such as &lt; and &amp; is the only change applied.
        ''' </summary>
        Private passwordField As String
        
        Private tokenTarjetaField As String
        
        Private tokenSeguridadField As String
        
        Private documentoClienteField As String
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Order 0 places terminal first in the request body; leaving it Nothing still emits the
        ''' element, marked nil, rather than dropping it from the sequence.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=0)>  _
        Public Property terminal() As String
            Get
                Return Me.terminalField
            End Get
            Set
                Me.terminalField = value
                Me.RaisePropertyChanged("terminal")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=1)>  _
        Public Property usuario() As String
            Get
                Return Me.usuarioField
            End Get
            Set
                Me.usuarioField = value
                Me.RaisePropertyChanged("usuario")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=2)>  _
        Public Property password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
                Me.RaisePropertyChanged("password")
            End Set
        End Property
        
        ''' <summary>
        ''' Order 3 puts the card token after the three credential elements and before
        ''' tokenSeguridad.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=3)>  _
        Public Property tokenTarjeta() As String
            Get
                Return Me.tokenTarjetaField
            End Get
            Set
                Me.tokenTarjetaField = value
                Me.RaisePropertyChanged("tokenTarjeta")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=4)>  _
        Public Property tokenSeguridad() As String
            Get
                Return Me.tokenSeguridadField
            End Get
            Set
                Me.tokenSeguridadField = value
                Me.RaisePropertyChanged("tokenSeguridad")
            End Set
        End Property
        
        ''' <summary>
        ''' Order 5 makes this the last element; a member added with Order 6 would be written after
        ''' it, and reusing an existing Order value makes building the serializer fail.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=5)>  _
        Public Property documentoCliente() As String
            Get
                Return Me.documentoClienteField
            End Get
            Set
                Me.documentoClienteField = value
                Me.RaisePropertyChanged("documentoCliente")
            End Set
        End Property
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply holding a message text and an estado flag typed as a nullable Boolean rather than as
    ''' text, so the serializer parses the flag on read.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://movilws.tucompra.com.co/")>  _
    Public Class ResponseDeleteWS
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private mensajeField As String
        
        ''' <summary>
        ''' Three states: True, False, and Nothing when the reply carries a nil or missing estado.
        ''' Check HasValue before reading Value, which throws InvalidOperationException on Nothing.
        ''' </summary>
        Private estadoField As System.Nullable(Of Boolean)
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Order 0 puts mensaje before estado, the sequence the serializer writes and expects for
        ''' this type.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=0)>  _
        Public Property mensaje() As String
            Get
                Return Me.mensajeField
            End Get
            Set
                Me.mensajeField = value
                Me.RaisePropertyChanged("mensaje")
            End Set
        End Property
        
        ''' <summary>
        ''' Element text is parsed as an xs:boolean, which accepts true, false, 1 and 0:
        ''' &lt;estado&gt;1&lt;/estado&gt; reads as True and &lt;estado&gt;false&lt;/estado&gt; as
        ''' False, while text such as "yes" makes deserialization fail with an exception.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=1)>  _
        Public Property estado() As System.Nullable(Of Boolean)
            Get
                ' Returns the Nullable itself; estado.GetValueOrDefault() or If(estado, False)
                ' turns Nothing into False without reading Value.
                Return Me.estadoField
            End Get
            Set
                ' Assigning Nothing here is allowed and is later written as a nil element, not as
                ' False.
                Me.estadoField = value
                Me.RaisePropertyChanged("estado")
            End Set
        End Property
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
