Imports System.ServiceModel
Imports System.ServiceModel.Activation
Imports System.ServiceModel.Web
Imports System.Transactions
Imports System.Web
Imports Newtonsoft.Json
Imports System.Web.HttpUtility
Imports DVO.Core.DataAccess
Imports System.Data.SqlClient
Imports System.Net
Imports IxdeNex.Business
Imports PagarmeApiSDKStandard.Standard.Authentication
Imports PagarmeApiSDKStandard.PagarmeApiSdkEnvironment.Standard
Imports PagarmeApiSDKStandard.Standard
Imports PagarmeApiSDKStandard.Models
Imports PagarmeApiSDKStandard.Exceptions
Imports PagarmeApiSDKStandard.Standard.Http.Response
Imports GatewayApiClient.Library
Imports GatewayApiClient.Library.Sdk.Services
Imports GatewayApiClient.Library.Sdk.Models.Responses
Imports Microsoft.Data.SqlClient
Imports System.Security.Cryptography


Partial Public Class Service
    Implements IService_API

#Region "GET"

    ''' <summary>
    ''' Builds the status view of one ride for a client app and reconciles it with the live callback
    ''' from the ride's cooperative. After the session token check, or with no check when forced, it
    ''' loads the ride row through a stored procedure into cView. For the iOS passenger origin with
    ''' a linked target ride, it loads that linked row into current and falls back to cView when the
    ''' link is missing or cancelled. It then attaches the driver's last GPS position and parses the
    ''' '+'-delimited callback. Depending on the callback status it cancels, finalizes, transmits or
    ''' only relabels the ride, and updates prices, coordinates, plate and display text on cView.
    ''' Failures come back as a fresh cCorrida with errorNumber -1, -2 or -3, and unless
    ''' sInternalCall is set the result goes through CleanDataToSendPDA.
    ''' </summary>
    Function getInfoDispatchTask(sCorridaID As String, sToken As String, sVersionAndroid As String, sVersionIOS As String, sMensagemId As String, sForce As Boolean, sInternalCall As Boolean) As cCorrida

        ' One DataAccess, parameter list and row list serve both the main ride lookup and the
        ' linked-ride lookup further down.
        Dim daView As New DataAccess(Modulo.TXONSQLConnection)
        Dim cView As cCorrida = Nothing
        Dim current As cCorrida = Nothing
        Dim lstParam As New List(Of IDbDataParameter)
        Dim lstRows As New List(Of Object)
        ' svApp and APPpda hold the caller's Android and iOS app versions. They stay "0" on forced
        ' calls or when the user's system matches neither case, so the version thresholds below
        ' are then compared against "0".
        Dim svApp As String = "0"
        Dim APPpda As String = "0"
        Dim formaPgto As String = ""
        Try
            ' Or does not short-circuit, so ValidToken runs even when sForce is True. Forced calls
            ' pass regardless of its result, and any result other than 1 on a normal call leads to
            ' the -1 "session expired" result.
            If Modulo.ValidToken(sToken) = 1 Or sForce = True Then

                ' On forced calls the incoming id is mapped to its source ride first, and the
                ' mapped id is used both for the lookup and later for loading messages.
                If sForce Then sCorridaID = cCorrida.GetCorridaIdSource(sCorridaID)

                lstParam.Clear()
                lstParam.Add(daView.CreateInParam("@CorridaID", SqlDbType.Int, sCorridaID))
                lstParam.Add(daView.CreateInParam("@Full", SqlDbType.Char, "1"))
                ' The procedure must return at least 107 positional columns, 0 to 106. False,
                ' Nothing or zero rows all lead to the -2 result with an empty error text.
                If daView.ExecReaderProcedure("usp_IxdeNex_GetInfoCorridaSMS_Select_WithTEL", lstParam, lstRows) AndAlso lstRows IsNot Nothing AndAlso lstRows.Count > 0 Then

                    Dim rowZ As Object
                    ' Each row overwrites cView, so if the procedure returns several rows only the
                    ' last one survives.
                    For Each rowZ In lstRows

                        ' Columns are read strictly by position, so this order and the
                        ' constructor's argument order must follow the procedure's column order. A
                        ' value that cannot convert to the declared type, such as DBNull into an
                        ' Integer, throws and turns the whole call into the -3 result.
                        Dim corridaId As Integer = rowZ(0)
                        Dim origin As String = rowZ(1)
                        Dim APIDestiny As String = rowZ(2)
                        Dim UsuarioID As String = rowZ(3)
                        Dim apptoken As String = rowZ(4)
                        Dim nomecliente As String = rowZ(5)
                        Dim coordenadaPartida As String = rowZ(6)
                        Dim coordenadaDestino As String = rowZ(7)
                        Dim TelCliente As String = rowZ(8)
                        Dim flgStatus As String = rowZ(9)
                        Dim cidade As String = rowZ(10)
                        Dim estado As String = rowZ(11)
                        Dim bairro As String = rowZ(12)
                        Dim referencia As String = rowZ(13)
                        Dim obs As String = rowZ(14)
                        Dim rua As String = rowZ(15)
                        Dim rua2 As String = rowZ(16)
                        Dim rua3 As String = rowZ(17)
                        Dim rua4 As String = rowZ(18)
                        Dim numero As String = rowZ(19)
                        Dim bairro2 As String = rowZ(20)
                        Dim cidade2 As String = rowZ(21)
                        Dim estado2 As String = rowZ(22)
                        Dim bairro3 As String = rowZ(23)
                        Dim cidade3 As String = rowZ(24)
                        Dim estado3 As String = rowZ(25)
                        Dim bairro4 As String = rowZ(26)
                        Dim cidade4 As String = rowZ(27)
                        Dim estado4 As String = rowZ(28)
                        Dim bairro5 As String = rowZ(29)
                        Dim cidade5 As String = rowZ(30)
                        Dim estado5 As String = rowZ(31)
                        Dim des_Rua1 As String = rowZ(32)
                        Dim des_rua2 As String = rowZ(33)
                        Dim des_rua3 As String = rowZ(34)
                        Dim paidStatus As Integer = rowZ(35)
                        Dim corridaIDTarget As Integer = rowZ(36)
                        Dim MetodoPagameto As String = rowZ(37)
                        ' Columns 39 to 68 are never read here, and column 38, the cooperative, is
                        ' read a few lines below out of order.
                        Dim MetodoPagametoJson As String = rowZ(69)
                        Dim IDBandeiraCartao As String = rowZ(70)
                        ' An empty version parameter becomes "0". Both request versions are stored
                        ' in the record whether or not the user lookup below finds a version.
                        Dim verApp As String = IIf(sVersionAndroid = "", 0, sVersionAndroid)
                        Dim verIOSApp As String = IIf(sVersionIOS = "", 0, sVersionIOS)
                        Dim MensagemCorrida As String = rowZ(71)
                        Dim Version_Compatibility_Pda1 As Integer = rowZ(72)
                        Dim CooperativaID As Integer = rowZ(38)
                        Dim flgPrioridade As Integer = rowZ(73)
                        Dim Source As Integer = rowZ(74)
                        Dim CRMID As String = rowZ(75)
                        Dim idClient As Integer = rowZ(76)
                        Dim EnterpriseToken As String = rowZ(77)
                        Dim Enterprise As String = rowZ(78)
                        Dim foodDelivery As Boolean = rowZ(79)
                        Dim category1 As String = rowZ(80)
                        Dim category2 As String = rowZ(81)
                        Dim latD As Double = rowZ(82)
                        Dim lngD As Double = rowZ(83)
                        Dim latEstimatedD As Double = rowZ(84)
                        Dim lngEstimatedD As Double = rowZ(85)
                        ' When the column is Nothing the Guid takes its default value instead of
                        ' failing the conversion; the same pattern applies to the other Guid
                        ' columns.
                        Dim pgtoEnterpriseToken As Guid = If(rowZ(86) Is Nothing, Nothing, rowZ(86))
                        Dim UsuarioEnterpriseToken As Guid = If(rowZ(87) Is Nothing, Nothing, rowZ(87))
                        Dim Recorrente As Integer = rowZ(88)
                        Dim Companhia As String = rowZ(89)
                        Dim PagarmeCustomerID As String = rowZ(90)
                        Dim PagarmeCardID As Guid = If(rowZ(91) Is Nothing, Nothing, rowZ(91))
                        Dim EnterpriseTypeOfHire As Integer = rowZ(92)
                        Dim OldCategory1 As String = rowZ(93)
                        Dim FixedPrice As Boolean = rowZ(94)
                        Dim TagDestination As String = rowZ(95)
                        Dim CategoryLevel1 As String = rowZ(96)
                        Dim CategoryLevel2 As String = rowZ(97)
                        Dim DriveFinishToken As Guid = If(rowZ(98) Is Nothing, Nothing, rowZ(98))


                        ' The constructor takes every value positionally, and columns 99 to 106
                        ' are passed straight through as Object without typed locals.
                        cView = (New cCorrida(corridaId, origin, APIDestiny, UsuarioID, apptoken, nomecliente, coordenadaPartida, coordenadaDestino, TelCliente, flgStatus, cidade, estado, bairro, referencia, obs, rua, rua2, rua3, rua4, numero, bairro2, cidade2, estado2, bairro3, cidade3, estado3, bairro4, cidade4, estado4, bairro5, cidade5, estado5, des_Rua1, des_rua2, des_rua3, paidStatus, corridaIDTarget, MetodoPagameto, MetodoPagametoJson, IDBandeiraCartao, verApp, verIOSApp, MensagemCorrida, Version_Compatibility_Pda1, CooperativaID, flgPrioridade, Source, CRMID, idClient, EnterpriseToken, Enterprise, foodDelivery, category1, category2, latD, lngD, latEstimatedD, lngEstimatedD, pgtoEnterpriseToken, UsuarioEnterpriseToken, Recorrente, Companhia, PagarmeCustomerID, PagarmeCardID, EnterpriseTypeOfHire, OldCategory1, FixedPrice, TagDestination, CategoryLevel1, CategoryLevel2, DriveFinishToken, rowZ(99), rowZ(100), rowZ(101), rowZ(102), rowZ(103), rowZ(104), rowZ(105), rowZ(106)))
                    Next rowZ

                    If cView IsNot Nothing Then

                        ' Forced calls skip the user lookup entirely, leaving both version holders
                        ' at "0" for every threshold check that follows.
                        If Not sForce Then

                            Dim user As cUser = New cUser(sToken, False)
                            If user IsNot Nothing Then
                                ' Only the version matching the user's operating system is filled;
                                ' the other holder stays "0", so only one of each pair of
                                ' thresholds can pass.
                                Select Case user.SistemaOP
                                    Case SistemaOP.Android
                                        svApp = user.APPVersion
                                    Case SistemaOP.IOS
                                        APPpda = user.APPVersion
                                End Select
                            End If

                        End If
                        ' current starts as the same object as cView, so every check on current
                        ' reads the main ride until a linked ride replaces it.
                        current = cView
                        ' Only the codes "CS", "PP" and "E" of this payment-form string affect the
                        ' flow below, through testVersionOK.
                        formaPgto = Modulo.GetFormaPGTOString(cView.formapgto)

                        ' Because current is still cView here, the last test only skips a ride
                        ' whose target id equals its own id. Only the iOS passenger origin follows
                        ' the link at all.
                        If cView.origin = ServicoOrigem.App_TelviVio_Passageiro_IOS AndAlso cView.corridaIDTarget > 0 AndAlso cView.corridaId <> current.corridaIDTarget Then

                            lstParam.Clear()
                            lstParam.Add(daView.CreateInParam("@CorridaID", SqlDbType.Int, cView.corridaIDTarget))
                            lstParam.Add(daView.CreateInParam("@Full", SqlDbType.Char, "1"))
                            ' Same procedure and column layout as the main lookup; each returned
                            ' row replaces current, so again the last row wins.
                            If daView.ExecReaderProcedure("usp_IxdeNex_GetInfoCorridaSMS_Select_WithTEL", lstParam, lstRows) AndAlso lstRows IsNot Nothing AndAlso lstRows.Count > 0 Then

                                Dim rwCurrent As Object
                                For Each rwCurrent In lstRows

                                    Dim corridaId As Integer = rwCurrent(0)
                                    Dim origin As String = rwCurrent(1)
                                    Dim APIDestiny As String = rwCurrent(2)
                                    Dim UsuarioID As String = rwCurrent(3)
                                    Dim apptoken As String = rwCurrent(4)
                                    Dim nomecliente As String = rwCurrent(5)
                                    Dim coordenadaPartida As String = rwCurrent(6)
                                    Dim coordenadaDestino As String = rwCurrent(7)
                                    Dim TelCliente As String = rwCurrent(8)
                                    Dim flgStatus As String = rwCurrent(9)
                                    Dim cidade As String = rwCurrent(10)
                                    Dim estado As String = rwCurrent(11)
                                    Dim bairro As String = rwCurrent(12)
                                    Dim referencia As String = rwCurrent(13)
                                    Dim obs As String = rwCurrent(14)
                                    Dim rua As String = rwCurrent(15)
                                    Dim rua2 As String = rwCurrent(16)
                                    Dim rua3 As String = rwCurrent(17)
                                    Dim rua4 As String = rwCurrent(18)
                                    Dim numero As String = rwCurrent(19)
                                    Dim bairro2 As String = rwCurrent(20)
                                    Dim cidade2 As String = rwCurrent(21)
                                    Dim estado2 As String = rwCurrent(22)
                                    Dim bairro3 As String = rwCurrent(23)
                                    Dim cidade3 As String = rwCurrent(24)
                                    Dim estado3 As String = rwCurrent(25)
                                    Dim bairro4 As String = rwCurrent(26)
                                    Dim cidade4 As String = rwCurrent(27)
                                    Dim estado4 As String = rwCurrent(28)
                                    Dim bairro5 As String = rwCurrent(29)
                                    Dim cidade5 As String = rwCurrent(30)
                                    Dim estado5 As String = rwCurrent(31)
                                    Dim des_Rua1 As String = rwCurrent(32)
                                    Dim des_rua2 As String = rwCurrent(33)
                                    Dim des_rua3 As String = rwCurrent(34)
                                    Dim paidStatus As Integer = rwCurrent(35)
                                    Dim corridaIDTarget As Integer = rwCurrent(36)
                                    Dim MetodoPagameto As String = rwCurrent(37)
                                    Dim MetodoPagametoJson As String = rwCurrent(69)
                                    Dim IDBandeiraCartao As String = rwCurrent(70)
                                    Dim verApp As String = IIf(sVersionAndroid = "", 0, sVersionAndroid)
                                    Dim verIOSApp As String = IIf(sVersionIOS = "", 0, sVersionIOS)
                                    Dim MensagemCorrida As String = rwCurrent(71)
                                    Dim Version_Compatibility_Pda1 As Integer = rwCurrent(72)
                                    Dim CooperativaID As Integer = rwCurrent(38)
                                    Dim flgPrioridade As Integer = rwCurrent(73)
                                    Dim Source As Integer = rwCurrent(74)
                                    Dim CRMID As String = rwCurrent(75)
                                    Dim idClient As Integer = rwCurrent(76)
                                    Dim EnterpriseToken As String = rwCurrent(77)
                                    Dim Enterprise As String = rwCurrent(78)
                                    Dim foodDelivery As Boolean = rwCurrent(79)
                                    Dim category1 As String = rwCurrent(80)
                                    Dim category2 As String = rwCurrent(81)
                                    Dim latD As Double = rwCurrent(82)
                                    Dim lngD As Double = rwCurrent(83)
                                    Dim latEstimatedD As Double = rwCurrent(84)
                                    Dim lngEstimatedD As Double = rwCurrent(85)
                                    Dim pgtoEnterpriseToken As Guid = If(rwCurrent(86) Is Nothing, Nothing, rwCurrent(86))
                                    Dim UsuarioEnterpriseToken As Guid = If(rwCurrent(87) Is Nothing, Nothing, rwCurrent(87))
                                    Dim Recorrente As Integer = rwCurrent(88)
                                    Dim Companhia As String = rwCurrent(89)
                                    Dim PagarmeCustomerID As String = rwCurrent(90)
                                    Dim PagarmeCardID As Guid = If(rwCurrent(91) Is Nothing, Nothing, rwCurrent(91))
                                    Dim EnterpriseTypeOfHire As Integer = rwCurrent(92)
                                    Dim OldCategory1 As String = rwCurrent(93)
                                    Dim FixedPrice As Boolean = rwCurrent(94)
                                    Dim TagDestination As String = rwCurrent(95)
                                    Dim CategoryLevel1 As String = rwCurrent(96)
                                    Dim CategoryLevel2 As String = rwCurrent(97)
                                    Dim DriveFinishToken As Guid = If(rwCurrent(98) Is Nothing, Nothing, rwCurrent(98))


                                    current = (New cCorrida(corridaId, origin, APIDestiny, UsuarioID, apptoken, nomecliente, coordenadaPartida, coordenadaDestino, TelCliente, flgStatus, cidade, estado, bairro, referencia, obs, rua, rua2, rua3, rua4, numero, bairro2, cidade2, estado2, bairro3, cidade3, estado3, bairro4, cidade4, estado4, bairro5, cidade5, estado5, des_Rua1, des_rua2, des_rua3, paidStatus, corridaIDTarget, MetodoPagameto, MetodoPagametoJson, IDBandeiraCartao, verApp, verIOSApp, MensagemCorrida, Version_Compatibility_Pda1, CooperativaID, flgPrioridade, Source, CRMID, idClient, EnterpriseToken, Enterprise, foodDelivery, category1, category2, latD, lngD, latEstimatedD, lngEstimatedD, pgtoEnterpriseToken, UsuarioEnterpriseToken, Recorrente, Companhia, PagarmeCustomerID, PagarmeCardID, EnterpriseTypeOfHire, OldCategory1, FixedPrice, TagDestination, CategoryLevel1, CategoryLevel2, DriveFinishToken, rwCurrent(99), rwCurrent(100), rwCurrent(101), rwCurrent(102), rwCurrent(103), rwCurrent(104), rwCurrent(105), rwCurrent(106)))
                                Next

                                ' A missing or cancelled linked ride falls back to the main ride,
                                ' so the code below can read current without a Nothing check.
                                If current Is Nothing OrElse current.flgStatus = "C" Then
                                    current = cView
                                End If

                            End If

                        End If

                        ' The driver position is fetched only while either record has status T or
                        ' P, compared case-insensitively; in every other status the driver
                        ' coordinates are zeroed instead.
                        If current.flgStatus.ToUpper() = "T" OrElse cView.flgStatus.ToUpper() = "T" OrElse current.flgStatus.ToUpper() = "P" OrElse cView.flgStatus.ToUpper() = "P" Then
                            Dim lastpos As Object = Nothing
                            Dim ServicePoint As syroLor.Service.ServiceClient = Nothing
                            Try
                                ' Any failure creating the client or reading the position is
                                ' swallowed and leaves lastpos Nothing, while Finally still closes
                                ' the client.
                                ServicePoint = Modulo.SetEndPoint_Landavio(Modulo.LandavioSVC_Address, False, 12)
                                lastpos = ServicePoint.GetDriverPosition(cView.MotoristaID)
                            Catch ex As Exception
                            Finally
                                CloseClient(ServicePoint)
                            End Try
                            If lastpos IsNot Nothing Then
                                Dim _Position As New Position(lastpos._lat, lastpos._lng, lastpos._datetime)
                                ' The comparison groups as (Lat = "0") = False, so a latitude of
                                ' exactly "0" is treated as no fix and the earlier coordinates
                                ' stay.
                                If _Position IsNot Nothing AndAlso _Position.Lat = "0" = False Then
                                    cView.latVtr = _Position.Lat
                                    cView.lngVtr = _Position.Lng
                                    cView.dataGPS = _Position.Datetime
                                End If
                            End If
                        Else
                            cView.latVtr = 0
                            cView.lngVtr = 0
                        End If

                        ' Runs with both records after the position update and before the callback
                        ' is read, so it sees the statuses loaded from the database, not the ones
                        ' the callback reports.
                        setDispatchStatuRenewTaskRun(cView, current)
                        Dim sCallBack As String = ""
                        Dim sCallBackArray As String() = Nothing
                        Dim coopCode As String
                        ' Example: current.CooperativaID 7 with OriginCoop 3 uses current.coopSS.
                        ' A CooperativaID of 0, or one equal to OriginCoop, looks the code up from
                        ' cView.OriginCoop. An empty result skips all callback handling below.
                        If current.CooperativaID > 0 AndAlso current.CooperativaID <> current.OriginCoop Then
                            coopCode = current.coopSS
                        Else
                            coopCode = Modulo.findCoopCode(cView.OriginCoop)
                        End If
                        Dim stts As String = ""
                        Dim testVersionOK As Boolean = False
                        ' testVersionOK needs the ride not paid (paidStatus other than 1), cView
                        ' not in Q or C, and one of these: payment "CS", payment "PP", or "E" with
                        ' Android at 5.6.4 or newer or iOS at 1.7.6 or newer. Example: "E" from
                        ' Android 5.6.3 gives False, 5.6.4 gives True.
                        If cView.paidStatus <> 1 Then
                            If formaPgto = "CS" OrElse formaPgto = "PP" OrElse (formaPgto = "E" AndAlso (RSModule.CompareVersions(svApp, "5.6.4") >= 0 OrElse RSModule.CompareVersions(APPpda, "1.7.6") >= 0)) Then
                                If cView.flgStatus <> "Q" AndAlso cView.flgStatus <> "C" Then
                                    testVersionOK = True
                                End If
                            End If
                        End If

                        ' The Android branch reads the callback only in T, P or testVersionOK. The
                        ' iOS branch reads it in any status except Z, unless testVersionOK. Only
                        ' the iOS branch handles "TA", and the two branches guard "Z" differently.
                        If cView.origin = ServicoOrigem.App_TelviVio_Passageiro_Android Then

                            If cView.flgStatus = "T" OrElse cView.flgStatus = "P" OrElse testVersionOK Then

                                If Not String.IsNullOrEmpty(coopCode) Then

                                    ' The callback is a '+'-separated string that needs at least
                                    ' four fields. Field 3 is the status, 4 the price, 10 the full
                                    ' price, 11 the discount with '|' removed, 0 to 2 go to the
                                    ' transmit calls, 1 and 2 are also coordinates, 7 is the plate
                                    ' and 8 the time text.
                                    sCallBack = GetCallback(coopCode, cView.corridaId, cView.origin)
                                    If Not String.IsNullOrEmpty(sCallBack) AndAlso sCallBack.Split("+").Length >= 4 Then

                                        sCallBackArray = sCallBack.Split("+")
                                        stts = sCallBackArray(3)
                                        Dim boolVi As Boolean = False
                                        ' boolVi is True when the callback price differs from
                                        ' cView.price. With more than eleven fields, full price
                                        ' and discount are compared too. Example: five fields
                                        ' means only the price is compared; twelve fields means a
                                        ' different discount alone also sets boolVi.
                                        If sCallBackArray.Length > 4 Then boolVi = Not (cView.price = cCorrida.FormatPrice(sCallBackArray(4)) AndAlso (sCallBackArray.Length <= 11 OrElse (cView.priceFull = cCorrida.FormatPrice(sCallBackArray(10)) AndAlso cView.discount = cCorrida.FormatPrice(sCallBackArray(11).Replace("|", "")))))
                                        ' When prices changed they are copied onto cView before
                                        ' the status switch, so finalization below uses the
                                        ' callback's values.
                                        If boolVi Then

                                            cView.price = cCorrida.FormatPrice(sCallBackArray(4))
                                            If sCallBackArray.Length > 11 Then
                                                cView.priceFull = cCorrida.FormatPrice(sCallBackArray(10))
                                                cView.discount = cCorrida.FormatPrice(sCallBackArray(11).Replace("|", ""))
                                            End If

                                        End If

                                        Select Case stts

                                            Case "C"

                                                ' The cancel call is skipped only when both records
                                                ' are already C. If only the linked ride is C,
                                                ' current fell back to cView above, so the check
                                                ' reduces to cView alone.
                                                If current.flgStatus = "C" AndAlso cView.flgStatus = "C" Then
                                                    Exit Select
                                                End If

                                                ' The callback status, C or Q, is passed through so
                                                ' the internal cancel can record which kind it was.
                                                setCancelCorridaInternal(cView.corridaId, sToken, stts, coopCode)

                                            Case "Q"

                                                If current.flgStatus = "Q" AndAlso cView.flgStatus = "Q" Then
                                                    Exit Select
                                                End If

                                                setCancelCorridaInternal(cView.corridaId, sToken, stts, coopCode)

                                            Case "Z"

                                                ' Unlike the iOS branch, Android skips finalization
                                                ' whenever cView alone is already Z, whatever the
                                                ' linked ride's status.
                                                If cView.flgStatus = "Z" Then Exit Select
                                                setFinallyDispatchTask(cView.corridaId, sToken, cView.price, cView.priceFull, cView.discount, cView.language)


                                            Case "ZP"

                                                ' Finalizes when the ride is neither Z nor paid. It
                                                ' also finalizes again when the price changed while
                                                ' payment is only pre-authorized, so the final
                                                ' amount follows the callback price.
                                                If (cView.flgStatus <> "Z" AndAlso cView.paidStatus <> 1) OrElse (boolVi AndAlso cView.paidStatus = ServicoPaidStatus.Pre_autorizacao) Then

                                                    setFinallyDispatchTask(cView.corridaId, sToken, cView.price, cView.priceFull, cView.discount, cView.language)

                                                End If

                                                ' The callback status replaces cView's status
                                                ' whether or not finalization ran, so the caller
                                                ' sees ZP.
                                                cView.flgStatus = stts

                                            Case "ZR"

                                                ' ZR only relabels the returned record; no service
                                                ' call is made.
                                                cView.flgStatus = stts

                                        End Select

                                    End If

                                End If

                            End If

                        ElseIf cView.origin = ServicoOrigem.App_TelviVio_Passageiro_IOS Then

                            If cView.flgStatus <> "Z" OrElse testVersionOK Then

                                If Not String.IsNullOrEmpty(coopCode) Then

                                    sCallBack = GetCallback(coopCode, cView.corridaId, cView.origin)
                                    If Not String.IsNullOrEmpty(sCallBack) AndAlso sCallBack.Split("+").Length >= 4 Then

                                        sCallBackArray = sCallBack.Split("+")
                                        stts = sCallBackArray(3)
                                        Dim boolVi As Boolean = False
                                        If sCallBackArray.Length > 4 Then boolVi = Not (cView.price = cCorrida.FormatPrice(sCallBackArray(4)) AndAlso (sCallBackArray.Length <= 11 OrElse (cView.priceFull = cCorrida.FormatPrice(sCallBackArray(10)) AndAlso cView.discount = cCorrida.FormatPrice(sCallBackArray(11).Replace("|", "")))))

                                        If boolVi Then
                                            cView.price = cCorrida.FormatPrice(sCallBackArray(4))
                                            If sCallBackArray.Length > 11 Then
                                                cView.priceFull = cCorrida.FormatPrice(sCallBackArray(10))
                                                cView.discount = cCorrida.FormatPrice(sCallBackArray(11).Replace("|", ""))
                                            End If
                                        End If

                                        Select Case stts

                                            Case "C"

                                                If current.flgStatus = "C" AndAlso cView.flgStatus = "C" Then
                                                    Exit Select
                                                End If

                                                setCancelCorridaInternal(cView.corridaId, sToken, stts, coopCode)

                                            Case "Q"

                                                If current.flgStatus = "Q" AndAlso cView.flgStatus = "Q" Then
                                                    Exit Select
                                                End If

                                                setCancelCorridaInternal(cView.corridaId, sToken, stts, coopCode)

                                            Case "TA"

                                                ' An iOS ride already in T is not transmitted again.
                                                If cView.flgStatus = "T" Then Exit Select

                                                ' A ride handed to another cooperative is
                                                ' transmitted through its linked ride. Otherwise the
                                                ' callback's fields 0 to 2 are sent for cView with
                                                ' the flag False.
                                                If current.CooperativaID <> current.OriginCoop Then
                                                    Modulo.setTransmitDispatchWithSource(cView.corridaId, current.corridaId)
                                                Else
                                                    Modulo.setTransmitDispatch(cView.corridaId, cView.CooperativaID, sCallBackArray(0), sCallBackArray(1), sCallBackArray(2), False)
                                                End If

                                            Case "Z"


                                                ' Finalization is skipped only when both records are
                                                ' Z, so a Z main ride with a non-Z linked ride is
                                                ' finalized again.
                                                If current.flgStatus = "Z" AndAlso cView.flgStatus = "Z" Then
                                                    Exit Select
                                                End If

                                                setFinallyDispatchTask(cView.corridaId, sToken, cView.price, cView.priceFull, cView.discount, cView.language)

                                            Case "ZP"

                                                ' Same rule as the Android ZP case: finalize when
                                                ' neither Z nor paid, or when the price changed
                                                ' under pre-authorization.
                                                If (cView.flgStatus <> "Z" AndAlso cView.paidStatus <> 1) OrElse (boolVi AndAlso cView.paidStatus = ServicoPaidStatus.Pre_autorizacao) Then
                                                    setFinallyDispatchTask(cView.corridaId, sToken, cView.price, cView.priceFull, cView.discount, cView.language)
                                                End If
                                                cView.flgStatus = stts

                                            Case "ZR"

                                                cView.flgStatus = stts

                                        End Select

                                    End If

                                End If

                            End If

                        End If

                        ' stts is non-empty only when a callback was parsed. "P" has no case in
                        ' the switches above and is handled only here, together with "TA".
                        If stts = "TA" OrElse stts = "P" Then
                            If sCallBackArray IsNot Nothing Then
                                Dim titulo As String = cView.titulo
                                ' For a ride handed to another cooperative, the linked ride's
                                ' title is the one compared against the callback.
                                If current.CooperativaID <> current.OriginCoop Then titulo = current.titulo
                                ' Re-sends the transmit with the flag True when the callback names
                                ' a title other than the stored one. Empty values on either side
                                ' never trigger it.
                                If Not String.IsNullOrEmpty(sCallBackArray(0)) AndAlso Not sCallBackArray(0) = titulo AndAlso Not String.IsNullOrEmpty(titulo) Then
                                    Modulo.setTransmitDispatch(cView.corridaId, Modulo.findIDCoop(cView.coopSS), sCallBackArray(0), sCallBackArray(1), sCallBackArray(2), True)
                                End If
                                Try
                                    ' A latitude field whose part before the first comma is "0"
                                    ' keeps the earlier coordinates. Otherwise fields 1 and 2
                                    ' overwrite the GPS position fetched above.
                                    If sCallBackArray(1).Split(",")(0) <> "0" Then
                                        cView.latVtr = sCallBackArray(1)
                                        cView.lngVtr = sCallBackArray(2)
                                    End If
                                Catch ex As Exception
                                    cView.latVtr = sCallBackArray(1)
                                    cView.lngVtr = sCallBackArray(2)
                                End Try
                                ' For cooperative codes "PY" and "RX" the time text is fixed,
                                ' chosen by cView.prog and by whether the language contains "es"
                                ' or "en", with Portuguese as the default. Other cooperatives use
                                ' callback field 8, or empty text when the callback has nine
                                ' fields or fewer.
                                If coopCode.ToUpper() = "PY" OrElse coopCode.ToUpper() = "RX" Then
                                    If cView.prog = "N" Then
                                        Select Case True
                                            Case cView.language.Contains("es")
                                                cView.time = "TelviVio llegando ..."
                                            Case cView.language.Contains("en")
                                                cView.time = "TelviVio coming ..."
                                            Case Else
                                                cView.time = "TelviVio chegando..."
                                        End Select
                                    Else
                                        Select Case True
                                            Case cView.language.Contains("es")
                                                cView.time = "TelviVio en el horario"
                                            Case cView.language.Contains("en")
                                                cView.time = "TelviVio on time"
                                            Case Else
                                                cView.time = "TelviVio no horário"
                                        End Select
                                    End If
                                Else
                                    cView.time = If(sCallBackArray.Length > 8, sCallBackArray(8), "")
                                End If
                                ' The GPS time is set to the server's current time, replacing any
                                ' time taken from the position service.
                                cView.dataGPS = Now
                                ' Field 7 is read without a length check, so a callback with fewer
                                ' than eight fields reaching this line ends in the -3 result.
                                cView.placa = sCallBackArray(7)
                            End If

                        End If

                        ' A cancelled ride with numCham 0 gets placeholder texts so no field is
                        ' empty, and all three prices are formatted as zero with two decimals
                        ' under the current culture.
                        If cView.flgStatus = "C" AndAlso cView.numCham = 0 Then
                            With cView
                                If String.IsNullOrEmpty(.titulo) Then .titulo = "0"
                                If String.IsNullOrEmpty(.driversName) Then .driversName = " "
                                If String.IsNullOrEmpty(.placa) Then .placa = " "
                                If String.IsNullOrEmpty(.coopName) Then .coopName = " "
                                If String.IsNullOrEmpty(.destiny) Then .destiny = " "
                                .price = String.Format("{0:N2}", 0)
                                .priceFull = String.Format("{0:N2}", 0)
                                .discount = String.Format("{0:N2}", 0)
                            End With

                        Else

                            ' Z or C rides with numCham above 0 that are not yet evaluated become
                            ' "ZA", but only for Android 5.3.6 or newer or iOS 1.7.2 or newer.
                            ' Forced calls never qualify because both versions stay "0".
                            If (cView.flgStatus = "Z" OrElse cView.flgStatus = "C") AndAlso cView.numCham > 0 AndAlso Not cView.evaluated Then
                                If RSModule.CompareVersions(svApp, "5.3.6") >= 0 OrElse RSModule.CompareVersions(APPpda, "1.7.2") >= 0 Then
                                    cView.flgStatus = "ZA"
                                End If
                            End If

                            ' Status P replaces any time text set earlier with an in-progress
                            ' message in the ride's language.
                            If cView.flgStatus = "P" Then
                                Select Case True
                                    Case cView.language.Contains("es")
                                        cView.time = "Carrera en proceso"
                                    Case cView.language.Contains("en")
                                        cView.time = "Race in progress"
                                    Case Else
                                        cView.time = "Corrida em andamento"
                                End Select
                            End If
                        End If

                        ' Messages load only for a numeric message id and an assigned driver. They
                        ' are loaded using the displayed ride's id together with the requested or
                        ' source-mapped id.
                        If Not String.IsNullOrEmpty(sMensagemId) AndAlso IsNumeric(sMensagemId) AndAlso cView.MotoristaID > 0 Then
                            cView.corridaMensagemList.LoadInfo(current.corridaId, sCorridaID, sMensagemId)
                        End If

                        ' Fixed-price rides show the estimate instead of any callback price.
                        ' Example: 2350 cents becomes 23.50 in both price and full price. This
                        ' runs after any finalization above, which already used the other values.
                        If cView.FixedPrice AndAlso cView.EstimatedValueInCents > 0 Then
                            cView.price = String.Format("{0:N2}", cView.EstimatedValueInCents / 100)
                            cView.priceFull = cView.price
                        End If

                    End If

                Else

                    ' Reached when the procedure fails or returns no rows.
                    cView = New cCorrida
                    cView.erro = ""
                    cView.errorNumber = -2

                End If

            Else
                ' Reached only for a normal call with an invalid token; forced calls never get
                ' here.
                cView = New cCorrida
                cView.erro = "Sessão expirou"
                cView.errorNumber = -1

            End If

        Catch ex As Exception
            ' Any exception in the lookups, the callback handling or the service calls replaces
            ' the partly built record. Cancel, finalize or transmit calls already made before the
            ' failure are not undone here.
            cView = New cCorrida
            cView.erro = "Serviço do site OFFLine"
            cView.errorNumber = -3
        End Try

        ' Only external callers get the trimmed data; internal callers receive the full record,
        ' and error records are trimmed as well.
        If Not sInternalCall Then cView.CleanDataToSendPDA()
        Return cView

    End Function

#End Region

End Class
