Imports System.Runtime.Serialization.Json
Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports System.Web.Script.Serialization
Imports DVO.Core.DataAccess
Imports IxdeNex.Business
Imports System.Net.Mail


Partial Public Class Service
    Implements IService_API

    ''' <summary>
    ''' Reads the full cooperative rows from usp_IxdeNex_GetCooperativa_Select, filtered by sCodeSS;
    ''' each row must carry at least 17 columns, which are mapped by position onto the cCoop
    ''' constructor.
    ''' </summary>
    Public Function getCoopsTask(ByVal sCodeSS As String) As List(Of cCoop) Implements IService_API.getCoopsTask
        Dim dba As New DVO.Core.DataAccess.DataAccess(Modulo.TXONSQLConnection)
        Dim oJSon As New List(Of cCoop)
        Dim oParamsList As New List(Of IDbDataParameter)
        Dim oResult As New List(Of Object)

        Try

            oParamsList.Clear()

            ' @Full = 1 asks for the complete column set; the two simple variants below pass 0 and
            ' read only five columns.
            oParamsList.Add(dba.CreateInParam("@Full", SqlDbType.Bit, 1))
            oParamsList.Add(dba.CreateInParam("@CodeSS", SqlDbType.VarChar, sCodeSS))

            ' If the reader call returns False, the method returns an empty list with no error
            ' item.
            If dba.ExecReaderProcedure("usp_IxdeNex_GetCooperativa_Select", oParamsList, oResult) Then
                For Each itm In oResult

                    oJSon.Add(New cCoop(itm(0),
                                        itm(1),
                                        itm(2),
                                        itm(3),
                                        itm(4),
                                        itm(5),
                                        itm(6),
                                        itm(7),
                                        itm(8),
                                        itm(9),
                                        itm(10),
                                        itm(11),
                                        itm(12),
                                        itm(13),
                                        itm(14),
                                        itm(15),
                                        itm(16)))
                Next
            End If
        Catch ex As Exception
            ' On any exception, one placeholder cCoop with errorNumber -1 is appended; rows added
            ' before the failure stay ahead of it, so callers must check errorNumber rather than
            ' the list count.
            Dim oResultJSON = New cCoop()
            oResultJSON.errorNumber = -1
            oResultJSON.errorDescription = "Não foi possível montar a lista de cooperativas."

            oJSon.Add(oResultJSON)

        End Try

        Return oJSon
    End Function

    Public Function getListCoopSimpleTask() As List(Of cCoopSimple) Implements IService_API.getListCoopSimpleTask
        Dim dba As New DVO.Core.DataAccess.DataAccess(Modulo.TXONSQLConnection)
        Dim oJSon As New List(Of cCoopSimple)
        Dim oParamsList As New List(Of IDbDataParameter)
        Dim oResult As New List(Of Object)

        Try

            oParamsList.Clear()

            oParamsList.Add(dba.CreateInParam("@Full", SqlDbType.Bit, 0))
            oParamsList.Add(dba.CreateInParam("@CodeSS", SqlDbType.VarChar, ""))

            If dba.ExecReaderProcedure("usp_IxdeNex_GetCooperativa_Select", oParamsList, oResult) Then
                For Each itm In oResult

                    oJSon.Add(New cCoopSimple(itm(0), itm(1), itm(2), itm(3), itm(4)))
                Next
            End If
        Catch ex As Exception
            Dim oResultJSON = New cCoopSimple()
            ' The simple variants mark failure with errorNumber 1, while the full variants use -1.
            oResultJSON.errorNumber = 1
            oResultJSON.errorDescription = "Não foi possível montar a lista de cooperativas."

            oJSon.Add(oResultJSON)

        End Try

        Return oJSon
    End Function

    ''' <summary>
    ''' Identical to getListCoopSimpleTask, except that the caller's sCodeSS is passed as the
    ''' filter.
    ''' </summary>
    Public Function getCoopSimpleTask(ByVal sCodeSS As String) As List(Of cCoopSimple) Implements IService_API.getCoopSimpleTask
        Dim dba As New DVO.Core.DataAccess.DataAccess(Modulo.TXONSQLConnection)
        Dim oJSon As New List(Of cCoopSimple)
        Dim oParamsList As New List(Of IDbDataParameter)
        Dim oResult As New List(Of Object)

        Try

            oParamsList.Clear()

            oParamsList.Add(dba.CreateInParam("@Full", SqlDbType.Bit, 0))
            oParamsList.Add(dba.CreateInParam("@CodeSS", SqlDbType.VarChar, sCodeSS))

            If dba.ExecReaderProcedure("usp_IxdeNex_GetCooperativa_Select", oParamsList, oResult) Then
                For Each itm In oResult

                    oJSon.Add(New cCoopSimple(itm(0), itm(1), itm(2), itm(3), itm(4)))
                Next
            End If
        Catch ex As Exception
            Dim oResultJSON = New cCoopSimple()
            oResultJSON.errorNumber = 1
            oResultJSON.errorDescription = "Não foi possível montar a lista de cooperativas."

            oJSon.Add(oResultJSON)

        End Try

        Return oJSon
    End Function

    ''' <summary>
    ''' Returns the favourites changed since sLastUpdateDate, together with an id list and a sync
    ''' timestamp that the procedure returns through output parameters.
    ''' </summary>
    Public Function getFavoritsTask(sToken As String, sLastUpdateDate As String) As cListFavoritos Implements IService_API.getFavoritsTask
        Dim dba As New DVO.Core.DataAccess.DataAccess(Modulo.TXONSQLConnection)
        Dim oResponse As New cListFavoritos
        Dim oParamsList As List(Of IDbDataParameter)
        Dim oResult As List(Of Object)
        Dim oLastUpdateDate As IDbDataParameter
        Dim oDataSync As IDbDataParameter

        Try
            oParamsList = New List(Of IDbDataParameter)
            oResult = New List(Of Object)
            ' A null or empty date becomes "1900-01-01", so a first sync receives every favourite.
            sLastUpdateDate = IIf(RSModule.IfNullReturnEmptyString(sLastUpdateDate) = "", "1900-01-01", sLastUpdateDate)
            oParamsList.Clear()
            oParamsList.Add(dba.CreateInParam("@Token", SqlDbType.VarChar, sToken))
            ' CDate parses using the current culture; text it cannot parse throws here, and the
            ' catch then sets statusNumber -2.
            oParamsList.Add(dba.CreateInParam("@DataRef", SqlDbType.DateTime, IIf(sLastUpdateDate = "", CDate("1900-01-01"), CDate(sLastUpdateDate))))
            ' This 4000-character output parameter receives the favourite id list, which is copied
            ' into cFavoritosIDList.
            oLastUpdateDate = dba.CreateOutPutParam("@FavoritosIDList", SqlDbType.VarChar, 4000)
            ' Output values can only be read after ExecReaderProcedure returns, so both output
            ' parameters must stay in oParamsList.
            oDataSync = dba.CreateOutPutParam("@dataSync", SqlDbType.DateTime, 0)
            oParamsList.Add(oLastUpdateDate)
            oParamsList.Add(oDataSync)

            If dba.ExecReaderProcedure("usp_IxdeNex_GetFavoritsListNew_Select", oParamsList, oResult) Then

                For Each itm In oResult
                    ' Thirteen row columns are mapped by position: indexes 0 to 11 and then 13,
                    ' with index 12 not passed to cFavoritos.
                    oResponse.cFavoritosList.Add(New cFavoritos(itm(0), itm(1), itm(2), itm(3), itm(4), itm(5), itm(6), itm(7), itm(8), itm(9), itm(10), itm(11), itm(13)))
                Next

                oResponse.cFavoritosIDList = oLastUpdateDate.Value
                ' The output date is formatted as day/month/year with a 24-hour clock.
                oResponse.dataSync = Format(oDataSync.Value, "dd/MM/yyyy HH:mm:ss")

                ' The statusNumber codes are 2 for no rows, 1 for success, -1 when the procedure
                ' call fails and -2 on an exception.
                If oResult.Count = 0 Then
                    oResponse.status = "Nenhum favorito encontrado."
                    oResponse.statusNumber = 2
                    oResponse.dataSync = oResponse.dataSync
                Else
                    oResponse.status = "Sucesso!"
                    oResponse.statusNumber = 1
                    ' When rows are present, dataSync is replaced by the datainc of the first
                    ' favourite, so the procedure's output timestamp is reported only when the
                    ' list is empty.
                    oResponse.dataSync = oResponse.cFavoritosList(0).datainc
                End If
            Else
                oResponse.status = "Problemas ao buscar favoritos. Verifique sua conexão e tente novamente."
                oResponse.statusNumber = -1
            End If

        Catch ex As Exception
            oResponse.status = ""
            ' status is left empty in this case, and the exception message goes only to the log.
            oResponse.statusNumber = -2
            Common.GravaLog("getFavorits", ex.Message)
        End Try

        Return oResponse
    End Function

    ''' <summary>
    ''' Sends the dispatch message for a ride by SMS and then through SendZAPIMessage; C becomes 1
    ''' only when the SMS service answers "OK".
    ''' </summary>
    Public Function setSendSMSDispatchTask(sCorridaID As String) As cResponse Implements IService_API.setSendSMSDispatchTask
        Dim oResponse As New cResponse
        ' cCorrida loads the ride from its id; a corridaId of 0 or less skips all sending and
        ' leaves C = -1.
        Dim oCorrida As New cCorrida(sCorridaID)

        oResponse.C = -1
        oResponse.D = ""
        oResponse.D1 = ""
        oResponse.D2 = ""

        Try
            If oCorrida.corridaId > 0 Then
                ' The text combines the vehicle title, the cooperative, the plate and the arrival
                ' estimate taken from the loaded ride.
                Dim sMsgSMS As String = "Seu táxi será o " & oCorrida.titulo & " da Cooperativa " & oCorrida.coopName & " de placa " & oCorrida.placa & ". Previsao de chegada: " & oCorrida.time & ". A RodaCerta agradece a preferência."
                Dim oJson As svcssGarnevio.JSONString = Modulo.SVCSS_Garnevio_SendSMS("<SMS_SERVICE_KEY>", Modulo.TipoEnvioSMS_Normal, oCorrida.cellphone, sMsgSMS, "", Nothing, oCorrida.codigoSS)
                ' The SendZAPIMessage call after this block runs whatever the SMS answer was, and
                ' its outcome does not change the response.
                If oJson.v = "OK" Then
                    oResponse.C = 1
                    oResponse.D = "Sucesso"
                    oResponse.D1 = "Success"
                    oResponse.D2 = "Éxito"
                End If
                'Disparo do ZAPI
                Modulo.SendZAPIMessage(0, oCorrida.cellphone, sMsgSMS)

            End If
        Catch ex As Exception
            ' Failures are only logged; the response keeps the C = -1 set before the Try.
            Common.GravaLog("setSendSMSDispatch", "Erro na função. Erro: " & ex.Message)
        End Try

        Return oResponse
    End Function

    Public Function setInsertFavoritsTask(sTitle As String,
                                                 sAddress As String,
                                                 sAddress_Number As String,
                                                 sNeighborhood As String,
                                                 sCity As String,
                                                 sState As String,
                                                 sLat As String,
                                                 sLng As String,
                                                 sToken As String,
                                                 sFavoritoTypeId As Integer) As cResponse Implements IService_API.setInsertFavoritsTask
        Dim oResponse As New cResponse
        Dim oGPSPosition As cGPSPosition

        Try
            ' A type of 0 counts as not given and is replaced by type 3.
            If (sFavoritoTypeId = 0) Then sFavoritoTypeId = 3

            ' ValidToken must return exactly 1; any other value produces C = 2 with the
            ' session-expired texts.
            If Modulo.ValidToken(sToken) = 1 Then
                'Salvar no banco de dados
                Dim dba As New DVO.Core.DataAccess.DataAccess(Modulo.TXONSQLConnection)
                Dim oRetFunction As IDbDataParameter
                Dim oParamsList As List(Of IDbDataParameter)

                oParamsList = New List(Of IDbDataParameter)


                ' cGPSPosition turns the latitude and longitude strings into the numeric values
                ' sent as Float parameters.
                oGPSPosition = New cGPSPosition(sLat, sLng)

                ' @Ret is read after ExecProcedure: 1 becomes success, 2 becomes -1, and any other
                ' value is copied into C as it is.
                oRetFunction = dba.CreateOutPutParam("@Ret", SqlDbType.Int, 0)
                oParamsList.Add(oRetFunction)
                oParamsList.Add(dba.CreateInParam("@Rua", SqlDbType.VarChar, sAddress))
                oParamsList.Add(dba.CreateInParam("@Numero", SqlDbType.VarChar, sAddress_Number))
                oParamsList.Add(dba.CreateInParam("@Bairro", SqlDbType.VarChar, sNeighborhood))
                oParamsList.Add(dba.CreateInParam("@Cidade", SqlDbType.VarChar, sCity))
                oParamsList.Add(dba.CreateInParam("@Estado", SqlDbType.VarChar, sState))
                oParamsList.Add(dba.CreateInParam("@Titulo", SqlDbType.VarChar, sTitle))
                oParamsList.Add(dba.CreateInParam("@Latitude", SqlDbType.Float, oGPSPosition.Latitude))
                oParamsList.Add(dba.CreateInParam("@Longitude", SqlDbType.Float, oGPSPosition.Longitude))
                oParamsList.Add(dba.CreateInParam("@Token", SqlDbType.VarChar, sToken))
                oParamsList.Add(dba.CreateInParam("@FavoritoTypeId", SqlDbType.Int, sFavoritoTypeId))

                If dba.ExecProcedure("usp_IxdeNex_SetFavorits_Insert", oParamsList) Then
                    Select Case oRetFunction.Value
                        Case 1
                            oResponse.C = 1
                            oResponse.D = "Sucesso"
                            oResponse.D1 = "Success"
                            oResponse.D2 = "Éxito"
                        Case 2
                            oResponse.C = -1
                        Case Else
                            oResponse.C = oRetFunction.Value
                    End Select
                    ' When ExecProcedure returns False, this return is skipped and the method
                    ' reaches the final Return without setting a code here.
                    Return oResponse
                End If

            Else
                oResponse.C = 2
                oResponse.D = "A sessão expirou"
                oResponse.D1 = "Session expired"
                oResponse.D2 = "La sesión ha caducado"
            End If

        Catch ex As Exception
            ' The exception sets only C and V; the D texts are left as the constructor made them.
            oResponse.C = -1
            oResponse.V = "Erro não tratado"
            Common.GravaLog("setFavorits", "Erro na função. Erro: " & ex.Message)
        End Try

        Return oResponse
    End Function

    ''' <summary>
    ''' Deletes a comma-separated list of favourite ids; for example "12,40" runs
    ''' usp_IxdeNex_SetFavorits_Delete twice, once per id, in one transaction.
    ''' </summary>
    Public Function setDeleteFavoritsTask(sFavoritList As String, sToken As String) As cResponse Implements IService_API.setDeleteFavoritsTask
        Dim dba As New DVO.Core.DataAccess.DataAccess(Modulo.TXONSQLConnection)
        Dim oResp As New cResponse
        Dim oListParams As New List(Of IList(Of IDbDataParameter))
        Dim oParamRet As IDbDataParameter

        Try

            If Modulo.ValidToken(sToken) = 1 Then
                ' Only the whole string is trimmed before the split; the next line converts each
                ' piece to Integer, and a non-numeric piece throws into the catch (C = -1) before
                ' any deletion runs.
                For Each sFavoriteId As String In sFavoritList.Trim.Split(","c)
                    Dim iFavoriteId As Integer = sFavoriteId
                    Dim oParamsList As New List(Of IDbDataParameter)

                    oParamsList.Clear()
                    ' Each id gets its own parameter list with its own @Ret output, and all of
                    ' them are collected in oListParams for the transactional call.
                    oParamRet = dba.CreateOutPutParam("@Ret", SqlDbType.Int, 0)
                    oParamsList.Add(oParamRet)
                    oParamsList.Add(dba.CreateInParam("@favoritoID", SqlDbType.Int, iFavoriteId))
                    oParamsList.Add(dba.CreateInParam("@Token", SqlDbType.VarChar, sToken))
                    oListParams.Add(oParamsList)
                Next

                If dba.ExecProceduresInTransaction("usp_IxdeNex_SetFavorits_Delete", oListParams) Then
                    ' Only the first id's @Ret sets the response: 1 is success, 2 becomes -1, and
                    ' other values are passed through.
                    Select Case oListParams(0)(0).Value
                        Case 1
                            oResp.C = 1
                            oResp.D = "Sucesso"
                            oResp.D1 = "Success"
                            oResp.D2 = "Éxito"
                        Case 2
                            oResp.C = -1
                        Case Else
                            oResp.C = oListParams(0)(0).Value
                    End Select
                Else
                    oResp.C = -1
                    oResp.V = "Erro na execução da procedure"
                    Common.GravaLog("usp_IxdeNex_SetFavorits_Delete", "Erro na execução da procedure")
                End If

            Else
                ' The session-expired code here is 2, the same as in setInsertFavoritsTask.
                oResp.C = 2
                oResp.D = "A sessão expirou"
                oResp.D1 = "Session expired"
                oResp.D2 = "La sesión ha caducado"
            End If
        Catch ex As Exception
            oResp.C = -1
            oResp.V = "Erro não tratado"
            Common.GravaLog("usp_IxdeNex_SetFavorits_Delete", "Erro na função. Erro: " & ex.Message)
        Finally
            ' Closing in Finally releases the connection after success, failure and exception
            ' alike.
            dba.Connection.Close()
        End Try

        Return oResp
    End Function
End Class
