Imports System.Runtime.Serialization
Imports DVO.Core.DataAccess

''' <summary>
''' A user's stored credit card together with the payment gateway that charges it. Only the
''' display fields are data members; card number, security code and gateway keys never leave
''' the server.
''' </summary>
<DataContract()>
Public Class cEstoneCard

    ''' <summary>
    ''' The gateway a card (or a coop, when no card is given) is charged through. Stored as
    ''' PaymentAPIId.
    ''' </summary>
    Public Enum PaymentAPIIdEnum As Integer
        None = 0
        EStone = 1
        TuCompra = 2
        PagarMe = 3
        LinkAndCar = 4
        Mundipagg = 5
    End Enum

    <DataMember()>
    Public Property CreditCardBrand As Integer

    <DataMember()>
    Public Property MaskedCreditCardNumber As String

    <DataMember()>
    Public Property CreditCardName As String

    <DataMember()>
    Public Property IsExpiredCreditCard As Boolean

    <DataMember()>
    Public Property UserCardIDentifier As String

    <DataMember()>
    Public Property PaymentAPIId As PaymentAPIIdEnum

    Public Property ExpirationDate As DateTime
    Public Property instantBuyKey As Guid
    Public Property securityCode As String
    Public Property creditCardNumber As String
    Public Property CPF As String
    Public Property Birthday As DateTime
    Public Property Latitude As Double
    Public Property Longitude As Double

    ' Gateway settings of the coop (and area) the card is charged in.
    Public Property PreAuthorization As Boolean
    Public Property EstoneMessage As String
    Public Property EStoneMerchantKey As String
    Public Property PagarmePrivateApiKey As String
    Public Property PagarmePublicApiKey As String

    Public Loaded As Boolean = False

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Loads the card UserCardIDentifier of the user of Token, with the gateway settings of the
    ''' coop CodCoopSS in the area of Latitude/Longitude. With Guid.Empty only the gateway
    ''' settings are loaded. When CorridaID is given (a forced payment), the card must belong
    ''' to that ride's passenger instead. Loaded tells whether a row came back.
    ''' </summary>
    Public Sub GetUserCard(Token As String, UserCardIDentifier As Guid, CodCoopSS As String, CorridaID As Integer, Latitude As Double, Longitude As Double)
        Dim dao As New DataAccess(TXONSQLConnection)
        Dim params As New List(Of IDbDataParameter)
        Dim Result As New List(Of Object)
        Dim UserID As Integer = 0
        Dim PaID As Integer = 0

        Loaded = False
        Try
            If CorridaID > 0 Then
                UserID = New cCorrida(CorridaID).usuarioId
            Else
                params.Add(dao.CreateInParam("@Token", SqlDbType.VarChar, Token))
                If dao.ExecReaderProcedure("usp_IxdeNex_GetUserInfoLogin_Select_New", params, Result, False, Nothing) Then
                    For Each row In Result
                        UserID = row(0)
                    Next
                End If
            End If
            If UserID <= 0 Then Exit Try

            If Latitude <> 0 AndAlso Longitude <> 0 Then
                PaID = Modulo.Poligonos.GetPaIDFromLatLng(Latitude, Longitude, "")
            End If

            params.Clear()
            Result.Clear()
            params.Add(dao.CreateInParam("@UserID", SqlDbType.Int, UserID))
            params.Add(dao.CreateInParam("@UserCardIDentifier", SqlDbType.UniqueIdentifier, UserCardIDentifier))
            params.Add(dao.CreateInParam("@CodGarnevio", SqlDbType.VarChar, CodCoopSS))
            params.Add(dao.CreateInParam("@PaID", SqlDbType.Int, PaID))

            If dao.ExecReaderProcedure("usp_IxdeNex_GetUser_Card", params, Result, False, Nothing) Then
                For Each row In Result
                    If Not IsDBNull(row(3)) Then
                        Me.CreditCardBrand = row(0)
                        Me.MaskedCreditCardNumber = row(1)
                        Me.ExpirationDate = row(2)
                        Me.IsExpiredCreditCard = Me.ExpirationDate < DateTime.UtcNow
                        Me.UserCardIDentifier = row(3).ToString
                        Me.CreditCardName = IIf(IsDBNull(row(4)), "", row(4))
                        Me.instantBuyKey = IIf(IsDBNull(row(6)), Guid.Empty, Guid.Parse(row(6).ToString))
                        Me.securityCode = IIf(IsDBNull(row(7)), "", row(7))
                        Me.CPF = IIf(IsDBNull(row(8)), "", row(8))
                        Me.creditCardNumber = IIf(IsDBNull(row(9)), "", row(9))
                        Me.Birthday = IIf(IsDBNull(row(10)), New DateTime, row(10))
                    End If
                    Me.PaymentAPIId = IIf(IsDBNull(row(5)), 0, row(5))
                    Me.PreAuthorization = Not IsDBNull(row(11)) AndAlso CBool(row(11))
                    Me.EstoneMessage = IIf(IsDBNull(row(12)), "", row(12))
                    Me.EStoneMerchantKey = IIf(IsDBNull(row(13)), "", row(13).ToString)
                    Me.PagarmePrivateApiKey = IIf(IsDBNull(row(14)), "", row(14))
                    Me.PagarmePublicApiKey = IIf(IsDBNull(row(15)), "", row(15))
                    Me.Latitude = Latitude
                    Me.Longitude = Longitude
                    Loaded = True
                Next
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("cEstoneCard", "GetUserCard", ex, True, "UserCardIDentifier: " & UserCardIDentifier.ToString & " / CodGarnevio: " & CodCoopSS, False, "XX")
        Finally
            dao.Dispose()
        End Try
    End Sub

End Class
