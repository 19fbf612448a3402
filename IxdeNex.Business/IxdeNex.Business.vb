' Two data contracts define the serialized form of a request and response pair. The request
' carries authentication tokens, pickup and destination addresses with coordinates, location
' fields, passenger contact data and a payment-method identifier. The response reports success, a
' return code and a description. Wire names come from each DataMember Name, so renaming a property
' leaves the serialized field unchanged, while editing a Name value breaks any counterpart
' expecting the old field.
Imports IxdeNex.Common
Imports System.Security.Cryptography
Imports GatewayApiClient.ViewContracts
Imports GatewayApiClient.DataContracts.EnumTypes
Imports Newtonsoft.Json
Imports System.ServiceModel
Imports System.Runtime.Serialization

''' <summary>
''' ReturnCode is a string, so callers compare it as text, not as a number; success alone is the
''' Boolean outcome.
''' </summary>
<DataContract>
Public Class SetDispatchWebResponse

    <DataMember(Name:="success")>
    Public Property Success As Boolean
    <DataMember(Name:="returnCode")>
    Public Property ReturnCode As String

    <DataMember(Name:="description")>
    Public Property Description As String
End Class

''' <summary>
''' Coordinates and TokenSalt are value types, so a member absent from the incoming data
''' deserializes as 0, and an absent FormaPgtoWhatsAppIdentifier becomes Guid.Empty rather than
''' Nothing.
''' </summary>
<DataContract>
Public Class SetDispatchWebRequest
    <DataMember(Name:="token")>
    Public Property Token As String
    <DataMember(Name:="tokenSalt")>
    Public Property TokenSalt As Integer
    <DataMember(Name:="appToken")>
    Public Property AppToken As String
    <DataMember(Name:="appUID")>
    Public Property AppUID As String
    <DataMember(Name:="address")>
    Public Property Address As String
    <DataMember(Name:="addressNumber")>
    Public Property AddressNumber As String
    <DataMember(Name:="addressLatitude")>
    Public Property AddressLatitude As Double
    <DataMember(Name:="addressLongitude")>
    Public Property AddressLongitude As Double
    <DataMember(Name:="destiny")>
    Public Property Destiny As String
    <DataMember(Name:="destinyLatitude")>
    Public Property DestinyLatitude As Double
    <DataMember(Name:="destinyLongitude")>
    Public Property DestinyLongitude As Double
    <DataMember(Name:="neighborhood")>
    Public Property Neighborhood As String
    <DataMember(Name:="city")>
    Public Property City As String
    <DataMember(Name:="state")>
    Public Property State As String
    <DataMember(Name:="passenger")>
    Public Property Passenger As String
    <DataMember(Name:="phone")>
    Public Property Phone As String
    <DataMember(Name:="cellphone")>
    Public Property Cellphone As String
    <DataMember(Name:="localCode")>
    Public Property LocalCode As String
    <DataMember(Name:="formaPgtoWhatsAppIdentifier")>
    Public Property FormaPgtoWhatsAppIdentifier As Guid

End Class
