' Accepts a taxi request through the service API, normalizes and completes its inputs, and hands
' it to a dispatch routine chosen by cooperative code. getTaxiPostTask checks the origin
' coordinates and fills a missing address by reverse geocoding. It then runs the open-ride and
' promo code checks. For scheduled or "E" payment rides it may remap the cooperative code, then
' calls getTaxiPostGrupo or getTaxiPostWithSSCode. Early rejections put a code in C and messages
' in Portuguese, English and Spanish in D, D1 and D2, and any exception is logged before the
' response built so far is returned.
Imports System.ServiceModel.Web
Imports System.ServiceModel.Description
Imports IxdeNex.Business
Imports Gateway_API_Client
Imports System.Web
Partial Public Class Service
    Implements IService_API


    ''' <summary>
    ''' The request is dispatched only when sCodCoopSS is non-empty. Otherwise the caller gets the
    ''' fresh cResponse, or the open-ride response set by the check below.
    ''' </summary>
    Public Function getTaxiPostTask(ByVal sPassenger As String, ByVal sAddress As String, ByVal sAddress_Number As String, ByVal sAddress_Complement As String, ByVal sNeighborhood As String, ByVal sCity As String, ByVal sState As String, ByVal sAddress_Reference As String, ByVal sPhone_1 As String, ByVal sPhone_2 As String, ByVal sCellphone As String, ByVal sDestiny As String, ByVal sVoucher As String, ByVal sCodClienteVoucher As String, ByVal sPayment As String, ByVal sCC As String, ByVal sRegistration As String, ByVal sDatePrev As String, ByVal sQTRsolic As String, ByVal sLat As String, ByVal sLng As String, ByVal sCodCoop As String, ByVal sCompanyID As String, ByVal sCodCoopSS As String, ByVal sToken As String, ByVal sPwsETicket As String, ByVal sPromoCode As String, ByVal slatDestiny As String, ByVal slngDestiny As String, ByVal scarType As Integer, ByVal soffType As String, ByVal restrictionsSGC As String, ByVal sRestrictions As String, ByVal sRequiredFields As String, ByVal sUserCardIDentifier As String, ByVal sAmountInCents As Integer, ByVal sForceRequest As Integer, ByVal sMinCarYear As Integer, ByVal sMinDriverEvaluation As Integer, ByVal sEstimatedTime As Integer, ByVal sEstimatedDistance As Integer, ByVal sDatePrevUTC As String, ByVal sQTRsolicUTC As String, ByVal sLang As String, ByVal sFixedPrice As Boolean, ByVal sCasoContrato As String, ByVal sMotivo As String, ByVal sDestinyList As cDestinyList, ByVal sEstimateValueApp As String) As cResponse Implements IService_API.getTaxiPostTask

        ' A fixed price forces offer type "0", but a valid promo code later overwrites soffType
        ' with its own offer type, so the promo wins over the fixed price.
        If sFixedPrice = True Then
            soffType = "0"
        End If

        Dim oDa As New DVO.Core.DataAccess.DataAccess(Business.Modulo.TXONSQLConnection)
        Dim oComm As New Business.Common
        Dim sb As New System.Text.StringBuilder
        Dim ret As New cResponse
        Dim temp As New List(Of Object)
        Dim oPromocode As cPromoCode
        ' Both points are parsed from the string coordinates, but only the origin's IsValid is
        ' checked. Both are passed on as Latitude and Longitude values to the dispatch calls.
        Dim o As New cGPSPosition(sLat, sLng)
        Dim od As New cGPSPosition(slatDestiny, slngDestiny)


        ' Trimming lets the code match the fixed codes in the Select Case mapping below; a padded
        ' value such as " GP" would not match.
        If Not String.IsNullOrEmpty(sCodCoopSS) Then
            sCodCoopSS = sCodCoopSS.Trim
        End If

        ' Missing optional fields are passed on as empty strings instead of Nothing.
        If String.IsNullOrEmpty(sPromoCode) Then sPromoCode = ""
        If String.IsNullOrEmpty(sState) Then sState = ""
        If String.IsNullOrEmpty(sPhone_1) Then sPhone_1 = ""
        If String.IsNullOrEmpty(sPhone_2) Then sPhone_2 = ""
        If String.IsNullOrEmpty(sCC) Then sCC = ""
        If String.IsNullOrEmpty(sRegistration) Then sRegistration = ""
        If String.IsNullOrEmpty(sCodCoop) Then sCodCoop = ""
        ' A missing destination list becomes an empty one, so dispatch always receives a list
        ' object.
        If sDestinyList Is Nothing Then sDestinyList = New cDestinyList()

        Try
            ' Without a usable origin neither geocoding nor dispatch can work, so the request is
            ' rejected with code 20 before the open-ride or promo checks run.
            If o.IsValid = False Then
                ret.C = 20
                ret.D = "Problemas na rede, favor selecionar o endereço no mapa e solicitar novamente."
                ret.D1 = "Network problems, please select the address on the map and request again."
                ret.D2 = "Problemas en la red, por favor seleccione la dirección en el mapa y vuelva a solicitar."
                Return ret
            End If

            ' The address is rebuilt from the origin coordinates when it is missing or carries the
            ' "Limite diário" text in place of a street.
            If String.IsNullOrEmpty(sAddress) OrElse sAddress.Contains("Limite diário") Then

                Dim oResp As svcGeocoding.Response

                ' In the marker case the address is cleared and the lookup uses "TX" as the code;
                ' a plain empty address uses the request's own cooperative code.
                If Not String.IsNullOrEmpty(sAddress) AndAlso sAddress.Contains("Limite diário") Then
                    sAddress = ""
                    oResp = Modulo.GetAddress(o.Latitude, o.Longitude, SSGeocoding_AppID, "TX")
                Else
                    oResp = Modulo.GetAddress(o.Latitude, o.Longitude, SSGeocoding_AppID, sCodCoopSS)
                End If

                ' The street always replaces sAddress, while number, neighborhood and city are
                ' filled only where the caller left them empty. If the lookup returns nothing, the
                ' address stays empty and the request still proceeds.
                If Not oResp Is Nothing AndAlso Not oResp.address Is Nothing Then
                    sAddress = oResp.address.street

                    If String.IsNullOrEmpty(sAddress_Number) Then
                        sAddress_Number = oResp.address.houseNumber
                    End If

                    If String.IsNullOrEmpty(sNeighborhood) Then
                        sNeighborhood = oResp.address.district
                    End If

                    If String.IsNullOrEmpty(sCity) AndAlso Not oResp.address.city Is Nothing Then
                        sCity = oResp.address.city.name
                    End If

                End If

            End If

            ' Only 0 and 1 run the open-ride check. With 0, an open ride rejects the request. With
            ' 1, that ride is cancelled once the promo code check passes and the request continues,
            ' and ret keeps the open-ride response unless a dispatch call below replaces it.
            Dim validaCorrida As cResponseDefault = Nothing
            If sForceRequest = 0 OrElse sForceRequest = 1 Then
                validaCorrida = Modulo.validaCorridaEmAberto(sToken, sCodCoopSS)

                If validaCorrida.C Then
                    ret.C = validaCorrida.C
                    ret.D = validaCorrida.D
                    ret.D1 = validaCorrida.D1
                    ret.D2 = validaCorrida.D2
                    If sForceRequest = 0 Then
                        Return ret
                    End If

                End If
            End If

            If Not String.IsNullOrEmpty(sPromoCode) Then
                oPromocode = New cPromoCode(sPromoCode, IIf(String.IsNullOrEmpty(sCodCoopSS), "", sCodCoopSS))

                ' An invalid code rejects the request with -1 unless the promo object allows
                ' validation to be skipped. In that case the code is dropped and the ride
                ' continues without a promotion.
                If Not oPromocode.Valided Then
                    If Not oPromocode.IgnorePromocodeValidation Then
                        ret.C = -1
                        ret.D = "Código promocional inválido."
                        ret.D1 = "Invalid promotional code."
                        ret.D2 = "Código promocional inválido."

                        Return ret

                    End If

                    sPromoCode = ""
                Else
                    ' The promo's offer type replaces soffType, including the "0" set for fixed
                    ' prices.
                    soffType = oPromocode.OffType
                End If


            End If

            If validaCorrida IsNot Nothing AndAlso validaCorrida.C Then
                setCancelCorridaTask(validaCorrida.V, sToken, True, 0, "", "", "")
            End If

            ' With no cooperative code nothing is dispatched and ret is returned as built so far.
            If Not String.IsNullOrEmpty(sCodCoopSS) Then

                ' The scheduled flag drives the remapping below and is also passed to both
                ' dispatch routines.
                Dim IsProgramada As Boolean = Programada(sDatePrev, sQTRsolic)
                Dim oPa As cSSPAList
                Dim sPaID As Integer = 0
                Dim oCoopSimple As cCoopSimple

                ' Scheduled rides and rides with payment "E" are routed to a parent cooperative.
                ' The origin's area ID is found in the polygons and used to load the parent of
                ' sCodCoopSS.
                If IsProgramada OrElse sPayment = "E" Then

                    If o.IsValid Then
                        oPa = Poligonos
                        sPaID = oPa.GetPaIDFromLatLng(o.Latitude, o.Longitude, "")
                    End If

                    oCoopSimple = New cCoopSimple With {
                    .codeSS = sCodCoopSS
                }
                    oCoopSimple.LoadParent(sPaID)

                    If oCoopSimple.Loaded Then
                        sCodCoopSS = oCoopSimple.Parent
                    Else

                        ' When no parent loads, these three codes get fixed replacements and any
                        ' other code is kept unchanged.
                        Select Case sCodCoopSS
                            Case "GP" : sCodCoopSS = "PY"
                            Case "N1" : sCodCoopSS = "N2"
                            Case "RX" : sCodCoopSS = "S2"
                        End Select

                    End If

                End If

                ' Other rides get their area ID here only when sLang is empty. Example: a
                ' non-scheduled ride with payment other than "E" and sLang set skips both lookups,
                ' so sPaID reaches dispatch as 0.
                If sPaID = 0 AndAlso String.IsNullOrEmpty(sLang) AndAlso o.IsValid Then
                    oPa = Poligonos
                    sPaID = oPa.GetPaIDFromLatLng(o.Latitude, o.Longitude, "")
                End If

                ' Group codes go straight to getTaxiPostGrupo; every other code must first pass
                ' the blocked-cooperative check.
                If EGrupo(sCodCoopSS) Then

                    ' Both dispatch routines receive the parsed coordinates instead of the raw
                    ' strings, plus the resolved area ID and scheduled flag.
                    ret = getTaxiPostGrupo(sPassenger, sAddress, sAddress_Number, sAddress_Complement, sNeighborhood, sCity, sState, sAddress_Reference, sPhone_1, sPhone_2, sCellphone, sDestiny, sVoucher, sCodClienteVoucher, sPayment, sCC, sRegistration, sDatePrev, sQTRsolic, o.Latitude, o.Longitude, sCodCoop, sCompanyID, sCodCoopSS, sToken, sPwsETicket, sPromoCode, od.Latitude, od.Longitude, scarType, soffType, restrictionsSGC, sRestrictions, sRequiredFields, sUserCardIDentifier, sAmountInCents, sForceRequest, sMinCarYear, sMinDriverEvaluation, sEstimatedTime, sEstimatedDistance, IsProgramada, sDatePrevUTC, sQTRsolicUTC, sLang, sPaID, sFixedPrice, sCasoContrato, sMotivo, sDestinyList, sEstimateValueApp)

                Else

                    Dim oValidBlockCoop As ValidaCoopBloqueada = New ValidaCoopBloqueada(sCodCoopSS)
                    ' An inactive cooperative gets its blocked response written into ret by
                    ' SetObjResponse, and no dispatch happens.
                    If oValidBlockCoop Is Nothing OrElse Not oValidBlockCoop.Active Then
                        oValidBlockCoop.SetObjResponse(ret)
                    Else

                        ret = getTaxiPostWithSSCode(sPassenger, sAddress, sAddress_Number, sAddress_Complement, sNeighborhood, sCity, sState, sAddress_Reference, sPhone_1, sPhone_2, sCellphone, sDestiny, sVoucher, sCodClienteVoucher, sPayment, sCC, sRegistration, sDatePrev, sQTRsolic, o.Latitude, o.Longitude, sCodCoop, sCompanyID, sCodCoopSS, sToken, sPwsETicket, sPromoCode, od.Latitude, od.Longitude, scarType, soffType, restrictionsSGC, sRestrictions, sRequiredFields, sUserCardIDentifier, sAmountInCents, sForceRequest, sMinCarYear, sMinDriverEvaluation, sEstimatedTime, sEstimatedDistance, IsProgramada, sDatePrevUTC, sQTRsolicUTC, sLang, sPaID, sFixedPrice, sCasoContrato, sMotivo, sDestinyList, sEstimateValueApp)

                    End If

                End If

            End If

        Catch ex As Exception
            ' The passenger and cooperative code are logged for context, and no error code is set
            ' here. The caller gets whatever ret held when the exception occurred, which may be
            ' the open-ride response or an empty response.
            Business.Common.FixErrors.TrataErroAsync("Service", "getTaxiPostTask", ex, True, "Passenger: " & sPassenger & " / CodCoop: " & sCodCoop, False, "XX")
        End Try

        Return ret

    End Function

End Class
