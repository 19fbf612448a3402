' Defines two data contracts for exchanging dispatch data with a remote service: a dispatch
' request, and a company code/name pair. Each class keeps its values in private backing fields,
' exposes them through properties, and raises PropertyChanged only when a setter actually replaces
' the stored value. DataContractSerializer reads and writes the properties marked DataMember. It
' keeps any element the contract does not declare in ExtensionData, so a read-modify-write cycle
' sends that element back unchanged. The classes are also marked Serializable, so formatter-based
' serialization works on their private fields instead.
Imports System.Data.SqlClient
Imports System.Web

Imports DVO.Core.DBConn.SmartInstaller
Imports IxdeNex.Business.TXONSMS

Namespace TXONSMS

    ''' <summary>
    ''' The DataContract Name and Namespace set this type's identity on the wire, separately from
    ''' the class name. Renaming the class leaves serialized messages unchanged. Changing either
    ''' attribute value stops the type from matching the service's contract.
    ''' </summary>
    <System.Serializable()>
    <System.Diagnostics.DebuggerStepThrough()>
    <System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0")>
    <System.Runtime.Serialization.DataContract(Name:="DispatchSyroLorRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/SmartDispatch")>
    Public Class DispatchSyroLorRequest
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Because of NonSerialized, formatter-based serialization (enabled by the Serializable
        ''' attribute) skips this field, so unknown elements are lost on that path.
        ''' DataContractSerializer does not read this field; it uses the ExtensionData property
        ''' below.
        ''' </summary>
        <System.NonSerialized()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        ''' <summary>
        ''' OptionalField applies to formatter deserialization. If a serialized stream lacks this
        ''' field, the field keeps its default instead of causing an error. Every backing field in
        ''' both classes carries the attribute, so a stream may omit any of them.
        ''' </summary>
        <System.Runtime.Serialization.OptionalField()>
        Private Req_APIField As String
        <System.Runtime.Serialization.OptionalField()>
        Private Req_AddressField As String
        <System.Runtime.Serialization.OptionalField()>
        Private Req_Address_CityField As String
        <System.Runtime.Serialization.OptionalField()>
        Private Req_Address_ComplementField As String
        <System.Runtime.Serialization.OptionalField()>
        Private Req_Address_NeighborhoodField As String
        <System.Runtime.Serialization.OptionalField()>
        Private Req_Address_NumberField As String
        <System.Runtime.Serialization.OptionalField()>
        Private Req_CNPJField As String
        ''' <summary>
        ''' Integer fields start at 0. DataMember here does not turn off EmitDefaultValue, so an
        ''' unset value is still written as 0, and the receiver cannot tell "never set" from an
        ''' explicit 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalField()>
        Private Req_CarTypeField As Integer
        <System.Runtime.Serialization.OptionalField()>
        Private Req_CentroCustoField As String
        <System.Runtime.Serialization.OptionalField()>
        Private Req_CodEmpresaField As String
        <System.Runtime.Serialization.OptionalField()>
        Private Req_CodGarnevioField As String
        <System.Runtime.Serialization.OptionalField()>
        Private Req_CodGarnevio_OrigemField As String
        <System.Runtime.Serialization.OptionalField()>
        Private Req_Cust_MobileField As String
        <System.Runtime.Serialization.OptionalField()>
        Private Req_Cust_NameField As String
        <System.Runtime.Serialization.OptionalField()>
        Private Req_Cust_PhoneField As String
        ''' <summary>
        ''' Date fields start at Date.MinValue (midnight, 1 January of year 1). A request whose
        ''' dates were never assigned still serializes that value rather than leaving the element
        ''' out.
        ''' </summary>
        <System.Runtime.Serialization.OptionalField()>
        Private Req_DataHoraPrevUTCField As Date
        <System.Runtime.Serialization.OptionalField()>
        Private Req_DataHoraQTRSolicUTCField As Date
        <System.Runtime.Serialization.OptionalField()>
        Private Req_DataSolicUTCField As Date
        <System.Runtime.Serialization.OptionalField()>
        Private Req_DateField As String
        <System.Runtime.Serialization.OptionalField()>
        Private Req_DestinationField As String
        <System.Runtime.Serialization.OptionalField()>
        Private Req_DetailsField As String
        <System.Runtime.Serialization.OptionalField()>
        Private Req_EmailField As String
        <System.Runtime.Serialization.OptionalField()>
        Private Req_EstimatedDistanceField As Integer
        <System.Runtime.Serialization.OptionalField()>
        Private Req_EstimatedTimeField As Integer
        <System.Runtime.Serialization.OptionalField()>
        Private Req_EstimatedValueInCentsField As Integer
        <System.Runtime.Serialization.OptionalField()>
        Private Req_FixedPriceField As Boolean
        <System.Runtime.Serialization.OptionalField()>
        Private Req_ForceRequestField As Integer
        <System.Runtime.Serialization.OptionalField()>
        Private Req_FormaPgtoField As String
        <System.Runtime.Serialization.OptionalField()>
        Private Req_FormaPgto_SyroLorField As String
        <System.Runtime.Serialization.OptionalField()>
        Private Req_IDField As String
        ''' <summary>
        ''' The origin coordinates are held as strings while the destination coordinates below are
        ''' Double. Any numeric use of the origin needs parsing, and the format of the text depends
        ''' on whoever fills it.
        ''' </summary>
        <System.Runtime.Serialization.OptionalField()>
        Private Req_LatField As String
        ''' <summary>
        ''' Double fields start at 0.0, so an unset destination is serialized as coordinate 0 rather
        ''' than being absent.
        ''' </summary>
        <System.Runtime.Serialization.OptionalField()>
        Private Req_LatDestinyField As Double
        <System.Runtime.Serialization.OptionalField()>
        Private Req_LngField As String
        <System.Runtime.Serialization.OptionalField()>
        Private Req_LngDestinyField As Double
        <System.Runtime.Serialization.OptionalField()>
        Private Req_MatriculaField As String
        <System.Runtime.Serialization.OptionalField()>
        Private Req_MinCarYearField As Integer
        <System.Runtime.Serialization.OptionalField()>
        Private Req_MinDriverEvaluationField As Integer
        <System.Runtime.Serialization.OptionalField()>
        Private Req_Num_PassengersField As String
        <System.Runtime.Serialization.OptionalField()>
        Private Req_OFFTypeField As String
        <System.Runtime.Serialization.OptionalField()>
        Private Req_ProgField As String
        <System.Runtime.Serialization.OptionalField()>
        Private Req_PromoCodeField As String
        <System.Runtime.Serialization.OptionalField()>
        Private Req_RequiredFieldsField As String
        <System.Runtime.Serialization.OptionalField()>
        Private Req_RestExtraField As String
        <System.Runtime.Serialization.OptionalField()>
        Private Req_RestrictionSGCField As String
        <System.Runtime.Serialization.OptionalField()>
        Private Req_RestrictionsField As String
        ''' <summary>
        ''' The setter compares and stores the string as given; no trimming, validation or masking
        ''' takes place in this class.
        ''' </summary>
        <System.Runtime.Serialization.OptionalField()>
        Private Req_SenhaField As String
        <System.Runtime.Serialization.OptionalField()>
        Private Req_SinistroField As String
        <System.Runtime.Serialization.OptionalField()>
        Private Req_TimeField As String
        <System.Runtime.Serialization.OptionalField()>
        Private Req_UserCellphoneField As String
        <System.Runtime.Serialization.OptionalField()>
        Private Req_VoucherField As String

        ''' <summary>
        ''' During deserialization DataContractSerializer fills this with the elements that the
        ''' contract does not declare, and writes them back when serializing. Assigning Nothing
        ''' drops them. Unlike the data properties, this setter stores unconditionally and raises no
        ''' PropertyChanged.
        ''' </summary>
        Public Property ExtensionData As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As System.Runtime.Serialization.ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' DataMember has no Name or Order, so the element name is the property name and members
        ''' are emitted in alphabetical order, which is the order the properties appear in. Renaming
        ''' a property changes its element name and can break matching with the service.
        ''' </summary>
        <System.Runtime.Serialization.DataMember()>
        Public Property Req_API As String
            Get
                Return Me.Req_APIField
            End Get
            Set(value As String)
                ' Strings are compared by reference, not by content. For example, if the field
                ' holds "A" and a different string instance with the text "A" is assigned, the
                ' field is overwritten and the event still fires. Assigning Nothing when the field
                ' is already Nothing fires nothing, because two Nothing references count as equal.
                If Not Object.ReferenceEquals(Me.Req_APIField, value) Then
                    Me.Req_APIField = value
                    ' The literal passed here must match the property name exactly; a listener
                    ' filtering on the name would miss the change otherwise. Renaming the property
                    ' means updating this string as well.
                    Me.RaisePropertyChanged("Req_API")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_Address As String
            Get
                Return Me.Req_AddressField
            End Get
            Set(value As String)
                ' Same reference-identity check as Req_API, so equal text held in a new string
                ' instance counts as a change here too.
                If Not Object.ReferenceEquals(Me.Req_AddressField, value) Then
                    Me.Req_AddressField = value
                    Me.RaisePropertyChanged("Req_Address")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_Address_City As String
            Get
                Return Me.Req_Address_CityField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_Address_CityField, value) Then
                    Me.Req_Address_CityField = value
                    Me.RaisePropertyChanged("Req_Address_City")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_Address_Complement As String
            Get
                Return Me.Req_Address_ComplementField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_Address_ComplementField, value) Then
                    Me.Req_Address_ComplementField = value
                    Me.RaisePropertyChanged("Req_Address_Complement")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_Address_Neighborhood As String
            Get
                Return Me.Req_Address_NeighborhoodField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_Address_NeighborhoodField, value) Then
                    Me.Req_Address_NeighborhoodField = value
                    Me.RaisePropertyChanged("Req_Address_Neighborhood")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_Address_Number As String
            Get
                Return Me.Req_Address_NumberField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_Address_NumberField, value) Then
                    Me.Req_Address_NumberField = value
                    Me.RaisePropertyChanged("Req_Address_Number")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_CNPJ As String
            Get
                Return Me.Req_CNPJField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_CNPJField, value) Then
                    Me.Req_CNPJField = value
                    Me.RaisePropertyChanged("Req_CNPJ")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_CarType As Integer
            Get
                Return Me.Req_CarTypeField
            End Get
            Set(value As Integer)
                ' Integer.Equals compares by value. Assigning 3 when the field already holds 3
                ' does nothing. Assigning 0 to a new instance also raises nothing, because 0 is
                ' the field's starting value.
                If Not Me.Req_CarTypeField.Equals(value) Then
                    Me.Req_CarTypeField = value
                    Me.RaisePropertyChanged("Req_CarType")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_CentroCusto As String
            Get
                Return Me.Req_CentroCustoField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_CentroCustoField, value) Then
                    Me.Req_CentroCustoField = value
                    Me.RaisePropertyChanged("Req_CentroCusto")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_CodEmpresa As String
            Get
                Return Me.Req_CodEmpresaField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_CodEmpresaField, value) Then
                    Me.Req_CodEmpresaField = value
                    Me.RaisePropertyChanged("Req_CodEmpresa")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_CodGarnevio As String
            Get
                Return Me.Req_CodGarnevioField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_CodGarnevioField, value) Then
                    Me.Req_CodGarnevioField = value
                    Me.RaisePropertyChanged("Req_CodGarnevio")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_CodGarnevio_Origem As String
            Get
                Return Me.Req_CodGarnevio_OrigemField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_CodGarnevio_OrigemField, value) Then
                    Me.Req_CodGarnevio_OrigemField = value
                    Me.RaisePropertyChanged("Req_CodGarnevio_Origem")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_Cust_Mobile As String
            Get
                Return Me.Req_Cust_MobileField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_Cust_MobileField, value) Then
                    Me.Req_Cust_MobileField = value
                    Me.RaisePropertyChanged("Req_Cust_Mobile")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_Cust_Name As String
            Get
                Return Me.Req_Cust_NameField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_Cust_NameField, value) Then
                    Me.Req_Cust_NameField = value
                    Me.RaisePropertyChanged("Req_Cust_Name")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_Cust_Phone As String
            Get
                Return Me.Req_Cust_PhoneField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_Cust_PhoneField, value) Then
                    Me.Req_Cust_PhoneField = value
                    Me.RaisePropertyChanged("Req_Cust_Phone")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_DataHoraPrevUTC As Date
            Get
                Return Me.Req_DataHoraPrevUTCField
            End Get
            Set(value As Date)
                ' Date.Equals compares ticks only and ignores Kind. Assigning the same clock value
                ' with Kind Utc over a stored Local value is treated as no change, so the stored
                ' Kind stays Local. The UTC in the name is not enforced.
                If Not Me.Req_DataHoraPrevUTCField.Equals(value) Then
                    Me.Req_DataHoraPrevUTCField = value
                    Me.RaisePropertyChanged("Req_DataHoraPrevUTC")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_DataHoraQTRSolicUTC As Date
            Get
                Return Me.Req_DataHoraQTRSolicUTCField
            End Get
            Set(value As Date)
                ' Same ticks-only comparison as Req_DataHoraPrevUTC; the setter does not check or
                ' convert Kind.
                If Not Me.Req_DataHoraQTRSolicUTCField.Equals(value) Then
                    Me.Req_DataHoraQTRSolicUTCField = value
                    Me.RaisePropertyChanged("Req_DataHoraQTRSolicUTC")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_DataSolicUTC As Date
            Get
                Return Me.Req_DataSolicUTCField
            End Get
            Set(value As Date)
                ' Same ticks-only comparison; callers decide which time zone the stored value
                ' represents.
                If Not Me.Req_DataSolicUTCField.Equals(value) Then
                    Me.Req_DataSolicUTCField = value
                    Me.RaisePropertyChanged("Req_DataSolicUTC")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_Date As String
            Get
                Return Me.Req_DateField
            End Get
            Set(value As String)
                ' Req_Date and Req_Time are plain strings, separate from the Date-typed
                ' properties. The class does not check or parse them and does not keep them
                ' consistent with the Date properties.
                If Not Object.ReferenceEquals(Me.Req_DateField, value) Then
                    Me.Req_DateField = value
                    Me.RaisePropertyChanged("Req_Date")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_Destination As String
            Get
                Return Me.Req_DestinationField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_DestinationField, value) Then
                    Me.Req_DestinationField = value
                    Me.RaisePropertyChanged("Req_Destination")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_Details As String
            Get
                Return Me.Req_DetailsField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_DetailsField, value) Then
                    Me.Req_DetailsField = value
                    Me.RaisePropertyChanged("Req_Details")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_Email As String
            Get
                Return Me.Req_EmailField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_EmailField, value) Then
                    Me.Req_EmailField = value
                    Me.RaisePropertyChanged("Req_Email")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_EstimatedDistance As Integer
            Get
                Return Me.Req_EstimatedDistanceField
            End Get
            Set(value As Integer)
                ' The estimate is stored as given; the setter accepts negative numbers and
                ' performs no range check.
                If Not Me.Req_EstimatedDistanceField.Equals(value) Then
                    Me.Req_EstimatedDistanceField = value
                    Me.RaisePropertyChanged("Req_EstimatedDistance")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_EstimatedTime As Integer
            Get
                Return Me.Req_EstimatedTimeField
            End Get
            Set(value As Integer)
                If Not Me.Req_EstimatedTimeField.Equals(value) Then
                    Me.Req_EstimatedTimeField = value
                    Me.RaisePropertyChanged("Req_EstimatedTime")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_EstimatedValueInCents As Integer
            Get
                Return Me.Req_EstimatedValueInCentsField
            End Get
            Set(value As Integer)
                ' Integer range limits this value to 2,147,483,647. A value with a fractional part
                ' has to be converted to a whole number before assignment, because Integer holds
                ' no fraction.
                If Not Me.Req_EstimatedValueInCentsField.Equals(value) Then
                    Me.Req_EstimatedValueInCentsField = value
                    Me.RaisePropertyChanged("Req_EstimatedValueInCents")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_FixedPrice As Boolean
            Get
                Return Me.Req_FixedPriceField
            End Get
            Set(value As Boolean)
                ' Boolean starts False. Assigning False to a new instance therefore raises no
                ' event, and False is always serialized.
                If Not Me.Req_FixedPriceField.Equals(value) Then
                    Me.Req_FixedPriceField = value
                    Me.RaisePropertyChanged("Req_FixedPrice")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_ForceRequest As Integer
            Get
                Return Me.Req_ForceRequestField
            End Get
            Set(value As Integer)
                ' Held as an Integer rather than a Boolean, so any integer is accepted and sent;
                ' the setter gives no particular value a special meaning.
                If Not Me.Req_ForceRequestField.Equals(value) Then
                    Me.Req_ForceRequestField = value
                    Me.RaisePropertyChanged("Req_ForceRequest")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_FormaPgto As String
            Get
                Return Me.Req_FormaPgtoField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_FormaPgtoField, value) Then
                    Me.Req_FormaPgtoField = value
                    Me.RaisePropertyChanged("Req_FormaPgto")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_FormaPgto_SyroLor As String
            Get
                Return Me.Req_FormaPgto_SyroLorField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_FormaPgto_SyroLorField, value) Then
                    Me.Req_FormaPgto_SyroLorField = value
                    Me.RaisePropertyChanged("Req_FormaPgto_SyroLor")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_ID As String
            Get
                Return Me.Req_IDField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_IDField, value) Then
                    Me.Req_IDField = value
                    Me.RaisePropertyChanged("Req_ID")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_Lat As String
            Get
                Return Me.Req_LatField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_LatField, value) Then
                    Me.Req_LatField = value
                    Me.RaisePropertyChanged("Req_Lat")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_LatDestiny As Double
            Get
                Return Me.Req_LatDestinyField
            End Get
            Set(value As Double)
                ' Double.Equals treats NaN as equal to NaN and 0.0 as equal to -0.0. Assigning NaN
                ' over NaN, or -0.0 over 0.0, leaves the field untouched and raises nothing, so a
                ' stored 0.0 never becomes -0.0 this way.
                If Not Me.Req_LatDestinyField.Equals(value) Then
                    Me.Req_LatDestinyField = value
                    Me.RaisePropertyChanged("Req_LatDestiny")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_Lng As String
            Get
                Return Me.Req_LngField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_LngField, value) Then
                    Me.Req_LngField = value
                    Me.RaisePropertyChanged("Req_Lng")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_LngDestiny As Double
            Get
                Return Me.Req_LngDestinyField
            End Get
            Set(value As Double)
                ' Same Double comparison as Req_LatDestiny; a setter that sees no change leaves
                ' the stored value and raises no event.
                If Not Me.Req_LngDestinyField.Equals(value) Then
                    Me.Req_LngDestinyField = value
                    Me.RaisePropertyChanged("Req_LngDestiny")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_Matricula As String
            Get
                Return Me.Req_MatriculaField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_MatriculaField, value) Then
                    Me.Req_MatriculaField = value
                    Me.RaisePropertyChanged("Req_Matricula")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_MinCarYear As Integer
            Get
                Return Me.Req_MinCarYearField
            End Get
            Set(value As Integer)
                ' The setter accepts any integer, including 0 and negative values; 0 is also what
                ' an unassigned instance sends.
                If Not Me.Req_MinCarYearField.Equals(value) Then
                    Me.Req_MinCarYearField = value
                    Me.RaisePropertyChanged("Req_MinCarYear")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_MinDriverEvaluation As Integer
            Get
                Return Me.Req_MinDriverEvaluationField
            End Get
            Set(value As Integer)
                ' Same value comparison as the other Integer properties, with no range check on
                ' the number.
                If Not Me.Req_MinDriverEvaluationField.Equals(value) Then
                    Me.Req_MinDriverEvaluationField = value
                    Me.RaisePropertyChanged("Req_MinDriverEvaluation")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_Num_Passengers As String
            Get
                Return Me.Req_Num_PassengersField
            End Get
            Set(value As String)
                ' The passenger count is held as a string, so the class does not check it is
                ' numeric or in any range.
                If Not Object.ReferenceEquals(Me.Req_Num_PassengersField, value) Then
                    Me.Req_Num_PassengersField = value
                    Me.RaisePropertyChanged("Req_Num_Passengers")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_OFFType As String
            Get
                Return Me.Req_OFFTypeField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_OFFTypeField, value) Then
                    Me.Req_OFFTypeField = value
                    Me.RaisePropertyChanged("Req_OFFType")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_Prog As String
            Get
                Return Me.Req_ProgField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_ProgField, value) Then
                    Me.Req_ProgField = value
                    Me.RaisePropertyChanged("Req_Prog")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_PromoCode As String
            Get
                Return Me.Req_PromoCodeField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_PromoCodeField, value) Then
                    Me.Req_PromoCodeField = value
                    Me.RaisePropertyChanged("Req_PromoCode")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_RequiredFields As String
            Get
                Return Me.Req_RequiredFieldsField
            End Get
            Set(value As String)
                ' Stored as one opaque string; the class neither splits nor interprets its
                ' content.
                If Not Object.ReferenceEquals(Me.Req_RequiredFieldsField, value) Then
                    Me.Req_RequiredFieldsField = value
                    Me.RaisePropertyChanged("Req_RequiredFields")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_RestExtra As String
            Get
                Return Me.Req_RestExtraField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_RestExtraField, value) Then
                    Me.Req_RestExtraField = value
                    Me.RaisePropertyChanged("Req_RestExtra")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_RestrictionSGC As String
            Get
                Return Me.Req_RestrictionSGCField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_RestrictionSGCField, value) Then
                    Me.Req_RestrictionSGCField = value
                    Me.RaisePropertyChanged("Req_RestrictionSGC")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_Restrictions As String
            Get
                Return Me.Req_RestrictionsField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_RestrictionsField, value) Then
                    Me.Req_RestrictionsField = value
                    Me.RaisePropertyChanged("Req_Restrictions")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_Senha As String
            Get
                Return Me.Req_SenhaField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_SenhaField, value) Then
                    Me.Req_SenhaField = value
                    Me.RaisePropertyChanged("Req_Senha")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_Sinistro As String
            Get
                Return Me.Req_SinistroField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_SinistroField, value) Then
                    Me.Req_SinistroField = value
                    Me.RaisePropertyChanged("Req_Sinistro")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_Time As String
            Get
                Return Me.Req_TimeField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_TimeField, value) Then
                    Me.Req_TimeField = value
                    Me.RaisePropertyChanged("Req_Time")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_UserCellphone As String
            Get
                Return Me.Req_UserCellphoneField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_UserCellphoneField, value) Then
                    Me.Req_UserCellphoneField = value
                    Me.RaisePropertyChanged("Req_UserCellphone")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property Req_Voucher As String
            Get
                Return Me.Req_VoucherField
            End Get
            Set(value As String)
                ' Last data member in alphabetical order, and so the last element in the
                ' serialized request.
                If Not Object.ReferenceEquals(Me.Req_VoucherField, value) Then
                    Me.Req_VoucherField = value
                    Me.RaisePropertyChanged("Req_Voucher")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The event is raised on the thread that runs the setter, and handlers run before the
        ''' setter returns. If a handler throws, the exception leaves the setter after the new value
        ''' is already stored.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' RaiseEvent does nothing when there are no subscribers, so setters work the same without
        ''' listeners. The method is Protected so that derived classes can report changes to their
        ''' own members.
        ''' </summary>
        Protected Sub RaisePropertyChanged(propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' A company entry with a code and a name. It uses the same contract namespace,
    ''' change-notification and extension-data pattern as DispatchSyroLorRequest.
    ''' </summary>
    <System.Serializable()>
    <System.Diagnostics.DebuggerStepThrough()>
    <System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0")>
    <System.Runtime.Serialization.DataContract(Name:="ListCompany", [Namespace]:="http://schemas.datacontract.org/2004/07/SmartDispatch")>
    Public Class ListCompany
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' As in the request class, formatter serialization skips this field; only
        ''' DataContractSerializer keeps the unknown elements it holds.
        ''' </summary>
        <System.NonSerialized()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        <System.Runtime.Serialization.OptionalField()>
        Private CodeCompanyField As String
        <System.Runtime.Serialization.OptionalField()>
        Private NameCompanyField As String

        ''' <summary>
        ''' Holds the undeclared elements from a deserialized company entry, so they are written
        ''' back when the entry is serialized again.
        ''' </summary>
        Public Property ExtensionData As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As System.Runtime.Serialization.ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' CodeCompany sorts before NameCompany, so it is serialized first; neither value is
        ''' required by the contract attributes.
        ''' </summary>
        <System.Runtime.Serialization.DataMember()>
        Public Property CodeCompany As String
            Get
                Return Me.CodeCompanyField
            End Get
            Set(value As String)
                ' The reference-identity check means a new string instance with the same code
                ' still replaces the field and raises the event.
                If Not Object.ReferenceEquals(Me.CodeCompanyField, value) Then
                    Me.CodeCompanyField = value
                    Me.RaisePropertyChanged("CodeCompany")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Public Property NameCompany As String
            Get
                Return Me.NameCompanyField
            End Get
            Set(value As String)
                ' Assigning Nothing over an existing name stores Nothing and raises the event;
                ' assigning Nothing again raises nothing.
                If Not Object.ReferenceEquals(Me.NameCompanyField, value) Then
                    Me.NameCompanyField = value
                    Me.RaisePropertyChanged("NameCompany")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Each instance has its own subscriber list, separate from any DispatchSyroLorRequest
        ''' instance.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Like the request class, this sends the property name unchanged; a listener can read it
        ''' from PropertyChangedEventArgs.PropertyName.
        ''' </summary>
        Protected Sub RaisePropertyChanged(propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
