Imports System.Runtime.Serialization

''' <summary>
''' Coop settings sent by a coop's dispatch server (SetCoopInfo). SendType says which part is
''' sent: the fare, discount and app fields are stored only for AllInfo and OnlyPriceInfo.
''' </summary>
<DataContract()>
Public Class SetCoopInfoRequest

    ''' <summary>
    ''' 0 is left for "not given", so a request without SendType stores no fares.
    ''' </summary>
    Public Enum SendTypeEnum As Integer
        AllInfo = 1
        OnlyPriceInfo = 2
    End Enum

    <DataMember()>
    Public Property Token As String

    <DataMember()>
    Public Property CodGarnevio As String

    <DataMember()>
    Public Property SendType As SendTypeEnum

    <DataMember()>
    Public Property SSSCVersion As Integer

    <DataMember()>
    Public Property Bandeirada As Double

    <DataMember()>
    Public Property Bandeira1 As Double

    <DataMember()>
    Public Property Bandeira2 As Double

    <DataMember()>
    Public Property FormulaKm As Integer

    <DataMember()>
    Public Property KmRodado As Double

    <DataMember()>
    Public Property ValorMin As Double

    <DataMember()>
    Public Property ValorHora As Double

    <DataMember()>
    Public Property UnidadeEspera As Double

    <DataMember()>
    Public Property DistanciaUnidadeEspera As Double

    <DataMember()>
    Public Property AdicionalNoturno As Double

    <DataMember()>
    Public Property LandaVioParameterApp As String

    <DataMember()>
    Public Property LandaVioVersaoAndroid As String

    <DataMember()>
    Public Property LandaVioVersaoIOS As String

    <DataMember()>
    Public Property LandaVioObrigaAtualizacao As Integer

    <DataMember()>
    Public Property LandaVioMostraTelVTR As Integer

    <DataMember()>
    Public Property LinkSmsFollowDriver As Integer

    <DataMember()>
    Public Property DiscountRule As Integer

    <DataMember()>
    Public Property DiscountRuleType As Integer

    <DataMember()>
    Public Property MaxDiscountAllowed As Double

    <DataMember()>
    Public Property ValorMinDiscount As Double

    <DataMember()>
    Public Property ValorMinOffType As Double

    <DataMember()>
    Public Property PriceMinDiscountApp As Double

End Class
