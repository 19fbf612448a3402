''' <summary>
''' A ride and the ride linked to it in the other coop: Source is the passenger's ride,
''' Target the one passed on (the same ID when the ride was not passed on). The phones and
''' identifiers let a caller prove the ride is theirs. Nothing found leaves IDs 0 and empty values.
''' </summary>
Public Class CorridaInfo
    Public Property CorridaIdSource As Integer
    Public Property CorridaIdTarget As Integer
    Public Property CorridaIdentifierSource As Guid
    Public Property CorridaIdentifierTarget As Guid
    Public Property CelularSouce As String = ""
    Public Property CelularTarget As String = ""
    Public Property Tel1Souce As String = ""
    Public Property Tel1Target As String = ""
    Public Property Tel2Souce As String = ""
    Public Property Tel2Target As String = ""

    Public Sub New(corridaId As Integer, load As Boolean)
        If Not load Then Return
        Dim db As New DVO.Core.DataAccess.DataAccess(Modulo.TXONSQLConnection)
        Dim params As New List(Of IDbDataParameter)
        Dim rows As New List(Of Object)
        Try
            params.Add(db.CreateInParam("@CorridaID", SqlDbType.Int, corridaId))
            If db.ExecReaderProcedure("usp_IxdeNex_GetCorridaInfo", params, rows, False) Then
                ' Columns in the order of usp_IxdeNex_GetCorridaInfo.
                For Each row In rows
                    CorridaIdSource = row(0)
                    CorridaIdTarget = row(1)
                    If Not IsDBNull(row(2)) Then CorridaIdentifierSource = New Guid(row(2).ToString)
                    If Not IsDBNull(row(3)) Then CorridaIdentifierTarget = New Guid(row(3).ToString)
                    CelularSouce = If(IsDBNull(row(4)), "", row(4))
                    CelularTarget = If(IsDBNull(row(5)), "", row(5))
                    Tel1Souce = If(IsDBNull(row(6)), "", row(6))
                    Tel1Target = If(IsDBNull(row(7)), "", row(7))
                    Tel2Souce = If(IsDBNull(row(8)), "", row(8))
                    Tel2Target = If(IsDBNull(row(9)), "", row(9))
                Next
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("CorridaInfo", "New", ex, True, "CorridaID: " & corridaId, False, "XX")
        Finally
            db.Dispose()
        End Try
    End Sub

    Public Function IsSameCorridaID() As Boolean
        Return CorridaIdSource = CorridaIdTarget
    End Function
End Class
