' Declares the data-contract types exchanged with the service for the ChangePaymentType and
' GetDriversInfo operations: a request and a result class for each, plus a list type that carries
' the GetDriversInfo rows. The classes hold no logic. Each property setter stores a value and,
' only when it differs by the rule for its type, raises PropertyChanged through the class's own
' RaisePropertyChanged. DataMember properties form the wire contract, ExtensionData keeps unknown
' elements across a round trip, and OptionalField lets binary streams that lack a field still
' load. All contracts here share the syroLor contract namespace, unlike those in Message.vb.
Imports System.ComponentModel
Imports System.Runtime.Serialization

Namespace syroLor.Service

#Region "ChangePaymentType"
    ''' <summary>
    ''' Only the DataContract Name and Namespace values identify this type to the peer, so the VB
    ''' class name can change freely without affecting the wire format.
    ''' </summary>
    <Serializable(), _
     DebuggerStepThrough(), _
     System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), _
     DataContract(Name:="ChangePaymentTypeRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/syroLor")> _
    Public Class ChangePaymentTypeRequest
        Implements IExtensibleDataObject, INotifyPropertyChanged

        ''' <summary>
        ''' Holds elements the peer sent that this contract does not declare, so they are written
        ''' back out if the object is serialized again; NonSerialized keeps this field out of binary
        ''' serialization.
        ''' </summary>
        <NonSerialized()> _
        Private extensionDataField As ExtensionDataObject

        ''' <summary>
        ''' OptionalField lets binary deserialization accept a stream lacking this field, which then
        ''' keeps its default: 0 for Integer and Nothing for String.
        ''' </summary>
        <OptionalField()> _
        Private CorridaIDField As Integer

        <OptionalField()> _
        Private FormaPGTOField As String

        <OptionalField()> _
        Private TokenField As String

        <OptionalField()> _
        Private TokenSaltField As Integer

        ''' <summary>
        ''' This setter stores the value without comparing it and raises no PropertyChanged, unlike
        ''' the DataMember properties.
        ''' </summary>
        Public Property ExtensionData As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        <DataMember()> _
        Public Property CorridaID As Integer
            Get
                Return Me.CorridaIDField
            End Get
            Set(value As Integer)
                ' Value types compare by value: setting CorridaID to 7 twice raises
                ' PropertyChanged once, and setting 0 on a new object raises nothing because 0 is
                ' already the field's value.
                If Not Me.CorridaIDField.Equals(value) Then
                    Me.CorridaIDField = value
                    Me.RaisePropertyChanged("CorridaID")
                End If
            End Set
        End Property

        <DataMember()> _
        Public Property FormaPGTO As String
            Get
                Return Me.FormaPGTOField
            End Get
            Set(value As String)
                ' Strings compare by reference, not content: assigning a different String instance
                ' holding the same text still raises PropertyChanged, assigning the same instance
                ' does not, and Nothing over Nothing is also silent.
                If Not Object.ReferenceEquals(Me.FormaPGTOField, value) Then
                    Me.FormaPGTOField = value
                    Me.RaisePropertyChanged("FormaPGTO")
                End If
            End Set
        End Property

        <DataMember()> _
        Public Property Token As String
            Get
                Return Me.TokenField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.TokenField, value) Then
                    Me.TokenField = value
                    Me.RaisePropertyChanged("Token")
                End If
            End Set
        End Property

        <DataMember()> _
        Public Property TokenSalt As Integer
            Get
                Return Me.TokenSaltField
            End Get
            Set(value As Integer)
                If Not Me.TokenSaltField.Equals(value) Then
                    Me.TokenSaltField = value
                    Me.RaisePropertyChanged("TokenSalt")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Subscribers receive the VB property name as written; RaiseEvent does nothing when no
        ''' handler is attached.
        ''' </summary>
        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Protected so a derived class can raise notifications for members it adds; listeners that
        ''' filter by name react only when the string matches a property name exactly.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Members are serialized under their property names and, with no Order set, in alphabetical
    ''' order, so c, d, v.
    ''' </summary>
    <Serializable(), _
     DebuggerStepThrough(), _
     System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), _
     DataContract(Name:="ChangePaymentTypeResult", [Namespace]:="http://schemas.datacontract.org/2004/07/syroLor")> _
    Public Class ChangePaymentTypeResult
        Implements IExtensibleDataObject, INotifyPropertyChanged

        <NonSerialized()> _
        Private extensionDataField As ExtensionDataObject

        <OptionalField()> _
        Private cField As Integer

        <OptionalField()> _
        Private dField As String

        <OptionalField()> _
        Private vField As String

        Public Property ExtensionData As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' The wire element name is the property name as written, so renaming c, d or v changes the
        ''' contract.
        ''' </summary>
        <DataMember()> _
        Public Property c As Integer
            Get
                Return Me.cField
            End Get
            Set(value As Integer)
                If Not Me.cField.Equals(value) Then
                    Me.cField = value
                    Me.RaisePropertyChanged("c")
                End If
            End Set
        End Property

        <DataMember()> _
        Public Property d As String
            Get
                Return Me.dField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.dField, value) Then
                    Me.dField = value
                    Me.RaisePropertyChanged("d")
                End If
            End Set
        End Property

        <DataMember()> _
        Public Property v As String
            Get
                Return Me.vField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.vField, value) Then
                    Me.vField = value
                    Me.RaisePropertyChanged("v")
                End If
            End Set
        End Property

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
#End Region

#Region "GetDriversInfo"
    ''' <summary>
    ''' The GetDriversInfo types use implicit line continuation instead of the trailing underscore,
    ''' with the same meaning; their contract name and namespace follow the same pattern as the
    ''' ChangePaymentType pair.
    ''' </summary>
    <Serializable(),
     DebuggerStepThrough(),
     System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"),
     DataContract(Name:="GetDriversInfoRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/syroLor")>
    Public Class GetDriversInfoRequest
        Implements IExtensibleDataObject, INotifyPropertyChanged

        <NonSerialized()>
        Private extensionDataField As ExtensionDataObject

        <OptionalField()>
        Private CodGarnevioField As String

        <OptionalField()>
        Private TitleField As String

        <OptionalField()>
        Private TokenField As String

        <OptionalField()>
        Private TokenSaltField As Integer

        Public Property ExtensionData As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        <DataMember()>
        Public Property CodGarnevio As String
            Get
                Return Me.CodGarnevioField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.CodGarnevioField, value) Then
                    Me.CodGarnevioField = value
                    Me.RaisePropertyChanged("CodGarnevio")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property Title As String
            Get
                Return Me.TitleField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.TitleField, value) Then
                    Me.TitleField = value
                    Me.RaisePropertyChanged("Title")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property Token As String
            Get
                Return Me.TokenField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.TokenField, value) Then
                    Me.TokenField = value
                    Me.RaisePropertyChanged("Token")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property TokenSalt As Integer
            Get
                Return Me.TokenSaltField
            End Get
            Set(value As Integer)
                If Not Me.TokenSaltField.Equals(value) Then
                    Me.TokenSaltField = value
                    Me.RaisePropertyChanged("TokenSalt")
                End If
            End Set
        End Property

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Carries an integer Code, a Description, a timestamp and the DriverInfoList rows. Nothing in
    ''' the class ties Code to whether Value is filled, so Value can be Nothing and callers must
    ''' check it.
    ''' </summary>
    <Serializable(),
     DebuggerStepThrough(),
     System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"),
     DataContract(Name:="GetDriversInfoResult", [Namespace]:="http://schemas.datacontract.org/2004/07/syroLor")>
    Public Class GetDriversInfoResult
        Implements IExtensibleDataObject, INotifyPropertyChanged

        <NonSerialized()>
        Private extensionDataField As ExtensionDataObject

        <OptionalField()>
        Private CodeField As Integer

        <OptionalField()>
        Private DescriptionField As String

        ''' <summary>
        ''' A DateTime field defaults to DateTime.MinValue, not Nothing, when the member is absent.
        ''' </summary>
        <OptionalField()>
        Private LastUpdateDateUTCDataDrivingField As DateTime

        <OptionalField()>
        Private ValueField As DriverInfoList

        Public Property ExtensionData As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(newExtensionData As ExtensionDataObject)
                Me.extensionDataField = newExtensionData
            End Set
        End Property

        <DataMember()>
        Public Property Code As Integer
            Get
                Return Me.CodeField
            End Get
            Set(newCode As Integer)
                If Not Me.CodeField.Equals(newCode) Then
                    Me.CodeField = newCode
                    Me.RaisePropertyChanged("Code")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property Description As String
            Get
                Return Me.DescriptionField
            End Get
            Set(newDescription As String)
                If Not Object.ReferenceEquals(Me.DescriptionField, newDescription) Then
                    Me.DescriptionField = newDescription
                    Me.RaisePropertyChanged("Description")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property LastUpdateDateUTCDataDriving As DateTime
            Get
                Return Me.LastUpdateDateUTCDataDrivingField
            End Get
            Set(newDate As DateTime)
                ' DateTime.Equals compares ticks only, so assigning the same instant with a
                ' different Kind, e.g. Utc over Unspecified, raises nothing and leaves the old
                ' Kind stored.
                If Not Me.LastUpdateDateUTCDataDrivingField.Equals(newDate) Then
                    Me.LastUpdateDateUTCDataDrivingField = newDate
                    Me.RaisePropertyChanged("LastUpdateDateUTCDataDriving")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property Value As DriverInfoList
            Get
                Return Me.ValueField
            End Get
            Set(newValue As DriverInfoList)
                ' Reference comparison means adding or removing items in the current list raises
                ' no PropertyChanged; only assigning a different list instance does.
                If Not Object.ReferenceEquals(Me.ValueField, newValue) Then
                    Me.ValueField = newValue
                    Me.RaisePropertyChanged("Value")
                End If
            End Set
        End Property

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Serialized as a plain collection named DriverInfoList whose items are each written as a
    ''' DriverInfo element. As a List subclass it adds no members, and the list itself raises no
    ''' change notification.
    ''' </summary>
    <Serializable(),
     DebuggerStepThrough(),
     System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"),
     CollectionDataContract(Name:="DriverInfoList", [Namespace]:="http://schemas.datacontract.org/2004/07/syroLor", ItemName:="DriverInfo")>
    Public Class DriverInfoList
        Inherits List(Of DriverInfo)
    End Class
#End Region

End Namespace
