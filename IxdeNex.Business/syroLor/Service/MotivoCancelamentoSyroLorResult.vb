' Declares a result contract carrying a Code and a Success flag, written with fully qualified
' attribute and type names instead of Imports. Its members, setters and notification follow the
' same rules as MessageToDriverResult: a value comparison before storing, then PropertyChanged
' with the property's name.
Namespace syroLor.Service

    ''' <summary>
    ''' The service matches on contract name and namespace. This one uses the BririrelNET namespace,
    ''' not syroLor, and changing either stops responses binding to this class.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"), _
     System.Runtime.Serialization.DataContractAttribute(Name:="MotivoCancelamentoSyroLorResult", [Namespace]:="http://schemas.datacontract.org/2004/07/BririrelNET"), _
     System.SerializableAttribute()> _
    Public Class MotivoCancelamentoSyroLorResult
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Keeps unrecognized response elements so a reserialized instance still carries them;
        ''' excluded from binary serialization.
        ''' </summary>
        <System.NonSerializedAttribute()> _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        ''' <summary>
        ''' If a binary stream lacks these fields, Code keeps 0 and Success keeps False, so an empty
        ''' response reads as Code 0 and not successful.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()> _
        Private CodeField As Integer

        <System.Runtime.Serialization.OptionalFieldAttribute()> _
        Private SuccessField As Boolean

        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As System.Runtime.Serialization.ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        '''<summary>
        '''Obtém ou define Code
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute()> _
        Public Property Code() As Integer
            Get
                Return Me.CodeField
            End Get
            Set(value As Integer)
                ' Comparing Equals with <> True is the same test as Not Equals in the other
                ' contracts; storing an equal value, e.g. 5 over 5, raises nothing.
                If (Me.CodeField.Equals(value) <> True) Then
                    Me.CodeField = value
                    Me.RaisePropertyChanged("Code")
                End If
            End Set
        End Property

        '''<summary>
        '''Obtém ou define Success
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute()> _
        Public Property Success() As Boolean
            Get
                Return Me.SuccessField
            End Get
            Set(value As Boolean)
                If (Me.SuccessField.Equals(value) <> True) Then
                    Me.SuccessField = value
                    Me.RaisePropertyChanged("Success")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Raising with no subscribers does nothing, so setters can run before any handler is
        ''' attached.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub

    End Class
End Namespace
