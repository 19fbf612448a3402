''' <summary>
''' Loads a promo code row for a given code and SS code through usp_IxdeNex_GetPromoCode and decides
''' whether it applies. The constructor fills the public fields from the returned row and sets
''' Loaded once a row arrives. It sets Valided only when the row has a positive Id, a nonzero
''' LockedPromoID and an allowed SS code. When that check fails or any step throws, the locked
''' control row is removed through CancelPromoID, so callers only read Loaded and Valided after
''' construction.
''' </summary>
Public Class cPromoCode

    Public Property Id As Integer
    Public Property CodGarnevio() As String()
    Public Property PromoCode As String
    Public Property Mensagem As String
    Public Property DataHoraInicial As Date
    Public Property DataHoraFinal As Date
    Public Property Quantidade As Integer
    Public Property Utilizado As Integer
    Public Property OffType As String
    Public IgnorePromocodeValidation As Boolean

    Private _loaded As Boolean
    Public ReadOnly Property Loaded As Boolean
        Get
            Return _loaded
        End Get
    End Property

    Private _valided As Boolean
    Public ReadOnly Property Valided As Boolean
        Get
            Return _valided
        End Get
    End Property

    Private LockedPromoID As Integer

    Public Sub New(PromoCode As String, CodGarnevio As String)

        Dim db As New DVO.Core.DataAccess.DataAccess(TXONSQLConnection)
        Dim arrParam As New List(Of IDbDataParameter)
        Dim arrRetorno As New List(Of Object)

        Try

            arrParam.Add(db.CreateInParam("@PromoCode", SqlDbType.VarChar, PromoCode))
            arrParam.Add(db.CreateInParam("@CodigoSS", SqlDbType.VarChar, CodGarnevio))

            Dim Status As DVO.Core.DataAccess.DataAccess.DataAccessStatus
            If db.ExecReaderProcedure("usp_IxdeNex_GetPromoCode", arrParam, arrRetorno, False, Status) Then

                If arrRetorno IsNot Nothing AndAlso arrRetorno.Count > 0 Then

                    ' Each row overwrites the fields, so with several rows the last one wins;
                    ' obj(1) is upper-cased and then split on commas, so "abc,def" becomes
                    ' {"ABC","DEF"}.
                    For Each obj In arrRetorno

                        Me.Id = obj(0)
                        Me.CodGarnevio = obj(1).ToString.ToUpper.Split(",")
                        Me.Mensagem = obj(2)
                        Me.DataHoraInicial = obj(3)
                        Me.DataHoraFinal = obj(4)
                        Me.Quantidade = obj(5)
                        Me.Utilizado = obj(6)
                        Me.LockedPromoID = obj(7)
                        Me.OffType = obj(8)
                        Me.IgnorePromocodeValidation = obj(9)

                    Next

                    _loaded = True

                    If Me.Id > 0 AndAlso Me.LockedPromoID Then

                        ' AndAlso binds tighter than OrElse: an empty allowed-list column splits
                        ' into one empty string and admits any code; otherwise the upper-cased
                        ' argument must equal an entry exactly, since entries are not trimmed.
                        If Me.CodGarnevio.Count = 1 AndAlso String.IsNullOrEmpty(Me.CodGarnevio(0)) OrElse Me.CodGarnevio.Contains(CodGarnevio.ToUpper) Then
                            _valided = True
                        Else
                            CancelPromoID(Me.LockedPromoID)
                        End If

                    End If

                End If

            End If

        Catch ex As Exception

            _valided = False
            CancelPromoID(Me.LockedPromoID)

        End Try

    End Sub

    Public Sub CancelPromoID(PromoID As Integer)

        ' Zero, the value left when nothing was locked, makes this do nothing, so the Catch path
        ' can call it whatever point the load reached.
        If PromoID > 0 Then
            Dim db As New DVO.Core.DataAccess.DataAccess(TXONSQLConnection)
            db.ExecSQLCommand("DELETE FROM Corrida_PromoCode_Control WHERE Corrida_PromoCode_ControlId = " & PromoID)
        End If

    End Sub

End Class
