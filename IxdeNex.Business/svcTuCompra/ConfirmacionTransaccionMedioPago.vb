Namespace svcTuCompra
    
    ''' <summary>
    ''' The card of a payment: id is the brand id (cTuCompra.IdCards); campo1 to campo10 carry
    ''' number, security code, year, month, installments and the create-token flag.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://movilws.tucompra.com.co/")>  _
    Public Class metodoPago
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Backing field for id. An Integer starts at 0, and the id element is not marked nullable,
        ''' so it is always written: a payment built without a brand still sends id 0 instead of
        ''' leaving the element out.
        ''' </summary>
        Private idField As Integer
        
        ''' <summary>
        ''' campo1 to campo10 start as Nothing. Their elements are nullable, so an unset one is
        ''' still sent as an empty element marked xsi:nil, and the service receives all ten in
        ''' sequence.
        ''' </summary>
        Private campo1Field As String
        
        Private campo2Field As String
        
        Private campo3Field As String
        
        Private campo4Field As String
        
        Private campo5Field As String
        
        ''' <summary>
        ''' The meaning of each campo slot is set only by the caller that fills it; the class checks
        ''' no format, length or value.
        ''' </summary>
        Private campo6Field As String
        
        Private campo7Field As String
        
        Private campo8Field As String
        
        Private campo9Field As String
        
        ''' <summary>
        ''' campo10 is the last member, at Order 10, so a further card field would need Order 11 to
        ''' follow it in the sequence.
        ''' </summary>
        Private campo10Field As String
        
        ''' <summary>
        ''' Listeners subscribe here to hear of any property assignment; the class works the same
        ''' with no listener attached.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Order 0 to 10 fixes the element sequence id, campo1 … campo10 in the XML. Once any
        ''' member has an Order, XmlSerializer demands one on every serialized member, so a member
        ''' added without it makes serialization of the whole class fail. Unqualified form writes
        ''' these children with no namespace, while the type itself belongs to the service
        ''' namespace.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property id() As Integer
            Get
                ' Reads the field directly; getters raise no event and do no conversion.
                Return Me.idField
            End Get
            Set
                ' The field is stored before the event is raised, so a handler that reads id back
                ' sees the new value.
                Me.idField = value
                ' The event fires on every assignment, including one that stores the value already
                ' held. It also fires while the serializer fills an object, because the serializer
                ' sets members through these setters.
                Me.RaisePropertyChanged("id")
            End Set
        End Property
        
        ''' <summary>
        ''' IsNullable True, unlike id: Nothing becomes &lt;campo1 xsi:nil="true"/&gt; instead of a
        ''' missing element, and an incoming nil element reads back as Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=1)>  _
        Public Property campo1() As String
            Get
                Return Me.campo1Field
            End Get
            Set
                Me.campo1Field = value
                ' The literal must match the property name exactly, because binding listeners look
                ' the property up by this text; renaming the property without changing it stops
                ' their refresh.
                Me.RaisePropertyChanged("campo1")
            End Set
        End Property
        
        ''' <summary>
        ''' Same pattern as campo1, at position 2 of the sequence. An empty string given here is
        ''' sent as an empty element, which differs from the nil sent for Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=2)>  _
        Public Property campo2() As String
            Get
                Return Me.campo2Field
            End Get
            Set
                Me.campo2Field = value
                Me.RaisePropertyChanged("campo2")
            End Set
        End Property
        
        ''' <summary>
        ''' Position 3. Values pass through as text and the XML writer escapes them, so characters
        ''' such as &amp; or &lt; in a value do not break the message.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=3)>  _
        Public Property campo3() As String
            Get
                Return Me.campo3Field
            End Get
            Set
                Me.campo3Field = value
                Me.RaisePropertyChanged("campo3")
            End Set
        End Property
        
        ''' <summary>
        ''' campo4 is at position 4. All ten campo elements share one Form and IsNullable setting,
        ''' so they serialize identically apart from name and position.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=4)>  _
        Public Property campo4() As String
            Get
                Return Me.campo4Field
            End Get
            Set
                Me.campo4Field = value
                Me.RaisePropertyChanged("campo4")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=5)>  _
        Public Property campo5() As String
            Get
                Return Me.campo5Field
            End Get
            Set
                Me.campo5Field = value
                Me.RaisePropertyChanged("campo5")
            End Set
        End Property
        
        ''' <summary>
        ''' Positions 6 to 9 repeat the same nullable string pattern. Changing one property's Order
        ''' changes where its element is written relative to the others.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=6)>  _
        Public Property campo6() As String
            Get
                Return Me.campo6Field
            End Get
            Set
                Me.campo6Field = value
                Me.RaisePropertyChanged("campo6")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=7)>  _
        Public Property campo7() As String
            Get
                Return Me.campo7Field
            End Get
            Set
                Me.campo7Field = value
                Me.RaisePropertyChanged("campo7")
            End Set
        End Property
        
        ''' <summary>
        ''' Position 8. Setting campo8 to the same text again still raises PropertyChanged, since
        ''' the setter never compares old and new values.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=8)>  _
        Public Property campo8() As String
            Get
                Return Me.campo8Field
            End Get
            Set
                Me.campo8Field = value
                Me.RaisePropertyChanged("campo8")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=9)>  _
        Public Property campo9() As String
            Get
                Return Me.campo9Field
            End Get
            Set
                Me.campo9Field = value
                Me.RaisePropertyChanged("campo9")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=10)>  _
        Public Property campo10() As String
            Get
                Return Me.campo10Field
            End Get
            Set
                Me.campo10Field = value
                Me.RaisePropertyChanged("campo10")
            End Set
        End Property
        
        ''' <summary>
        ''' Single raising point used by every setter of the class; Protected so that a derived
        ''' class can announce changes through the same event.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' In Visual Basic, RaiseEvent does nothing when no handler is attached, so objects
            ' built only for sending need no subscriber. The sender passed is always this
            ' instance.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Request body of confirmacionTransaccionMedioPago: the payment method, the amounts, the
    ''' payer and the terminal credentials with the per-minute tokenSeguridad.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://movilws.tucompra.com.co/")>  _
    Public Class ConfirmacionTransaccionMedioPagoInput
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds the card object as assigned. The reference is kept, not a copy, so changes made
        ''' later to that metodoPago instance show up when the request is serialized.
        ''' </summary>
        Private MetodopagoField As metodoPago
        
        ''' <summary>
        ''' Referencia is a plain string. Nothing here checks that it is unique or non-empty, and
        ''' Nothing is sent as a nil element.
        ''' </summary>
        Private ReferenciaField As String
        
        ''' <summary>
        ''' Valortotal, Valorbase and Valoriva are Doubles: never Nothing and 0 when unset.
        ''' XmlSerializer writes them in invariant form, so 12500.5 goes out as 12500.5 whatever the
        ''' server culture, never as 12500,5.
        ''' </summary>
        Private ValortotalField As Double
        
        Private ValorbaseField As Double
        
        Private ValorivaField As Double
        
        ''' <summary>
        ''' Terminal, like Usuario and Password further down, is plain text filled by the caller; no
        ''' value is built or defaulted here.
        ''' </summary>
        Private TerminalField As String
        
        Private DescripcionField As String
        
        ''' <summary>
        ''' Documento through Correo describe the payer. Each is a nullable string, so empty fields
        ''' still travel as nil elements at their positions 7 to 15.
        ''' </summary>
        Private DocumentoField As String
        
        Private NombreField As String
        
        Private ApellidoField As String
        
        Private DireccionField As String
        
        Private CelularField As String
        
        Private TelefonoField As String
        
        Private CiudadField As String
        
        Private PaisField As String
        
        Private CorreoField As String
        
        ''' <summary>
        ''' Extra1 to Extra9 are free-text slots at positions 16 to 24. An unset slot is still sent,
        ''' marked nil.
        ''' </summary>
        Private Extra1Field As String
        
        Private Extra2Field As String
        
        Private Extra3Field As String
        
        Private Extra4Field As String
        
        Private Extra5Field As String
        
        Private Extra6Field As String
        
        Private Extra7Field As String
        
        Private Extra8Field As String
        
        Private Extra9Field As String
        
        Private UsuarioField As String
        
        Private PasswordField As String
        
        Private IpField As String
        
        ''' <summary>
        ''' FechaVcm is a String, not a date, so whatever text the caller puts in is sent unchanged;
        ''' no date format is applied here.
        ''' </summary>
        Private FechaVcmField As String
        
        ''' <summary>
        ''' Last element of the input, at Order 29. The class only carries the token; it is never
        ''' computed or refreshed here.
        ''' </summary>
        Private tokenSeguridadField As String
        
        ''' <summary>
        ''' Raised by each of the thirty setters; no listener is needed.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Order 0 and not nullable. Unlike the string members, a Nothing card is left out of the
        ''' XML altogether rather than sent as a nil element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property Metodopago() As metodoPago
            Get
                Return Me.MetodopagoField
            End Get
            Set
                Me.MetodopagoField = value
                ' Assigning a new card raises Metodopago only. Later changes inside that card
                ' raise the card's own event, which this class does not forward.
                Me.RaisePropertyChanged("Metodopago")
            End Set
        End Property
        
        ''' <summary>
        ''' Referencia sits at Order 1, right after the card. Nothing here yields a nil element, not
        ''' an omitted one.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=1)>  _
        Public Property Referencia() As String
            Get
                Return Me.ReferenciaField
            End Get
            Set
                Me.ReferenciaField = value
                Me.RaisePropertyChanged("Referencia")
            End Set
        End Property
        
        ''' <summary>
        ''' The Double amounts have no IsNullable because value types cannot be Nothing, so the
        ''' element is always written, even when it is 0.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property Valortotal() As Double
            Get
                Return Me.ValortotalField
            End Get
            Set
                Me.ValortotalField = value
                Me.RaisePropertyChanged("Valortotal")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property Valorbase() As Double
            Get
                Return Me.ValorbaseField
            End Get
            Set
                Me.ValorbaseField = value
                Me.RaisePropertyChanged("Valorbase")
            End Set
        End Property
        
        ''' <summary>
        ''' Valoriva is at Order 4. The three amounts are independent fields, and nothing here
        ''' checks that they agree with each other.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
        Public Property Valoriva() As Double
            Get
                Return Me.ValorivaField
            End Get
            Set
                Me.ValorivaField = value
                Me.RaisePropertyChanged("Valoriva")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=5)>  _
        Public Property Terminal() As String
            Get
                Return Me.TerminalField
            End Get
            Set
                Me.TerminalField = value
                Me.RaisePropertyChanged("Terminal")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=6)>  _
        Public Property Descripcion() As String
            Get
                Return Me.DescripcionField
            End Get
            Set
                Me.DescripcionField = value
                Me.RaisePropertyChanged("Descripcion")
            End Set
        End Property
        
        ''' <summary>
        ''' Documento opens the payer block at Order 7. The Order numbers in this class run without
        ''' gaps from 0 to 29, which is the sequence the elements are written in.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=7)>  _
        Public Property Documento() As String
            Get
                Return Me.DocumentoField
            End Get
            Set
                Me.DocumentoField = value
                Me.RaisePropertyChanged("Documento")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=8)>  _
        Public Property Nombre() As String
            Get
                Return Me.NombreField
            End Get
            Set
                Me.NombreField = value
                Me.RaisePropertyChanged("Nombre")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=9)>  _
        Public Property Apellido() As String
            Get
                Return Me.ApellidoField
            End Get
            Set
                Me.ApellidoField = value
                Me.RaisePropertyChanged("Apellido")
            End Set
        End Property
        
        ''' <summary>
        ''' Direccion, Celular and Telefono are separate text elements at Orders 10 to 12; no number
        ''' or address format is enforced.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=10)>  _
        Public Property Direccion() As String
            Get
                Return Me.DireccionField
            End Get
            Set
                Me.DireccionField = value
                Me.RaisePropertyChanged("Direccion")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=11)>  _
        Public Property Celular() As String
            Get
                Return Me.CelularField
            End Get
            Set
                Me.CelularField = value
                Me.RaisePropertyChanged("Celular")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=12)>  _
        Public Property Telefono() As String
            Get
                Return Me.TelefonoField
            End Get
            Set
                Me.TelefonoField = value
                Me.RaisePropertyChanged("Telefono")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=13)>  _
        Public Property Ciudad() As String
            Get
                Return Me.CiudadField
            End Get
            Set
                Me.CiudadField = value
                Me.RaisePropertyChanged("Ciudad")
            End Set
        End Property
        
        ''' <summary>
        ''' Pais is sent as given; no country code format is checked.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=14)>  _
        Public Property Pais() As String
            Get
                Return Me.PaisField
            End Get
            Set
                Me.PaisField = value
                Me.RaisePropertyChanged("Pais")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=15)>  _
        Public Property Correo() As String
            Get
                Return Me.CorreoField
            End Get
            Set
                Me.CorreoField = value
                Me.RaisePropertyChanged("Correo")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=16)>  _
        Public Property Extra1() As String
            Get
                Return Me.Extra1Field
            End Get
            Set
                Me.Extra1Field = value
                Me.RaisePropertyChanged("Extra1")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=17)>  _
        Public Property Extra2() As String
            Get
                Return Me.Extra2Field
            End Get
            Set
                Me.Extra2Field = value
                Me.RaisePropertyChanged("Extra2")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=18)>  _
        Public Property Extra3() As String
            Get
                Return Me.Extra3Field
            End Get
            Set
                Me.Extra3Field = value
                Me.RaisePropertyChanged("Extra3")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=19)>  _
        Public Property Extra4() As String
            Get
                Return Me.Extra4Field
            End Get
            Set
                Me.Extra4Field = value
                Me.RaisePropertyChanged("Extra4")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=20)>  _
        Public Property Extra5() As String
            Get
                Return Me.Extra5Field
            End Get
            Set
                Me.Extra5Field = value
                Me.RaisePropertyChanged("Extra5")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=21)>  _
        Public Property Extra6() As String
            Get
                Return Me.Extra6Field
            End Get
            Set
                Me.Extra6Field = value
                Me.RaisePropertyChanged("Extra6")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=22)>  _
        Public Property Extra7() As String
            Get
                Return Me.Extra7Field
            End Get
            Set
                Me.Extra7Field = value
                Me.RaisePropertyChanged("Extra7")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=23)>  _
        Public Property Extra8() As String
            Get
                Return Me.Extra8Field
            End Get
            Set
                Me.Extra8Field = value
                Me.RaisePropertyChanged("Extra8")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=24)>  _
        Public Property Extra9() As String
            Get
                Return Me.Extra9Field
            End Get
            Set
                Me.Extra9Field = value
                Me.RaisePropertyChanged("Extra9")
            End Set
        End Property
        
        ''' <summary>
        ''' The credentials sit near the end of the sequence, at Order 25 and 26, and are serialized
        ''' as plain element text like any other member.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=25)>  _
        Public Property Usuario() As String
            Get
                Return Me.UsuarioField
            End Get
            Set
                Me.UsuarioField = value
                Me.RaisePropertyChanged("Usuario")
            End Set
        End Property
        
        ''' <summary>
        ''' Password travels as ordinary element text at Order 26. The class applies no masking or
        ''' encoding beyond XML escaping.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=26)>  _
        Public Property Password() As String
            Get
                Return Me.PasswordField
            End Get
            Set
                Me.PasswordField = value
                Me.RaisePropertyChanged("Password")
            End Set
        End Property
        
        ''' <summary>
        ''' Ip is text too; no address format is checked.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=27)>  _
        Public Property Ip() As String
            Get
                Return Me.IpField
            End Get
            Set
                Me.IpField = value
                Me.RaisePropertyChanged("Ip")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=28)>  _
        Public Property FechaVcm() As String
            Get
                Return Me.FechaVcmField
            End Get
            Set
                Me.FechaVcmField = value
                Me.RaisePropertyChanged("FechaVcm")
            End Set
        End Property
        
        ''' <summary>
        ''' tokenSeguridad is written last. An empty string and Nothing produce different XML: an
        ''' empty element versus one marked xsi:nil.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=29)>  _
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
        ''' Same raising helper as in metodoPago. Each class keeps its own event, so a listener on
        ''' the input hears nothing from the card inside it.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply of confirmacionTransaccionMedioPago. CodigoRespuesta "0" means approved; the other
    ''' fields are text, also the numeric ids.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://movilws.tucompra.com.co/")>  _
    Public Class ConfirmacionTransaccionMedioPagoResponseWS
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' All six fields start as Nothing. An element missing from the reply, or sent as xsi:nil,
        ''' leaves its field Nothing, so CodigoRespuesta has to be checked for Nothing before it is
        ''' compared.
        ''' </summary>
        Private CodigoRespuestaField As String
        
        ''' <summary>
        ''' This Descripcion holds the reply's text and is a separate value from the Descripcion
        ''' sent in the request, though both share the name.
        ''' </summary>
        Private DescripcionField As String
        
        ''' <summary>
        ''' numeroAutorizacion and numeroTransaccion are text, so leading zeros and values beyond
        ''' any integer range survive intact. Parse them only where a number is needed.
        ''' </summary>
        Private numeroAutorizacionField As String
        
        Private numeroTransaccionField As String
        
        Private CodigoSeguimientoField As String
        
        Private tokenTarjetaField As String
        
        ''' <summary>
        ''' Raised when the serializer sets each member while reading the reply, as well as on any
        ''' later assignment.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Order 0 to 5 gives the sequence the reply is read in. With ordered members,
        ''' XmlSerializer expects elements in that order, so these values must follow the reply's
        ''' element order.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=0)>  _
        Public Property CodigoRespuesta() As String
            Get
                ' Returns the code exactly as received, with no trimming or conversion, so " 0"
                ' with a space would not equal "0".
                Return Me.CodigoRespuestaField
            End Get
            Set
                Me.CodigoRespuestaField = value
                Me.RaisePropertyChanged("CodigoRespuesta")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=1)>  _
        Public Property Descripcion() As String
            Get
                Return Me.DescripcionField
            End Get
            Set
                Me.DescripcionField = value
                Me.RaisePropertyChanged("Descripcion")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=2)>  _
        Public Property numeroAutorizacion() As String
            Get
                Return Me.numeroAutorizacionField
            End Get
            Set
                Me.numeroAutorizacionField = value
                Me.RaisePropertyChanged("numeroAutorizacion")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=3)>  _
        Public Property numeroTransaccion() As String
            Get
                Return Me.numeroTransaccionField
            End Get
            Set
                Me.numeroTransaccionField = value
                Me.RaisePropertyChanged("numeroTransaccion")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=4)>  _
        Public Property CodigoSeguimiento() As String
            Get
                Return Me.CodigoSeguimientoField
            End Get
            Set
                Me.CodigoSeguimientoField = value
                Me.RaisePropertyChanged("CodigoSeguimiento")
            End Set
        End Property
        
        ''' <summary>
        ''' tokenTarjeta stays Nothing when the reply carries no such element; nothing in this class
        ''' stores or uses it further.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=5)>  _
        Public Property tokenTarjeta() As String
            Get
                Return Me.tokenTarjetaField
            End Get
            Set
                Me.tokenTarjetaField = value
                Me.RaisePropertyChanged("tokenTarjeta")
            End Set
        End Property
        
        ''' <summary>
        ''' Shared raising helper of the reply type, Protected like its counterparts in the other
        ''' two classes.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
