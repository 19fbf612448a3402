Imports System.Runtime.Serialization
Imports DVO.Core.DataAccess

''' <summary>
''' A short view of one ride, used by the ride history (getLastCorrida) and the coop pendency
''' lists. errorNumber 1 means the fields were set; the service uses other values (with erro)
''' on an otherwise empty instance to report a failure.
''' </summary>
<DataContract()>
Public Class cCorridaSimple

    <DataMember()> Public Property corridaId As Integer
    <DataMember()> Public Property coopName As String
    <DataMember()> Public Property driversName As String
    <DataMember()> Public Property passenger As String
    <DataMember()> Public Property address As String
    <DataMember()> Public Property addressNumber As String
    <DataMember()> Public Property addressComplement As String
    <DataMember()> Public Property neighborhood As String
    <DataMember()> Public Property city As String
    <DataMember()> Public Property state As String
    <DataMember()> Public Property lat As String
    <DataMember()> Public Property lng As String
    <DataMember()> Public Property reference As String
    <DataMember()> Public Property destiny As String
    <DataMember()> Public Property latDestiny As String
    <DataMember()> Public Property lngDestiny As String
    <DataMember()> Public Property payment As String
    <DataMember()> Public Property flgStatus As String
    <DataMember()> Public Property solicityDate As String
    <DataMember()> Public Property previsionDate As String
    <DataMember()> Public Property titulo As String
    <DataMember()> Public Property placa As String
    <DataMember()> Public Property coopSS As String
    <DataMember()> Public Property price As String
    <DataMember()> Public Property avaliacaoMedia As String

    <DataMember()> Public Property erro As String
    <DataMember()> Public Property errorNumber As Integer

    Public Sub New()

    End Sub

    ''' <summary>
    ''' One row of the ride queries, in column order. Database nulls become "".
    ''' </summary>
    Public Sub New(corridaId As Object, coopName As Object, driversName As Object, passenger As Object, address As Object, addressNumber As Object, addressComplement As Object, neighborhood As Object, city As Object, state As Object, lat As Object, lng As Object, reference As Object, destiny As Object, latDestiny As Object, lngDestiny As Object, payment As Object, flgStatus As Object, solicityDate As Object, previsionDate As Object, titulo As Object, placa As Object, coopSS As Object, price As Object, avaliacaoMedia As Object)
        Try
            ' corridaId is the only field read with CInt, so a null or non-numeric first column
            ' throws at once and the Catch below leaves every other field Nothing.
            Me.corridaId = CInt(corridaId)
            Me.coopName = Txt(coopName)
            Me.driversName = Txt(driversName)
            Me.passenger = Txt(passenger)
            Me.address = Txt(address)
            Me.addressNumber = Txt(addressNumber)
            Me.addressComplement = Txt(addressComplement)
            Me.neighborhood = Txt(neighborhood)
            Me.city = Txt(city)
            Me.state = Txt(state)
            Me.lat = Txt(lat)
            Me.lng = Txt(lng)
            Me.reference = Txt(reference)
            Me.destiny = Txt(destiny)
            Me.latDestiny = Txt(latDestiny)
            Me.lngDestiny = Txt(lngDestiny)
            Me.payment = Txt(payment)
            Me.flgStatus = Txt(flgStatus)
            Me.solicityDate = Txt(solicityDate)
            Me.previsionDate = Txt(previsionDate)
            Me.titulo = Txt(titulo)
            Me.placa = Txt(placa)
            Me.coopSS = Txt(coopSS)
            ' Formatted with N2 in the current culture, so 12.5 becomes "12.50" (or "12,50" under
            ' pt-BR); a null price gives an empty string.
            Me.price = If(IsDBNull(price) OrElse price Is Nothing, "", String.Format("{0:N2}", price))
            ' A null rating gives "-1" rather than "", and any other value is rounded to one
            ' decimal with N1, e.g. 4.56 becomes "4.6" under a culture that uses a dot.
            Me.avaliacaoMedia = If(IsDBNull(avaliacaoMedia) OrElse avaliacaoMedia Is Nothing, "-1", String.Format("{0:N1}", avaliacaoMedia))
            ' Set only after every conversion above has succeeded, so "Sucesso!" with errorNumber
            ' 1 means all 25 fields came from the row.
            Me.erro = "Sucesso!"
            Me.errorNumber = 1
        Catch ex As Exception
            ' A failed conversion marks the instance with -3 and the exception text; fields set
            ' before the failure keep their values and the rest stay Nothing.
            Me.erro = ex.Message
            Me.errorNumber = -3
        End Try
    End Sub

    ''' <summary>
    ''' Nothing and DBNull both become "", and anything else becomes its trimmed ToString, e.g. " SP
    ''' " gives "SP".
    ''' </summary>
    Private Shared Function Txt(value As Object) As String
        If value Is Nothing OrElse IsDBNull(value) Then Return ""
        Return value.ToString.Trim
    End Function

    ''' <summary>
    ''' The open rides of the cooperative that no car has taken yet.
    ''' </summary>
    Public Function GetPendencias(sCodCoopSS As String) As List(Of cCorridaSimple)
        ' Passing Nothing as sTipo makes LoadList leave out the @Tipo parameter entirely, not send
        ' a null.
        Return LoadList("usp_IxdeNex_GetPendencia_Select", sCodCoopSS, Nothing)
    End Function

    ''' <summary>
    ''' The cooperative's rides waiting for a car, by sTipo: 1 due now (no forecast or forecast
    ''' reached), 2 scheduled for later, any other value both.
    ''' </summary>
    Public Function GetListPendencia(sCodCoopSS As String, sTipo As Integer) As List(Of cCorridaSimple)
        Return LoadList("usp_IxdeNex_GetListPendencia_Select", sCodCoopSS, sTipo)
    End Function

    Private Function LoadList(sProcedure As String, sCodCoopSS As String, sTipo As Object) As List(Of cCorridaSimple)
        Dim DA As New DataAccess(Modulo.TXONSQLConnection)
        Dim Params As New List(Of IDbDataParameter)
        Dim Results As New List(Of Object)
        Dim vList As New List(Of cCorridaSimple)
        Try
            Params.Add(DA.CreateInParam("@Coop", SqlDbType.VarChar, sCodCoopSS))
            If sTipo IsNot Nothing Then Params.Add(DA.CreateInParam("@Tipo", SqlDbType.Int, sTipo))

            ' A False answer is turned into an exception so it takes the same log-and-rethrow path
            ' as a thrown error; an empty result is not an error and returns an empty list.
            If DA.ExecReaderProcedure(sProcedure, Params, Results, False) Then
                For Each Row In Results
                    ' Columns map by position. A row that fails to convert is still added,
                    ' carrying errorNumber -3, instead of stopping the loop.
                    vList.Add(New cCorridaSimple(Row(0), Row(1), Row(2), Row(3), Row(4), Row(5), Row(6), Row(7), Row(8), Row(9), Row(10), Row(11), Row(12), Row(13), Row(14), Row(15), Row(16), Row(17), Row(18), Row(19), Row(20), Row(21), Row(22), Row(23), Row(24)))
                Next
            Else
                Throw New Exception("Erro no acesso")
            End If
        Catch ex As Exception
            ' Logs with the procedure name and coop code, then rethrows, so callers get the
            ' exception and never a partial list.
            Common.FixErrors.TrataErroAsync("cCorridaSimple", sProcedure, ex, True, "Coop: " & sCodCoopSS, False, sCodCoopSS)
            Throw
        Finally
            ' Runs on every path, including the rethrow, so the connection object is always
            ' disposed.
            DA.Dispose()
        End Try
        Return vList
    End Function

    ''' <summary>
    ''' Hands the pending ride sCorridaID to the car sVTR of the cooperative. True only when the
    ''' procedure confirms it (@Ret = 1); the ride must still be pending.
    ''' </summary>
    Public Function GetDispatchPend(sCorridaID As Integer, sCodCoopSS As String, sVTR As String) As Boolean
        Dim DA As New DataAccess(Modulo.TXONSQLConnection)
        Dim Params As New List(Of IDbDataParameter)
        Dim bRet As Boolean = False
        Try
            ' The output parameter starts at 0 and is read back after the call, when the procedure
            ' has set it.
            Dim RetP As IDbDataParameter = DA.CreateOutPutParam("@Ret", SqlDbType.Int, 0)
            Params.Add(RetP)
            Params.Add(DA.CreateInParam("@CorridaID", SqlDbType.Int, sCorridaID))
            Params.Add(DA.CreateInParam("@Coop", SqlDbType.VarChar, sCodCoopSS))
            Params.Add(DA.CreateInParam("@VTR", SqlDbType.VarChar, sVTR))

            If DA.ExecProcedure("usp_IxdeNex_SetDispatchPend_Update", Params, False) Then
                ' The DBNull check comes first; @Ret 0 or 2 gives False. A False from
                ' ExecProcedure also leaves bRet False without throwing, unlike LoadList.
                bRet = Not IsDBNull(RetP.Value) AndAlso RetP.Value = 1
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("cCorridaSimple", "GetDispatchPend", ex, True, "CorridaID: " & sCorridaID & " / VTR: " & sVTR, False, sCodCoopSS)
            ' Errors are logged with ride and car, then rethrown, so a False return always means
            ' the procedure ran without confirming.
            Throw
        Finally
            DA.Dispose()
        End Try
        Return bRet
    End Function

End Class
