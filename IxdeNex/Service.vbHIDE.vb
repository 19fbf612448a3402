' Registers a ride request for a group app and returns a cResponse whose C code and trilingual D,
' D1 and D2 messages describe the outcome. The single method runs in a fixed order: a maintenance
' gate, token validation, payment checks (E-ticket lookup or card validation and pre-authorization
' through the card's gateway), a company check, then one stored-procedure insert built from every
' argument. The gateway response captured during card validation is shared with the insert
' parameters and with a closing block that cancels the card hold whenever the insert did not
' succeed. Exceptions inside the main Try become a -2 response, so callers get a code rather than
' an exception.
Imports System.Data.SqlClient
Imports System.Text

Imports GatewayApiClient
Imports GatewayApiClient.DataContracts
Imports GatewayApiClient.DataContracts.EnumTypes
Imports IxdeNex.Business
Imports IxdeNex.Business.Common
Imports IxdeNex.Business.cEstoneCard
Imports DVO.Core.DataAccess.DataAccess
Imports DVO.Core.DataAccess
Imports PagarmeApiSDK.Standard.Models
Imports PagarmeApiSDK.Standard.Models.CreateCardRequest

Partial Public Class Service
    Implements IService_API


#Region "Landavio"

#Region "Landavio"


#Region "Landavio"

    ''' <summary>
    ''' Most text arguments may be null; they are turned into empty strings before reaching the
    ''' database. sAmountInCents of 0 is treated as 500 cents. sUserCardIDentifier must be a Guid
    ''' string whenever sPayment is "CS", because it is parsed both for card lookup and for the
    ''' insert.
    ''' </summary>
    Public Function getTaxiPostGrupo(sPassenger As String, sAddress As String, sAddress_Number As String, sAddress_Complement As String, sNeighborhood As String,
                                     sCity As String, sState As String, sAdress_Reference As String, sPhone_1 As String, sPhone_2 As String, sCellphone As String,
                                     sDestiny As String, sVoucher As String,
                                     sCodClienteVoucher As String, sPayment As String, sCC As String, sRegistration As String, sDatePrev As String, sQTRsolic As String,
                                     sLat As Double, sLng As Double, sCodCoop As String, sCompanyID As String, sCodCoopSS As String, ByVal sToken As String, sPwsETicket As String,
                                     sPromoCode As String, sLatDestiny As Double, sLngDestiny As Double,
                                     ByVal scarType As Integer, ByVal soffType As String, ByVal srestrictionSGC As String, ByVal sRestrictions As String, sRequiredFields As String,
                                     sUserCardIDentifier As String, ByVal sAmountInCents As Integer, ByVal sForceRequest As Integer, ByVal sMinCarYear As Integer, ByVal sMinDriverEvaluation As Integer,
                                     sEstimatedTime As Integer, sEstimatedDistance As Integer, ByVal sProg As Boolean, sDatePrevUTC As String,
                                     ByVal sQTRsolicUTC As String, sLang As String, ByVal PaID As Integer,
                                     ByVal sFixedPrice As Boolean, ByVal sCasoContrato As String, ByVal sMotivo As String, sDestinyList As cDestinyList, ByVal sEstimateValueApp As String) As cResponse _
                                Implements IService_API.getTaxiPostGrupo

        ' Local and UTC forms of the prevision and request times are kept separately. Each is
        ' passed to SetStringDate from its string argument and is then sent as its own DateTime
        ' parameter.
        Dim DTDataHoraPrev As Date
        Dim DTQTRsolic As Date
        Dim DTDataHoraPrevUTC As DateTime
        Dim DTQTRsolicUTC As DateTime

        Dim oDB As New DataAccess(Modulo.TXONSQLConnection)
        Dim oCommon As New Common
        Dim Monta_Descricao As New StringBuilder

        Dim Response As New cResponse

        Dim listaDeErros As New List(Of Object)

        ' estone and erstoneResponse outlive the validation block. The insert parameters read the
        ' gateway order key and status from erstoneResponse, and the final cancel block uses both
        ' estone and erstoneResponse.
        Dim estone As cEStone = Nothing
        Dim EstoneID As Integer = 0

        Dim estoneCodeAssoc As String = ""
        Dim estonePwsAssoc As String = ""
        Dim _retPwsValido As String = ""

        Dim erstoneResponse As cEStoneResponse = Nothing
        ' Set to True only when the procedure returns a positive @Ret. The catch block uses it to
        ' keep an already recorded success, and the cancel block uses it to decide whether to
        ' release a card hold.
        Dim inclusaoOK As Boolean

        Dim oEstoneCard As New cEstoneCard

        ' Holds the card returned by a plain card request, used when pre-authorization is off. Its
        ' presence later adds a fixed transaction status to the insert.
        Dim sSolicitationEstoneUserCard As cEstoneCard = Nothing

        'Novas variaveis para Pagar.me
        Dim body_customers As PagarmeApiSDK.Standard.Models.CreateCustomerRequest
        Dim corridaItem As PagarmeApiSDK.Standard.Models.CreateOrderItemRequest

        ' Developer tokens skip the maintenance gate. For every other token, maintenance answers
        ' C=20 before the token is even validated.
        If VerifyDeveloper(sToken) <> True Then
            If VerifyInManutention() Then
                Response.C = 20
                Response.D = "Estamos em manutenção."
                Response.D1 = "We are under maintenance."
                Response.D2 = "Estamos en mantenimiento."
                Return Response
            End If
        End If

        ' Only a result of exactly 1 is accepted. Any other value returns C=-1 with empty user
        ' messages and the reason only in V.
        Dim _ret As Integer = ValidToken(sToken)
        If _ret <> 1 Then
            Response.C = -1
            Response.D = ""
            Response.D1 = ""
            Response.D2 = ""
            Response.V = "Falha na validação do Token"
            GravaLog("getTaxiPostN", Response.V)
            Return Response
        End If

        Try

            ' E-ticket payment needs two checks to pass. consultaETicket must accept the group and
            ' voucher, then validaETicket must accept the ticket password. estoneCodeAssoc and
            ' estonePwsAssoc, passed to the first check, are what later go out as
            ' @CodeBusinessETicket and @PwsETicket.
            If sPayment = "E" Then

                Dim CodCoopSS As String = sCodCoopSS
                Dim Return_CodEticketComp As String = "-1"
                Dim Return_CodEticket As String = sVoucher
                Dim Return_Valor_Limite As String = ""
                Dim Return_Limite_Periodo As String = ""

                If (Not consultaETicket(CodCoopSS, Return_CodEticketComp, Return_CodEticket, estoneCodeAssoc, estonePwsAssoc, Return_Valor_Limite, Return_Limite_Periodo)) Then

                    Dim msg_return_coop As String = ""
                    Dim msg_return_coop_1 As String = ""
                    Dim msg_return_coop_2 As String = ""

                    Response.C = -6
                    ' The comparison is case-insensitive through ToUpper. A null sCodCoopSS throws
                    ' here, and the catch block turns that into a -2 response.
                    If sCodCoopSS.ToUpper = "PY" OrElse sCodCoopSS.ToUpper = "GP" OrElse sCodCoopSS.ToUpper = "RX" Then
                        msg_return_coop = "E-Ticket não disponível para uso. Para maiores informações sobre o cadastro de empresas"
                        msg_return_coop_1 = "E-Ticket not available for use. For more information on the business registration"
                        msg_return_coop_2 = "E-Ticket no está disponible para su uso. Para más información sobre el registro de empresas"
                        ' Clients that pass this version check receive the message with a "
                        ' ::WEB+label+address" suffix. Other clients get the same text followed by
                        ' a plain address.
                        If IsValidVersion(sToken, "5.6.4", "1.8.0", True) Then
                            Response.D = msg_return_coop & " ::WEB+acesse CENTRALCAR+http://www.centralcar.example/#contato"
                            Response.D1 = msg_return_coop_1 & " ::WEB+go to CENTRALCAR+http://www.centralcar.example/#contato"
                            Response.D2 = msg_return_coop_2 & " ::WEB+para acceder a CENTRALCAR+http://www.centralcar.example/#contato"
                        Else
                            Response.D = msg_return_coop & " acesse http://www.centralcar.example/#contato"
                            Response.D1 = msg_return_coop_1 & " go to http://www.centralcar.example/#contato"
                            Response.D2 = msg_return_coop_2 & " para acceder a http://www.centralcar.example/#contato"
                        End If

                    Else
                        Response.D = "E-Ticket não disponível para uso."
                        Response.D1 = "E-Ticket not available for use."
                        Response.D2 = "E-Ticket no está disponible para su uso."
                    End If
                    Response.V = ""
                    GravaLog("getTaxiPost", Response.D)
                    Return Response

                End If

                Dim CodEticketValida As String = -1

                ' On failure the text left in _retPwsValido is copied into all three languages and
                ' into V, so the caller sees whatever validaETicket reported.
                If Not validaETicket(sCodCoopSS, CodEticketValida, sVoucher, sPwsETicket, estonePwsAssoc, _retPwsValido) Then


                    Response.C = -6
                    Response.D = _retPwsValido
                    Response.D1 = _retPwsValido
                    Response.D2 = _retPwsValido
                    Response.V = _retPwsValido
                    GravaLog("getTaxiPost", Response.D)
                    Return Response

                End If

            End If

            If sPayment = "CS" Then

                Dim validacaoCartao As Integer = -1

                ' Card validation and the stored estimate use the same amount. For example, 0
                ' becomes 500 cents and 1800 stays 1800.
                sAmountInCents = IIf(sAmountInCents = 0, 500, sAmountInCents)

                ' With no card identifier, validacaoCartao stays -1 and the request is refused
                ' below unless DEBUGMODE is set. A malformed identifier makes New Guid throw,
                ' which ends in the catch block.
                If (Not String.IsNullOrEmpty(sUserCardIDentifier)) Then
                    'Obter UserCard e validar o cartão
                    oEstoneCard.GetUserCard(sToken, New Guid(sUserCardIDentifier), sCodCoopSS, 0, sLat, sLng)

                    ' Only a card that loaded and is not expired is checked against its gateway.
                    ' Otherwise validacaoCartao stays -1.
                    If oEstoneCard IsNot Nothing AndAlso oEstoneCard.Loaded AndAlso Not oEstoneCard.IsExpiredCreditCard Then
                        Select Case oEstoneCard.PaymentAPIId
                            Case cEstoneCard.PaymentAPIIdEnum.eStone
                                estone = New cEStone(oEstoneCard.EStoneMerchantKey.ToString(), EStone_Address, oEstoneCard.EstoneMessage)
                                ' With pre-authorization on, the amount is held through the
                                ' instant buy key and accepted only when the status is
                                ' AuthorizedPendingCapture. With it off, the card only has to be
                                ' retrievable from the gateway.
                                If SSCard_Pre_Autorizacao Then
                                    erstoneResponse = estone.NewTransactionWithInstantBuyKey("", "", oEstoneCard.instantBuyKey, sAmountInCents, 1, True)
                                    If erstoneResponse IsNot Nothing AndAlso erstoneResponse.status = CreditCardTransactionStatusEnum.AuthorizedPendingCapture Then
                                        validacaoCartao = 1
                                    End If
                                Else
                                    sSolicitationEstoneUserCard = estone.RequestCard(oEstoneCard.instantBuyKey.ToString())
                                    If sSolicitationEstoneUserCard IsNot Nothing AndAlso sSolicitationEstoneUserCard.Loaded Then
                                        validacaoCartao = 1
                                    End If
                                End If

                            ' Mundipagg cards are accepted without any gateway call, so neither
                            ' erstoneResponse nor sSolicitationEstoneUserCard is set for them.
                            Case cEstoneCard.PaymentAPIIdEnum.Mundipagg
                                validacaoCartao = 1

                            Case cEstoneCard.PaymentAPIIdEnum.Pagarme
                                ' The Pagarme hold needs a user with a positive id. The order item
                                ' carries the amount, and the customer is identified by the user's
                                ' cellphone as its Code. Success depends only on the success flag
                                ' of the returned response.
                                If SSCard_Pre_Autorizacao Then
                                    Dim oUser As New cUser(sToken, False)
                                    If oUser.id > 0 Then
                                        corridaItem = New PagarmeApiSDK.Standard.Models.CreateOrderItemRequest With {
                                            .Amount = sAmountInCents,
                                            .Description = "Corrida Landavio",
                                            .Quantity = 1,
                                            .Category = "Transporte",
                                            .Code = ""
                                        }
                                        body_customers = New PagarmeApiSDK.Standard.Models.CreateCustomerRequest With {
                                            .Name = oUser.Name,
                                            .Email = oUser.Email,
                                            .Type = "individual",
                                            .Code = oUser.Cellphone
                                        }
                                        erstoneResponse = CPagarMe.PayWithCard(oEstoneCard, body_customers, corridaItem, True)
                                        If erstoneResponse IsNot Nothing AndAlso erstoneResponse.success Then
                                            validacaoCartao = 1
                                        End If
                                    End If
                                Else
                                    sSolicitationEstoneUserCard = CPagarMe.RequestCard(oEstoneCard)
                                    If sSolicitationEstoneUserCard IsNot Nothing AndAlso sSolicitationEstoneUserCard.Loaded Then
                                        validacaoCartao = 1
                                    End If
                                End If
                        End Select
                    End If

                End If

                ' DEBUGMODE lets an unvalidated card continue to the insert. The log line includes
                ' the gateway return code and description when a gateway response exists.
                If validacaoCartao <> 1 AndAlso Not DEBUGMODE Then
                    Response.C = -6
                    Response.D = "Cartão não validado"
                    Response.D1 = "Not validated card"
                    Response.D2 = "Tarjeta no válida"
                    Response.V = "Cartão não validado"
                    If String.IsNullOrEmpty(sUserCardIDentifier) Then
                        sUserCardIDentifier = ""
                    End If
                    If erstoneResponse IsNot Nothing Then
                        GravaLog("getTaxiPost", "Validação eStone (UserCardIDentifier: " & sUserCardIDentifier & " " & Response.D & " Code:" & erstoneResponse.returnCode & " Desc:" & erstoneResponse.description)
                    Else
                        GravaLog("getTaxiPost", "Validação eStone (UserCardIDentifier: " & sUserCardIDentifier & " " & Response.D)
                    End If
                    Return Response
                End If

            End If

            ' sCompanyID must be numeric here, or CInt throws into the catch block. An unknown
            ' company leaves C=-4 and Exit Try skips the insert, but the cancel block still runs,
            ' so any card hold taken above is released.
            If sCompanyID <> "" AndAlso CStr(findIDBusiness(CInt(sCompanyID))) = "Empresa não encontrada." Then
                Response.C = -4

                Dim msg_return_coop As String = ""
                Dim msg_return_coop_1 As String = ""
                Dim msg_return_coop_2 As String = ""

                If sCodCoopSS.ToUpper = "PY" OrElse sCodCoopSS.ToUpper = "GP" OrElse sCodCoopSS.ToUpper = "RX" Then
                    msg_return_coop = "Empresa não encontrada. Para maiores informações sobre o cadastro de empresas"
                    msg_return_coop_1 = "Company not found. For more information on the business registration"
                    msg_return_coop_2 = "Empresa no encontrada. Para más información sobre el registro de empresas"
                    If IsValidVersion(sToken, "5.6.4", "1.8.0", True) Then
                        Response.D = msg_return_coop & " ::WEB+acesse CENTRALCAR+http://www.centralcar.example/#contato"
                        Response.D1 = msg_return_coop_1 & " ::WEB+go to CENTRALCAR+http://www.centralcar.example/#contato"
                        Response.D2 = msg_return_coop_2 & " ::WEB+para acceder a CENTRALCAR+http://www.centralcar.example/#contato"
                    Else
                        Response.D = msg_return_coop & " acesse http://www.centralcar.example/#contato"
                        Response.D1 = msg_return_coop_1 & " go to http://www.centralcar.example/#contato"
                        Response.D2 = msg_return_coop_2 & " para acceder a http://www.centralcar.example/#contato"
                    End If

                Else
                    Response.D = "Empresa não encontrada!"
                    Response.D1 = "Company not found!"
                    Response.D2 = "¡Empresa no encontrada!"
                End If

                Response.V = "Empresa não encontrada!"
                GravaLog("getTaxiPost", Response.V)

                Exit Try
            End If

            '18/04/2018

            Dim Params As List(Of System.Data.IDbDataParameter) = Nothing


            ' These four output parameters carry the procedure's result code and its messages in
            ' three languages back into Response.
            Dim Params_Ret_coopnext As IDbDataParameter
            Dim Params_RetMsg_coopnext As IDbDataParameter
            Dim Params_RetMsgD1_coopnext As IDbDataParameter
            Dim Params_RetMsgD2_coopnext As IDbDataParameter

            Dim sCodCoopTemp As Integer

            sCodCoopTemp = 0

            Params = New List(Of System.Data.IDbDataParameter)
            Params.Clear()

            Params_Ret_coopnext = oDB.CreateOutPutParam("@Ret", SqlDbType.Int, Nothing)
            Params.Add(Params_Ret_coopnext)

            Params_RetMsg_coopnext = oDB.CreateOutPutParam("@RetMsg", SqlDbType.VarChar, 4000)
            Params.Add(Params_RetMsg_coopnext)

            Params_RetMsgD1_coopnext = oDB.CreateOutPutParam("@RetMsgD1", SqlDbType.VarChar, 4000)
            Params.Add(Params_RetMsgD1_coopnext)

            Params_RetMsgD2_coopnext = oDB.CreateOutPutParam("@RetMsgD2", SqlDbType.VarChar, 4000)
            Params.Add(Params_RetMsgD2_coopnext)


            SetStringDate(sQTRsolic, DTQTRsolic)
            SetStringDate(sDatePrev, DTDataHoraPrev)
            SetStringDate(sQTRsolicUTC, DTQTRsolicUTC)
            SetStringDate(sDatePrevUTC, DTDataHoraPrevUTC)

            Params.Add(oDB.CreateInParam("@Token", SqlDbType.VarChar, sToken))
            ' IfNullReturnEmptyString keeps null arguments from reaching the procedure as nulls.
            Params.Add(oDB.CreateInParam("@Passenger", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sPassenger)))
            Params.Add(oDB.CreateInParam("@Address", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sAddress)))
            Params.Add(oDB.CreateInParam("@Address_Number", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sAddress_Number)))
            Params.Add(oDB.CreateInParam("@Address_Complement", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sAddress_Complement)))
            Params.Add(oDB.CreateInParam("@Address_Reference", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sAdress_Reference)))
            Params.Add(oDB.CreateInParam("@Neighborhood", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sNeighborhood)))
            Params.Add(oDB.CreateInParam("@City", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sCity)))
            Params.Add(oDB.CreateInParam("@Phone_1", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sPhone_1)))
            Params.Add(oDB.CreateInParam("@Phone_2", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sPhone_2)))

            ' The cellphone is stripped of spaces, hyphens and parentheses, so "(11) 9876-5432" is
            ' stored as "1198765432".
            Params.Add(oDB.CreateInParam("@Cellphone", SqlDbType.VarChar, Replace(Replace(Replace(Replace(RSModule.IfNullReturnEmptyString(sCellphone), " ", ""), "-", ""), "(", ""), ")", "")))
            Params.Add(oDB.CreateInParam("@Destiny", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sDestiny)))

            Params.Add(oDB.CreateInParam("@Voucher", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sVoucher)))
            Params.Add(oDB.CreateInParam("@CodeClintVoucher", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sCodCoopTemp)))
            Params.Add(oDB.CreateInParam("@Payment", SqlDbType.Char, RSModule.IfNullReturnEmptyString(sPayment)))

            Params.Add(oDB.CreateInParam("@CC", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sCC)))
            Params.Add(oDB.CreateInParam("@Registration", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sRegistration)))

            '10/11/2017
            Params.Add(oDB.CreateInParam("@DatePrevision", SqlDbType.DateTime, DTDataHoraPrev))
            Params.Add(oDB.CreateInParam("@QTRSolic", SqlDbType.DateTime, DTQTRsolic))
            Params.Add(oDB.CreateInParam("@Lat", SqlDbType.Float, sLat))
            Params.Add(oDB.CreateInParam("@Lng", SqlDbType.Float, sLng))


            '========================================================================================
            'Não estamos usando mais
            'compatibilidade
            Params.Add(oDB.CreateInParam("@CodCoop", SqlDbType.VarChar, 0))
            '========================================================================================

            Params.Add(oDB.CreateInParam("@CompanyID", SqlDbType.Int, IIf(String.IsNullOrEmpty(sCompanyID), 0, sCompanyID)))

            ' These are fixed values that are not taken from the arguments.
            Params.Add(oDB.CreateInParam("@Numcham", SqlDbType.Int, 0))
            Params.Add(oDB.CreateInParam("@Origin", SqlDbType.Int, 4))
            ' sCodCoopSS is sent twice, as @GrupoCod here and as @AppCompany further down.
            Params.Add(oDB.CreateInParam("@GrupoCod", SqlDbType.Char, sCodCoopSS))
            Params.Add(oDB.CreateInParam("@CodeBusinessETicket", SqlDbType.VarChar, estoneCodeAssoc))
            Params.Add(oDB.CreateInParam("@PwsETicket", SqlDbType.VarChar, estonePwsAssoc))
            Params.Add(oDB.CreateInParam("@PromoCode", SqlDbType.VarChar, sPromoCode))

            Params.Add(oDB.CreateInParam("@LatDestiny", SqlDbType.Float, sLatDestiny))
            Params.Add(oDB.CreateInParam("@LngDestiny", SqlDbType.Float, sLngDestiny))

            '04/09/2020
            Params.Add(oDB.CreateInParam("@CarType", SqlDbType.Int, scarType))    'tipo do veiculo para exibição
            Params.Add(oDB.CreateInParam("@OFFType", SqlDbType.VarChar, soffType))    'tag de serviço para oferta
            Params.Add(oDB.CreateInParam("@RestrictionSGC", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(srestrictionSGC)))  'Restrição para serviços do grupo SGC
            Params.Add(oDB.CreateInParam("@Restrictions", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sRestrictions)))

            Params.Add(oDB.CreateInParam("@RequiredFields", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sRequiredFields)))
            ' This repeats the 500-cent default, so @EstimatedValueInCents is never 0, even for
            ' payments other than "CS" whose amount was not replaced above.
            Params.Add(oDB.CreateInParam("@EstimatedValueInCents", SqlDbType.Int, IIf(sAmountInCents = 0, 500, sAmountInCents)))
            Params.Add(oDB.CreateInParam("@ForceRequest", SqlDbType.Int, sForceRequest))
            Params.Add(oDB.CreateInParam("@MinCarYear", SqlDbType.Int, sMinCarYear))
            Params.Add(oDB.CreateInParam("@MinDriverEvaluation", SqlDbType.Int, sMinDriverEvaluation))

            Params.Add(oDB.CreateInParam("@EstimatedTime", SqlDbType.Int, sEstimatedTime))
            Params.Add(oDB.CreateInParam("@EstimatedDistance", SqlDbType.Int, sEstimatedDistance))

            Params.Add(oDB.CreateInParam("@DataHoraPrevUTC", SqlDbType.DateTime, DTDataHoraPrevUTC))
            Params.Add(oDB.CreateInParam("@DataHoraQTRSolicUTC", SqlDbType.DateTime, DTQTRsolicUTC))


            Params.Add(oDB.CreateInParam("@Prog", SqlDbType.Bit, sProg))

            If sPayment = "CS" Then
                ' Guid.Parse throws on an empty or null identifier, which can only reach this
                ' point under DEBUGMODE. The catch block then returns -2.
                Params.Add(oDB.CreateInParam("@UserCardIDentifier", SqlDbType.UniqueIdentifier, Guid.Parse(sUserCardIDentifier)))


                ' All four gateway fields are added from the one response, whichever gateway
                ' produced it. When pre-authorization is off and a card was requested, the status
                ' is sent as 1 with an empty Pagarme status. Mundipagg adds no gateway fields.
                If SSCard_Pre_Autorizacao Then
                    If erstoneResponse IsNot Nothing Then
                        Params.Add(oDB.CreateInParam("@EStoneOrderKey", SqlDbType.UniqueIdentifier, erstoneResponse.orderKey))
                        Params.Add(oDB.CreateInParam("@EStoneCreditCardTransactionStatus", SqlDbType.Int, CInt(erstoneResponse.status)))

                        'Incluido
                        Params.Add(oDB.CreateInParam("@PagarmeOrderKeyId", SqlDbType.VarChar, erstoneResponse.OrderKeyId))
                        Params.Add(oDB.CreateInParam("@PagarmeOrdeStatus", SqlDbType.VarChar, erstoneResponse.StatusValue))
                    End If
                Else

                    If sSolicitationEstoneUserCard IsNot Nothing Then

                        Params.Add(oDB.CreateInParam("@EStoneCreditCardTransactionStatus", SqlDbType.Int, 1))

                        Params.Add(oDB.CreateInParam("@PagarmeOrdeStatus", SqlDbType.VarChar, ""))

                    End If
                End If


            End If

            Params.Add(oDB.CreateInParam("@AppCompany", SqlDbType.VarChar, sCodCoopSS))

            'Atualizado em 24-10-2019
            If Not String.IsNullOrEmpty(sState) Then
                ' The state is converted through ConvertStateToSmall only when it is present.
                ' Empty or null stays empty.
                sState = oCommon.ConvertStateToSmall(sState)
            End If

            Params.Add(oDB.CreateInParam("@State", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sState)))

            inclusaoOK = False

            ' A missing language defaults to "pt-br".
            Params.Add(oDB.CreateInParam("@LanguageTag", SqlDbType.VarChar, IIf(String.IsNullOrEmpty(sLang), "pt-br", sLang)))
            Params.Add(oDB.CreateInParam("@PaID", SqlDbType.VarChar, PaID))
            Params.Add(oDB.CreateInParam("@FixedPrice", SqlDbType.Bit, sFixedPrice))
            Params.Add(oDB.CreateInParam("@CasoContrato", SqlDbType.VarChar, sCasoContrato))
            Params.Add(oDB.CreateInParam("@Motivo", SqlDbType.VarChar, sMotivo))
            ' The destination list goes as a table-valued parameter. A null sDestinyList throws
            ' here and ends in the catch block.
            Params.Add(oDB.CreateInParam("@CorridaDestino", SqlDbType.Structured, sDestinyList.GetDataTable))

            ' @EstimateValueApp is added only when supplied, so the procedure's own default
            ' applies otherwise.
            If sEstimateValueApp IsNot Nothing Then
                Params.Add(oDB.CreateInParam("@EstimateValueApp", SqlDbType.VarChar, sEstimateValueApp))
            End If

            ' A False return from ExecProcedure means the call itself failed, which gives C=-2.
            ' Otherwise @Ret decides the outcome.
            If oDB.ExecProcedure("usp_SyroLor_POOL_SetDispachRegistration_Insert_Spc", Params, False, DVO.Core.DataAccess.DataAccess.DataAccessStatus.LogFalse) Then
                ' A positive @Ret is the new request's id. For example, @Ret=12345 gives C=1 and
                ' V=12345, with default success texts when @RetMsg is empty. Zero or a negative
                ' value is passed through as C with the procedure's messages, and inclusaoOK stays
                ' False so any card hold is cancelled.
                If Params_Ret_coopnext.Value > 0 Then
                    inclusaoOK = True
                    Response.C = 1
                    If String.IsNullOrEmpty(Params_RetMsg_coopnext.Value) Then
                        Response.D = "Solicitação enviada com sucesso"
                        Response.D1 = "Request sent successfully"
                        Response.D2 = "Solicitud enviada con éxito"
                    Else
                        Response.D = Params_RetMsg_coopnext.Value
                        Response.D1 = Params_RetMsgD1_coopnext.Value
                        Response.D2 = Params_RetMsgD2_coopnext.Value
                    End If
                    Response.V = Params_Ret_coopnext.Value    'Codigo interno da solicitação para gerenciamento
                Else
                    Response.C = Params_Ret_coopnext.Value
                    Response.D = Params_RetMsg_coopnext.Value
                    Response.D1 = Params_RetMsgD1_coopnext.Value
                    Response.D2 = Params_RetMsgD2_coopnext.Value
                End If
            Else
                Response.C = -2
                Response.D = ""
                Response.D1 = ""
                Response.D2 = ""
                Response.V = "Erro na inclusão do despacho"
                GravaLog("getTaxiPost", Response.V)
            End If



        Catch ex As Exception


            ' The exception is logged with the passenger and sCodCoop. Unless the request was
            ' already saved, the caller gets the same error as a failed insert.
            FixErrors.TrataErroAsync("Service", "getTaxiPostGrupo", ex, True, "Passenger: " & sPassenger & " / CodCoop: " & sCodCoop, False, "XX")
            If Not inclusaoOK Then
                Response.C = -2
                Response.D = ""
                Response.D1 = ""
                Response.D2 = ""
                Response.V = "Erro na inclusão do despacho"
            End If

            If sPayment = "E" Then
                ' Sets the voucher's status to "A" when an E-ticket booking throws.
                mudaStatusEticket(sCodCoopSS, sVoucher, "A")
            End If
            ' The exception message is collected in Monta_Descricao as "Erro=message|".
            Monta_Descricao.Append("Erro=" + ex.Message + "|")
        End Try
        ' This block has its own Try, so a failure while cancelling is only logged and the
        ' Response already built is still returned.
        Try
            'CANCELAR transação caso nao tenha gravado
            If Not inclusaoOK AndAlso sPayment = "CS" AndAlso erstoneResponse IsNot Nothing AndAlso SSCard_Pre_Autorizacao AndAlso oEstoneCard.PreAuthorization Then
                ' Runs only when the insert did not succeed (refused, company not found or an
                ' exception), payment is "CS", a gateway response exists, pre-authorization is on
                ' and the card itself has PreAuthorization set. It releases the hold so the card
                ' is not left authorized for a ride that was never recorded. Mundipagg cards have
                ' no branch here because no charge was made for them above.
                Select Case oEstoneCard.PaymentAPIId
                    Case cEstoneCard.PaymentAPIIdEnum.eStone
                        ' For eStone cards, estone was created when the card was validated, so it
                        ' is present whenever the hold came from that gateway.
                        If estone IsNot Nothing Then
                            estone.CancelTransaction(erstoneResponse.orderKey.ToString())
                        End If

                    Case cEstoneCard.PaymentAPIIdEnum.Pagarme
                        ' The Pagarme order is cancelled by its OrderKeyId using the private API
                        ' key stored with the card.
                        CPagarMe.CancelOrder(erstoneResponse.OrderKeyId, oEstoneCard.PagarmePrivateApiKey)
                End Select

            End If
        Catch ex As Exception
            ' Cancel failures are logged under their own label, separate from insert errors, with
            ' the same passenger and CodCoop context.
            FixErrors.TrataErroAsync("Service", "getTaxiPostGrupo - CancelTransaction", ex, True, "Passenger: " & sPassenger & " / CodCoop: " & sCodCoop, False, "XX")
        End Try

        ' On success, refusal or handled exception alike, the Response built so far is returned.
        Return Response
    End Function

#End Region

#End Region

#End Region

End Class
