' Defines the data shapes exchanged with a service through DataContractSerializer.
' clsCorridaMensagem belongs to the syroLor contract namespace. The SmartcoopNET types are a
' company list, an area lookup result with its nested configuration, and a request carrying two
' coordinate pairs and two strings. Each class keeps its values in private fields behind
' properties marked as data members, so the serializer reads and writes through those accessors.
' Setters store a value and raise PropertyChanged only when the setter's own check finds a
' difference. Unknown incoming elements are kept in ExtensionData and written back out. No call
' order is required.
Namespace syroLor.Service

    ''' <summary>
    ''' A ride message. Its namespace is syroLor, while the other types here use SmartcoopNET. Name and
    ''' Namespace must match what the service sends or the elements will not bind. No member sets an
    ''' Order, so DataContractSerializer writes them in ordinal name order: _ci, _dh, _m, _mi, _o.
    ''' Reordering the properties here does not change that.
    ''' </summary>
    <System.Runtime.Serialization.DataContractAttribute(Name:="clsCorridaMensagem", [Namespace]:="http://schemas.datacontract.org/2004/07/syroLor")>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    <System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute()>
    Public Class clsCorridaMensagem
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Holds elements the serializer found in incoming XML that match no data member of this
        ''' contract, so they are written again when the object is serialized. NonSerialized keeps
        ''' this field out of the field-based formatter serialization that SerializableAttribute
        ''' permits, which would otherwise try to write it along with the other fields.
        ''' </summary>
        <System.NonSerializedAttribute()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        Private _ciField As Integer

        Private _dhField As Date

        Private _mField As String

        Private _miField As Integer

        Private _oField As Integer

        ''' <summary>
        ''' Browsable(False) hides this property from property grids and designers. The serializer
        ''' reaches it through the IExtensibleDataObject interface rather than as a data member, so
        ''' it never appears as an element of its own.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(False)>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(ByVal value As System.Runtime.Serialization.ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' IsRequired means deserialization throws a SerializationException when the _ci element is
        ''' absent, so an incoming message cannot silently leave it at 0. On output the value is
        ''' always written, including 0.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property _ci() As Integer
            Get
                Return Me._ciField
            End Get
            Set(ByVal value As Integer)
                ' Integer.Equals compares values, so assigning the current value again, for
                ' example 5 over 5, neither writes the field nor raises PropertyChanged; handlers
                ' see only real changes.
                If (Me._ciField.Equals(value) <> True) Then
                    Me._ciField = value
                    Me.RaisePropertyChanged("_ci")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Required like the other members of this class, so a missing element fails
        ''' deserialization instead of leaving Date.MinValue in the field.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property _dh() As Date
            Get
                Return Me._dhField
            End Get
            Set(ByVal value As Date)
                ' Date.Equals compares ticks only and ignores Kind. Assigning a Utc value over a
                ' Local value with the same ticks therefore counts as no change: the field keeps
                ' the old Kind and no event is raised, so changing only the Kind has no effect
                ' here.
                If (Me._dhField.Equals(value) <> True) Then
                    Me._dhField = value
                    Me.RaisePropertyChanged("_dh")
                End If
            End Set
        End Property

        ''' <summary>
        ''' As a required member, the _m element must be present when read, and it is written even
        ''' when the property holds Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property _m() As String
            Get
                Return Me._mField
            End Get
            Set(ByVal value As String)
                ' Strings are compared by reference, not content. A different String instance with
                ' the same characters still replaces the field and raises PropertyChanged, while
                ' Nothing over Nothing, or the same instance again, raises nothing.
                If (Object.ReferenceEquals(Me._mField, value) <> True) Then
                    Me._mField = value
                    Me.RaisePropertyChanged("_m")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property _mi() As Integer
            Get
                Return Me._miField
            End Get
            Set(ByVal value As Integer)
                ' Same value check as _ci: only a differing Integer updates the field and
                ' notifies.
                If (Me._miField.Equals(value) <> True) Then
                    Me._miField = value
                    Me.RaisePropertyChanged("_mi")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Required like the rest, so all five elements of this class must appear in every incoming
        ''' message for it to deserialize.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property _o() As Integer
            Get
                Return Me._oField
            End Get
            Set(ByVal value As Integer)
                If (Me._oField.Equals(value) <> True) Then
                    Me._oField = value
                    Me.RaisePropertyChanged("_o")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Raised with the property's own name, which is also the data member name since no
        ''' DataMember here sets Name, so a handler can use PropertyName to tell which member
        ''' changed.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Protected so a derived class can notify for its own properties. RaiseEvent does nothing
        ''' when no handler is attached, so setters run by the serializer on a freshly read object
        ''' raise no visible event.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Runs after the field is assigned in every setter, so a handler that reads the
            ' property back gets the new value; the sender is this instance.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' CollectionDataContract makes the list serialize as a ListCompany element whose children are
    ''' each named Company in the SmartcoopNET namespace. As a List(Of Company) it keeps item order
    ''' and accepts duplicates and Nothing entries. It has no ExtensionData, so it keeps no unknown
    ''' content of its own.
    ''' </summary>
    <System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    <System.Runtime.Serialization.CollectionDataContractAttribute([Name]:="ListCompany", [Namespace]:="http://schemas.datacontract.org/2004/07/SmartcoopNET", ItemName:="Company")>
    Public Class ListCompany
        Inherits System.Collections.Generic.List(Of Company)

    End Class

    ''' <summary>
    ''' Each item of ListCompany is serialized with this contract, so changing Name or Namespace
    ''' here also breaks binding of list items.
    ''' </summary>
    <System.Runtime.Serialization.DataContractAttribute([Name]:="Company", [Namespace]:="http://schemas.datacontract.org/2004/07/SmartcoopNET")>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    <System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute()>
    Public Class Company
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        <System.NonSerializedAttribute()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        ''' <summary>
        ''' OptionalField lets formatter deserialization accept a stream that lacks this field,
        ''' leaving it Nothing. It has no effect on the data contract, where a DataMember without
        ''' IsRequired already makes the element optional.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private CodeCompanyField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private NameCompanyField As String

        <Global.System.ComponentModel.BrowsableAttribute(False)>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(ByVal value As System.Runtime.Serialization.ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' Not required, so a missing CodeCompany element leaves the property Nothing. CodeCompany
        ''' is written before NameCompany because the serializer orders members by ordinal name.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property CodeCompany() As String
            Get
                Return Me.CodeCompanyField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.CodeCompanyField, value) <> True) Then
                    Me.CodeCompanyField = value
                    Me.RaisePropertyChanged("CodeCompany")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property NameCompany() As String
            Get
                Return Me.NameCompanyField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.NameCompanyField, value) <> True) Then
                    Me.NameCompanyField = value
                    Me.RaisePropertyChanged("NameCompany")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Every member of this result is optional, so a reply missing any element still deserializes,
    ''' with 0, False or Nothing in place of what was left out.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    <System.Runtime.Serialization.DataContractAttribute([Name]:="AreaInfoResult", [Namespace]:="http://schemas.datacontract.org/2004/07/SmartcoopNET")>
    <System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute()>
    Public Class AreaInfoResult
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        <System.NonSerializedAttribute()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        ''' <summary>
        ''' Because the element is optional, a Code of 0 cannot tell an absent element from one sent
        ''' as 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private CodeField As Integer

        ''' <summary>
        ''' Holds the nested configuration. It stays Nothing when the reply has no Config element,
        ''' so callers reading settings through it must check for Nothing first.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private ConfigField As cSSPAConfig

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private PAField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private PAIdField As Integer

        ''' <summary>
        ''' Defaults to False, so a reply lacking this element reads the same as one reporting
        ''' False.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private SucessField As Boolean

        <Global.System.ComponentModel.BrowsableAttribute(False)>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(ByVal value As System.Runtime.Serialization.ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' Members of this class are written and expected in ordinal name order: Code, Config, PA,
        ''' PAId, Sucess. An element arriving out of that order is not bound to its member.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Code() As Integer
            Get
                Return Me.CodeField
            End Get
            Set(ByVal value As Integer)
                If (Me.CodeField.Equals(value) <> True) Then
                    Me.CodeField = value
                    Me.RaisePropertyChanged("Code")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Config() As cSSPAConfig
            Get
                Return Me.ConfigField
            End Get
            Set(ByVal value As cSSPAConfig)
                ' Compared by reference: assigning another cSSPAConfig instance raises
                ' PropertyChanged even if all its values match. Changing a property inside the
                ' current instance raises only that instance's event, never Config's.
                If (Object.ReferenceEquals(Me.ConfigField, value) <> True) Then
                    Me.ConfigField = value
                    Me.RaisePropertyChanged("Config")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property PA() As String
            Get
                Return Me.PAField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.PAField, value) <> True) Then
                    Me.PAField = value
                    Me.RaisePropertyChanged("PA")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property PAId() As Integer
            Get
                Return Me.PAIdField
            End Get
            Set(ByVal value As Integer)
                If (Me.PAIdField.Equals(value) <> True) Then
                    Me.PAIdField = value
                    Me.RaisePropertyChanged("PAId")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The element name comes from the property name, so it must remain exactly Sucess to bind
        ''' to the element the service sends.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Sucess() As Boolean
            Get
                Return Me.SucessField
            End Get
            Set(ByVal value As Boolean)
                If (Me.SucessField.Equals(value) <> True) Then
                    Me.SucessField = value
                    Me.RaisePropertyChanged("Sucess")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Groups Double and Integer settings with two strings and a date, and reaches callers through
    ''' AreaInfoResult.Config. All members are optional, so any setting absent from the reply reads
    ''' as 0, Nothing or Date.MinValue.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    <System.Runtime.Serialization.DataContractAttribute([Name]:="cSSPAConfig", [Namespace]:="http://schemas.datacontract.org/2004/07/SmartcoopNET")>
    <System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute()>
    Public Class cSSPAConfig
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        <System.NonSerializedAttribute()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        ''' <summary>
        ''' The Double setters below compare with Double.Equals, which treats NaN as equal to NaN
        ''' and 0.0 as equal to -0.0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private AdicionalNoturnoField As Double

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private ApplicationNameField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private Bandeira1Field As Double

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private Bandeira2Field As Double

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private BandeiradaField As Double

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private DiscountRuleField As Integer

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private DiscountRuleTypeField As Integer

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private DistanciaUnidadeEsperaField As Integer

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private FormulaKMField As Integer

        ''' <summary>
        ''' An absent LastUpdateDate leaves Date.MinValue here, and nothing in this class replaces
        ''' it until a different value is assigned.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private LastUpdateDateField As Date

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private MaxDiscountAllowedField As Double

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private OFFTypeIDBlockField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private TempoParadoField As Double

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private UnidadeEsperaField As Integer

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private ValorHoraField As Double

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private ValorMinField As Double

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private ValorMinDiscountField As Double

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private ValorMinOffTypeField As Double

        <Global.System.ComponentModel.BrowsableAttribute(False)>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(ByVal value As System.Runtime.Serialization.ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property AdicionalNoturno() As Double
            Get
                Return Me.AdicionalNoturnoField
            End Get
            Set(ByVal value As Double)
                ' Worked example of the Double check: with 0.0 stored, assigning -0.0 is judged
                ' equal, so the field keeps 0.0 and no event fires. Assigning NaN twice raises the
                ' event only the first time.
                If (Me.AdicionalNoturnoField.Equals(value) <> True) Then
                    Me.AdicionalNoturnoField = value
                    Me.RaisePropertyChanged("AdicionalNoturno")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property ApplicationName() As String
            Get
                Return Me.ApplicationNameField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.ApplicationNameField, value) <> True) Then
                    Me.ApplicationNameField = value
                    Me.RaisePropertyChanged("ApplicationName")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Ordinal ordering puts Bandeira1 and Bandeira2 before Bandeirada, because the digits sort
        ''' below the letter d. This is the order the serializer emits and expects.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Bandeira1() As Double
            Get
                Return Me.Bandeira1Field
            End Get
            Set(ByVal value As Double)
                If (Me.Bandeira1Field.Equals(value) <> True) Then
                    Me.Bandeira1Field = value
                    Me.RaisePropertyChanged("Bandeira1")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Bandeira2() As Double
            Get
                Return Me.Bandeira2Field
            End Get
            Set(ByVal value As Double)
                If (Me.Bandeira2Field.Equals(value) <> True) Then
                    Me.Bandeira2Field = value
                    Me.RaisePropertyChanged("Bandeira2")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Bandeirada() As Double
            Get
                Return Me.BandeiradaField
            End Get
            Set(ByVal value As Double)
                If (Me.BandeiradaField.Equals(value) <> True) Then
                    Me.BandeiradaField = value
                    Me.RaisePropertyChanged("Bandeirada")
                End If
            End Set
        End Property

        ''' <summary>
        ''' DiscountRule and DiscountRuleType are plain integers here. Nothing in this class limits
        ''' their range, so any Int32 the service sends is stored as is.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property DiscountRule() As Integer
            Get
                Return Me.DiscountRuleField
            End Get
            Set(ByVal value As Integer)
                If (Me.DiscountRuleField.Equals(value) <> True) Then
                    Me.DiscountRuleField = value
                    Me.RaisePropertyChanged("DiscountRule")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property DiscountRuleType() As Integer
            Get
                Return Me.DiscountRuleTypeField
            End Get
            Set(ByVal value As Integer)
                If (Me.DiscountRuleTypeField.Equals(value) <> True) Then
                    Me.DiscountRuleTypeField = value
                    Me.RaisePropertyChanged("DiscountRuleType")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property DistanciaUnidadeEspera() As Integer
            Get
                Return Me.DistanciaUnidadeEsperaField
            End Get
            Set(ByVal value As Integer)
                If (Me.DistanciaUnidadeEsperaField.Equals(value) <> True) Then
                    Me.DistanciaUnidadeEsperaField = value
                    Me.RaisePropertyChanged("DistanciaUnidadeEspera")
                End If
            End Set
        End Property

        ''' <summary>
        ''' FormulaKM is likewise stored without validation; what its value means is decided by the
        ''' code that reads this configuration.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property FormulaKM() As Integer
            Get
                Return Me.FormulaKMField
            End Get
            Set(ByVal value As Integer)
                If (Me.FormulaKMField.Equals(value) <> True) Then
                    Me.FormulaKMField = value
                    Me.RaisePropertyChanged("FormulaKM")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property LastUpdateDate() As Date
            Get
                Return Me.LastUpdateDateField
            End Get
            Set(ByVal value As Date)
                ' Same tick-only Date comparison as in clsCorridaMensagem: a new LastUpdateDate
                ' differing only in Kind is not stored.
                If (Me.LastUpdateDateField.Equals(value) <> True) Then
                    Me.LastUpdateDateField = value
                    Me.RaisePropertyChanged("LastUpdateDate")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property MaxDiscountAllowed() As Double
            Get
                Return Me.MaxDiscountAllowedField
            End Get
            Set(ByVal value As Double)
                If (Me.MaxDiscountAllowedField.Equals(value) <> True) Then
                    Me.MaxDiscountAllowedField = value
                    Me.RaisePropertyChanged("MaxDiscountAllowed")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property OFFTypeIDBlock() As String
            Get
                Return Me.OFFTypeIDBlockField
            End Get
            Set(ByVal value As String)
                ' Kept as a raw string under the reference rule; no parsing of its content happens
                ' in this class.
                If (Object.ReferenceEquals(Me.OFFTypeIDBlockField, value) <> True) Then
                    Me.OFFTypeIDBlockField = value
                    Me.RaisePropertyChanged("OFFTypeIDBlock")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property TempoParado() As Double
            Get
                Return Me.TempoParadoField
            End Get
            Set(ByVal value As Double)
                If (Me.TempoParadoField.Equals(value) <> True) Then
                    Me.TempoParadoField = value
                    Me.RaisePropertyChanged("TempoParado")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property UnidadeEspera() As Integer
            Get
                Return Me.UnidadeEsperaField
            End Get
            Set(ByVal value As Integer)
                If (Me.UnidadeEsperaField.Equals(value) <> True) Then
                    Me.UnidadeEsperaField = value
                    Me.RaisePropertyChanged("UnidadeEspera")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property ValorHora() As Double
            Get
                Return Me.ValorHoraField
            End Get
            Set(ByVal value As Double)
                If (Me.ValorHoraField.Equals(value) <> True) Then
                    Me.ValorHoraField = value
                    Me.RaisePropertyChanged("ValorHora")
                End If
            End Set
        End Property

        ''' <summary>
        ''' ValorMin, ValorMinDiscount and ValorMinOffType sort in that order, because in ordinal
        ''' comparison a name that is a prefix of another comes first.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property ValorMin() As Double
            Get
                Return Me.ValorMinField
            End Get
            Set(ByVal value As Double)
                If (Me.ValorMinField.Equals(value) <> True) Then
                    Me.ValorMinField = value
                    Me.RaisePropertyChanged("ValorMin")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property ValorMinDiscount() As Double
            Get
                Return Me.ValorMinDiscountField
            End Get
            Set(ByVal value As Double)
                If (Me.ValorMinDiscountField.Equals(value) <> True) Then
                    Me.ValorMinDiscountField = value
                    Me.RaisePropertyChanged("ValorMinDiscount")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property ValorMinOffType() As Double
            Get
                Return Me.ValorMinOffTypeField
            End Get
            Set(ByVal value As Double)
                If (Me.ValorMinOffTypeField.Equals(value) <> True) Then
                    Me.ValorMinOffTypeField = value
                    Me.RaisePropertyChanged("ValorMinOffType")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Every member of this request is optional, yet unset coordinates are still sent as 0 rather
    ''' than omitted, because default values are emitted.
    ''' </summary>
    <System.Runtime.Serialization.DataContractAttribute([Name]:="GetPaIdFromCoopRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/SmartcoopNET")>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    <System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute()>
    Public Class GetPaIdFromCoopRequest
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        <System.NonSerializedAttribute()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        ''' <summary>
        ''' Coordinates are stored exactly as assigned; this class applies no range check to
        ''' latitude or longitude.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private destinyLatitudeField As Double

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private destinyLongitudeField As Double

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private originLatitudeField As Double

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private originLongitudeField As Double

        ''' <summary>
        ''' Both strings go out exactly as set; when left Nothing they are written as nil elements.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private tokenField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private tokenSaltField As String

        <Global.System.ComponentModel.BrowsableAttribute(False)>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(ByVal value As System.Runtime.Serialization.ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' Members are written as destinyLatitude, destinyLongitude, originLatitude,
        ''' originLongitude, token, tokenSalt, following ordinal name order.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property destinyLatitude() As Double
            Get
                Return Me.destinyLatitudeField
            End Get
            Set(ByVal value As Double)
                If (Me.destinyLatitudeField.Equals(value) <> True) Then
                    Me.destinyLatitudeField = value
                    Me.RaisePropertyChanged("destinyLatitude")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property destinyLongitude() As Double
            Get
                Return Me.destinyLongitudeField
            End Get
            Set(ByVal value As Double)
                If (Me.destinyLongitudeField.Equals(value) <> True) Then
                    Me.destinyLongitudeField = value
                    Me.RaisePropertyChanged("destinyLongitude")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property originLatitude() As Double
            Get
                Return Me.originLatitudeField
            End Get
            Set(ByVal value As Double)
                If (Me.originLatitudeField.Equals(value) <> True) Then
                    Me.originLatitudeField = value
                    Me.RaisePropertyChanged("originLatitude")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property originLongitude() As Double
            Get
                Return Me.originLongitudeField
            End Get
            Set(ByVal value As Double)
                If (Me.originLongitudeField.Equals(value) <> True) Then
                    Me.originLongitudeField = value
                    Me.RaisePropertyChanged("originLongitude")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property token() As String
            Get
                Return Me.tokenField
            End Get
            Set(ByVal value As String)
                ' Reference comparison again: a token rebuilt with the same characters raises
                ' PropertyChanged even though the serialized output is unchanged.
                If (Object.ReferenceEquals(Me.tokenField, value) <> True) Then
                    Me.tokenField = value
                    Me.RaisePropertyChanged("token")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property tokenSalt() As String
            Get
                Return Me.tokenSaltField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.tokenSaltField, value) <> True) Then
                    Me.tokenSaltField = value
                    Me.RaisePropertyChanged("tokenSalt")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Each class here has its own event and raiser, since the classes share no base other than
        ''' Object.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

End Namespace
