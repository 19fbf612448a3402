Imports DVO.Core.DataAccess

''' <summary>
''' The car of the driver assigned to a ride (cCorrida.carInfo). The fields start as "" and are
''' filled by LoadInfo, or set directly by the service from the dispatch result.
''' </summary>
<Serializable()> Public Class cCarInfo

    Public Property placa As String = ""
    Public Property marca As String = ""
    Public Property modelo As String = ""

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Reads plate, make and model of the driver's car. With no row, a failed call or an
    ''' exception the fields keep their earlier values; errors are logged and not rethrown.
    ''' </summary>
    Public Sub LoadInfo(motoristaID As Integer)

        Dim oDAL As New DataAccess(Modulo.TXONSQLConnection)
        Dim oParams As New List(Of IDbDataParameter)
        Dim oDt As New List(Of Object)

        Try
            oParams.Add(oDAL.CreateInParam("@MotoristaID", SqlDbType.Int, motoristaID))

            If oDAL.ExecReaderProcedure("usp_IxdeNex_GetCarInfo_Select", oParams, oDt, False) Then
                If oDt IsNot Nothing AndAlso oDt.Count > 0 Then
                    ' Columns by position: placa, marca, modelo.
                    Me.placa = If(IsDBNull(oDt(0)(0)), "", oDt(0)(0))
                    Me.marca = If(IsDBNull(oDt(0)(1)), "", oDt(0)(1))
                    Me.modelo = If(IsDBNull(oDt(0)(2)), "", oDt(0)(2))
                End If
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("cCarInfo", "LoadInfo", ex, True, "MotoristaID: " & motoristaID, False, "XX")
        Finally
            oDAL.Dispose()
        End Try

    End Sub

End Class
