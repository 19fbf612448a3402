''' <summary>
''' The coop with code codeSS (Cooperativa.CodigoSS). Id is its CooperativaID, 0 when the code is
''' unknown or the lookup fails.
''' </summary>
Public Class clsCoopParameters
    Public Property Id As Integer

    Public Sub New(codeSS As String)
        Dim db As New DVO.Core.DataAccess.DataAccess(Modulo.TXONSQLConnection)
        Dim params As New List(Of IDbDataParameter)
        Dim rows As New List(Of Object)
        Try
            params.Add(db.CreateInParam("@CodGarnevio", SqlDbType.VarChar, If(codeSS, "").Trim))
            If db.ExecReaderProcedure("usp_IxdeNex_GetCooperativaID", params, rows, False) Then
                For Each row In rows
                    Id = row(0)
                Next
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("clsCoopParameters", "New", ex, True, "CodGarnevio: " & codeSS, False, "XX")
        Finally
            db.Dispose()
        End Try
    End Sub
End Class
