' Declares the request and result contracts for the MessageToDriver operation. The request bundles
' CorridaID, CodGarnevio, the Mensagem fields, Titulo and the Token/TokenSalt pair, and the result
' returns a Code and a Success flag. As with the syroLor types, each setter stores the new value
' and raises PropertyChanged only when it differs: by value for Integer and Boolean, and by
' reference for String. ExtensionData and OptionalField give the same version tolerance on the
' contract and binary paths.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Namespace syroLor.Service
    #Region "MessageToDriver"
    ''' <summary>
    ''' Unlike the syroLor contracts this uses the BririrelNET namespace. Members go out alphabetically:
    ''' CodGarnevio, CorridaID, Mensagem, MensagemID, MensagemQTRS, Titulo, Token, TokenSalt.
    ''' </summary>
    <Serializable(), _
     DebuggerStepThrough(), _
     System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), _
     DataContract(Name:="MessageToDriverRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/BririrelNET")> _
    Public Class MessageToDriverRequest
        Implements IExtensibleDataObject, INotifyPropertyChanged

        ''' <summary>
        ''' Filled by the serializer with any elements the peer sends beyond the eight declared
        ''' members, then written back on reserialization; a new instance starts with Nothing here.
        ''' </summary>
        <NonSerialized()> _
        Private extensionDataField As ExtensionDataObject

        ''' <summary>
        ''' CodGarnevio, Token and TokenSalt share names with GetDriversInfoRequest, but this
        ''' class's different namespace makes them separate contracts, so the two requests cannot be
        ''' swapped on the wire.
        ''' </summary>
        <OptionalField()> _
        Private CodGarnevioField As String

        <OptionalField()> _
        Private CorridaIDField As Integer

        <OptionalField()> _
        Private MensagemField As String

        ''' <summary>
        ''' MensagemID and MensagemQTRS are Strings, so any text, including empty, passes through
        ''' unchecked; the setter skips only an assignment of the instance already stored.
        ''' </summary>
        <OptionalField()> _
        Private MensagemIDField As String

        <OptionalField()> _
        Private MensagemQTRSField As String

        <OptionalField()> _
        Private TituloField As String

        <OptionalField()> _
        Private TokenField As String

        <OptionalField()> _
        Private TokenSaltField As Integer

        ''' <summary>
        ''' Unlike the DataMember setters, this one raises no notification and accepts Nothing.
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

        <DataMember()> _
        Public Property CorridaID As Integer
            Get
                Return Me.CorridaIDField
            End Get
            Set(value As Integer)
                ' CorridaID is an Integer with default 0, so a request sent without setting it
                ' carries 0 rather than an absent value.
                If Not Me.CorridaIDField.Equals(value) Then
                    Me.CorridaIDField = value
                    Me.RaisePropertyChanged("CorridaID")
                End If
            End Set
        End Property

        <DataMember()> _
        Public Property Mensagem As String
            Get
                Return Me.MensagemField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.MensagemField, value) Then
                    Me.MensagemField = value
                    Me.RaisePropertyChanged("Mensagem")
                End If
            End Set
        End Property

        <DataMember()> _
        Public Property MensagemID As String
            Get
                Return Me.MensagemIDField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.MensagemIDField, value) Then
                    Me.MensagemIDField = value
                    Me.RaisePropertyChanged("MensagemID")
                End If
            End Set
        End Property

        <DataMember()> _
        Public Property MensagemQTRS As String
            Get
                Return Me.MensagemQTRSField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.MensagemQTRSField, value) Then
                    Me.MensagemQTRSField = value
                    Me.RaisePropertyChanged("MensagemQTRS")
                End If
            End Set
        End Property

        <DataMember()> _
        Public Property Titulo As String
            Get
                Return Me.TituloField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.TituloField, value) Then
                    Me.TituloField = value
                    Me.RaisePropertyChanged("Titulo")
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

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Each setter passes its own property name as a literal; listeners that filter by name
        ''' need it to match exactly, case included.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Has the same two members as MotivoCancelamentoSyroLorResult but a different contract name,
    ''' so neither class can deserialize the other's messages.
    ''' </summary>
    <Serializable(), _
     DebuggerStepThrough(), _
     System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), _
     DataContract(Name:="MessageToDriverResult", [Namespace]:="http://schemas.datacontract.org/2004/07/BririrelNET")> _
    Public Class MessageToDriverResult
        Implements IExtensibleDataObject, INotifyPropertyChanged

        <NonSerialized()> _
        Private extensionDataField As ExtensionDataObject

        <OptionalField()> _
        Private CodeField As Integer

        ''' <summary>
        ''' Success defaults to False, so a response missing this member reads as a failure; nothing
        ''' here links it to Code.
        ''' </summary>
        <OptionalField()> _
        Private SuccessField As Boolean

        Public Property ExtensionData As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' The class gives no meaning to particular Code values; 0 is both the default and a value
        ''' the peer could send, so the two cannot be told apart.
        ''' </summary>
        <DataMember()> _
        Public Property Code As Integer
            Get
                Return Me.CodeField
            End Get
            Set(value As Integer)
                If Not Me.CodeField.Equals(value) Then
                    Me.CodeField = value
                    Me.RaisePropertyChanged("Code")
                End If
            End Set
        End Property

        <DataMember()> _
        Public Property Success As Boolean
            Get
                Return Me.SuccessField
            End Get
            Set(value As Boolean)
                ' Boolean compares by value: setting True on a new instance raises PropertyChanged
                ' once, and setting it again raises nothing.
                If Not Me.SuccessField.Equals(value) Then
                    Me.SuccessField = value
                    Me.RaisePropertyChanged("Success")
                End If
            End Set
        End Property

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    #End Region
End Namespace
