Imports DVO.Core.DataAccess
Imports System.Data.SqlClient
Imports GatewayApiClient.DataContracts.EnumTypes

''' <summary>
''' Card storage and payment history through stored procedures. Each method opens its own DataAccess
''' with the stored connection string, so calls share no state and can run in any order.
''' </summary>
Public Class cEstoneSYROLOR
    Private SQLConnection As String

    Public Sub New(SQLConnection As String)
        Me.SQLConnection = SQLConnection
    End Sub

    ''' <summary>
    '''    Adiciona um novo cartão ao banco de dados
    ''' </summary>
    Public Function AddCard(UserId As Integer, EstoneCard As cEstoneCard, UserCardIDentifierUpdate As String, CodGarnevio As String) As cEStoneResult
        ' Saves a card through usp_IxdeNex_SetUser_Card. When the procedure accepts it, the
        ' returned card is built from the input fields plus the identifier the procedure outputs.
        Dim dao As New DataAccess(SQLConnection)
        Dim params As New List(Of IDbDataParameter)
        Dim paramReturn As IDbDataParameter
        Dim outputCard As IDbDataParameter
        Dim Result As New List(Of Object)

        ' Code -1 is the failure value. It is replaced only when the procedure returns 1, 2 or 4.
        Dim cEStone As New cEStoneResult With {.code = -1}

        Try

            ' The output parameters are kept in locals so their Values can be read after the
            ' procedure runs.
            paramReturn = dao.CreateOutPutParam("@Return", SqlDbType.Int, 0)
            params.Add(paramReturn)
            outputCard = dao.CreateOutPutParam("@UserCardIDentifier", SqlDbType.UniqueIdentifier, 0)
            params.Add(outputCard)

            params.Add(dao.CreateInParam("@UserID", SqlDbType.Int, UserId))
            params.Add(dao.CreateInParam("@CreditCardBrand", SqlDbType.Int, EstoneCard.CreditCardBrand))
            params.Add(dao.CreateInParam("@InstantBuyKey", SqlDbType.UniqueIdentifier, EstoneCard.instantBuyKey))
            params.Add(dao.CreateInParam("@MaskedCreditCardNumber", SqlDbType.VarChar, EstoneCard.MaskedCreditCardNumber))
            params.Add(dao.CreateInParam("@SecureCode", SqlDbType.VarChar, EstoneCard.securityCode))
            params.Add(dao.CreateInParam("@ExpirationDate", SqlDbType.DateTime, EstoneCard.ExpirationDate))
            params.Add(dao.CreateInParam("@Name", SqlDbType.VarChar, EstoneCard.CreditCardName))
            params.Add(dao.CreateInParam("@CodGarnevio", SqlDbType.VarChar, CodGarnevio))
            params.Add(dao.CreateInParam("@CPF", SqlDbType.VarChar, EstoneCard.CPF))
            params.Add(dao.CreateInParam("@CardNumber", SqlDbType.VarChar, EstoneCard.creditCardNumber))
            params.Add(dao.CreateInParam("@Latitude", SqlDbType.Float, EstoneCard.Latitude))
            params.Add(dao.CreateInParam("@Longitude", SqlDbType.Float, EstoneCard.Longitude))
            ' The unset DateTime value (year 1) is swapped for DataAccess.MinValueDateTime, since
            ' SQL Server datetime cannot hold dates before 1753.
            params.Add(dao.CreateInParam("@Birthday", SqlDbType.DateTime, IIf(EstoneCard.Birthday = New DateTime, DataAccess.MinValueDateTime, EstoneCard.Birthday)))

            ' @UserCardIDentifierUpdate is sent only when an identifier is given. Guid.Parse
            ' throws on text that is not a GUID, and the Catch turns that into message with code
            ' -1.
            If Not String.IsNullOrEmpty(UserCardIDentifierUpdate) Then
                params.Add(dao.CreateInParam("@UserCardIDentifierUpdate", SqlDbType.UniqueIdentifier, Guid.Parse(UserCardIDentifierUpdate)))
            End If

            If dao.ExecReaderProcedure("usp_IxdeNex_SetUser_Card", params, Result, False, Nothing) Then
                If Not Result Is Nothing AndAlso Not paramReturn Is Nothing AndAlso Not paramReturn.Value Is Nothing Then
                    ' Return values 1, 2 and 4 count as stored. Any other value leaves code at -1
                    ' and success False.
                    If paramReturn.Value = 1 OrElse paramReturn.Value = 2 OrElse paramReturn.Value = 4 Then
                        cEStone.code = paramReturn.Value
                        If Not outputCard Is Nothing AndAlso Not outputCard.Value Is Nothing Then
                            With cEStone.eStoneCard
                                .Loaded = True
                                .CreditCardBrand = EstoneCard.CreditCardBrand
                                .MaskedCreditCardNumber = EstoneCard.MaskedCreditCardNumber
                                ' Expiry is judged against UTC now; for example, a card that
                                ' expired yesterday comes back flagged as expired.
                                .IsExpiredCreditCard = EstoneCard.ExpirationDate < DateTime.UtcNow
                                .UserCardIDentifier = outputCard.Value.ToString
                                .CreditCardName = EstoneCard.CreditCardName
                            End With
                            ' Success needs both an accepted return value and a non-null card
                            ' identifier from the output parameter.
                            cEStone.success = True
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            ' Any exception, including a failed Guid.Parse, is reported only through message. Code
            ' keeps whatever it held, normally -1.
            cEStone.message = ex.Message
        End Try
        Return cEStone
    End Function

    ''' <summary>
    '''    Busca um cartão no banco de dados pelo número mascarado
    ''' </summary>
    Public Function GetCardFromMaskedCreditCardNumber(UserId As Integer, MaskedCreditCardNumber As String, CodGarnevio As String, PaID As Integer) As cEStoneResult
        ' Looks up a user's card by masked number through usp_IxdeNex_GetUser_CardIDentifier,
        ' filtered also by CodGarnevio and PaID.
        Dim dao As New DataAccess(SQLConnection)
        Dim params As New List(Of IDbDataParameter)
        Dim paramReturn As IDbDataParameter
        Dim Result As New List(Of Object)

        Dim cEStone As New cEStoneResult With {.code = -1}

        Try

            paramReturn = dao.CreateOutPutParam("@Return", SqlDbType.Int, 0)
            params.Add(paramReturn)

            params.Add(dao.CreateInParam("@UserID", SqlDbType.Int, UserId))
            params.Add(dao.CreateInParam("@MaskedCreditCardNumber", SqlDbType.VarChar, MaskedCreditCardNumber))
            params.Add(dao.CreateInParam("@CodGarnevio", SqlDbType.VarChar, CodGarnevio))
            params.Add(dao.CreateInParam("@PaID", SqlDbType.Int, PaID))

            If dao.ExecReaderProcedure("usp_IxdeNex_GetUser_CardIDentifier", params, Result, False, Nothing) Then
                If Not Result Is Nothing AndAlso Not paramReturn Is Nothing AndAlso Not paramReturn.Value Is Nothing Then
                    ' Unlike AddCard, the raw return value is always copied into code, so callers
                    ' also see codes other than 2 and 4.
                    cEStone.code = paramReturn.Value
                    If cEStone.code = 2 OrElse cEStone.code = 4 Then
                        ' For codes 2 or 4 with rows, each row is read as brand, masked number,
                        ' expiry, identifier, name and PaymentAPIId, in that column order.
                        If Result.Count > 0 Then
                            With cEStone.eStoneCard
                                .Loaded = True
                                ' Every row overwrites the same card, so when several rows come
                                ' back the last one wins.
                                For Each row In Result
                                    .CreditCardBrand = row(0)
                                    .MaskedCreditCardNumber = row(1)
                                    .ExpirationDate = row(2)
                                    .IsExpiredCreditCard = .ExpirationDate < DateTime.UtcNow
                                    .UserCardIDentifier = row(3).ToString
                                    .CreditCardName = row(4)
                                    .PaymentAPIId = row(5)
                                Next
                            End With
                            cEStone.success = True
                            ' Exit Try skips the single-row fallback below and goes straight to
                            ' Return with success True.
                            Exit Try
                        End If
                    End If
                    ' Reached only for codes other than 2 and 4. With exactly one row, only column
                    ' 0 is read, as PaymentAPIId, and success stays False.
                    If Result.Count = 1 Then
                        With cEStone.eStoneCard
                            For Each row In Result
                                .PaymentAPIId = row(0)
                            Next
                        End With
                    End If
                End If
            End If

        Catch ex As Exception
            ' Loaded is reset so that a card half-filled before the exception is not taken as a
            ' found card.
            If cEStone.eStoneCard IsNot Nothing Then cEStone.eStoneCard.Loaded = False
            cEStone.message = ex.Message
        End Try
        Return cEStone
    End Function

    ''' <summary>
    '''    Remove um cartão ao banco de dados
    ''' </summary>
    Public Function RemoveCard(UserId As Integer, UserCardIDentifier As String) As cEStoneResult
        Dim dao As New DataAccess(SQLConnection)
        Dim params As New List(Of IDbDataParameter)
        Dim paramReturn As IDbDataParameter
        Dim Result As New List(Of Object)

        ' The preset Portuguese error message is not cleared on success, so callers must check
        ' success or code rather than message.
        Dim cEStone As New cEStoneResult With {.code = -1, .message = "Erro ao remover cartão.", .eStoneCard = Nothing}

        Try
            paramReturn = dao.CreateOutPutParam("@Return", SqlDbType.Int, 0)
            params.Add(paramReturn)

            params.Add(dao.CreateInParam("@UserID", SqlDbType.Int, UserId))
            ' An identifier that is not a GUID throws here. The empty Catch then returns code -1
            ' with the preset message.
            params.Add(dao.CreateInParam("@UserCardIDentifier", SqlDbType.UniqueIdentifier, Guid.Parse(UserCardIDentifier)))

            If dao.ExecReaderProcedure("usp_IxdeNex_SetUser_Card_Remove", params, Result, False, Nothing) Then
                If Not Result Is Nothing AndAlso Not paramReturn Is Nothing AndAlso Not paramReturn.Value Is Nothing Then
                    cEStone.code = paramReturn.Value
                    ' Return values 1 and 2 mean removed. Any other value is still exposed through
                    ' code.
                    If paramReturn.Value = 1 OrElse paramReturn.Value = 2 Then
                        cEStone.success = True
                    End If
                End If
            End If

        Catch ex As Exception
        End Try
        Return cEStone
    End Function

    ''' <summary>
    '''    Altera um cartão ao banco de dados
    ''' </summary>
    Public Function ChangeCard(UserId As Integer, CorridaId As Integer, UserCardIDentifier As String, NewUserCardIDentifier As String) As cEStoneResult
        Dim dao As New DataAccess(SQLConnection)
        Dim params As New List(Of IDbDataParameter)
        Dim paramReturn As IDbDataParameter
        Dim Result As New List(Of Object)

        ' Default error text is set in Portuguese (message, d), English (d1) and Spanish (d2).
        ' None of it is cleared when the change succeeds.
        Dim cEStone As New cEStoneResult With {.code = -1, .message = "Erro ao atualizar o cartão.", .eStoneCard = Nothing, .d = "Erro ao atualizar o cartão.", .d1 = "Error updating card.", .d2 = "Error al actualizar la tarjeta."}

        Try
            paramReturn = dao.CreateOutPutParam("@Return", SqlDbType.Int, 0)
            params.Add(paramReturn)

            params.Add(dao.CreateInParam("@UserID", SqlDbType.Int, UserId))
            params.Add(dao.CreateInParam("@CorridaID", SqlDbType.Int, CorridaId))
            ' Both identifiers must parse as GUIDs. Either failure lands in the empty Catch and
            ' returns the preset failure result.
            params.Add(dao.CreateInParam("@UserCardIDentifier", SqlDbType.UniqueIdentifier, Guid.Parse(UserCardIDentifier)))
            params.Add(dao.CreateInParam("@NewUserCardIDentifier", SqlDbType.UniqueIdentifier, Guid.Parse(NewUserCardIDentifier)))

            If dao.ExecReaderProcedure("usp_IxdeNex_SetUser_Card_Change", params, Result, False, Nothing) Then
                If Not Result Is Nothing AndAlso Not paramReturn Is Nothing AndAlso Not paramReturn.Value Is Nothing Then
                    cEStone.code = paramReturn.Value
                    ' As in RemoveCard, only 1 and 2 set success, while code keeps whatever value
                    ' came back.
                    If paramReturn.Value = 1 OrElse paramReturn.Value = 2 Then
                        cEStone.success = True
                    End If
                End If
            End If

        Catch ex As Exception
        End Try
        Return cEStone
    End Function

    ''' <summary>
    '''    Inclui um registro de transação na tabela de histórico
    ''' </summary>
    Public Function SaveEstoneHistory(CorridaID As Integer, CreditCardTransactionStatus As Integer, UniqueSequentialNumber As Long, Descricao As String) As Boolean
        Dim dao As New DataAccess(SQLConnection)
        Dim params As New List(Of IDbDataParameter)

        Try
            params.Add(dao.CreateInParam("@CorridaID", SqlDbType.Int, CorridaID))
            params.Add(dao.CreateInParam("@CreditCardTransactionStatus", SqlDbType.Int, CreditCardTransactionStatus))
            params.Add(dao.CreateInParam("@UniqueSequentialNumber", SqlDbType.BigInt, UniqueSequentialNumber))
            params.Add(dao.CreateInParam("@Descricao", SqlDbType.VarChar, Descricao))

            ' Returns ExecProcedure's result. If anything throws, control leaves the Try without a
            ' Return and the Function yields False, the Boolean default.
            Return dao.ExecProcedure("usp_IxdeNex_SetEstoneHistory", params, False, Nothing)
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    '''    Inclui um registro de transação na tabela de histórico
    ''' </summary>
    Public Function SavePagarmeHistory(CorridaID As Integer, eStoneResponse As cEStoneResponse) As Boolean
        Dim dao As New DataAccess(SQLConnection)
        Dim params As New List(Of IDbDataParameter)

        Try
            params.Add(dao.CreateInParam("@CorridaID", SqlDbType.Int, CorridaID))
            ' Only the string fields of the response are stored. StatusValue carries the status
            ' text, and the numeric and Guid fields are not saved.
            params.Add(dao.CreateInParam("@Status", SqlDbType.VarChar, eStoneResponse.StatusValue))
            params.Add(dao.CreateInParam("@CardTokenId", SqlDbType.VarChar, eStoneResponse.CardTokenId))
            params.Add(dao.CreateInParam("@OrderKeyId", SqlDbType.VarChar, eStoneResponse.OrderKeyId))
            params.Add(dao.CreateInParam("@CustomerKeyId", SqlDbType.VarChar, eStoneResponse.CustomerKeyId))
            params.Add(dao.CreateInParam("@ErrorMessage", SqlDbType.VarChar, eStoneResponse.ErrorMessage))

            ' As in SaveEstoneHistory, an exception ends in the default result False.
            Return dao.ExecProcedure("usp_IxdeNex_SetPagarmeHistory", params, False, Nothing)
        Catch ex As Exception
        End Try
    End Function
End Class
