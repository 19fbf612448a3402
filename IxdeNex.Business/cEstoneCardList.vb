Imports System.Runtime.Serialization
Imports DVO.Core.DataAccess

''' <summary>
''' The active stored cards of a user, display fields only.
''' </summary>
<CollectionDataContract()>
Public Class cEstoneCardList
    Inherits List(Of cEstoneCard)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Replaces the list with the user's active cards registered in the coop codCoopSS (all
    ''' coops when it is empty). Errors are logged and leave the list empty.
    ''' </summary>
    Public Sub GetUserCardList(userId As Integer, codCoopSS As String)
        Dim dao As New DataAccess(TXONSQLConnection)
        Dim params As New List(Of IDbDataParameter)
        Dim Result As New List(Of Object)

        Clear()
        Try
            params.Add(dao.CreateInParam("@UserID", SqlDbType.Int, userId))
            params.Add(dao.CreateInParam("@CodGarnevio", SqlDbType.VarChar, IIf(codCoopSS Is Nothing, "", codCoopSS)))

            If dao.ExecReaderProcedure("usp_IxdeNex_GetUser_CardList", params, Result, False, Nothing) Then
                ' Columns in the order of usp_IxdeNex_GetUser_CardIDentifier: brand, masked number,
                ' expiration, identifier, name, payment API.
                For Each row In Result
                    Dim card As New cEstoneCard
                    With card
                        .CreditCardBrand = row(0)
                        .MaskedCreditCardNumber = row(1)
                        .ExpirationDate = row(2)
                        .IsExpiredCreditCard = .ExpirationDate < DateTime.UtcNow
                        .UserCardIDentifier = row(3).ToString
                        .CreditCardName = IIf(IsDBNull(row(4)), "", row(4))
                        .PaymentAPIId = IIf(IsDBNull(row(5)), 0, row(5))
                        .Loaded = True
                    End With
                    Add(card)
                Next
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("cEstoneCardList", "GetUserCardList", ex, True, "UserID: " & userId & " / CodGarnevio: " & codCoopSS, False, "XX")
        Finally
            dao.Dispose()
        End Try
    End Sub

End Class
