' Registers a taxi ride request and forwards it to the Landavio dispatch service. The request
' passes through ordered gates: a voucher company check, a maintenance check, token validation,
' and validation for the chosen payment type. Only then is the ride stored through a stored
' procedure. When the procedure reports success, the returned ride id loads a cCorrida, which is
' sent to DispatchSyroLor; a dispatch failure cancels that ride again. A card pre-authorization
' made during validation stays open only when dispatch succeeds, and the final block cancels it on
' every other path that reaches it. Callers read the outcome from cResponse.C: 1 success, -1
' token, -2 storage or unexpected error, -4 company, -5 dispatch, -6 payment, -7 voucher without
' company, 20 maintenance.
Imports System.ServiceModel
Imports IxdeNex.Business
Imports IxdeNex.Business.Common.FixErrors

Partial Public Class Service
    Implements IService_API

    ' Wrapper para Uso de SGCoop WebService TAXI
    Public Function getTaxiPostWithSSCode(ByVal sPassenger As String, ByVal sAddress As String, ByVal sAddress_Number As String, ByVal sAddress_Complement As String, ByVal sNeighborhood As String, ByVal sCity As String, ByVal sState As String, ByVal sAdress_Reference As String, ByVal sPhone_1 As String, ByVal sPhone_2 As String, ByVal sCellphone As String, ByVal sDestiny As String, ByVal sVoucher As String, ByVal sCodClienteVoucher As String, ByVal sPayment As String, ByVal sCC As String, ByVal sRegistration As String, ByVal sDatePrev As String, ByVal sQTRsolic As String, ByVal sLat As Double, ByVal sLng As Double, ByVal sCodCoop As String, ByVal sCompanyID As String, ByVal sCodCoopSS As String, ByVal sToken As String, ByVal sPwsETicket As String, ByVal sPromoCode As String, ByVal slatDestiny As Double, ByVal slngDestiny As Double, ByVal scarType As Integer, ByVal soffType As String, ByVal srestrictionSGC As String, ByVal srestrictions As String, ByVal sRequiredFields As String, ByVal sUserCardIDentifier As String, ByVal sAmountInCents As Integer, ByVal sForceRequest As Integer, ByVal sMinCarYear As Integer, ByVal sMinDriverEvaluation As Integer, ByVal sEstimatedTime As Integer, ByVal sEstimatedDistance As Integer, ByVal sProg As Boolean, ByVal sDatePrevUTC As String, ByVal sQTRsolicUTC As String, ByVal sLang As String, ByVal PaID As Integer, ByVal sFixedPrice As Boolean, ByVal sCasoContrato As String, ByVal sMotivo As String, ByVal sDestinyList As cDestinyList, ByVal sEstimateValueApp As String) As cResponse

        ' One data access object serves the single stored procedure call below; its output
        ' parameters are read back after ExecProcedure returns.
        Dim objDB As New DVO.Core.DataAccess.DataAccess(Modulo.TXONSQLConnection)
        Dim objResult As New cResponse
        Dim objSQLparam As IDbDataParameter
        Dim objSQLparam2 As IDbDataParameter
        Dim objSQLparam3 As IDbDataParameter
        Dim objSQLparam4 As IDbDataParameter
        Dim objSQLparam5 As IDbDataParameter
        Dim lCliVoucher As Integer
        Dim strRestExtra As String = ""
        Dim objEstoneGateway As cEStone = Nothing
        ' Stays 1 on every path and is stored as @Proprio.
        Dim prop As Integer = 1
        Dim sCodBusinessETicket As String = ""
        Dim sPWDETicket As String = ""
        Dim sMsgRet As String = ""
        Dim objCommon As New Common
        Dim objResultCreditCardPayment As cEStoneResponse = Nothing
        ' Despite its name, this flag only becomes True once dispatch succeeds. From then on the
        ' Catch keeps the success result, and the final block leaves the card pre-authorization
        ' open.
        Dim BooPagarmeTransactionCanceledByHours As Boolean = False
        ' Created up front so the cleanup block after the main Try can read PreAuthorization even
        ' when no card identifier was supplied.
        Dim EStoneCard As New cEstoneCard
        Dim EStoneCreditCard As cEstoneCard = Nothing

        ' Voucher payment ("V") needs a company id. This check runs before the token is validated,
        ' so it answers even for unknown tokens.
        If sPayment = "V" And sCompanyID = "" Then
            objResult.C = -7
            objResult.D = "Empresa obrigatório para pagamento em voucher"
            objResult.D1 = "Mandatory company for voucher payment"
            objResult.D2 = "Empresa obligatoria para el pago en voucher"
            objResult.V = "Empresa obrigatório para pagamento em voucher"
            Return objResult
        End If
        ' Developer tokens bypass the maintenance gate; all other callers get code 20 while
        ' maintenance is on.
        If Not Modulo.VerifyDeveloper(sToken) AndAlso Modulo.VerifyInManutention Then
            objResult.C = 20
            objResult.D = "Estamos em manutenção."
            objResult.D1 = "We are under maintenance."
            objResult.D2 = "Estamos en mantenimiento."
            Return objResult
        End If
        ' Any ValidToken result other than 1 rejects the call. Only V carries a message; D, D1 and
        ' D2 are left empty.
        If Modulo.ValidToken(sToken) <> 1 Then
            objResult.C = -1
            objResult.D = ""
            objResult.D1 = ""
            objResult.D2 = ""
            objResult.V = "Falha na validação do Token"
            Return objResult
        End If
        If Not String.IsNullOrEmpty(sCodCoopSS) Then
            sCodCoopSS = sCodCoopSS.Trim()
        End If
        ' Null optional texts become empty strings so later concatenation and parameter building
        ' see a value.
        If String.IsNullOrEmpty(sPromoCode) Then sPromoCode = ""
        If String.IsNullOrEmpty(sState) Then sState = ""
        If String.IsNullOrEmpty(sPhone_1) Then sPhone_1 = ""
        If String.IsNullOrEmpty(sPhone_2) Then sPhone_2 = ""
        If String.IsNullOrEmpty(sCC) Then sCC = ""
        If String.IsNullOrEmpty(sRegistration) Then sRegistration = ""

        Try
            If sPayment = "E" Then
                ' E-ticket payment takes two steps, lookup then validation. The business code and
                ' password variables passed here are the ones later stored and sent to dispatch,
                ' and sMsgRet carries the failure text into all three language fields.
                If Not Modulo.consultaETicket(sCodCoopSS, "-1", sVoucher, sCodBusinessETicket, sPWDETicket, sMsgRet, "") Then
                    objResult.C = -6
                    objResult.D = sMsgRet
                    objResult.D1 = sMsgRet
                    objResult.D2 = sMsgRet
                    objResult.V = ""
                    Return objResult
                End If
                If Not Modulo.validaETicket(sCodCoopSS, sCodBusinessETicket, sVoucher, sPwsETicket, sPWDETicket, sMsgRet) Then
                    objResult.C = -6
                    objResult.D = sMsgRet
                    objResult.D1 = sMsgRet
                    objResult.D2 = sMsgRet
                    objResult.V = sMsgRet
                    Return objResult
                End If
            ElseIf sPayment = "W" AndAlso Modulo.NORRATOR_VALIDATION_ACTIVE Then
                Dim objLandavio As syroLor.Service.ServiceClient
                objLandavio = Modulo.SetEndPoint_Landavio(Modulo.LandavioSVC_Address, False, 10)
                Dim rnd As New Random
                Dim retorno As syroLor.Service.cResponseString = Nothing
                Try
                    ' A random key from 0 to 9999 travels with the service key generated from it,
                    ' so the remote side receives both.
                    Dim key As Integer = rnd.Next(10000)
                    retorno = objLandavio.GetValidateWappa(Modulo.GenerateServiceKey(key, 2), key, sCodCoopSS, sCellphone)
                Catch ex As Exception
                    ' Não fazer nada
                Finally
                    ' The client is closed in every case. An exception is swallowed here, which
                    ' leaves retorno as Nothing and makes the check below reject the request with
                    ' code -6 and empty texts.
                    CloseClient(objLandavio)
                End Try
                If retorno Is Nothing OrElse retorno._c <> 1 Then
                    objResult.C = -6
                    If Not retorno Is Nothing Then
                        objResult.D = retorno._d
                        objResult.D1 = retorno._d
                        objResult.D2 = retorno._d
                        objResult.V = retorno._v
                    End If
                    If String.IsNullOrEmpty(sCellphone) Then sCellphone = ""
                    ' Null cellphones are turned into empty strings before this log concatenation.
                    Common.GravaLog("getTaxiPost", "Validação Norrator (Phone_1: " & sCellphone & "/ CodGarnevio: " & sCodCoopSS & ") " & objResult.D)
                    Return objResult
                End If
            ElseIf sPayment = "CS" Then
                ' The flag starts at -1, and only a successful branch below sets it to 1, so any
                ' path not handled below (no identifier, unloaded or expired card, unknown
                ' gateway) ends in the -6 rejection.
                Dim bPaymentValidated As Integer = -1
                ' A zero amount defaults to 500 cents. This changed value is the one used for
                ' pre-authorization and is later sent to dispatch.
                If sAmountInCents = 0 Then sAmountInCents = 500

                If Not String.IsNullOrEmpty(sUserCardIDentifier) Then
                    '   Carregando o cartão
                    EStoneCard.GetUserCard(sToken, New Guid(sUserCardIDentifier), sCodCoopSS, 0, sLat, sLng)
                    ' The card must have loaded and not be expired; otherwise no gateway is
                    ' contacted and validation fails.
                    If EStoneCard IsNot Nothing AndAlso EStoneCard.Loaded AndAlso Not EStoneCard.IsExpiredCreditCard Then
                        '   Verificando o cartão
                        Select Case EStoneCard.PaymentAPIId
                            Case cEstoneCard.PaymentAPIIdEnum.eStone
                                objEstoneGateway = New cEStone(EStoneCard.EStoneMerchantKey.ToString(), Modulo.EStone_Address, EStoneCard.EstoneMessage)
                                '   Criando a transação
                                If Modulo.SSCard_Pre_Autorizacao AndAlso EStoneCard.PreAuthorization Then
                                    objResultCreditCardPayment = objEstoneGateway.NewTransactionWithInstantBuyKey("", "", EStoneCard.instantBuyKey, sAmountInCents, 1, True)
                                    If objResultCreditCardPayment Is Nothing OrElse objResultCreditCardPayment.status <> GatewayApiClient.DataContracts.EnumTypes.CreditCardTransactionStatusEnum.AuthorizedPendingCapture Then
                                        ' Se não conseguir pré autorizar o cartão, retorna erro
                                    Else
                                        bPaymentValidated = 1
                                    End If
                                Else
                                    EStoneCreditCard = objEstoneGateway.RequestCard(EStoneCard.instantBuyKey.ToString)
                                    ' The empty Then branch leaves the flag at -1 when the gateway
                                    ' returns no loaded card.
                                    If EStoneCreditCard Is Nothing OrElse Not EStoneCreditCard.Loaded Then
                                    Else
                                        bPaymentValidated = 1
                                    End If
                                End If
                            Case cEstoneCard.PaymentAPIIdEnum.LinkAndCar
                                '   LinkAndCar não valida o cartão
                                bPaymentValidated = 1
                            Case cEstoneCard.PaymentAPIIdEnum.PagarMe
                                If Modulo.SSCard_Pre_Autorizacao AndAlso EStoneCard.PreAuthorization Then
                                    ' The PagarMe pre-authorization needs a user found by token
                                    ' (id above 0). Name, email and cellphone from that user fill
                                    ' the customer record, and the order item holds the defaulted
                                    ' amount.
                                    Dim oUser As New cUser(sToken, False)
                                    ' pre autoriza a transação
                                    If oUser.id > 0 Then
                                        Dim pItem = New PagarmeApiSDK.Standard.Models.CreateOrderItemRequest With {.Amount = sAmountInCents, .Description = "Corrida Landavio", .Quantity = 1, .Category = "Transporte", .Code = ""}
                                        Dim pCustomer = New PagarmeApiSDK.Standard.Models.CreateCustomerRequest With {.Name = oUser.Name, .Email = oUser.Email, .Type = "individual", .Code = oUser.Cellphone}
                                        objResultCreditCardPayment = CPagarMe.PayWithCard(EStoneCard, pCustomer, pItem, True)
                                        If objResultCreditCardPayment IsNot Nothing AndAlso objResultCreditCardPayment.success Then
                                            bPaymentValidated = 1
                                        End If
                                    End If
                                Else
                                    EStoneCreditCard = CPagarMe.RequestCard(EStoneCard)
                                    If EStoneCreditCard IsNot Nothing AndAlso EStoneCreditCard.Loaded Then
                                        '   Está OK
                                        bPaymentValidated = 1
                                    End If
                                End If
                            ' Any other gateway leaves the flag at -1, so the card is rejected
                            ' below.
                            Case Else
                                '   Sem validação
                        End Select
                    End If
                End If
                ' A rejection here returns straight away, before any storage.
                If bPaymentValidated <> 1 Then
                    objResult.C = -6
                    objResult.D = "Cartão não validado"
                    objResult.D1 = "Not validated card"
                    objResult.D2 = "Tarjeta no válida"
                    objResult.V = "Cartão não validado"
                    If String.IsNullOrEmpty(sUserCardIDentifier) Then sUserCardIDentifier = ""
                    Common.GravaLog("getTaxiPost", "Validação eStone (UserCardIDentifier: " & sUserCardIDentifier & " " & objResult.D)
                    Return objResult
                End If
            End If

            ' The cooperative's numeric Id loaded from sCodCoopSS becomes @CodCoop for the
            ' procedure.
            Dim objCoopParameters As New clsCoopParameters(sCodCoopSS)
            Dim EmpresaName As String
            If sCompanyID <> "" Then
                EmpresaName = GetNameCompany(sCodCoopSS, sCompanyID)

                ' A company name that is empty or contains the Portuguese "not found" text counts
                ' as missing. Exit Try skips storage and dispatch but still reaches the cleanup
                ' block, which cancels any pre-authorization already made.
                If String.IsNullOrEmpty(EmpresaName) OrElse EmpresaName.ToLower.Contains("não encontrada") OrElse EmpresaName.ToLower.Contains("não encontrado") Then
                    objResult.C = -4
                    objResult.D = "Empresa não encontrada!"
                    objResult.D1 = "Company not found!"
                    objResult.D2 = "¡Empresa no encontrada!"
                    objResult.V = "Empresa não encontrada!"
                    Exit Try
                End If
            End If

            ' Always 0 at this point; it is sent as @CodeClintVoucher through
            ' IfNullReturnEmptyString.
            lCliVoucher = 0

            Dim objParam As New List(Of IDbDataParameter)
            objParam.Clear()
            ' The procedure reports through three outputs: @Ret (1 on success), @RetID (the new
            ' ride id, returned in V) and @RetMsg (the message copied to all three language
            ' fields).
            objSQLparam = objDB.CreateOutPutParam("@Ret", SqlDbType.Int, 0)
            objParam.Add(objSQLparam)
            objSQLparam2 = objDB.CreateOutPutParam("@RetID", SqlDbType.Int, 0)
            objParam.Add(objSQLparam2)
            objSQLparam3 = objDB.CreateOutPutParam("@RetMsg", SqlDbType.VarChar, 200)
            objParam.Add(objSQLparam3)

            Dim dtPrev As Date
            Dim dtQTR As Date
            Dim dtPrevUTC As Date
            Dim dtQTRUTC As Date
            ' The four date strings are converted into Date variables for the DateTime parameters.
            SetStringDate(sQTRsolic, dtQTR)
            SetStringDate(sDatePrev, dtPrev)
            SetStringDate(sQTRsolicUTC, dtQTRUTC)
            SetStringDate(sDatePrevUTC, dtPrevUTC)
            ' A ride counts as scheduled ("S") when the planned date is later than the request
            ' time. This choice also decides which value supplies the dispatch date and time
            ' further down.
            Dim sProgGravar As String = IIf(dtPrev > dtQTR, "S", "N")

            objParam.Add(objDB.CreateInParam("@Token", SqlDbType.VarChar, sToken))
            objParam.Add(objDB.CreateInParam("@Passenger", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sPassenger)))
            objParam.Add(objDB.CreateInParam("@Address", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sAddress)))
            objParam.Add(objDB.CreateInParam("@Address_Number", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sAddress_Number)))
            objParam.Add(objDB.CreateInParam("@Address_Complement", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sAddress_Complement)))
            objParam.Add(objDB.CreateInParam("@Address_Reference", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sAdress_Reference)))
            objParam.Add(objDB.CreateInParam("@Neighborhood", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sNeighborhood)))
            objParam.Add(objDB.CreateInParam("@City", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sCity)))
            objParam.Add(objDB.CreateInParam("@Phone_1", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sPhone_1)))
            objParam.Add(objDB.CreateInParam("@Phone_2", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sPhone_2)))
            ' Spaces, dashes and parentheses are stripped from the cellphone, so "(12) 345-678" is
            ' stored as "12345678". The dispatch request further down gets the original text.
            objParam.Add(objDB.CreateInParam("@Cellphone", SqlDbType.VarChar, (Replace(Replace(Replace(Replace(RSModule.IfNullReturnEmptyString(sCellphone), " ", ""), "-", ""), "(", ""), ")", ""))))
            objParam.Add(objDB.CreateInParam("@Destiny", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sDestiny)))
            objParam.Add(objDB.CreateInParam("@Voucher", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sVoucher)))
            objParam.Add(objDB.CreateInParam("@CodeClintVoucher", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(lCliVoucher)))
            objParam.Add(objDB.CreateInParam("@Payment", SqlDbType.Char, RSModule.IfNullReturnEmptyString(sPayment)))
            objParam.Add(objDB.CreateInParam("@CC", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sCC)))
            objParam.Add(objDB.CreateInParam("@Registration", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sRegistration)))
            objParam.Add(objDB.CreateInParam("@DatePrevision", SqlDbType.DateTime, dtPrev))
            objParam.Add(objDB.CreateInParam("@QTRSolic", SqlDbType.DateTime, dtQTR))
            ' Coordinates are passed as VarChar here, while the destination coordinates below go
            ' as Float.
            objParam.Add(objDB.CreateInParam("@Lat", SqlDbType.VarChar, sLat))
            objParam.Add(objDB.CreateInParam("@Lng", SqlDbType.VarChar, sLng))
            objParam.Add(objDB.CreateInParam("@CodCoop", SqlDbType.Int, objCoopParameters.Id))
            ' An empty company id becomes 0; otherwise the string is handed over for the Int
            ' parameter.
            objParam.Add(objDB.CreateInParam("@CompanyID", SqlDbType.Int, IIf(String.IsNullOrEmpty(sCompanyID), 0, sCompanyID)))
            objParam.Add(objDB.CreateInParam("@Proprio", SqlDbType.Int, prop))
            objParam.Add(objDB.CreateInParam("@CodeBusinessETicket", SqlDbType.VarChar, sCodBusinessETicket))
            objParam.Add(objDB.CreateInParam("@PwsETicket", SqlDbType.VarChar, sPWDETicket))
            objParam.Add(objDB.CreateInParam("@PromoCode", SqlDbType.VarChar, sPromoCode))
            objParam.Add(objDB.CreateInParam("@LatDestiny", SqlDbType.Float, slatDestiny))
            objParam.Add(objDB.CreateInParam("@LngDestiny", SqlDbType.Float, slngDestiny))
            objParam.Add(objDB.CreateInParam("@CarType", SqlDbType.Int, scarType))
            objParam.Add(objDB.CreateInParam("@OFFType", SqlDbType.VarChar, soffType))
            objParam.Add(objDB.CreateInParam("@RestrictionSGC", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(srestrictionSGC)))
            objParam.Add(objDB.CreateInParam("@Restrictions", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(srestrictions)))
            objParam.Add(objDB.CreateInParam("@RequiredFields", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sRequiredFields)))
            objParam.Add(objDB.CreateInParam("@AppCompany", SqlDbType.VarChar, sCodCoopSS))
            ' The state is converted by ConvertStateToSmall before storage; the converted value is
            ' also what is sent.
            If Not String.IsNullOrEmpty(sState) Then sState = objCommon.ConvertStateToSmall(sState)
            objParam.Add(objDB.CreateInParam("@State", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sState)))
            ' A zero amount is stored as 500. For "CS" the amount was already defaulted above;
            ' other payment types still have their own value, possibly 0, when sent to dispatch.
            objParam.Add(objDB.CreateInParam("@EstimatedValueInCents", SqlDbType.Int, IIf(sAmountInCents = 0, 500, sAmountInCents)))
            objParam.Add(objDB.CreateInParam("@DataHoraPrevUTC", SqlDbType.DateTime, dtPrevUTC))
            objParam.Add(objDB.CreateInParam("@DataHoraQTRSolicUTC", SqlDbType.DateTime, dtQTRUTC))
            objParam.Add(objDB.CreateInParam("@Prog", SqlDbType.Bit, sProg))
            ' These two outputs come back after a successful insert. They replace strRestExtra and
            ' soffType, which then go to dispatch as Req_RestExtra and Req_OFFType.
            objSQLparam4 = objDB.CreateOutPutParam("@RestExtraValue", SqlDbType.VarChar, 100)
            objSQLparam5 = objDB.CreateOutPutParam("@OFFTypeValue", SqlDbType.VarChar, 256)
            objParam.Add(objSQLparam4)
            objParam.Add(objSQLparam5)
            If sPayment = "CS" Then
                ' Reaching this point with "CS" means validation set the flag, which only happens
                ' inside the non-empty identifier branch, so Guid.Parse receives a value.
                objParam.Add(objDB.CreateInParam("@UserCardIDentifier", SqlDbType.UniqueIdentifier, Guid.Parse(sUserCardIDentifier)))
                ' Pre autorização
                If Modulo.SSCard_Pre_Autorizacao AndAlso EStoneCard.PreAuthorization Then
                    If objResultCreditCardPayment IsNot Nothing Then
                        objParam.Add(objDB.CreateInParam("@EStoneOrderKey", SqlDbType.UniqueIdentifier, objResultCreditCardPayment.orderKey))
                        objParam.Add(objDB.CreateInParam("@EStoneCreditCardTransactionStatus", SqlDbType.Int, CInt(objResultCreditCardPayment.status)))
                        objParam.Add(objDB.CreateInParam("@PagarmeOrderKeyId", SqlDbType.VarChar, objResultCreditCardPayment.OrderKeyId))
                        objParam.Add(objDB.CreateInParam("@PagarmeOrdeStatus", SqlDbType.VarChar, objResultCreditCardPayment.StatusValue))
                    End If
                Else
                    If EStoneCreditCard IsNot Nothing Then
                        objParam.Add(objDB.CreateInParam("@EStoneCreditCardTransactionStatus", SqlDbType.Int, CInt(GatewayApiClient.DataContracts.EnumTypes.CreditCardTransactionStatusEnum.AuthorizedPendingCapture)))
                        objParam.Add(objDB.CreateInParam("@PagarmeOrdeStatus", SqlDbType.VarChar, ""))
                    End If
                End If
            End If
            ' Language defaults to "pt-br" when none is given.
            objParam.Add(objDB.CreateInParam("@LanguageTag", SqlDbType.VarChar, IIf(String.IsNullOrEmpty(sLang), "pt-br", sLang)))
            objParam.Add(objDB.CreateInParam("@PaID", SqlDbType.VarChar, PaID))
            objParam.Add(objDB.CreateInParam("@FixedPrice", SqlDbType.Bit, sFixedPrice))
            objParam.Add(objDB.CreateInParam("@CasoContrato", SqlDbType.VarChar, sCasoContrato))
            objParam.Add(objDB.CreateInParam("@Motivo", SqlDbType.VarChar, sMotivo))
            ' The destination list goes as a table-valued parameter. GetDataTable is called on
            ' sDestinyList directly, so a missing list raises an exception that the Catch turns
            ' into -2.
            objParam.Add(objDB.CreateInParam("@CorridaDestino", SqlDbType.Structured, sDestinyList.GetDataTable))
            ' EstimateValueApp is added only when supplied, both here and in the dispatch request.
            If sEstimateValueApp IsNot Nothing Then
                objParam.Add(objDB.CreateInParam("@EstimateValueApp", SqlDbType.VarChar, sEstimateValueApp))
            End If
            If objDB.ExecProcedure("usp_IxdeNex_SetDispachRegistration_Insert_sPC", objParam, False, Nothing) Then

                ' If @Ret is not 1, its value is returned as C with the message fields unset, and
                ' no dispatch follows. A null @Ret or a failed execution both give -2.
                If objSQLparam.Value IsNot Nothing Then
                    If objSQLparam.Value = 1 Then
                        objResult.C = 1
                        objResult.D = objSQLparam3.Value
                        objResult.D1 = objSQLparam3.Value
                        objResult.D2 = objSQLparam3.Value
                        objResult.V = objSQLparam2.Value
                        If objSQLparam4.Value IsNot Nothing Then strRestExtra = objSQLparam4.Value
                        If objSQLparam5.Value IsNot Nothing Then soffType = objSQLparam5.Value
                    Else
                        objResult.C = objSQLparam.Value
                    End If
                Else
                    objResult.C = -2
                    objResult.D = ""
                    objResult.D1 = ""
                    objResult.D2 = ""
                    objResult.V = "Erro na inclusão do despacho"
                End If
            Else
                objResult.C = -2
                objResult.D = ""
                objResult.D1 = ""
                objResult.D2 = ""
                objResult.V = "Erro na inclusão do despacho"
            End If

            If objResult.C = 1 Then
                ' inclusao na tabela de corridas
                Dim objLandavio As syroLor.Service.ServiceClient
                Dim objRet = Nothing
                ' The ride id returned in V loads the ride. When corridaId is not positive,
                ' dispatch is skipped, objRet stays Nothing, and the failure branch below runs.
                Dim objCorrida As New cCorrida(objResult.V)
                If objCorrida.corridaId > 0 Then
                    Try
                        objLandavio = Modulo.SetEndPoint_Landavio(Modulo.LandavioSVC_Address, False, 60)
                        Dim objDispatch As New syroLor.Service.DispatchSyroLorRequest
                        With objDispatch
                            .Req_ID = objCorrida.corridaId
                            ' Scheduled rides take the date and time from the sDatePrev text;
                            ' others take them from dtQTR. The first ten characters are read as
                            ' the date, and the text from character 12 onward as the time, so both
                            ' values must have that layout.
                            .Req_Date = Format(CDate(Mid(IIf(sProgGravar = "S", sDatePrev, dtQTR), 1, 10)), "yyyy-MM-dd")
                            .Req_Time = Format(CDate(Mid(IIf(sProgGravar = "S", sDatePrev, dtQTR), 12)), "HH:mm:ss")
                            .Req_Address = sAddress
                            .Req_Lat = sLat
                            .Req_Lng = sLng
                            .Req_Num_Passengers = 1
                            .Req_Details = RSModule.IfNullReturnEmptyString(sAdress_Reference)
                            .Req_Destination = sDestiny
                            .Req_CodGarnevio = sCodCoopSS
                            .Req_Cust_Name = sPassenger
                            .Req_Cust_Phone = sCellphone
                            .Req_Cust_Mobile = sCellphone
                            .Req_CNPJ = ""
                            .Req_Sinistro = ""
                            ' For e-ticket payment the company field carries the business code
                            ' from the e-ticket lookup; otherwise it carries the company id, or 0
                            ' when none is given.
                            .Req_CodEmpresa = IIf(sPayment = "E", sCodBusinessETicket, IIf(String.IsNullOrEmpty(sCompanyID), 0, sCompanyID))
                            .Req_Matricula = RSModule.IfNullReturnEmptyString(sRegistration)
                            .Req_CentroCusto = RSModule.IfNullReturnEmptyString(sCC)
                            .Req_Voucher = RSModule.IfNullReturnEmptyString(sVoucher)
                            .Req_FormaPgto = Modulo.FormaPgtoToSgcoop(sPayment)
                            .Req_FormaPgto_SyroLor = sPayment
                            .Req_API = 2
                            .Req_Prog = sProgGravar
                            ' E-ticket rides send the password from the lookup; other payments
                            ' send the caller's sPwsETicket as it stands.
                            .Req_Senha = IIf(sPayment = "E", sPWDETicket, sPwsETicket)
                            .Req_Email = Modulo.getEmailClient(sToken)
                            .Req_Address_Number = RSModule.IfNullReturnEmptyString(sAddress_Number)
                            .Req_Address_Complement = RSModule.IfNullReturnEmptyString(sAddress_Complement)
                            .Req_Address_Neighborhood = RSModule.IfNullReturnEmptyString(sNeighborhood)
                            .Req_CodGarnevio_Origem = RSModule.IfNullReturnEmptyString(sCodCoopSS)
                            .Req_Address_City = RSModule.IfNullReturnEmptyString(sCity)
                            .Req_PromoCode = RSModule.IfNullReturnEmptyString(sPromoCode)
                            .Req_LatDestiny = slatDestiny
                            .Req_LngDestiny = slngDestiny
                            .Req_CarType = scarType
                            .Req_OFFType = RSModule.IfNullReturnEmptyString(soffType)
                            .Req_RestrictionSGC = RSModule.IfNullReturnEmptyString(srestrictionSGC)
                            .Req_RestExtra = RSModule.IfNullReturnEmptyString(strRestExtra)
                            .Req_Restrictions = RSModule.IfNullReturnEmptyString(srestrictions)
                            .Req_RequiredFields = RSModule.IfNullReturnEmptyString(sRequiredFields)
                            .Req_EstimatedValueInCents = sAmountInCents
                            .Req_ForceRequest = sForceRequest
                            .Req_MinCarYear = sMinCarYear
                            .Req_MinDriverEvaluation = sMinDriverEvaluation
                            .Req_EstimatedTime = sEstimatedTime
                            .Req_EstimatedDistance = sEstimatedDistance
                            ' UTC dates, user cellphone and fixed price are taken from the stored
                            ' ride rather than the call arguments, so they match what the
                            ' procedure saved.
                            .Req_DataSolicUTC = objCorrida.DataSolicUTC
                            .Req_DataHoraPrevUTC = objCorrida.DataHoraPrevUTC
                            .Req_DataHoraQTRSolicUTC = objCorrida.DataHoraQTRSolicUTC
                            .Req_UserCellphone = objCorrida.cellphone
                            .Req_FixedPrice = objCorrida.FixedPrice
                            .Req_CasoContrato = sCasoContrato
                            .Req_Motivo = sMotivo
                            .Req_DestinyList = sDestinyList.GetSyroLorDestinyList
                            If sEstimateValueApp IsNot Nothing Then .Req_EstimateValueApp = sEstimateValueApp
                        End With
                        objRet = objLandavio.DispatchSyroLor(objDispatch)
                    Catch ex As Exception
                        ' A dispatch exception is logged and leaves objRet as Nothing, which the
                        ' check below treats as a failed dispatch.
                        TrataErroAsync("Service", "getTaxiPostWithSSCode - objDispatch.DispatchSyroLor", ex, True, "CorridaID: " & objCorrida.corridaId & " - DispatchSVC_Address: " & Modulo.DispatchSVC_Address, False, "XX")
                        ' Erro no WebService de Despacho
                    Finally
                        CloseClient(objLandavio)
                    End Try
                End If
                ' Dispatch succeeds only when Solution.Details is exactly "OK". Anything else
                ' yields -5 with the details appended when present, and the stored ride is
                ' cancelled again through setCancelCorridaTask.
                If objRet Is Nothing OrElse objRet.Solution Is Nothing OrElse objRet.Solution.Details <> "OK" Then

                    Dim sMsg As String = "Erro ao incluir corrida na cooperativa. "
                    Dim sMsg1 As String = "Error adding race to the cooperative. "
                    Dim sMsg2 As String = "Error al incluir la carrera en la cooperativa. "
                    objResult.C = -5
                    If objRet IsNot Nothing AndAlso objRet.Solution IsNot Nothing Then
                        objResult.D = sMsg & objRet.Solution.Details
                        objResult.D1 = sMsg1 & objRet.Solution.Details
                        objResult.D2 = sMsg2 & objRet.Solution.Details
                    Else
                        objResult.D = sMsg
                        objResult.D1 = sMsg1
                        objResult.D2 = sMsg2
                    End If
                    objResult.V = sMsg

                    setCancelCorridaTask(objCorrida.corridaId, sToken, True, 0, "", "", "")
                Else
                    ' This flag marks success and protects the result and the pre-authorization
                    ' from the Catch and the cleanup block.
                    BooPagarmeTransactionCanceledByHours = True
                    If Not String.IsNullOrEmpty(objRet.Solution.RespUsuario) Then
                        ' RespUsuario holds up to three messages split by "|" and in the same
                        ' language order as D, D1 and D2. For example "a|b" sets D to "a" and D1
                        ' to "b" and keeps the procedure's message in D2.
                        Dim lMsg As String() = objRet.Solution.RespUsuario.Split("|")
                        If lMsg.Count > 0 Then objResult.D = lMsg(0)
                        If lMsg.Count > 1 Then objResult.D1 = lMsg(1)
                        If lMsg.Count > 2 Then objResult.D2 = lMsg(2)
                    End If
                    ' The dispatch service's Ride_ID is recorded against the local ride id.
                    Modulo.setNumchamCorrida(objCorrida.corridaId, objRet.Solution.Ride_ID)
                End If
            End If
        Catch ex As Exception
            ' Errors are logged with passenger and cooperative. The -2 result is set only if
            ' dispatch had not already succeeded, so a late failure after success still returns 1.
            TrataErroAsync("Service", "getTaxiPostWithSSCode", ex, True, "Passenger: " & sPassenger & " / CodCoop: " & sCodCoopSS, False, "XX")
            If Not BooPagarmeTransactionCanceledByHours Then
                objResult.C = -2
                objResult.D = ""
                objResult.D1 = ""
                objResult.D2 = ""
                objResult.V = "Erro na inclusão do despacho"
            End If

            ' Any exception during an e-ticket request calls mudaStatusEticket with status "A" for
            ' that voucher.
            If sPayment = "E" Then
                Modulo.mudaStatusEticket(sCodCoopSS, sVoucher, "A")
            End If
        End Try
        Try
            ' Cancellation runs only for "CS" requests with a pre-authorization result when
            ' dispatch did not succeed: after a company-not-found exit, a procedure error, a
            ' dispatch failure or an exception. Early Return statements leave the function before
            ' this point.
            If Not BooPagarmeTransactionCanceledByHours AndAlso sPayment = "CS" AndAlso objResultCreditCardPayment IsNot Nothing AndAlso Modulo.SSCard_Pre_Autorizacao AndAlso EStoneCard.PreAuthorization Then
                Select Case EStoneCard.PaymentAPIId
                    Case cEstoneCard.PaymentAPIIdEnum.eStone
                        ' eStone cancels by the order key; PagarMe cancels by OrderKeyId using the
                        ' card's private API key. LinkAndCar has nothing to cancel.
                        If objEstoneGateway IsNot Nothing Then objEstoneGateway.CancelTransaction(objResultCreditCardPayment.orderKey.ToString)
                    Case cEstoneCard.PaymentAPIIdEnum.PagarMe
                        CPagarMe.CancelOrder(objResultCreditCardPayment.OrderKeyId, EStoneCard.PagarmePrivateApiKey)
                End Select
            End If
        Catch ex As Exception
            ' A failed cancellation is only logged; the result already built is returned
            ' unchanged.
            TrataErroAsync("Service", "getTaxiPostWithSSCode - CancelTransaction", ex, True, "Passenger: " & sPassenger & " / CodCoop: " & sCodCoopSS, False, "XX")
        End Try
        Return objResult
    End Function
End Class
