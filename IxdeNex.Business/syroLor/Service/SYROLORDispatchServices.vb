' Defines a request object and a destination list that are exchanged with a remote service through
' DataContractSerializer, and that also support data binding. Each Req_ property wraps a private
' backing field. Its setter stores the new value and raises PropertyChanged only when that value
' differs from the old one, and the difference test depends on the type. XML elements this class
' does not declare are kept in ExtensionData, so they are written back out when the object is
' serialized again. No call order is needed: callers fill the object through setters or by
' deserialization, then read it or serialize it.
Imports System.ComponentModel
Imports System.Runtime.Serialization

Namespace syroLor.Service

#Region "DTOs"

    ''' <summary>
    ''' The contract name and namespace set here, not the VB class name or namespace, decide the XML
    ''' root element and namespace. Changing either string makes the peer's payloads stop matching
    ''' this type. The Serializable attribute also exposes the private fields to formatters that
    ''' serialize by field.
    ''' </summary>
    <Serializable>
    <DebuggerStepThrough>
    <CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0")>
    <DataContract(Name:="DispatchSyroLorRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/BririrelNET")>
    Public Class DispatchSyroLorRequest
        Implements IExtensibleDataObject, INotifyPropertyChanged

        ''' <summary>
        ''' The extension data is kept out of field-based serialization. It therefore survives only
        ''' a data-contract round trip, which fills and reads it through the IExtensibleDataObject
        ''' property below.
        ''' </summary>
        <NonSerialized>
        Private extensionDataField As ExtensionDataObject

        ''' <summary>
        ''' OptionalField applies to field-based formatters only. A stream made before this field
        ''' existed still deserializes, and the field keeps its default value: Nothing for strings,
        ''' 0 for integers, False for booleans and Date.MinValue for dates. Every backing field
        ''' below carries the same attribute, so the same rule holds for all of them.
        ''' </summary>
        <OptionalField>
        Private Req_APIField As String
        <OptionalField>
        Private Req_AddressField As String
        <OptionalField>
        Private Req_Address_CityField As String
        <OptionalField>
        Private Req_Address_ComplementField As String
        <OptionalField>
        Private Req_Address_NeighborhoodField As String
        <OptionalField>
        Private Req_Address_NumberField As String
        <OptionalField>
        Private Req_CNPJField As String
        <OptionalField>
        Private Req_CarTypeField As Integer
        <OptionalField>
        Private Req_CasoContratoField As String
        <OptionalField>
        Private Req_CentroCustoField As String
        <OptionalField>
        Private Req_CodEmpresaField As String
        <OptionalField>
        Private Req_CodGarnevioField As String
        <OptionalField>
        Private Req_CodGarnevio_OrigemField As String
        <OptionalField>
        Private Req_Cust_MobileField As String
        <OptionalField>
        Private Req_Cust_NameField As String
        <OptionalField>
        Private Req_Cust_PhoneField As String
        <OptionalField>
        Private Req_DataHoraPrevUTCField As Date
        <OptionalField>
        Private Req_DataHoraQTRSolicUTCField As Date
        <OptionalField>
        Private Req_DataSolicUTCField As Date
        <OptionalField>
        Private Req_DateField As String
        <OptionalField>
        Private Req_DestinationField As String
        <OptionalField>
        Private Req_DestinyListField As cDestinyList
        <OptionalField>
        Private Req_DetailsField As String
        <OptionalField>
        Private Req_EmailField As String
        <OptionalField>
        Private Req_EstimateValueAppField As String
        <OptionalField>
        Private Req_EstimatedDistanceField As Integer
        <OptionalField>
        Private Req_EstimatedTimeField As Integer
        <OptionalField>
        Private Req_EstimatedValueInCentsField As Integer
        <OptionalField>
        Private Req_FixedPriceField As Boolean
        <OptionalField>
        Private Req_ForceRequestField As Integer
        <OptionalField>
        Private Req_FormaPgtoField As String
        <OptionalField>
        Private Req_FormaPgto_SyroLorField As String
        <OptionalField>
        Private Req_IDField As String
        <OptionalField>
        Private Req_LatField As String
        <OptionalField>
        Private Req_LatDestinyField As Double
        <OptionalField>
        Private Req_LngField As String
        <OptionalField>
        Private Req_LngDestinyField As Double
        <OptionalField>
        Private Req_MatriculaField As String
        <OptionalField>
        Private Req_MinCarYearField As Integer
        <OptionalField>
        Private Req_MinDriverEvaluationField As Integer
        <OptionalField>
        Private Req_MotivoField As String
        <OptionalField>
        Private Req_Num_PassengersField As String
        <OptionalField>
        Private Req_OFFTypeField As String
        <OptionalField>
        Private Req_ProgField As String
        <OptionalField>
        Private Req_PromoCodeField As String
        <OptionalField>
        Private Req_RequiredFieldsField As String
        <OptionalField>
        Private Req_RestExtraField As String
        <OptionalField>
        Private Req_RestrictionSGCField As String
        <OptionalField>
        Private Req_RestrictionsField As String
        <OptionalField>
        Private Req_SenhaField As String
        <OptionalField>
        Private Req_SinistroField As String
        <OptionalField>
        Private Req_TimeField As String
        <OptionalField>
        Private Req_UserCellphoneField As String
        <OptionalField>
        Private Req_VoucherField As String

        ''' <summary>
        ''' Listeners are attached at run time, for example by binding code. Nothing in this class
        ''' subscribes to its own event.
        ''' </summary>
        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' DataContractSerializer sets this property while reading elements that have no matching
        ''' DataMember, and reads it back while writing. Unlike the Req_ properties, its setter
        ''' raises no PropertyChanged.
        ''' </summary>
        Public Property ExtensionData As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' No Name is given on DataMember, so the XML element name is the property name itself.
        ''' Renaming the property renames the element on the wire and breaks interchange with the
        ''' peer. With no Order set, the serializer writes members in alphabetical order whatever
        ''' order they are declared in.
        ''' </summary>
        <DataMember>
        Public Property Req_API As String
            Get
                Return Me.Req_APIField
            End Get
            Set(value As String)
                ' For strings the test is reference identity, not text equality. Suppose the field
                ' holds "A" and is assigned New String("A"c, 1). The two instances differ, so the
                ' field is replaced and the event fires even though the text is the same.
                ' Assigning the very same instance again raises nothing.
                If Not Object.ReferenceEquals(Me.Req_APIField, value) Then
                    Me.Req_APIField = value
                    ' The event fires after the assignment, so a handler that reads Req_API sees
                    ' the new value. The literal must match the property name exactly, or bound
                    ' listeners will ignore the notification.
                    Me.RaisePropertyChanged("Req_API")
                End If
            End Set
        End Property

        <DataMember>
        Public Property Req_Address As String
            Get
                Return Me.Req_AddressField
            End Get
            Set(value As String)
                ' Nothing to Nothing counts as no change and raises no event. Replacing Nothing
                ' with an empty string does raise one, because the two references differ.
                If Not Object.ReferenceEquals(Me.Req_AddressField, value) Then
                    Me.Req_AddressField = value
                    Me.RaisePropertyChanged("Req_Address")
                End If
            End Set
        End Property

        <DataMember>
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

        <DataMember>
        Public Property Req_Address_Complement As String
            Get
                Return Me.Req_Address_ComplementField
            End Get
            Set(value As String)
                ' An empty string is stored as given. Nothing in this class trims, validates or
                ' normalises any string member, so format checks belong to the callers or to the
                ' receiving service.
                If Not Object.ReferenceEquals(Me.Req_Address_ComplementField, value) Then
                    Me.Req_Address_ComplementField = value
                    Me.RaisePropertyChanged("Req_Address_Complement")
                End If
            End Set
        End Property

        <DataMember>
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

        <DataMember>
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

        <DataMember>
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

        ''' <summary>
        ''' An integer member is always written, because EmitDefaultValue is left at its default. A
        ''' value that was never set therefore goes out as 0, and a receiver cannot tell "unset"
        ''' from an explicit 0.
        ''' </summary>
        <DataMember>
        Public Property Req_CarType As Integer
            Get
                Return Me.Req_CarTypeField
            End Get
            Set(value As Integer)
                ' Integer.Equals compares by value. Setting 3 when the field already holds 3
                ' raises nothing, while moving from 3 to 4 stores the 4 and raises the event.
                If Not Me.Req_CarTypeField.Equals(value) Then
                    Me.Req_CarTypeField = value
                    Me.RaisePropertyChanged("Req_CarType")
                End If
            End Set
        End Property

        <DataMember>
        Public Property Req_CasoContrato As String
            Get
                Return Me.Req_CasoContratoField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_CasoContratoField, value) Then
                    Me.Req_CasoContratoField = value
                    Me.RaisePropertyChanged("Req_CasoContrato")
                End If
            End Set
        End Property

        <DataMember>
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

        <DataMember>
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

        <DataMember>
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

        <DataMember>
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

        <DataMember>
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

        <DataMember>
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

        <DataMember>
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

        ''' <summary>
        ''' A Date that was never assigned holds Date.MinValue (year 1, midnight) and is still
        ''' serialized, because EmitDefaultValue is left at its default.
        ''' </summary>
        <DataMember>
        Public Property Req_DataHoraPrevUTC As Date
            Get
                Return Me.Req_DataHoraPrevUTCField
            End Get
            Set(value As Date)
                ' Date.Equals compares ticks only and ignores Kind. Assigning a value with the
                ' same ticks but a different Kind, for example Utc over Local, counts as no
                ' change: the field keeps its old Kind and no event is raised.
                If Not Me.Req_DataHoraPrevUTCField.Equals(value) Then
                    Me.Req_DataHoraPrevUTCField = value
                    Me.RaisePropertyChanged("Req_DataHoraPrevUTC")
                End If
            End Set
        End Property

        <DataMember>
        Public Property Req_DataHoraQTRSolicUTC As Date
            Get
                Return Me.Req_DataHoraQTRSolicUTCField
            End Get
            Set(value As Date)
                ' The Date.Equals rule above holds here too. A value that differs only in Kind is
                ' not stored.
                If Not Me.Req_DataHoraQTRSolicUTCField.Equals(value) Then
                    Me.Req_DataHoraQTRSolicUTCField = value
                    Me.RaisePropertyChanged("Req_DataHoraQTRSolicUTC")
                End If
            End Set
        End Property

        <DataMember>
        Public Property Req_DataSolicUTC As Date
            Get
                Return Me.Req_DataSolicUTCField
            End Get
            Set(value As Date)
                If Not Me.Req_DataSolicUTCField.Equals(value) Then
                    Me.Req_DataSolicUTCField = value
                    Me.RaisePropertyChanged("Req_DataSolicUTC")
                End If
            End Set
        End Property

        ''' <summary>
        ''' This date is carried as a string, next to the three Date members. The class converts
        ''' nothing between them, so callers must keep them consistent if both are filled.
        ''' </summary>
        <DataMember>
        Public Property Req_Date As String
            Get
                Return Me.Req_DateField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_DateField, value) Then
                    Me.Req_DateField = value
                    Me.RaisePropertyChanged("Req_Date")
                End If
            End Set
        End Property

        <DataMember>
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

        ''' <summary>
        ''' Only replacing the whole list counts as a change. Adding, removing or editing items
        ''' inside the current cDestinyList raises nothing, because the list itself raises no
        ''' notifications. Nothing is also accepted and stored.
        ''' </summary>
        <DataMember>
        Public Property Req_DestinyList As cDestinyList
            Get
                Return Me.Req_DestinyListField
            End Get
            Set(value As cDestinyList)
                ' Assigning the same list instance again after editing its items raises no event.
                ' A listener that must see item edits needs a new list instance.
                If Not Object.ReferenceEquals(Me.Req_DestinyListField, value) Then
                    Me.Req_DestinyListField = value
                    Me.RaisePropertyChanged("Req_DestinyList")
                End If
            End Set
        End Property

        <DataMember>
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

        <DataMember>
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

        ''' <summary>
        ''' This is the only member with EmitDefaultValue set to False. When it holds Nothing, the
        ''' element is left out of the output entirely instead of being written as nil. A receiver
        ''' that requires the element will then get nothing for it.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False)>
        Public Property Req_EstimateValueApp As String
            Get
                Return Me.Req_EstimateValueAppField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_EstimateValueAppField, value) Then
                    Me.Req_EstimateValueAppField = value
                    Me.RaisePropertyChanged("Req_EstimateValueApp")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Integer members hold values from -2,147,483,648 to 2,147,483,647. Assigning a Long
        ''' outside that range through VB's implicit or CInt conversion throws OverflowException
        ''' when integer overflow checks are on, which is the project default.
        ''' </summary>
        <DataMember>
        Public Property Req_EstimatedDistance As Integer
            Get
                Return Me.Req_EstimatedDistanceField
            End Get
            Set(value As Integer)
                If Not Me.Req_EstimatedDistanceField.Equals(value) Then
                    Me.Req_EstimatedDistanceField = value
                    Me.RaisePropertyChanged("Req_EstimatedDistance")
                End If
            End Set
        End Property

        <DataMember>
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

        ''' <summary>
        ''' The Int32 range above bounds this amount too: the largest value it can hold is
        ''' 2,147,483,647. Any scaling of the amount into or out of this field is left to the
        ''' callers.
        ''' </summary>
        <DataMember>
        Public Property Req_EstimatedValueInCents As Integer
            Get
                Return Me.Req_EstimatedValueInCentsField
            End Get
            Set(value As Integer)
                If Not Me.Req_EstimatedValueInCentsField.Equals(value) Then
                    Me.Req_EstimatedValueInCentsField = value
                    Me.RaisePropertyChanged("Req_EstimatedValueInCents")
                End If
            End Set
        End Property

        ''' <summary>
        ''' A Boolean that was never set is False and is serialized as False, so "unset" cannot be
        ''' told apart from an explicit False on the wire.
        ''' </summary>
        <DataMember>
        Public Property Req_FixedPrice As Boolean
            Get
                Return Me.Req_FixedPriceField
            End Get
            Set(value As Boolean)
                If Not Me.Req_FixedPriceField.Equals(value) Then
                    Me.Req_FixedPriceField = value
                    Me.RaisePropertyChanged("Req_FixedPrice")
                End If
            End Set
        End Property

        ''' <summary>
        ''' This is an Integer, not a Boolean. Any value, including negatives, is stored as given,
        ''' and only a different number raises the event.
        ''' </summary>
        <DataMember>
        Public Property Req_ForceRequest As Integer
            Get
                Return Me.Req_ForceRequestField
            End Get
            Set(value As Integer)
                If Not Me.Req_ForceRequestField.Equals(value) Then
                    Me.Req_ForceRequestField = value
                    Me.RaisePropertyChanged("Req_ForceRequest")
                End If
            End Set
        End Property

        <DataMember>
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

        <DataMember>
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

        <DataMember>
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

        ''' <summary>
        ''' The pickup coordinates are strings, while the destination coordinates below are Doubles.
        ''' The class parses and formats nothing, so callers choose the text format of these two
        ''' values, decimal separator included.
        ''' </summary>
        <DataMember>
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

        <DataMember>
        Public Property Req_LatDestiny As Double
            Get
                Return Me.Req_LatDestinyField
            End Get
            Set(value As Double)
                ' Double.Equals treats NaN as equal to NaN. Once the field holds Double.NaN,
                ' assigning NaN again raises nothing, although the operator NaN = NaN would be
                ' False.
                If Not Me.Req_LatDestinyField.Equals(value) Then
                    Me.Req_LatDestinyField = value
                    Me.RaisePropertyChanged("Req_LatDestiny")
                End If
            End Set
        End Property

        <DataMember>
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

        <DataMember>
        Public Property Req_LngDestiny As Double
            Get
                Return Me.Req_LngDestinyField
            End Get
            Set(value As Double)
                ' Double.Equals treats 0.0 and -0.0 as equal. Assigning -0.0 over 0.0 raises no
                ' event and keeps the stored sign.
                If Not Me.Req_LngDestinyField.Equals(value) Then
                    Me.Req_LngDestinyField = value
                    Me.RaisePropertyChanged("Req_LngDestiny")
                End If
            End Set
        End Property

        <DataMember>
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

        ''' <summary>
        ''' Like the other integer members, this one accepts any Int32 without range checks. Zero is
        ''' also what a never-set value serializes as.
        ''' </summary>
        <DataMember>
        Public Property Req_MinCarYear As Integer
            Get
                Return Me.Req_MinCarYearField
            End Get
            Set(value As Integer)
                If Not Me.Req_MinCarYearField.Equals(value) Then
                    Me.Req_MinCarYearField = value
                    Me.RaisePropertyChanged("Req_MinCarYear")
                End If
            End Set
        End Property

        <DataMember>
        Public Property Req_MinDriverEvaluation As Integer
            Get
                Return Me.Req_MinDriverEvaluationField
            End Get
            Set(value As Integer)
                If Not Me.Req_MinDriverEvaluationField.Equals(value) Then
                    Me.Req_MinDriverEvaluationField = value
                    Me.RaisePropertyChanged("Req_MinDriverEvaluation")
                End If
            End Set
        End Property

        <DataMember>
        Public Property Req_Motivo As String
            Get
                Return Me.Req_MotivoField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_MotivoField, value) Then
                    Me.Req_MotivoField = value
                    Me.RaisePropertyChanged("Req_Motivo")
                End If
            End Set
        End Property

        ''' <summary>
        ''' This count is a string, not an integer. Text that is not a number is stored and sent
        ''' unchanged, and the class never parses it.
        ''' </summary>
        <DataMember>
        Public Property Req_Num_Passengers As String
            Get
                Return Me.Req_Num_PassengersField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_Num_PassengersField, value) Then
                    Me.Req_Num_PassengersField = value
                    Me.RaisePropertyChanged("Req_Num_Passengers")
                End If
            End Set
        End Property

        <DataMember>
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

        <DataMember>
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

        <DataMember>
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

        <DataMember>
        Public Property Req_RequiredFields As String
            Get
                Return Me.Req_RequiredFieldsField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_RequiredFieldsField, value) Then
                    Me.Req_RequiredFieldsField = value
                    Me.RaisePropertyChanged("Req_RequiredFields")
                End If
            End Set
        End Property

        <DataMember>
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

        <DataMember>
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

        <DataMember>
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

        ''' <summary>
        ''' This member is handled like every other string member: it is stored as given, written
        ''' under its own name and reported by name in PropertyChanged.
        ''' </summary>
        <DataMember>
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

        <DataMember>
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

        <DataMember>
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

        <DataMember>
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

        ''' <summary>
        ''' This is the last DataMember. A new member needs both an OptionalField backing field and
        ''' a DataMember property, or it will be missed by one of the two serialization paths.
        ''' </summary>
        <DataMember>
        Public Property Req_Voucher As String
            Get
                Return Me.Req_VoucherField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.Req_VoucherField, value) Then
                    Me.Req_VoucherField = value
                    Me.RaisePropertyChanged("Req_Voucher")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Raising the event with no subscribers does nothing, because VB's RaiseEvent checks for
        ''' an empty handler list. The method is Protected, so derived classes can report their own
        ''' properties the same way.
        ''' </summary>
        Protected Sub RaisePropertyChanged(propertyName As String)
            ' The sender is always Me, and the argument carries only the property name. Listeners
            ' have to read the property back to get the new value.
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub

    End Class

    ''' <summary>
    ''' Each item is written as a cDestiny element inside a cDestinyList element, in the contract
    ''' namespace. List order is kept, and the list serializes with no wrapper type of its own.
    ''' Unlike the request class, it neither keeps unknown elements nor raises change notifications.
    ''' </summary>
    <Serializable>
    <DebuggerStepThrough>
    <CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0")>
    <CollectionDataContract(Name:="cDestinyList", [Namespace]:="http://schemas.datacontract.org/2004/07/BririrelNET", ItemName:="cDestiny")>
    Public Class cDestinyList
        Inherits List(Of cDestiny)

    End Class

#End Region

End Namespace
