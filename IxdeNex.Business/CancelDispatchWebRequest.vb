''' <summary>
''' Holds the fields of a dispatch-cancellation web request as a data contract, so a data contract
''' serializer reads and writes each property under the name given in its DataMember attribute
''' rather than its property name.
''' </summary>
<Runtime.Serialization.DataContract()> _
Public Class CancelDispatchWebRequest

    ''' <summary>
    ''' If incoming data leaves this out, it stays 0, the same as a sent zero.
    ''' </summary>
    <Runtime.Serialization.DataMember(Name:="corridaId")> _
    Public Property CorridaId As Integer

    <Runtime.Serialization.DataMember(Name:="identifier")> _
    Public Property Identifier As String

    <Runtime.Serialization.DataMember(Name:="token")> _
    Public Property Token As String

    <Runtime.Serialization.DataMember(Name:="appUID")> _
    Public Property AppUID As String

    ''' <summary>
    ''' If incoming data leaves this out, it reads as False.
    ''' </summary>
    <Runtime.Serialization.DataMember(Name:="isError")> _
    Public Property IsError As Boolean

    <Runtime.Serialization.DataMember(Name:="motivoCancelamentoId")> _
    Public Property MotivoCancelamentoId As Integer

    <Runtime.Serialization.DataMember(Name:="lang")> _
    Public Property Lang As String

    <Runtime.Serialization.DataMember(Name:="telephone")> _
    Public Property Telephone As String

    <Runtime.Serialization.DataMember(Name:="localCode")> _
    Public Property LocalCode As String

End Class
