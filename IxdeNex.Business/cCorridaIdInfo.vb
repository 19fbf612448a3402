Imports System.Runtime.Serialization
Imports DVO.Core.DataAccess

''' <summary>
''' The current state of one ride, looked up by its id and the OS number it has in the origin
''' system (cResponseCorridaIdInfo.V). Loaded is True only when the ride exists and, for an
''' OriginOS above 0, that number matches.
''' </summary>
<DataContract()>
Public Class cCorridaIdInfo

    <DataMember()>
    Public Property corridaId As Long
    <DataMember()>
    Public Property originOS As Long
    <DataMember()>
    Public Property corridaIDTarget As Integer
    <DataMember()>
    Public Property coopSS As String = ""
    <DataMember()>
    Public Property flgStatus As String = ""
    <DataMember()>
    Public Property titulo As String = ""
    <DataMember()>
    Public Property placa As String = ""
    <DataMember()>
    Public Property solicityDate As String = ""

    Public Loaded As Boolean = False

    Public Sub New()

    End Sub

    Public Sub New(sCorridaID As Long, sOriginOS As Long)
        Dim dbc As New DataAccess(Modulo.TXONSQLConnection)
        Dim params As New List(Of IDbDataParameter)
        Dim data As New List(Of Object)
        Try
            params.Add(dbc.CreateInParam("@CorridaID", SqlDbType.Int, sCorridaID))
            ' The same ride query cCorrida.mount_corrida reads; only the columns needed here are
            ' taken: 0 corridaId, 2 titulo, 4 placa, 5 solicityDate, 6 flgStatus, 8 coopSS,
            ' 12 corridaIDTarget, 13 OriginOS.
            If dbc.ExecReaderProcedure("usp_IxdeNex_GetInfoCorridaSMS_Select", params, data) Then
                If data IsNot Nothing AndAlso data.Count > 0 Then
                    Dim item = data(0)
                    Dim vOriginOS As Long = If(IsDBNull(item(13)), 0, item(13))
                    If sOriginOS <= 0 OrElse vOriginOS = sOriginOS Then
                        Me.corridaId = item(0)
                        Me.titulo = If(IsDBNull(item(2)), "", item(2))
                        Me.placa = If(IsDBNull(item(4)), "", item(4))
                        Me.solicityDate = If(IsDBNull(item(5)), "", item(5).ToString)
                        Me.flgStatus = If(IsDBNull(item(6)), "", item(6))
                        Me.coopSS = If(IsDBNull(item(8)), "", item(8))
                        Me.corridaIDTarget = If(IsDBNull(item(12)), 0, item(12))
                        Me.originOS = vOriginOS
                        Me.Loaded = True
                    End If
                End If
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("cCorridaIdInfo", "New", ex, True, "CorridaID: " & sCorridaID & " / OriginOS: " & sOriginOS, False, "XX")
        Finally
            dbc.Dispose()
        End Try
    End Sub

End Class
