Imports System.Runtime.Serialization

''' <summary>
''' The body of getTaxiPostApp: the 49 arguments of getTaxiPost as one object, in the same order.
''' Coordinates and dates travel as strings, as in the positional call.
''' </summary>
<DataContract()>
Public Class cTaxiPostRequest
    ''' <summary>
    ''' No DataMember sets Order or Name, so the wire names are the property names as written, case
    ''' included, and DataContractSerializer writes them alphabetically rather than in this declared
    ''' order; an XML body with elements out of that order loses the misplaced values.
    ''' </summary>
    <DataMember()> Public Property sPassenger As String
    <DataMember()> Public Property sAddress As String
    <DataMember()> Public Property sAddress_Number As String
    <DataMember()> Public Property sAddress_Complement As String
    <DataMember()> Public Property sNeighborhood As String
    <DataMember()> Public Property sCity As String
    <DataMember()> Public Property sState As String
    <DataMember()> Public Property sAddress_Reference As String
    <DataMember()> Public Property sPhone_1 As String
    <DataMember()> Public Property sPhone_2 As String
    <DataMember()> Public Property sCellphone As String
    <DataMember()> Public Property sDestiny As String
    <DataMember()> Public Property sVoucher As String
    <DataMember()> Public Property sCodClienteVoucher As String
    <DataMember()> Public Property sPayment As String
    <DataMember()> Public Property sCC As String
    <DataMember()> Public Property sRegistration As String
    ''' <summary>
    ''' sDatePrev and sQTRsolic each have a UTC twin further down (sDatePrevUTC, sQTRsolicUTC); they
    ''' are separate members, so nothing here keeps a pair consistent.
    ''' </summary>
    <DataMember()> Public Property sDatePrev As String
    <DataMember()> Public Property sQTRsolic As String
    ''' <summary>
    ''' Kept as strings, so parsing them, and the decimal separator they use, are left to the code
    ''' that reads them.
    ''' </summary>
    <DataMember()> Public Property sLat As String
    <DataMember()> Public Property sLng As String
    <DataMember()> Public Property sCodCoop As String
    <DataMember()> Public Property sCompanyID As String
    <DataMember()> Public Property sCodCoopSS As String
    <DataMember()> Public Property sToken As String
    <DataMember()> Public Property sPwsETicket As String
    <DataMember()> Public Property sPromoCode As String
    <DataMember()> Public Property slatDestiny As String
    <DataMember()> Public Property slngDestiny As String
    ''' <summary>
    ''' No member is IsRequired, so an omitted value type keeps its default: scarType and the other
    ''' Integer members read 0, and sFixedPrice reads False.
    ''' </summary>
    <DataMember()> Public Property scarType As Integer
    <DataMember()> Public Property soffType As String
    <DataMember()> Public Property restrictionsSGC As String
    <DataMember()> Public Property sRestrictions As String
    <DataMember()> Public Property sRequiredFields As String
    <DataMember()> Public Property sUserCardIDentifier As String
    ''' <summary>
    ''' Whole cents in an Integer: 12.50 travels as 1250, and the Int32 range caps it near 21.4
    ''' million units.
    ''' </summary>
    <DataMember()> Public Property sAmountInCents As Integer
    <DataMember()> Public Property sForceRequest As Integer
    <DataMember()> Public Property sMinCarYear As Integer
    <DataMember()> Public Property sMinDriverEvaluation As Integer
    <DataMember()> Public Property sEstimatedTime As Integer
    <DataMember()> Public Property sEstimatedDistance As Integer
    <DataMember()> Public Property sDatePrevUTC As String
    <DataMember()> Public Property sQTRsolicUTC As String
    <DataMember()> Public Property sLang As String
    <DataMember()> Public Property sFixedPrice As Boolean
    <DataMember()> Public Property sCasoContrato As String
    <DataMember()> Public Property sMotivo As String
    ''' <summary>
    ''' A nested cDestinyList; when the member is absent it stays Nothing, so readers must check it
    ''' before use.
    ''' </summary>
    <DataMember()> Public Property sDestinyList As cDestinyList
    ''' <summary>
    ''' A string rather than a number, unlike sEstimatedTime and sEstimatedDistance, so its format
    ''' is whatever the sender writes.
    ''' </summary>
    <DataMember()> Public Property sEstimateValueApp As String
End Class
