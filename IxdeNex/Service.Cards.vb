Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports System.Web
Imports IxdeNex.Business
Imports IxdeNex.Business.Common
Imports IxdeNex.Business.PrineviaCore
Imports GatewayApiClient.DataContracts
Imports PagarmeApiSDK.Standard

Partial Public Class Service
    Implements IService_API
    ''' <summary>
    ''' Charges a corrida by card, records the result on the corrida (and its target corrida) and
    ''' notifies by SMS. It guards against concurrent runs with an in-process ID list plus a
    ''' database lock that is always released in Finally.
    ''' </summary>
    Public Function setCredicardPaymentTask(ByVal sToken As String, ByVal sCorridaID As String, ByVal sUserCardIDentifier As String, ByVal sValue As String, ByVal sForcePayment As Integer, ByVal sLatitude As Double, ByVal sLongitude As Double, ByVal sCPF As String) As cResponse Implements IService_API.setCredicardPaymentTask
        ' C starts at -1 and stays there unless a confirmed-payment path sets it to 1. The text
        ' fields start empty so the check after the branches can tell that no message was set.
        Dim vReturn As New cResponse With {.C = -1, .D = "", .D1 = "", .D2 = ""}
        ' Per-process guard: the first caller for a corrida ID adds it to the list. A second
        ' concurrent caller for the same ID skips all work and gets the default response with C =
        ' -1.
        Dim _LockThread As Boolean = False
        If Not LockCorridaIDList.Contains(sCorridaID) Then
            LockCorridaIDList.Add(sCorridaID)
        Else
            _LockThread = True
        End If
        If Not _LockThread Then
            ' Loads the corrida by ID; a corridaId of 0 or less below means it was not found.
            Dim Corrida As New cCorrida(sCorridaID)
            ' May resolve to the same corrida. The later steps compare IDs so that an identical
            ' target is not locked, paid or unlocked twice.
            Dim vCorridaTarget As cCorrida = GetCorridaTarget(Corrida)
            Dim ok As Boolean = False
            Dim EStoneTransactionAmount As Integer
            ' These three locals start with the corrida's stored values and are overwritten only
            ' when a gateway responds. An already-paid corrida therefore reports its stored
            ' status.
            Dim EstoneOrderKey As String = Corrida.eStoneOrderKey
            Dim eStoneCreditCardTransactionStatus As Integer = Corrida.eStoneCreditCardTransactionStatus
            Dim eStoneUniqueSequentialNumber As Long = Corrida.eStoneUniqueSequentialNumber
            Dim vResponseParcial As cEStoneResponse = Nothing
            ' True only once this call has taken the database lock, so Finally releases only locks
            ' it acquired.
            Dim _Locked As Boolean = False
            Try
                If Corrida.corridaId > 0 Then
                    ' Three ways to authorize: a valid token; a forced payment with no CPF that
                    ' presents the master dispatch token; or a forced payment whose CPF equals the
                    ' corrida's usuarioCPF4. If all fail, the method falls through to the message
                    ' check after the branches.
                    If ValidToken(sToken) = 1 OrElse (sForcePayment = 1 AndAlso String.IsNullOrEmpty(sCPF) AndAlso sToken = Modulo.MasterTokenDispatch) OrElse (sForcePayment = 1 AndAlso Not String.IsNullOrEmpty(sCPF) AndAlso sCPF = Corrida.usuarioCPF4) Then
                        ' A corrida already locked by another process is left alone, and the
                        ' response keeps C = -1.
                        If Not Corrida.locked Then
                            ' Only a result of 0 counts as acquiring the lock; any other value
                            ' leaves _Locked False and skips all payment work.
                            Dim ResultStatus As Integer = Corrida.SetLock()
                            Dim CardType As cEstoneCard.PaymentAPIIdEnum = 0
                            If ResultStatus = 0 Then
                                _Locked = True
                                If vCorridaTarget.corridaId <> Corrida.corridaId Then
                                    vCorridaTarget.SetLock()
                                End If
                                ' Only the "32" and "CS" payment forms are charged. Every other
                                ' form goes to the final Else and is reported as confirmed with no
                                ' charge.
                                If Corrida.formapgto = "32" OrElse Corrida.formapgto = "CS" Then
                                    ' Picks the amount. The client's value is used unless it is
                                    ' zero or negative, the payment is forced, or a CPF is given.
                                    ' In those cases a positive stored price replaces it. For
                                    ' example, sValue "0" with a price of 25.50 charges 25.50.
                                    Dim y As New Business.cStringToDouble(sValue)
                                    If y.Value <= 0 OrElse sForcePayment = 1 OrElse Not String.IsNullOrEmpty(sCPF) Then
                                        If Not String.IsNullOrEmpty(Corrida.price) AndAlso Corrida.price > 0 Then
                                            y = New Business.cStringToDouble(Corrida.price)
                                        End If
                                    End If
                                    ' Falls back to the card stored on the corrida. If neither
                                    ' value is a valid GUID, New Guid below throws, and the Catch
                                    ' block handles it.
                                    If String.IsNullOrEmpty(sUserCardIDentifier) Then
                                        sUserCardIDentifier = Corrida.userCardIDentifier
                                    End If
                                    ' A corrida already paid, or with a captured transaction, is
                                    ' not charged again. The Else branch builds a response from
                                    ' the stored status instead.
                                    If Corrida.paidStatus <> 1 AndAlso Corrida.eStoneCreditCardTransactionStatus <> EnumTypes.CreditCardTransactionStatusEnum.Captured Then
                                        Dim eStoneCard As New cEstoneCard
                                        Dim vEstoneA As New cEStone(Corrida.eStoneMerchantKey, EStone_Address, Corrida.eStoneMessage)
                                        ' The corrida ID is passed only for forced payments;
                                        ' otherwise 0 is passed.
                                        eStoneCard.GetUserCard(sToken, New Guid(sUserCardIDentifier), Corrida.appCompany, IIf(sForcePayment = 1, sCorridaID, 0), sLatitude, sLongitude)
                                        ' Only a loaded, unexpired card is charged; the Else
                                        ' branch sets a specific message for each of the two
                                        ' failures.
                                        If (eStoneCard IsNot Nothing AndAlso eStoneCard.Loaded) AndAlso Not eStoneCard.IsExpiredCreditCard Then
                                            ' The amount passed to the EStone and PagarMe
                                            ' branches. DEBUGMODE replaces it with a fixed 100
                                            ' whatever the corrida's value.
                                            EStoneTransactionAmount = RSModule.GetCentsValue(y.Value)
                                            If DEBUGMODE Then
                                                EStoneTransactionAmount = 100
                                            End If
                                            ' Saved so the history step below can choose the
                                            ' PagarMe-specific save.
                                            CardType = eStoneCard.PaymentAPIId
                                            ' Picks the gateway from the card's PaymentAPIId. Any
                                            ' other value leaves vResponseParcial as Nothing, so
                                            ' ok stays False and no gateway message is set.
                                            Select Case eStoneCard.PaymentAPIId
                                                Case cEstoneCard.PaymentAPIIdEnum.EStone
                                                    ' The EStone branch charges through the card's
                                                    ' stored instantBuyKey rather than raw card data.
                                                    vResponseParcial = vEstoneA.NewTransactionWithInstantBuyKey(Corrida.corridaIDentifier, Corrida.corridaId, eStoneCard.instantBuyKey, EStoneTransactionAmount, 1, False)
                                                ' The TuCompra branch sends the card data and
                                                ' y.Value rather than EStoneTransactionAmount, and
                                                ' runs only when the token resolves to a user with
                                                ' an id above 0.
                                                Case cEstoneCard.PaymentAPIIdEnum.TuCompra
                                                    Dim tCart As New cTuCompra
                                                    Dim vClient As New cUser(sToken)
                                                    If vClient.id > 0 Then
                                                        Dim e = tCart.ConfirmacionTransaccionMedioPago(tCart.GetIdCardTuCompraFromCreditCardBrandStone(eStoneCard.CreditCardBrand), eStoneCard.creditCardNumber, eStoneCard.ExpirationDate.Month, eStoneCard.ExpirationDate.Year, eStoneCard.securityCode, 1, sCorridaID, y.Value, 0, 0, "YOUR_TUCOMPRA_KEY", eStoneCard.EstoneMessage, eStoneCard.CPF, eStoneCard.CreditCardName, vClient.Name, vClient.Address, vClient.Cellphone, vClient.Phone_1, vClient.City, vClient.Country, vClient.Email, "", "", "", "", "", "", "", "", "", "YOUR_TUCOMPRA_USER", "YOUR_TUCOMPRA_PASSWORD", "203.0.113.10", cTuCompra.LlaveDeEncripcion, True)
                                                        vResponseParcial = e
                                                    End If
                                                ' The PagarMe branch builds an order item, phone,
                                                ' billing address and customer from the user record,
                                                ' then charges through CPagarMe.PayWithCard.
                                                Case cEstoneCard.PaymentAPIIdEnum.PagarMe
                                                    Dim vUser = New cUser(sToken, True)
                                                    If vUser.id > 0 Then
                                                        Dim vItem As New PagarmeApiSDK.Standard.Models.CreateOrderItemRequest With {
                                                            .Amount = EStoneTransactionAmount,
                                                            .Description = vEstoneA.SoftDescriptorText,
                                                            .Quantity = 1,
                                                            .Category = "Transporte",
                                                            .Code = sCorridaID
                                                        }
                                                        Dim PhoneParts As New PhoneParts(vUser.Cellphone)
                                                        Dim vPhone As New PagarmeApiSDK.Standard.Models.CreatePhoneRequest With {
                                                            .CountryCode = PhoneParts.CountryCode,
                                                            .AreaCode = PhoneParts.AreaCode,
                                                            .Number = PhoneParts.Number
                                                        }
                                                        Dim CobrarAddress As New PagarmeApiSDK.Standard.Models.CreateAddressRequest With {
                                                            .Country = "BR",
                                                            .State = vUser.UF,
                                                            .City = vUser.City,
                                                            .ZipCode = vUser.PostalCode,
                                                            .Street = vUser.Address,
                                                            .Number = vUser.Number,
                                                            .Neighborhood = vUser.Province
                                                        }
                                                        ' The customer document is sCPF when one is given,
                                                        ' otherwise the card's CPF, reduced by
                                                        ' RSModule.GetOnlyNumbers. The customer code is the
                                                        ' user's full phone number.
                                                        Dim cliente As New PagarmeApiSDK.Standard.Models.CreateCustomerRequest With {
                                                            .Name = vUser.Name,
                                                            .Address = CobrarAddress,
                                                            .Email = vUser.Email,
                                                            .Document = RSModule.GetOnlyNumbers(IIf(String.IsNullOrEmpty(sCPF), eStoneCard.CPF, sCPF)),
                                                            .Type = "individual",
                                                            .Phones = New PagarmeApiSDK.Standard.Models.CreatePhonesRequest With {.MobilePhone = vPhone},
                                                            .Code = PhoneParts.FullNumber
                                                        }
                                                        vResponseParcial = CPagarMe.PayWithCard(eStoneCard, cliente, vItem, False)
                                                    End If
                                            End Select
                                            ' Any gateway reply sets ok. Captured keeps ok with no
                                            ' message. NotAuthorized also keeps ok, so the
                                            ' non-captured status is still written to the corrida
                                            ' below alongside the unauthorized text. Every other
                                            ' status clears ok.
                                            If vResponseParcial IsNot Nothing Then
                                                ok = True
                                                EstoneOrderKey = vResponseParcial.orderKey.ToString()
                                                eStoneCreditCardTransactionStatus = vResponseParcial.status
                                                eStoneUniqueSequentialNumber = vResponseParcial.uniqueSequentialNumber
                                                Select Case vResponseParcial.status
                                                    Case EnumTypes.CreditCardTransactionStatusEnum.Captured
                                                    Case EnumTypes.CreditCardTransactionStatusEnum.NotAuthorized
                                                        vReturn.D = "Pagamento não autorizado."
                                                        vReturn.D1 = "Unauthorized payment."
                                                        vReturn.D2 = "Pago no autorizado."
                                                    Case Else
                                                        ok = False
                                                        vReturn.D = "Ocorreu um erro ao realizar o pagamento. Favor atualizar seus dados de perfil. "
                                                        vReturn.D1 = "There was an error making your payment. Please update your profile details."
                                                        vReturn.D2 = "Se produjo un error al realizar el pago. Por favor actualice los detalles de su perfil."
                                                End Select
                                            End If
                                        Else
                                            If eStoneCard Is Nothing OrElse Not eStoneCard.Loaded Then
                                                vReturn.D = "Cartão não cadastrado."
                                                vReturn.D1 = "Card not registered."
                                                vReturn.D2 = "Tarjeta no registrada."
                                            Else
                                                If eStoneCard.IsExpiredCreditCard Then
                                                    vReturn.D = "Cartão expirado."
                                                    vReturn.D1 = "Card expired."
                                                    vReturn.D2 = "Tarjeta caducada."
                                                End If
                                            End If
                                        End If
                                    Else
                                        ' Already paid or captured: the response is built from the
                                        ' stored status and sequence number, so the recording,
                                        ' history and notice steps below all see it.
                                        ok = True
                                        vResponseParcial = New cEStoneResponse With {.status = eStoneCreditCardTransactionStatus, .uniqueSequentialNumber = eStoneUniqueSequentialNumber}
                                    End If
                                    If ok Then
                                        ' The target corrida is recorded first, but only when it
                                        ' is a different, existing, unpaid corrida and the main
                                        ' corrida's origin is 3.
                                        If vCorridaTarget.paidStatus <> 1 AndAlso Corrida.origin = 3 AndAlso vCorridaTarget.corridaId > 0 AndAlso vCorridaTarget.corridaId <> Corrida.corridaId Then
                                            vCorridaTarget.SetCredicardPayment(sUserCardIDentifier, EstoneOrderKey, eStoneCreditCardTransactionStatus, y.Value, eStoneUniqueSequentialNumber, vResponseParcial.codigoSeguimiento, vResponseParcial.numeroAutorizacion, vResponseParcial.numeroTransaccion, vResponseParcial.tokenTarjeta)
                                        End If
                                        ' Records the payment on the main corrida. Only a return
                                        ' value of 1 sets C = 1, the confirmation texts, and V to
                                        ' the card identifier used.
                                        If Corrida.paidStatus <> 1 Then
                                            Dim r_CorridaPayment = Corrida.SetCredicardPayment(sUserCardIDentifier, EstoneOrderKey, eStoneCreditCardTransactionStatus, y.Value, eStoneUniqueSequentialNumber, vResponseParcial.codigoSeguimiento, vResponseParcial.numeroAutorizacion, vResponseParcial.numeroTransaccion, vResponseParcial.tokenTarjeta)
                                            If (r_CorridaPayment = 1) Then
                                                vReturn.C = 1
                                                vReturn.D = "Pagamento confirmado."
                                                vReturn.D1 = "Payment confirmed."
                                                vReturn.D2 = "Pago confirmado."
                                                vReturn.V = sUserCardIDentifier
                                                ' Forced payments without a CPF send
                                                ' automatic-finalization texts through both message
                                                ' tuples. Any other successful payment sends one
                                                ' tuple, with the second tuple Nothing and the last
                                                ' flag False.
                                                If sForcePayment = 1 AndAlso String.IsNullOrEmpty(sCPF) Then
                                                    ' {0:N2} always shows two decimals with the current
                                                    ' culture's separators; for example, 25.5 appears as
                                                    ' "25.50" or "25,50".
                                                    Dim ES As String = "A corrida " & Corrida.corridaId.ToString() & " (" & Corrida.eStoneMessage & ") de valor R$ " & String.Format("{0:N2}", Corrida.price) & " foi finalizada automaticamente. Na próxima, lembre-se de confirmar o pagamento na presença do Motorista."
                                                    Dim EN As String = "The race  " & Corrida.corridaId.ToString() & " (" & Corrida.eStoneMessage & ") of $ " & String.Format("{0:N2}", Corrida.price) & " was finalized automatically. Next, remember to confirm the payment in the driver's presence."
                                                    Dim ENB As String = "La carrera " & Corrida.corridaId.ToString() & " (" & Corrida.eStoneMessage & ") de valor $ " & String.Format("{0:N2}", Corrida.price) & " fue finalizada automáticamente. En la próxima, recuerde confirmar el pago en presencia del conductor."
                                                    Dim ES_Driver As String = "A corrida " & Corrida.corridaId.ToString() & " (" & Corrida.eStoneMessage & "), de valor R$ " & String.Format("{0:N2}", Corrida.price) & ", foi finalizada automaticamente. Na próxima, lembre-se de solicitar a confirmação da mesma na presença do passageiro."
                                                    Dim EN_Driver As String = "The race  " & Corrida.corridaId.ToString() & " (" & Corrida.eStoneMessage & "), of $ " & String.Format("{0:N2}", Corrida.price) & " was finalized automatically. Next, remember to confirm the payment in the driver's presence."
                                                    Dim ENB_Driver As String = "La carrera " & Corrida.corridaId.ToString() & " (" & Corrida.eStoneMessage & "), de valor $ " & String.Format("{0:N2}", Corrida.price) & " fue finalizada automáticamente. En la próxima, recuerde confirmar el pago en presencia del conductor."
                                                    Modulo.SendSMSToUserAndDriverFromCorrida(Corrida, New Tuple(Of String, String, String)(ES, EN, ENB), New Tuple(Of String, String, String)(ES_Driver, EN_Driver, ENB_Driver), True, True)
                                                Else
                                                    Dim ES_Driver_Parcial_1 As String = "A corrida " & Corrida.corridaId.ToString() & " (" & Corrida.eStoneMessage & ") de valor R$ " & String.Format("{0:N2}", Corrida.price) & " foi finalizada. Pagamento confirmado."
                                                    Dim EN_Driver_Parcial_1 As String = "The race  " & Corrida.corridaId.ToString() & " (" & Corrida.eStoneMessage & ") of $ " & String.Format("{0:N2}", Corrida.price) & " was finalized. Payment confirmed."
                                                    Dim ENB_Driver_Parcial_1 As String = "La carrera " & Corrida.corridaId.ToString() & " (" & Corrida.eStoneMessage & ") de valor $ " & String.Format("{0:N2}", Corrida.price) & " fue finalizada. Pago confirmado."
                                                    Modulo.SendSMSToUserAndDriverFromCorrida(Corrida, New Tuple(Of String, String, String)(ES_Driver_Parcial_1, EN_Driver_Parcial_1, ENB_Driver_Parcial_1), Nothing, True, False)
                                                End If
                                            End If
                                        Else
                                            ' Already paid before this call: confirmation is
                                            ' reported with the stored card identifier, and no SMS
                                            ' is sent.
                                            vReturn.C = 1
                                            vReturn.D = "Pagamento confirmado."
                                            vReturn.D1 = "Payment confirmed."
                                            vReturn.D2 = "Pago confirmado."
                                            vReturn.V = Corrida.userCardIDentifier
                                        End If
                                    End If
                                    ' History is saved only when the gateway or stored response
                                    ' has a description. PagarMe saves the whole response, other
                                    ' gateways save status, sequence number and description. V is
                                    ' then replaced by that description.
                                    If vResponseParcial IsNot Nothing Then
                                        If Not String.IsNullOrEmpty(vResponseParcial.description) Then
                                            Dim vEstoneA = New cEstoneSYROLOR(TXONSQLConnection)
                                            If CardType = cEstoneCard.PaymentAPIIdEnum.PagarMe Then
                                                vEstoneA.SavePagarmeHistory(sCorridaID, vResponseParcial)
                                            Else
                                                vEstoneA.SaveEstoneHistory(sCorridaID, vResponseParcial.status, vResponseParcial.uniqueSequentialNumber, vResponseParcial.description)
                                            End If
                                            vReturn.V = vResponseParcial.description
                                        End If
                                    End If
                                    ' Sends the not-authorized notice whenever the final status is
                                    ' not Captured, except for forced payments without a CPF. This
                                    ' includes NotAuthorized replies and stored non-captured
                                    ' statuses.
                                    If (sForcePayment <> 1 OrElse (sForcePayment = 1 AndAlso Not String.IsNullOrEmpty(sCPF))) AndAlso eStoneCreditCardTransactionStatus <> EnumTypes.CreditCardTransactionStatusEnum.Captured Then
                                        Dim ES_Client_NO_PAY_PARCIAL = "O Pagamento da corrida " & Corrida.corridaId.ToString() & " não foi autorizado."
                                        Dim EN_Client_NO_PAY_PARCIAL = "Race " & Corrida.corridaId.ToString() & " payment was not authorized."
                                        Dim ENB_Client_NO_PAY_PARCIAL = "No se ha autorizado el pago de la carrera " & Corrida.corridaId.ToString() & "."
                                        Dim ES_Diver_NO_PAY_PARCIAL = "O Pagamento da corrida " & Corrida.corridaId.ToString() & " não foi autorizado."
                                        Dim EN_Diver_NO_PAY_PARCIAL = "Race " & Corrida.corridaId.ToString() & " payment was not authorized."
                                        Dim ENB_Diver_NO_PAY_PARCIAL = "No se ha autorizado el pago de la carrera " & Corrida.corridaId.ToString() & "."
                                        Modulo.SendSMSToUserAndDriverFromCorrida(Corrida, New Tuple(Of String, String, String)(ES_Client_NO_PAY_PARCIAL, EN_Client_NO_PAY_PARCIAL, ENB_Client_NO_PAY_PARCIAL), New Tuple(Of String, String, String)(ES_Diver_NO_PAY_PARCIAL, EN_Diver_NO_PAY_PARCIAL, ENB_Diver_NO_PAY_PARCIAL), True, True)
                                    End If
                                Else
                                    ' Non-card payment forms: reported as confirmed without any
                                    ' gateway call.
                                    vReturn.C = 1
                                    vReturn.D = "Pagamento confirmado."
                                    vReturn.D1 = "Payment confirmed."
                                    vReturn.D2 = "Pago confirmado."
                                    vReturn.V = Corrida.userCardIDentifier
                                End If
                            End If
                        End If
                    End If
                End If
                ' Runs after every branch, including failed authorization or locking. A forced
                ' payment with a CPF that ended with no message gets a generic error if the CPF
                ' matched, or an authentication error if it did not.
                If vReturn.C <> 1 AndAlso sForcePayment = 1 AndAlso Not String.IsNullOrEmpty(sCPF) AndAlso String.IsNullOrEmpty(vReturn.D) Then
                    If sCPF = Corrida.usuarioCPF4 Then
                        vReturn.D = "Ocorreu um erro ao confirmar o pagamento."
                        vReturn.D1 = "There was an error verifying payment."
                        vReturn.D2 = "Se ha producido un error al confirmar el pago."
                    Else
                        vReturn.D = "Ocorreu um erro de autenticação ao confirmar o pagamento"
                        vReturn.D1 = "An authentication error occurred while confirming payment."
                        vReturn.D2 = "Se ha producido un error de autenticación al confirmar el pago."
                    End If
                End If
            Catch ex As Exception
                ' Both corrida IDs go into the log. vCorridaTarget is set before Try, so it is
                ' available here. V gets the error text, and C keeps whatever value it had
                ' reached.
                FixErrors.TrataErroAsync("Service", "setCredicardPaymentTask", ex, True, "CorridaID: " & Corrida.corridaId & " / CorridaIDTarget: " & vCorridaTarget.corridaId, False, "XX")
                vReturn.V = "Ocorreu um erro ao confirmar o pagamento"
            Finally
                ' Runs on every exit, exceptions included, and only in the call that added the ID,
                ' so a blocked duplicate never removes the owner's entry.
                LockCorridaIDList.Remove(sCorridaID)
                ' Releases the database locks only when this call took them, and skips the target
                ' when it is the same corrida.
                If _Locked AndAlso Corrida IsNot Nothing Then
                    Corrida.SetUnlock()
                End If
                If _Locked AndAlso vCorridaTarget IsNot Nothing AndAlso vCorridaTarget.corridaId <> Corrida.corridaId Then
                    vCorridaTarget.SetUnlock()
                End If
            End Try
        End If
        Return vReturn
    End Function
    ''' <summary>
    ''' Registers a card for the token's user: it looks up the masked number, tokenizes with the
    ''' card's gateway when needed, stores the card, and maps the final code to localized texts.
    ''' </summary>
    Public Function setCredicardTask(ByVal credicardRequest As cCredicardRequest) As cEStoneResult Implements IService_API.setCredicardTask
        ' code starts at -1. Only -1 lets registration proceed; 401 and 403 jump straight to the
        ' message mapping.
        Dim vReturn As New cEStoneResult With {.code = -1, .message = "", .d = "", .d1 = "", .d2 = ""}
        Try
            Dim vUser As New cUser(credicardRequest.token, True)
            If vUser.id > 0 Then
                ' Brand value 4 is refused with code 403 before any lookup.
                If credicardRequest.creditCardBrand = 4 Then
                    vReturn.code = 403
                End If
                If vReturn.code = -1 Then
                    If DEBUGMODE Then credicardRequest.SetDebugValues()
                    Dim CardBD As New cEstoneSYROLOR(TXONSQLConnection)
                    Dim _cardName As String = vUser.EstoneMessage
                    Dim idpues As Integer = 0
                    ' The area ID is looked up only when both coordinates are non-zero; if either
                    ' is zero, 0 is passed.
                    If credicardRequest.latitude <> 0 AndAlso credicardRequest.longitude <> 0 Then
                        idpues = Poligonos.GetPaIDFromLatLng(credicardRequest.latitude, credicardRequest.longitude, "")
                    End If
                    ' Replaces vReturn with the lookup result, whose code decides what follows:
                    ' only -2 and 4 lead to tokenization, and any other code goes straight to the
                    ' message mapping.
                    vReturn = CardBD.GetCardFromMaskedCreditCardNumber(vUser.id, credicardRequest.GetMaskedCreditCardNumber(False), vUser.CodigoSS, idpues)
                    ' A non-empty soft descriptor from the request overrides the user's default
                    ' card name for EStone tokenization.
                    If Not String.IsNullOrEmpty(credicardRequest.softDescriptorText) Then
                        _cardName = credicardRequest.softDescriptorText
                    End If
                    If vReturn.code = -2 OrElse vReturn.code = 4 Then
                        Dim e As cEStoneResponse = Nothing
                        ' Depends on the lookup having returned an eStoneCard, because its
                        ' PaymentAPIId chooses the gateway.
                        Select Case vReturn.eStoneCard.PaymentAPIId
                            Case cEstoneCard.PaymentAPIIdEnum.EStone
                                e = New cEStone(vUser.EStoneMerchantKey, EStone_Address, _cardName).CreateToken(credicardRequest.City, credicardRequest.Complement, credicardRequest.Country, credicardRequest.District, credicardRequest.Number, credicardRequest.State, credicardRequest.Street, credicardRequest.ZipCode, credicardRequest.creditCardBrand, credicardRequest.creditCardNumber, credicardRequest.expMonth, credicardRequest.expYear, credicardRequest.holderName, vReturn.eStoneCard.PaymentAPIId = cEstoneCard.PaymentAPIIdEnum.EStone)
                            Case cEstoneCard.PaymentAPIIdEnum.PagarMe
                                Dim vEstoneCard As New cEstoneCard
                                ' PagarMe: loads the user's card context with Guid.Empty, overlays
                                ' the request's card data, and creates a gateway token. e is set
                                ' only when a token ID comes back.
                                vEstoneCard.GetUserCard(credicardRequest.token, Guid.Empty, vUser.CodigoSS, 0, credicardRequest.latitude, credicardRequest.longitude)
                                If vEstoneCard.Loaded Then
                                    With vEstoneCard
                                        .CreditCardName = credicardRequest.holderName
                                        .CPF = credicardRequest.cpf
                                        .creditCardNumber = credicardRequest.creditCardNumber
                                        .CreditCardName = credicardRequest.holderName
                                        .ExpirationDate = New DateTime(credicardRequest.expYear, credicardRequest.expMonth, 1)
                                        .securityCode = credicardRequest.securityCode
                                    End With
                                    Dim vToken = CPagarMe.CreateTokenAsync(vEstoneCard)
                                    If vToken IsNot Nothing AndAlso vToken.Id IsNot Nothing Then
                                        e = New cEStoneResponse With {.success = True, .instantBuyKey = Guid.Empty, .CardTokenId = vToken.Id}
                                    End If
                                End If
                        End Select
                        ' TuCompra cards are stored without tokenization. The other gateways need
                        ' a successful response first.
                        If (e IsNot Nothing AndAlso e.success) OrElse vReturn.eStoneCard.PaymentAPIId = cEstoneCard.PaymentAPIIdEnum.TuCompra Then
                            ' instantBuyKey falls back to Guid.Empty when no gateway response
                            ' exists, which is the case for TuCompra.
                            Dim vEstonCardB As New cEstoneCard With {.CreditCardBrand = credicardRequest.creditCardBrand, .ExpirationDate = New DateTime(credicardRequest.expYear, credicardRequest.expMonth, 1), .securityCode = credicardRequest.securityCode, .instantBuyKey = If(e IsNot Nothing, e.instantBuyKey, Guid.Empty), .MaskedCreditCardNumber = credicardRequest.GetMaskedCreditCardNumber(False), .CreditCardName = credicardRequest.holderName, .CPF = credicardRequest.cpf, .creditCardNumber = credicardRequest.creditCardNumber, .Latitude = credicardRequest.latitude, .Longitude = credicardRequest.longitude, .Birthday = credicardRequest.birthday}
                            ' AddCard reuses the identifier from the lookup and again replaces
                            ' vReturn, so its code drives the final mapping.
                            vReturn = CardBD.AddCard(vUser.id, vEstonCardB, vReturn.eStoneCard.UserCardIDentifier, vUser.CodigoSS)
                            If vReturn.success Then
                                vReturn.d = "Cadastro realizado com sucesso."
                                vReturn.d1 = "Successful registration."
                                vReturn.d2 = "Registro realizado con éxito."
                                vReturn.message = "Cadastro realizado com sucesso."
                            Else
                                vReturn.d = "Ocorreu um erro ao realizar o cadastro"
                                vReturn.d1 = "There was an error making the registration"
                                vReturn.d2 = "Se ha producido un error al realizar el registro"
                                vReturn.message = "Ocorreu um erro ao realizar o cadastro"
                            End If
                        ElseIf e IsNot Nothing Then
                            vReturn.code = e.returnCode
                            SetLogInfoTask(New SetLogRequest With {.CodGarnevio = vUser.CodigoSS, .Info = "setCredicardTask => " & e.returnCode, .Token = "<LOG_INFO_TOKEN>"})
                        End If
                    End If
                End If
            Else
                vReturn.code = 401
            End If
            ' The last step sets the texts from the code, overwriting any set above. Codes 1 and 2
            ' recompute the masked number with True. Error codes and code 3 clear eStoneCard so no
            ' card data is returned.
            Select Case vReturn.code
                Case 1
                    vReturn.d = "Cadastro realizado com sucesso."
                    vReturn.d1 = "Successful registration."
                    vReturn.d2 = "Registro realizado con éxito."
                    vReturn.message = "Cadastro realizado com sucesso."
                    vReturn.eStoneCard.MaskedCreditCardNumber = credicardRequest.GetMaskedCreditCardNumber(True)
                Case 2
                    vReturn.d = "Cartão já cadastrado"
                    vReturn.d1 = "Card already registered"
                    vReturn.d2 = "Tarjeta ya registrada"
                    vReturn.message = "Cartão já cadastrado"
                    vReturn.eStoneCard.MaskedCreditCardNumber = credicardRequest.GetMaskedCreditCardNumber(True)
                Case 3
                    vReturn.d = "Cartão bloqueado"
                    vReturn.d1 = "Card locked"
                    vReturn.d2 = "Tarjeta bloqueada"
                    vReturn.eStoneCard = Nothing
                    vReturn.message = "Cartão bloqueado"
                Case 4
                    vReturn.d = "Cartão reativado"
                    vReturn.d1 = "Card reactivated"
                    vReturn.d2 = "Tarjeta reactivada"
                    vReturn.message = "Cartão reativado"
                Case 401
                    vReturn.d = "Token de acesso inválido"
                    vReturn.d1 = "Invalid access token"
                    vReturn.d2 = "Token de acceso no válido"
                    vReturn.eStoneCard = Nothing
                    vReturn.message = "Token de acesso inválido"
                Case 402
                    vReturn.d = "Ocorreu um erro ao validar o cartão"
                    vReturn.d1 = "An error occurred while validating the card"
                    vReturn.d2 = "Se produjo un error al validar la tarjeta"
                    vReturn.eStoneCard = Nothing
                    vReturn.message = "Ocorreu um erro ao validar o cartão"
                Case 403
                    vReturn.d = "Cartão não permitido"
                    vReturn.d1 = "Card not allowed"
                    vReturn.d2 = "Tarjeta no permitida"
                    vReturn.eStoneCard = Nothing
                    vReturn.message = "Cartão não permitido"
                Case Else
                    vReturn.d = "Ocorreu um erro ao realizar o cadastro"
                    vReturn.d1 = "There was an error while registering"
                    vReturn.d2 = "Se produjo un error al realizar el registro"
                    vReturn.eStoneCard = Nothing
                    vReturn.message = "Ocorreu um erro ao realizar o cadastro"
            End Select
        Catch ex As Exception
            ' Any exception keeps the code reached so far but replaces the texts with the generic
            ' registration error.
            FixErrors.TrataErroAsync("Service", "setCredicardTask", ex, True, "", False, "XX")
            vReturn.d = "Ocorreu um erro ao realizar o cadastro"
            vReturn.d1 = "There was an error while registering"
            vReturn.d2 = "Se produjo un error al realizar el registro"
            vReturn.message = "Ocorreu um erro ao realizar o cadastro"
        End Try
        Return vReturn
    End Function

    ''' <summary>
    ''' Removes a stored card of the token's user. Exceptions are swallowed, so a failure returns
    ''' the default -1 response with its preset error texts.
    ''' </summary>
    Public Function setRemoveCredicardTask(ByVal removeCredicardRequest As cRemoveCredicardRequest) As cEStoneResult Implements IService_API.setRemoveCredicardTask
        Dim vReturn As New cEStoneResult With {.code = -1, .message = "Erro ao remover cartão.", .eStoneCard = Nothing, .d = "Erro ao remover cartão.", .d1 = "Error removing card.", .d2 = "Error al quitar la tarjeta."}
        Try
            Dim vUser As New cUser(removeCredicardRequest.token)
            If vUser IsNot Nothing Then
                If vUser.id > 0 Then
                    Dim CardBD As New cEstoneSYROLOR(TXONSQLConnection)
                    vReturn = CardBD.RemoveCard(vUser.id, removeCredicardRequest.userCardIDentifier)
                End If
            End If
        Catch ex As Exception
        End Try
        ' Only -2, 1 and 2 get new texts. Any other code keeps the texts that came back from
        ' RemoveCard, or the defaults when it never ran.
        Select Case vReturn.code
            Case -2 'NO HAY TARJETA
                vReturn.d = "Cartão não cadastrado."
                vReturn.d1 = "Card not registered."
                vReturn.d2 = "Tarjeta no registrada."
                vReturn.message = "Cartão não cadastrado."
            Case 1
                vReturn.d = "Cartão removido com sucesso."
                vReturn.d1 = "Card removed successfully."
                vReturn.d2 = "Tarjeta removida con éxito."
                vReturn.message = "Cartão removido com sucesso."
            Case 2
                vReturn.d = "Cartão já removido."
                vReturn.d1 = "Card already removed."
                vReturn.d2 = "Tarjeta ya removida."
                vReturn.message = "Cartão já removido."
        End Select
        Return vReturn
    End Function

    ''' <summary>
    ''' Replaces the card linked to a corrida. It needs a user id and a corridaId above 0, otherwise
    ''' the default -1 error response is returned unchanged.
    ''' </summary>
    Public Function setChangeCredicardTask(ChangeCredicardRequest As cChangeCredicardRequest) As cEStoneResult Implements IService_API.setChangeCredicardTask
        Dim vReturn As New cEStoneResult With {.code = -1, .message = "Erro ao atualizar o cartão.", .eStoneCard = Nothing, .d = "Erro ao atualizar o cartão.", .d1 = "Error updating card.", .d2 = "Error al actualizar la tarjeta."}
        Try
            Dim vUser As New cUser(ChangeCredicardRequest.token)
            If vUser.id > 0 AndAlso ChangeCredicardRequest.corridaId > 0 Then
                Dim CardBD As New cEstoneSYROLOR(TXONSQLConnection)
                vReturn = CardBD.ChangeCard(vUser.id, ChangeCredicardRequest.corridaId, ChangeCredicardRequest.userCardIDentifier, ChangeCredicardRequest.newUserCardIDentifier)
            End If
        Catch ex As Exception
        End Try
        ' Maps ChangeCard's codes to localized texts. Unlisted codes keep whatever texts
        ' ChangeCard returned, or the defaults if an exception was swallowed.
        Select Case vReturn.code
            Case -2
                vReturn.d = "Cartão não cadastrado."
                vReturn.d1 = "Card not registered."
                vReturn.d2 = "Tarjeta no registrada."
                vReturn.message = "Cartão não cadastrado."
            Case -3
                vReturn.d = "O Cartão não pôde ser atualizado."
                vReturn.d1 = "The card could not be updated."
                vReturn.d2 = "No se pudo actualizar la tarjeta."
                vReturn.message = "O Cartão não pôde ser atualizado."
            Case 1
                vReturn.d = "Cartão atualizado com sucesso."
                vReturn.d1 = "Card updated successfully."
                vReturn.d2 = "Tarjeta actualizada con éxito."
                vReturn.message = "Cartão atualizado com sucesso."
            Case 2
                vReturn.d = "Cartão atualizado."
                vReturn.d1 = "Card updated."
                vReturn.d2 = "Tarjeta actualizada."
                vReturn.message = "Cartão atualizado."
        End Select
        Return vReturn
    End Function

End Class
