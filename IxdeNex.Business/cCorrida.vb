' Holds one ride record, mostly as display-ready strings. The record is filled in one of two ways:
' the long constructor takes values that were already fetched, and mount_corrida reads rows from a
' stored procedure. Both paths work out the same derived state: the prog flag from the gap between
' request and forecast, a status-dependent arrival text in time, coopName chosen from the pool
' name, and prices formatted with two decimals. The other methods act on the loaded corridaId and
' MotoristaID. They run stored procedures for renewal, payment, locking and cancelling, ask a
' remote service for a callback, and patch position, plate and time text from a coop message
' array. Most failures are logged or swallowed and come back as -1, 0, "" or Nothing instead of
' being thrown.
Imports IxdeNex.Business.Common

Public Class cCorrida

#Region "Propriedades"
    Public Property corridaId As Integer
    Public Property businessName As String
    Public Property originalCoopName As String
    Public Property coopName As String
    Public Property driversName As String
    Public Property passenger As String
    Public Property address As String
    Public Property addressNumber As String
    Public Property addressComplement As String
    Public Property neighborhood As String
    Public Property city As String
    Public Property lng As String
    Public Property lat As String
    Public Property reference As String
    Public Property phone_1 As String
    Public Property phone_2 As String
    Public Property cellphone As String
    Public Property userName As String
    Public Property destiny As String
    Public Property voucher As String
    Public Property payment As String
    Public Property cc As String
    Public Property registration As String
    Public Property flgStatus As String
    ''' <summary>
    ''' Kept as text and parsed with CDate whenever a minute difference is needed, so it must hold a
    ''' date string the current culture can parse.
    ''' </summary>
    Public Property previsionDate As String
    Public Property solicityDate As String
    Public Property titulo As String
    Public Property pA As String
    ''' <summary>
    ''' Holds the arrival text shown to the user, such as "12 min", "-" or a status sentence, not a
    ''' clock time.
    ''' </summary>
    Public Property time As String
    ''' <summary>
    ''' Result message paired with errorNumber. Both are set by the constructor and by
    ''' mount_corrida.
    ''' </summary>
    Public Property erro As String
    ''' <summary>
    ''' mount_corrida sets 1 when a row was read, -2 when none came back, -3 when the procedure call
    ''' failed, and Err.Number on an exception. The constructor sets 1 only if it reached the end
    ''' without throwing, so it stays 0 otherwise.
    ''' </summary>
    Public Property errorNumber As Integer
    Public Property dataGPS As String
    Public Property lngVtr As String
    Public Property latVtr As String
    Public Property placa As String
    Public Property numCham As String
    Public Property coopPhone As String
    Public Property state As String
    Public Property origin As Integer
    Public Property coopSS As String
    ''' <summary>
    ''' Read by coopSSTarget when the ride's cooperative is the same as its origin cooperative.
    ''' </summary>
    Public Property coopSSOrigin As String

    Public Property m_phone_1 As String
    Public Property m_phone_2 As String
    ''' <summary>
    ''' "S" when the forecast is more than 20 minutes after the request, otherwise "N". Both loading
    ''' paths compute it, and the time texts depend on it.
    ''' </summary>
    Public Property prog As String
    ''' <summary>
    ''' When not empty, it replaces the original cooperative name as coopName.
    ''' </summary>
    Public Property cooperativaPool As String
    ''' <summary>
    ''' Compared with corridaIDSource in IsSameCorridaID, and sent to the cancel procedure for
    ''' origin 3 when the two differ.
    ''' </summary>
    Public Property corridaIDTarget As Integer
    Public Property corridaIDSource As Integer
    Public Property MotoristaID As Integer
    Public Property CooperativaID As Integer
    Public Property OriginOS As Integer
    Public Property OriginCoop As Integer
    ''' <summary>
    ''' In mount_corrida a non-empty value here replaces titulo. The constructor only stores it.
    ''' </summary>
    Public Property tituloPool As String
    Public Property driverProfile As String = ""
    Public Property paidStatus As Integer
    ''' <summary>
    ''' Stored already formatted with "{0:N2}" so that SetPriceChange can compare prices as text.
    ''' </summary>
    Public Property price As String = ""
    Public Property authentication As String = ""
    Public Property promoCode As String = ""
    Public Property evaluated As Boolean = False

#End Region

    ''' <summary>
    ''' The setter passes every value through GetFormaPGTOString, so reading the property back can
    ''' return something different from what was assigned.
    ''' </summary>
    Public Property formapgto As String
        Get
            Return _formapgto
        End Get
        Set(value As String)
            _formapgto = GetFormaPGTOString(value)
        End Set
    End Property
    Dim _formapgto As String

    Public Property grupoCod As String = ""
    Public Property priceFull As String = ""
    Public Property discount As String = ""
    ''' <summary>
    ''' Stays "-1" until one of the loading paths writes a formatted average.
    ''' </summary>
    Public Property avaliacaoMedia As String = "-1"
    Public Property userCardIDentifier As String
    Public Property eStoneOrderKey As String
    Public Property eStoneUniqueSequentialNumber As Long

    Public Property eStoneCreditCardTransactionStatus As GatewayApiClient.DataContracts.EnumTypes.CreditCardTransactionStatusEnum
    Public Property corridaMensagemList As New cCorridaMensagemList
    ''' <summary>
    ''' Filled by LoadInfo in the constructor only when a driver id above zero is given.
    ''' </summary>
    Public Property carInfo As New cCarInfo
    Private Property user As New cUser
    Public Property eStoneMessage As String
    Public Property eStoneMerchantKey As String
    Public Property usuarioId As Integer
    Public Property appCompany As String
    Public Property locked As Boolean
    Public Property usuarioCPF As String = ""
    Public Property latDestiny As String
    Public Property lngDestiny As String
    Public Property corridaIDentifier As String
    ''' <summary>
    ''' UpdateDataFromCoop checks for "es" first, then "en", and uses Portuguese texts for anything
    ''' else, including the default "pt-br".
    ''' </summary>
    Public Property language As String = "pt-br"
    Public Property FixedPrice As Boolean = False
    ''' <summary>
    ''' Picks the upper-cased code of the destination side. Example: CooperativaID 5 and OriginCoop
    ''' 5 count as the same, so coopSSOrigin is used. With CooperativaID 5 and OriginCoop 7, coopSS
    ''' is used. A Nothing source gives Nothing, which GetCallback treats as empty.
    ''' </summary>
    Public ReadOnly Property coopSSTarget As String
        Get
            Dim result As String
            If (Not IsSameOriginAndDestiny()) Then
                result = If(coopSS IsNot Nothing, coopSS.ToUpper(), Nothing)
            Else
                result = If(coopSSOrigin IsNot Nothing, coopSSOrigin.ToUpper(), Nothing)
            End If
            Return result
        End Get

    End Property
    ''' <summary>
    ''' Written only by SetPriceChange, and tells the caller whether that call replaced the stored
    ''' prices.
    ''' </summary>
    Public Property PriceChanged As Boolean
    Public Property codigoSS As String = ""
    Public Property Motivo As String = ""
    Public Property CasoContrato As String = ""
    ''' <summary>
    ''' The three UTC dates are filled only by mount_corrida. The long constructor leaves them at
    ''' their default.
    ''' </summary>
    Public Property DataSolicUTC As DateTime
    Public Property DataHoraPrevUTC As DateTime
    Public Property DataHoraQTRSolicUTC As DateTime

#Region "Funções"
    ''' <summary>
    ''' Returns the first four characters only when the CPF text is non-empty, numeric and at least
    ''' four long. Example: "12345678901" gives "1234", while "12a45" or "123" give "".
    ''' </summary>
    Public ReadOnly Property usuarioCPF4 As String
        Get
            If Not String.IsNullOrEmpty(Me.usuarioCPF) _
                AndAlso IsNumeric(Me.usuarioCPF) _
                AndAlso Me.usuarioCPF.Length >= 4 _
                Then Return Me.usuarioCPF.Substring(0, 4)
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' When FixedPrice is set and this is above zero, mount_corrida uses it instead of the read
    ''' price. Example: 2550 becomes 25.5, shown as "25,50" or "25.50" depending on the current
    ''' culture.
    ''' </summary>
    Public Property EstimatedValueInCents As Integer
    Public Property LinkSmsFollowDriver As Integer

    ''' <summary>
    ''' Leaves every field at its default. flgStatus stays Nothing, so the status checks would throw
    ''' until it is set.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Copies the given values, then derives prog, the final status, time, coopName and the
    ''' formatted prices. The whole body sits in one Try, so an exception keeps the fields set so
    ''' far, leaves errorNumber at 0, and is logged instead of thrown.
    ''' </summary>
    Public Sub New(ByVal corridaId As Integer, ByVal businessName As String, ByVal coopName As String, ByVal driversName As String, ByVal passenger As String, ByVal address As String, ByVal addressNumber As String, ByVal addressComplement As String, ByVal neighborhood As String, ByVal city As String, ByVal lng As String, ByVal lat As String, ByVal reference As String, ByVal phone_1 As String, ByVal phone_2 As String, ByVal cellphone As String, ByVal userName As String, ByVal destiny As String, ByVal voucher As String, ByVal payment As String, ByVal cc As String, ByVal registration As String, ByVal flgStatus As String, ByVal previsionDate As String, ByVal solicityDate As String, ByVal titulo As String, ByVal pA As String, ByVal time As String, ByVal dataGPS As String, ByVal lngVtr As String, ByVal latVtr As String, ByVal placa As String, ByVal numCham As String, ByVal coopPhone As String, ByVal state As String, ByVal motoristaID As Integer, ByVal origin As Integer, ByVal coopSS As String, ByVal m_phone_1 As String, ByVal m_phone_2 As String, ByVal versionAndroid As String, ByVal versionIOS As String, ByVal CooperativaPool As String, Optional ByVal corridaIDTarget As Integer = 0,
                Optional ByVal CooperativaID As Integer = 0, Optional ByVal OriginOS As Integer = 0, Optional ByVal OriginCoop As Integer = 0, Optional ByVal TituloPool As String = "", Optional ByVal PaidStatus As Integer = 0, Optional ByVal authentication As String = "", Optional ByVal promoCode As String = "", Optional ByVal evaluated As Boolean = False, Optional ByVal formapgto As String = "", Optional ByVal grupoCod As String = "", Optional ByVal price As Double = 0.0, Optional ByVal priceFull As Double = 0.0, Optional ByVal discount As Double = 0.0, Optional ByVal avaliacaoMedia As Double = 0.0, Optional ByVal userCardIDentifier As Guid = Nothing, Optional ByVal eStoneOrderKey As Guid = Nothing, Optional ByVal eStoneCreditCardTransactionStatus As Integer = 0, Optional ByVal eStoneMessage As String = "", Optional ByVal EStoneUniqueSequentialNumber As String = "", Optional ByVal eStoneMerchantKey As Guid = Nothing, Optional ByVal usuarioId As Integer = 0, Optional ByVal appCompany As String = "", Optional ByVal locked As Boolean = False, Optional ByVal usuarioCPF As String = "", Optional ByVal latDestiny As String = "0", Optional ByVal lngDestiny As String = "0", Optional ByVal corridaIDentifier As Guid = Nothing, Optional ByVal language As String = "pt-br", Optional ByVal corridaIdSource As Integer = 0,
               Optional ByVal codigoSS As String = "", Optional ByVal fixedPrice As Boolean = False, Optional ByVal casoContrato As String = "", Optional ByVal motivo As String = "", Optional ByVal estimatedValueInCents As Integer = 0, Optional ByVal linkSmsFollowDriver As Integer = 0)
        Try
            Dim err As String = String.Empty

            Me.corridaId = corridaId
            Me.businessName = businessName
            Me.originalCoopName = coopName
            Me.driversName = driversName
            Me.passenger = passenger
            ' Trim needs a non-Nothing address. A Nothing address sends control straight to the
            ' Catch, while addressNumber on the next line tolerates it.
            Me.address = address.Trim
            Me.addressNumber = If(String.IsNullOrEmpty(addressNumber), "", addressNumber.Trim)
            Me.addressComplement = addressComplement
            Me.neighborhood = neighborhood
            Me.city = city
            Me.lng = lng
            Me.lat = lat
            Me.reference = reference
            Me.phone_1 = phone_1
            Me.phone_2 = phone_2
            Me.cellphone = cellphone
            Me.userName = userName
            Me.destiny = destiny
            Me.voucher = voucher
            Me.payment = payment
            Me.cc = cc
            Me.registration = registration


            ' Example: a request at 10:00 with a forecast at 10:30 gives 30 minutes, so prog is
            ' "S". A forecast at 10:20 gives exactly 20, which is not above 20, so prog is "N".
            ' Date strings that cannot be parsed throw here.
            If (DateDiff(DateInterval.Minute, CDate(solicityDate), CDate(previsionDate)) > 20) Then
                Me.prog = "S"
            Else
                Me.prog = "N"
            End If

            ' Statuses T, C, Q, Z and P keep the driver and cooperative details. Any other status
            ' is rewritten to "S" or "A" and those details are blanked.
            Select Case flgStatus
                Case "T", "C", "Q", "Z", "P"
                    Me.flgStatus = flgStatus
                    Me.titulo = titulo
                    ' Trim needs pA to be non-Nothing for these statuses.
                    Me.pA = pA.Trim
                    Me.placa = placa
                    If String.IsNullOrEmpty(numCham) Then
                        ' The Integer 0 is converted to the string "0", so an empty call number is
                        ' stored as "0".
                        numCham = 0
                    End If
                    Me.numCham = numCham
                    ' For coopSS "GR", the cooperative phone shown is the passenger-side phone_1
                    ' instead of the coopPhone argument.
                    If coopSS = "GR" Then
                        Me.coopPhone = phone_1
                    Else
                        Me.coopPhone = coopPhone
                    End If
                    If coopSS = "LN" Then
                        ' For coopSS "LN", the cooperative's name is shown in place of the
                        ' driver's name.
                        Me.driversName = coopName
                        Me.m_phone_1 = coopPhone
                        Me.m_phone_2 = coopPhone
                    End If
                Case Else
                    ' A scheduled ride whose forecast has already passed becomes "S" only when
                    ' either app version is above its threshold. Otherwise it is shown as "A",
                    ' waiting for a forecast.
                    If Me.prog = "S" AndAlso CDate(previsionDate) < Now Then
                        ' App versions are compared as version numbers, part by part.
                        If RSModule.CompareVersions(versionAndroid, "4.0.6") > 0 OrElse RSModule.CompareVersions(versionIOS, "1.1.5") > 0 Then
                            Me.flgStatus = "S"
                        Else
                            Me.flgStatus = "A"
                        End If
                    Else
                        Me.flgStatus = "A"
                    End If
                    ' No driver has been assigned in these statuses, so any driver or cooperative
                    ' values that were passed in are not exposed.
                    Me.titulo = ""
                    Me.pA = ""
                    Me.placa = ""
                    Me.numCham = ""
                    Me.coopPhone = ""
            End Select
            Me.previsionDate = previsionDate
            Me.solicityDate = solicityDate
            Me.state = state
            Me.origin = origin
            Me.coopSS = coopSS
            Me.coopSSOrigin = coopSSOrigin
            Me.grupoCod = grupoCod

            ' Works from the status as rewritten above, so a ride that came in as, say, "X" lands
            ' on "A" and gets the waiting text.
            Select Case Me.flgStatus
                Case "C"
                    Me.time = "Corrida cancelada"
                Case "P"
                    Me.time = "-"
                Case "Q"
                    Me.time = "Corrida cancelada"
                Case "Z"
                    Me.time = "Corrida finalizada"
                Case "A"
                    Me.time = "Aguardando previsão..."
                Case Else
                    ' The 1900 date string marks a missing forecast and shows "-". Only T, S or
                    ' unknown statuses reach this branch.
                    If time = "1900-01-01 00:00:00.000" Or IsDBNull(err) Then
                        Me.time = "-"
                    Else
                        ' err holds the minutes until the forecast as text. Example: a forecast 10
                        ' minutes from now stores "10". That later becomes "10 min" when prog is
                        ' "N", or when the group is not GP or RX and coopSS is not PY.
                        err = DateDiff(DateInterval.Minute, Date.Now, CDate(time))

                        If err <= 0 Then
                            ' Once the forecast time has passed, rides in group GP or RX or with
                            ' coopSS PY get the branded text, which depends on prog, and
                            ' everything else gets the generic arrival text. coopSS.ToUpper throws
                            ' if coopSS is Nothing.
                            If Me.grupoCod.ToUpper = "GP" OrElse Me.grupoCod.ToUpper = "RX" OrElse Me.coopSS.ToUpper = "PY" Then
                                If prog = "N" Then
                                    Me.time = "TelviVio chegando..."
                                Else
                                    Me.time = "TelviVio no horário"
                                End If
                            Else
                                Me.time = "Carro chegando..."
                            End If
                        Else
                            If prog = "N" Then
                                Me.time = err & " min"
                            Else
                                ' Scheduled rides in these groups show the on-time text instead of
                                ' a countdown.
                                If Me.grupoCod.ToUpper = "GP" OrElse Me.grupoCod.ToUpper = "RX" OrElse Me.coopSS.ToUpper = "PY" Then
                                    Me.time = "TelviVio no horário"
                                Else
                                    Me.time = err & " min"
                                End If
                            End If
                        End If
                    End If
            End Select
            Me.MotoristaID = motoristaID
            If motoristaID > 0 Then
                ' Car details are loaded only when a driver is assigned, so carInfo stays empty
                ' otherwise.
                Me.carInfo.LoadInfo(motoristaID)
            End If
            ' The live position fields are reset. The Integer zeros are stored as the string "0",
            ' and UpdateDataFromCoop overwrites them later.
            Me.dataGPS = DVO.Core.DataAccess.DataAccess.MinValue
            Me.lngVtr = 0
            Me.latVtr = 0

            ' Reached only when nothing above threw, so errorNumber 1 means the whole object was
            ' built.
            Me.erro = "Sucesso!"
            Me.errorNumber = 1
            Me.m_phone_1 = m_phone_1
            Me.m_phone_2 = m_phone_2
            Me.cooperativaPool = CooperativaPool
            ' Uses the same rule as mount_corrida: a non-empty pool name wins over the original
            ' cooperative name.
            If String.IsNullOrEmpty(CooperativaPool) Then
                Me.coopName = Me.originalCoopName
            Else
                Me.coopName = CooperativaPool
            End If
            Me.corridaIDTarget = corridaIDTarget
            Me.CooperativaID = CooperativaID
            Me.OriginOS = OriginOS
            Me.OriginCoop = OriginCoop
            Me.tituloPool = TituloPool
            If Not String.IsNullOrEmpty(Me.titulo) Then
                ' The photo path joins the blob base path, the lower-cased coopSS and the driver's
                ' titulo with ".jpg". coopSS must therefore be non-Nothing whenever titulo is set.
                Me.driverProfile = Modulo.Blob_Profile_Coop_Path & "/" & coopSS.ToLower & "/" & Me.titulo & ".jpg"
            End If
            Me.paidStatus = PaidStatus
            Me.authentication = authentication
            Me.promoCode = promoCode
            Me.evaluated = evaluated
            ' Goes through the formapgto setter, so the stored value is the normalized form.
            Me.formapgto = formapgto
            ' Example: 12.5 becomes "12.50", or "12,50" under a Portuguese culture, so the text
            ' depends on the culture of the current thread.
            Me.price = String.Format("{0:N2}", price)
            Me.priceFull = String.Format("{0:N2}", priceFull)
            Me.discount = String.Format("{0:N2}", discount)
            Me.avaliacaoMedia = String.Format("{0:N1}", avaliacaoMedia)
            ' Guid arguments are stored as their text form. A Guid left at its default still
            ' produces text, not "".
            Me.userCardIDentifier = userCardIDentifier.ToString
            Me.eStoneOrderKey = eStoneOrderKey.ToString
            Me.eStoneCreditCardTransactionStatus = eStoneCreditCardTransactionStatus
            Me.eStoneMessage = eStoneMessage
            Me.eStoneMerchantKey = eStoneMerchantKey.ToString
            Me.usuarioId = usuarioId
            Me.appCompany = appCompany
            Me.locked = locked
            Me.usuarioCPF = usuarioCPF
            Me.latDestiny = latDestiny
            Me.lngDestiny = lngDestiny
            Me.corridaIDentifier = corridaIDentifier.ToString
            Me.language = language
            Me.corridaIDSource = corridaIdSource
            Me.codigoSS = codigoSS
            Me.FixedPrice = fixedPrice
            Me.CasoContrato = casoContrato
            Me.Motivo = motivo
            Me.EstimatedValueInCents = estimatedValueInCents
            Me.LinkSmsFollowDriver = linkSmsFollowDriver
        Catch ex As Exception
            ' The exception is logged with the ride id and not rethrown. The caller can only
            ' detect it through errorNumber not being 1.
            FixErrors.TrataErroAsync("cCorrida", "New", ex, True, "CorridaID: " & corridaId, False, "XX")
        End Try
    End Sub
    ''' <summary>
    ''' Blanks the payment gateway, user and identifier fields before the object is sent to a
    ''' device. userCardIDentifier and eStoneUniqueSequentialNumber are left as they are. A later
    ''' mount_corrida call would fill the blanked fields again.
    ''' </summary>
    Public Sub CleanDataToSendPDA()
        Me.eStoneOrderKey = ""
        Me.eStoneCreditCardTransactionStatus = 0
        Me.eStoneMessage = ""
        Me.eStoneMerchantKey = ""
        Me.usuarioId = 0
        Me.appCompany = ""
        Me.usuarioCPF = ""
        Me.corridaIDentifier = ""
    End Sub
    ''' <summary>
    ''' Loads the ride from the database. Check errorNumber afterwards, because a missing ride does
    ''' not throw.
    ''' </summary>
    Public Sub New(ByVal sCorridaID As Integer)
        mount_corrida(sCorridaID)
    End Sub

    ''' <summary>
    ''' Fills the object from usp_IxdeNex_GetInfoCorridaSMS_Select and repeats the derivations of
    ''' the long constructor on the read values. Unlike the constructor, it does not rewrite
    ''' flgStatus or blank any driver fields.
    ''' </summary>
    Public Sub mount_corrida(ByVal sCorridaID As Integer)

        Dim dbc As New DVO.Core.DataAccess.DataAccess(Modulo.TXONSQLConnection)
        Dim sTime As String
        Try

            Dim params As New List(Of IDbDataParameter)
            Dim data As New List(Of Object)
            params.Clear()

            params.Add(dbc.CreateInParam("@CorridaID", SqlDbType.Int, sCorridaID))

            If dbc.ExecReaderProcedure("usp_IxdeNex_GetInfoCorridaSMS_Select", params, data) Then
                For Each item In data
                    ' Columns are read by position, so this order must match the result set of
                    ' usp_IxdeNex_GetInfoCorridaSMS_Select exactly; adding or moving a column
                    ' shifts every later field. If several rows come back, each one overwrites
                    ' the last and the final row wins.
                    Me.corridaId = item(0)
                    Me.cellphone = item(1)
                    Me.titulo = item(2)
                    Me.originalCoopName = item(3)
                    Me.placa = item(4)
                    Me.solicityDate = item(5)
                    Me.flgStatus = item(6)
                    Me.origin = item(7)
                    Me.coopSS = item(8)
                    Me.cooperativaPool = item(9)
                    Me.CooperativaID = item(10)
                    Me.MotoristaID = item(11)
                    Me.corridaIDTarget = item(12)
                    Me.OriginOS = item(13)
                    Me.OriginCoop = item(14)
                    Me.tituloPool = item(15)
                    Me.paidStatus = item(16)
                    Me.authentication = item(17)
                    Me.promoCode = item(18)
                    Me.evaluated = item(19)
                    ' Goes through the formapgto setter and is normalized just like in the
                    ' constructor.
                    Me.formapgto = item(20)
                    Me.grupoCod = item(21)

                    ' The column values are formatted with the current culture's separators,
                    ' matching the constructor's output.
                    Me.price = String.Format("{0:N2}", item(22))
                    Me.priceFull = String.Format("{0:N2}", item(23))
                    Me.discount = String.Format("{0:N2}", item(24))
                    Me.avaliacaoMedia = String.Format("{0:N1}", item(25))

                    If String.IsNullOrEmpty(Me.cooperativaPool) Then
                        Me.coopName = Me.originalCoopName
                    Else
                        Me.coopName = Me.cooperativaPool
                    End If

                    ' A pool title replaces the driver's title, which affects the driver
                    ' comparison in ChangeDriverFromCoop.
                    If Not String.IsNullOrEmpty(Me.tituloPool) Then
                        Me.titulo = Me.tituloPool
                    End If

                    Me.previsionDate = item(26)
                    Me.userCardIDentifier = item(27).ToString
                    Me.eStoneOrderKey = item(28).ToString
                    Me.eStoneCreditCardTransactionStatus = item(29)
                    Me.eStoneMessage = item(30)
                    Me.eStoneUniqueSequentialNumber = item(31)
                    Me.eStoneMerchantKey = item(32).ToString
                    Me.usuarioId = item(33)
                    Me.appCompany = item(34)
                    Me.locked = item(35)
                    Me.usuarioCPF = item(36)
                    Me.latDestiny = item(37)
                    Me.lngDestiny = item(38)
                    Me.corridaIDentifier = item(39).ToString
                    Me.language = item(40)

                    Me.DataSolicUTC = item(41)
                    Me.DataHoraPrevUTC = item(42)
                    Me.DataHoraQTRSolicUTC = item(43)

                    Me.FixedPrice = item(44)
                    Me.CasoContrato = item(45)
                    Me.Motivo = item(46)
                    Me.EstimatedValueInCents = item(47)
                    Me.LinkSmsFollowDriver = item(48)

                    ' A fixed price in cents replaces both price and priceFull, so a fixed ride
                    ' shows no gap between them. discount is left as read.
                    If (Me.FixedPrice AndAlso Me.EstimatedValueInCents > 0) Then
                        Me.price = String.Format("{0:N2}", Me.EstimatedValueInCents / 100.0)
                        Me.priceFull = Me.price
                    End If

                    ' Uses the same more-than-20-minutes rule as the constructor, computed only
                    ' after both dates have been read.
                    If (DateDiff(DateInterval.Minute, CDate(solicityDate), CDate(previsionDate)) > 20) Then
                        Me.prog = "S"
                    Else
                        Me.prog = "N"
                    End If

                    If Me.flgStatus <> "P" AndAlso Me.flgStatus <> "Z" AndAlso Me.flgStatus <> "C" AndAlso Me.flgStatus <> "Q" Then
                        ' The arrival text is measured from item(26), the same column as
                        ' previsionDate. Statuses P, Z, C and Q always show "-".
                        If item(26) = "1900-01-01 00:00:00.000" Or IsDBNull(item(26)) Then
                            Me.time = "-"
                        Else
                            ' sTime is text holding the minute difference. Example: a forecast 7
                            ' minutes ahead gives "7", then "7 min" for a non-scheduled ride.
                            sTime = DateDiff(DateInterval.Minute, Date.Now, CDate(item(26)))
                            If sTime <= 0 Then
                                ' Uses the same branded-text rule as the constructor for groups GP
                                ' and RX and for coopSS PY. coopSS must not be Nothing here.
                                If Me.grupoCod.ToUpper = "GP" OrElse Me.grupoCod.ToUpper = "RX" OrElse Me.coopSS.ToUpper = "PY" Then
                                    If prog = "N" Then
                                        Me.time = "TelviVio chegando..."
                                    Else
                                        Me.time = "TelviVio no horário"
                                    End If
                                Else
                                    Me.time = "Carro chegando..."
                                End If
                            Else
                                If prog = "N" Then
                                    Me.time = sTime & " min"
                                Else
                                    If Me.grupoCod.ToUpper = "GP" OrElse Me.grupoCod.ToUpper = "RX" OrElse Me.coopSS.ToUpper = "PY" Then
                                        Me.time = "TelviVio no horário"
                                    Else
                                        Me.time = sTime & " min"
                                    End If
                                End If
                            End If
                        End If
                    Else
                        Me.time = "-"
                    End If

                    ' Set inside the loop, so at least one read row is what makes the result a
                    ' success.
                    Me.errorNumber = 1
                    Me.erro = "Sucesso"
                Next

                ' A successful call with no rows is reported as "not found" instead of as an
                ' error.
                If data.Count = 0 Then
                    Me.errorNumber = -2
                    Me.erro = "Corrida não encontrada"
                End If
            Else
                ' The procedure call itself failed, and erro is left empty.
                Me.errorNumber = -3
                Me.erro = ""
            End If


        Catch ex As Exception
            ' Any fields read before the exception stay set. The error code comes from the VB Err
            ' object, not from ex.
            Me.errorNumber = Err.Number
            Me.erro = ex.Message
            FixErrors.TrataErroAsync("cCorrida", "mount_corrida", ex, True, "CorridaID: " & sCorridaID, False, "XX")
        End Try
    End Sub

    ''' <summary>
    ''' Asks the database to renew the ride's status for corridaId. Returns 1 on success and -1 when
    ''' the call fails or throws.
    ''' </summary>
    Public Function TimerRenew() As Integer
        Dim dbc As New DVO.Core.DataAccess.DataAccess(Modulo.TXONSQLConnection)

        Try
            Dim params As New List(Of IDbDataParameter)

            params.Add(dbc.CreateInParam("@CorridaID", SqlDbType.Int, Me.corridaId))

            If dbc.ExecProcedure("usp_IxdeNex_SetCorridaStatusRenew_Update", params, False) Then
                Return 1
            End If

            Return -1
        Catch ex As Exception
            FixErrors.TrataErroAsync("cCorrida", "TimerRenew", ex, True, "CorridaID: " & Me.corridaId, False, "XX")
        End Try

        Return -1
    End Function

    ''' <summary>
    ''' Sends the payment type and value, plus a combined "type|value" string. Example: "D" and 25.5
    ''' give "D|25.5", with the value's decimal separator set by the culture. The result is the
    ''' first column of the last returned row, or -1 when nothing is returned or an exception
    ''' occurs.
    ''' </summary>
    Public Function SetPayment(ByVal sType As String, ByVal sValue As Double, ByVal Authentication As String) As Integer
        Dim dbc As New DVO.Core.DataAccess.DataAccess(Modulo.TXONSQLConnection)

        Dim params As New List(Of IDbDataParameter)
        Dim dados As New List(Of Object)
        Dim result As Integer = -1

        Try
            params.Add(dbc.CreateInParam("@CorridaID", SqlDbType.Int, Me.corridaId))
            params.Add(dbc.CreateInParam("@Authentication", SqlDbType.VarChar, Authentication))
            params.Add(dbc.CreateInParam("@Parametros", SqlDbType.VarChar, sType + "|" & sValue))
            params.Add(dbc.CreateInParam("@Type", SqlDbType.VarChar, sType))
            params.Add(dbc.CreateInParam("@Value", SqlDbType.Float, sValue))
            params.Add(dbc.CreateInParam("@MotoristaID", SqlDbType.Int, MotoristaID))

            If dbc.ExecReaderProcedure("usp_IxdeNex_SetPayment_Update", params, dados) Then
                If (dados IsNot Nothing) Then
                    For Each item In dados
                        result = item(0)
                    Next
                End If
            End If
        Catch ex As Exception
            FixErrors.TrataErroAsync("cCorrida", "SetPayment", ex, True, "CorridaID: " & Me.corridaId, False, "XX")
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Both identifier arguments must be valid Guid text. Guid.Parse throws otherwise, and the
    ''' method returns -1. When the procedure succeeds, the result is 1 only for transaction status
    ''' 6 and 0 for any other status.
    ''' </summary>
    Public Function SetCredicardPayment(
                                        ByVal sUserCardIDentifier As String,
                                        ByVal sEStoneOrderKey As String,
                                        ByVal sEStoneCreditCardTransactionStatus As String,
                                        ByVal sValue As Double,
                                        ByVal sUniqueSequentialNumber As Long,
                                        ByVal sTuCompraCodigoSeguimiento As Long,
                                        ByVal sTuCompraNumeroAutorizacion As Long,
                                        ByVal sTuCompraNumeroTransaccion As Long,
                                        ByVal sTuCompraTokenTarjeta As String
                                       ) As Integer

        Dim dbc As New DVO.Core.DataAccess.DataAccess(Modulo.TXONSQLConnection)

        Try
            Dim params As New List(Of IDbDataParameter)

            params.Add(dbc.CreateInParam("@CorridaID", SqlDbType.Int, Me.corridaId))
            params.Add(dbc.CreateInParam("@UserCardIDentifier", SqlDbType.UniqueIdentifier, Guid.Parse(sUserCardIDentifier)))
            params.Add(dbc.CreateInParam("@EStoneOrderKey", SqlDbType.UniqueIdentifier, Guid.Parse(sEStoneOrderKey)))
            params.Add(dbc.CreateInParam("@EStoneCreditCardTransactionStatus", SqlDbType.Int, sEStoneCreditCardTransactionStatus))
            params.Add(dbc.CreateInParam("@Value", SqlDbType.Float, sValue))
            params.Add(dbc.CreateInParam("@EStoneUniqueSequentialNumber", SqlDbType.BigInt, sUniqueSequentialNumber))
            params.Add(dbc.CreateInParam("@MotoristaID", SqlDbType.Int, MotoristaID))
            params.Add(dbc.CreateInParam("@TuCompraCodigoSeguimiento", SqlDbType.BigInt, sTuCompraCodigoSeguimiento))
            params.Add(dbc.CreateInParam("@TuCompraNumeroAutorizacion", SqlDbType.BigInt, sTuCompraNumeroAutorizacion))
            params.Add(dbc.CreateInParam("@TuCompraNumeroTransaccion", SqlDbType.BigInt, sTuCompraNumeroTransaccion))
            params.Add(dbc.CreateInParam("@TuCompraTokenTarjeta", SqlDbType.VarChar, sTuCompraTokenTarjeta))

            If dbc.ExecProcedure("usp_IxdeNex_SetCredicardPayment_Update", params, False) Then
                ' The status arrives as a string and is converted to a number for this comparison.
                ' A non-numeric status throws and ends in -1.
                If sEStoneCreditCardTransactionStatus = 6 Then
                    Return 1
                Else
                    Return 0
                End If
            End If

            Return -1

        Catch ex As Exception
            FixErrors.TrataErroAsync("cCorrida", "SetCredicardPayment", ex, True, "CorridaID: " & Me.corridaId, False, "XX")
        End Try

        Return -1
    End Function

    ''' <summary>
    ''' Returns the scalar the lock procedure produces, converted to Integer. It returns -1 when the
    ''' call fails, returns nothing, or throws.
    ''' </summary>
    Public Function SetLock() As Integer
        Dim dbc As New DVO.Core.DataAccess.DataAccess(Modulo.TXONSQLConnection)
        Dim params As New List(Of IDbDataParameter)
        Dim data As Object = New Object
        Dim result As Integer = -1
        Try
            params.Add(dbc.CreateInParam("@CorridaID", SqlDbType.Int, Me.corridaId))

            If dbc.ExecReaderProcedureScalar("usp_IxdeNex_SetCorrida_Locked", params, data) Then
                If (data IsNot Nothing) Then
                    result = CType(data, Integer)
                End If
            End If
        Catch ex As Exception
            FixErrors.TrataErroAsync("cCorrida", "SetLock", ex, True, "CorridaID: " & Me.corridaId, False, "XX")
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Returns the procedure's success flag. It returns False when the procedure fails or throws.
    ''' </summary>
    Public Function SetUnlock() As Boolean
        Dim dbc As New DVO.Core.DataAccess.DataAccess(Modulo.TXONSQLConnection)
        Dim params As New List(Of IDbDataParameter)
        Dim data As Object = New Object
        Dim result As Boolean = False
        Try
            params.Add(dbc.CreateInParam("@CorridaID", SqlDbType.Int, Me.corridaId))


            result = dbc.ExecProcedure("usp_IxdeNex_SetCorrida_Unlocked", params, False)

        Catch ex As Exception
            FixErrors.TrataErroAsync("cCorrida", "SetUnlock", ex, True, "CorridaID: " & Me.corridaId, False, "XX")
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Shared lookup that needs no loaded instance. If several rows come back, the first column of
    ''' the last row is used.
    ''' </summary>
    Public Shared Function GetCorridaIdSource(ByVal sCorridaId As Integer) As Integer
        Dim dbc As New DVO.Core.DataAccess.DataAccess(Modulo.TXONSQLConnection)
        Dim params As New List(Of IDbDataParameter)
        Dim result As Integer
        Dim dataResult As New List(Of Object)

        Try
            params.Add(dbc.CreateInParam("@CorridaID", SqlDbType.Int, sCorridaId))
            result = 0

            ' Returns 0 when there is no row, the call fails, or an exception occurs. Errors
            ' here are logged.
            If dbc.ExecReaderProcedure("usp_IxdeNex_GetCorridaIdSource", params, dataResult) Then
                If dataResult IsNot Nothing Then
                    For Each item In dataResult
                        result = item(0)
                    Next
                End If
            End If
        Catch ex As Exception
            FixErrors.TrataErroAsync("cCorrida", "GetCorridaIdSource", ex, True, "CorridaID: " & sCorridaId, False, "XX")
        End Try

        Return result
    End Function

#Region "To Avoid Duplication in PDA's"
    ''' <summary>
    ''' A ride counts as running when it is crewed (T), or occupied (P) with a driver assigned.
    ''' flgStatus must not be Nothing.
    ''' </summary>
    Public Function IsRunning() As Boolean
        Return Me.flgStatus.ToUpper = "T" OrElse (Me.flgStatus.ToUpper = "P" And Me.MotoristaID > 0)
    End Function

    Public Function IsOccupied() As Boolean
        Return Me.flgStatus.ToUpper() = "P"
    End Function

    ''' <summary>
    ''' Example: CooperativaID 12 with OriginCoop 12 gives True. With both at 0 it gives False,
    ''' because an unset cooperative never matches.
    ''' </summary>
    Public Function IsSameOriginAndDestiny() As Boolean
        Return (Me.CooperativaID > 0 AndAlso Me.CooperativaID = Me.OriginCoop)
    End Function

    ''' <summary>
    ''' With both ids at their default of 0 this returns True, so cancelling with origin 3 does not
    ''' add the target id.
    ''' </summary>
    Public Function IsSameCorridaID() As Boolean
        Return (Me.corridaIDSource = Me.corridaIDTarget)
    End Function
#End Region
#Region "SS Independent"
    ''' <summary>
    ''' These checks ignore case and throw if flgStatus is Nothing.
    ''' </summary>
    Public Function IsQTA() As Boolean
        Return Me.flgStatus.ToUpper() = "Q"
    End Function

    Public Function IsCanceled() As Boolean
        Return Me.flgStatus.ToUpper() = "C"
    End Function

    Public Function IsTripuled() As Boolean
        Return Me.flgStatus.ToUpper() = "T"
    End Function

    Public Function IsFinished() As Boolean
        Return Me.flgStatus.ToUpper() = "Z"
    End Function
#End Region

    ''' <summary>
    ''' Compares the new values, numbers given two decimals, as text against the stored strings and
    ''' overwrites them only on a difference. Pipe characters are removed from the discount first. The caller reads
    ''' PriceChanged afterwards.
    ''' </summary>
    Public Sub SetPriceChange(ByVal NewPrice As String, ByVal NewPriceFull As String, ByVal NewDiscount As String)
        ' Any exception is swallowed, for example a Nothing discount failing in Replace. In that
        ' case PriceChanged keeps its previous value and the prices stay as they were.
        Try
            NewPrice = FormatPrice(NewPrice)
            NewPriceFull = FormatPrice(NewPriceFull)
            NewDiscount = FormatPrice(NewDiscount.Replace("|", ""))

            ' Example: a stored "10.00" and a new "10" both format to "10.00", so nothing changes.
            ' A new "10.5" becomes "10.50" and sets PriceChanged.
            PriceChanged = Me.price <> NewPrice OrElse Me.priceFull <> NewPriceFull OrElse Me.discount <> NewDiscount

            If (PriceChanged) Then
                Me.price = NewPrice
                Me.priceFull = NewPriceFull
                Me.discount = NewDiscount
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Parses through cStringToDouble and reformats with two decimals. Text that does not parse is
    ''' returned unchanged, so "abc" stays "abc" and would count as a change in SetPriceChange.
    ''' </summary>
    Public Shared Function FormatPrice(ByVal value As String) As String
        Dim parsed As New cStringToDouble(value)
        If parsed.IsValid Then Return String.Format("{0:N2}", parsed.Value)
        Return value
    End Function

    ''' <summary>
    ''' Asks the remote service for the callback only when a target cooperative code exists. Any
    ''' exception while creating the endpoint or during the call gives "".
    ''' </summary>
    Public Function GetCallback() As String
        Dim result As String = ""

        If (Not String.IsNullOrEmpty(coopSSTarget)) Then
            Try
                Dim svc = Modulo.SetEndPoint_Landavio(Modulo.LandavioSVC_Address, False, 6)
                result = svc.GetCallBack(Modulo.GenerateServiceKey(Me.corridaId, LandavioOperation.GetCorridaSolicitada), Me.corridaId, Me.coopSSTarget, Me.corridaIDTarget, Me.origin)

            Catch ex As Exception
                result = ""
            End Try
        End If

        Return result
    End Function

    Public Function SetCancelCorridaInternal(ByVal flgStatusTarget As String, ByVal status As String) As cResponse
        ' Skipped when both the current and the target status already equal the requested one,
        ' so repeated calls do not cancel twice; then the answer is Nothing.
        If (Me.flgStatus <> status OrElse flgStatusTarget <> status) Then
            Dim dbc As New DVO.Core.DataAccess.DataAccess(Modulo.TXONSQLConnection)
            ' The response starts as an error with code -3. That stays the result when the
            ' procedure call returns False or throws, and an exception is also logged.
            Dim lRetorno = New cResponse With {.C = -3, .D = "", .D1 = "", .D2 = "", .V = "Ocorreu um erro ao cancelar a corrida."}

            Try
                Dim params As New List(Of IDbDataParameter)

                params.Clear()
                Dim pRet As IDbDataParameter = dbc.CreateOutPutParam("@Ret", SqlDbType.Int, 0)
                params.Add(pRet)
                params.Add(dbc.CreateInParam("@CorridaID", SqlDbType.Int, Me.corridaId))

                ' For origin 3 rides whose source and target ids differ, the target ride id is
                ' also sent so the procedure can cancel it.
                If (Me.origin = 3 AndAlso Not Me.IsSameCorridaID()) Then
                    params.Add(dbc.CreateInParam("@CorridaIDTarget", SqlDbType.VarChar, Me.corridaIDTarget))
                End If

                If dbc.ExecProcedure("usp_IxdeNex_SetCorrida_Cancel_NewCtrl", params) Then
                    ' An output value of 1 means the ride was cancelled. Any other value is passed
                    ' back in C, with the failure message in Portuguese, English and Spanish.
                    If (pRet.Value = 1) Then
                        lRetorno.C = 1
                        lRetorno.D = "Sucesso"
                        lRetorno.D1 = "Success"
                        lRetorno.D2 = "Éxito"
                    Else
                        lRetorno.C = pRet.Value
                        lRetorno.D = "Não foi possível fazer o cancelamento. Verifique sua conexão e tente novamente."
                        lRetorno.D1 = "Cancellation was not possible. Check your connection and try again."
                        lRetorno.D2 = "No se pudo cancelar. Compruebe su conexión e inténtelo de nuevo."
                    End If
                End If

            Catch ex As Exception
                FixErrors.TrataErroAsync("Service", "setCancelCorrida", ex, True, "CorridaID: " & Me.corridaId, False, "XX")
            End Try
            Return lRetorno
        End If
        Return Nothing
    End Function
#End Region

#Region "Update"
    ''' <summary>
    ''' Reads the coop message by position: 1 and 2 are latitude and longitude, 7 is the plate, and
    ''' 8 is the optional time text. An array shorter than 8 throws, and that is swallowed after the
    ''' earlier fields have been updated.
    ''' </summary>
    Public Sub UpdateDataFromCoop(ByVal data As String())
        Try
            Try
                ' The position is skipped when the first comma-separated part of data(1) is "0",
                ' so "0,0" keeps the last known position. If the check itself throws, the values
                ' are still copied.
                If (data(1).Split(",")(0) <> "0") Then
                    Me.latVtr = data(1)
                    Me.lngVtr = data(2)
                End If
            Catch ex As Exception
                Me.latVtr = data(1)
                Me.lngVtr = data(2)
            End Try
            ' For target codes PY and S2, the coop's text is replaced by a localized arrival or
            ' on-time text chosen by prog. Other targets take data(8), or "" when it is missing.
            If coopSSTarget = "PY" Or coopSSTarget = "S2" Then
                If prog = "N" Then
                    Select Case True
                        ' "es" is checked before "en", so a language value that contains both gets
                        ' the Spanish text.
                        Case language.Contains("es")
                            Me.time = "TelviVio llegando ..."
                        Case language.Contains("en")
                            Me.time = "TelviVio coming ..."
                        Case Else
                            Me.time = "TelviVio chegando..."
                    End Select
                Else
                    Select Case True
                        Case language.Contains("es")
                            Me.time = "TelviVio en el horario"
                        Case language.Contains("en")
                            Me.time = "TelviVio on time"
                        Case Else
                            Me.time = "TelviVio no horário"
                    End Select
                End If
            Else
                Me.time = If(data.Length > 8, data(8), "")
            End If


            ' Records when the update arrived, stored as the text of the current local time.
            Me.dataGPS = Now
            ' Taken from position 7, so data must have at least eight entries before this
            ' assignment runs.
            Me.placa = data(7)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Compares the driver title reported by the coop, vRetorno(0), with the known one. That is
    ''' this ride's titulo when origin and destination are the same cooperative, and tituloTarget
    ''' otherwise. A dispatch is transmitted only when both are non-empty and differ. vRetorno needs
    ''' three entries, and exceptions are swallowed.
    ''' </summary>
    Public Sub ChangeDriverFromCoop(ByVal tituloTarget As String, ByVal vRetorno As String())
        Try
            Dim titulo = Me.titulo
            If (Not Me.IsSameOriginAndDestiny()) Then
                titulo = tituloTarget
            End If

            If Not String.IsNullOrEmpty(vRetorno(0)) _
                AndAlso vRetorno(0) <> titulo _
                AndAlso Not String.IsNullOrEmpty(titulo) _
                Then
                Modulo.setTransmitDispatch(Me.corridaId, Me.coopSSTarget, vRetorno(0), vRetorno(1), vRetorno(2), True)
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region


End Class
