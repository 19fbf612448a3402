Imports System.Web.Script.Serialization
Imports DVO.Core.DataAccess.DataAccess
Imports DVO.Core.DataAccess.ADODB
Imports IxdeNex.Business
Imports DVO.Core.DataAccess.DataAccess.DataAccessStatus
Imports Microsoft.Data.SqlClient

Partial Public Class Service
    Implements IService_API

#Region "Functions"

    ''' <summary>
    ''' Loads the ride, picks the message by sTipoMsg and sends it by SMS and by a second channel.
    ''' It returns 1 only when the SMS result's v is "OK", otherwise 0. A type outside 0 to 4 sends
    ''' nothing and returns 0. The ride is loaded outside the Try, so an exception there reaches the
    ''' caller.
    ''' </summary>
    Public Function sendSMSClientPostTask(ByVal sCorridaID As Integer, ByVal sMsg As String, ByVal sTipoMsg As Integer) As Integer
        Dim oJSONString As svcssGarnevio.JSONString = Nothing

        Dim oCorrida As New cCorrida(sCorridaID)

        Dim sMsgIWS As String = ""

        Try
            Select Case sTipoMsg
                Case 0
                    ' Type 0 sends the caller's text unchanged. Types 1 to 4 build a Portuguese
                    ' text from the ride's title, cooperative, plate and arrival time.
                    oJSONString = SVCSS_Garnevio_SendSMS("GARNEVIO_APP_KEY_PLACEHOLDER", TipoEnvioSMS_Normal, oCorrida.cellphone, sMsg, "", Nothing, oCorrida.codigoSS)
                    SendZAPIMessage(0, oCorrida.cellphone, sMsg)
                Case 1

                    ' A time of "-" is shown as "menos de um minuto"; any other value is shown as
                    ' it is.
                    sMsgIWS = "Seu táxi será o " & oCorrida.titulo & " da Cooperativa " & oCorrida.coopName & " de placa " & oCorrida.placa & ". Previsao de chegada: " & IIf(oCorrida.time = "-", "menos de um minuto", oCorrida.time) & ". A IxneVio agradece a preferência."

                    oJSONString = SVCSS_Garnevio_SendSMS("GARNEVIO_APP_KEY_PLACEHOLDER", TipoEnvioSMS_Normal, oCorrida.cellphone, sMsgIWS, "", Nothing, oCorrida.codigoSS)
                    SendZAPIMessage(0, oCorrida.cellphone, sMsgIWS)
                Case 2

                    sMsgIWS = "Seu táxi " & oCorrida.titulo & " da Cooperativa " & oCorrida.coopName & " encontra-se no local. IxneVio agradece a preferência."

                    oJSONString = SVCSS_Garnevio_SendSMS("GARNEVIO_APP_KEY_PLACEHOLDER", TipoEnvioSMS_Normal, oCorrida.cellphone, sMsgIWS, "", Nothing, oCorrida.codigoSS)
                    SendZAPIMessage(0, oCorrida.cellphone, sMsgIWS)

                Case 3

                    sMsgIWS = "Seu táxi " & oCorrida.titulo & " da Cooperativa " & oCorrida.coopName & " está no trânsito e pode atrasar um pouco. Pedimos desculpas pelo transtorno. A IxneVio agradece a preferência."

                    oJSONString = SVCSS_Garnevio_SendSMS("GARNEVIO_APP_KEY_PLACEHOLDER", TipoEnvioSMS_Normal, oCorrida.cellphone, sMsgIWS, "", Nothing, oCorrida.codigoSS)
                    SendZAPIMessage(0, oCorrida.cellphone, sMsgIWS)
                Case 4

                    sMsgIWS = "Encontramos um carro ainda mais próximo de você, o Carro " & oCorrida.titulo & " da Cooperativa " & oCorrida.coopName & " de placa " & oCorrida.placa & ". Previsao de chegada: " & IIf(oCorrida.time = "-", "menos de um minuto", oCorrida.time) & ". A IxneVio agradece a preferência."

                    oJSONString = SVCSS_Garnevio_SendSMS("GARNEVIO_APP_KEY_PLACEHOLDER", TipoEnvioSMS_Normal, oCorrida.cellphone, sMsgIWS, "", Nothing, oCorrida.codigoSS)
                    SendZAPIMessage(0, oCorrida.cellphone, sMsgIWS)
            End Select

            ' Only the SMS result decides the return value. The second channel's outcome is
            ' ignored.
            If Not oJSONString Is Nothing AndAlso oJSONString.v = "OK" Then
                Return 1
            End If
        Catch ex As Exception
            ' The log entry includes the destination phone number and the exception message.
            GravaLog("sendSMSClient", "Erro ao enviar SMS para o telefone: " & oCorrida.cellphone & " -- " & ex.Message)
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Builds one parameter set per favorite and runs the insert procedure for all of them in a
    ''' single transaction. It then reads each set's output values back. An invalid token gives C =
    ''' 2; a procedure failure or an exception gives C = -1.
    ''' </summary>
    Public Function setInsertListFavoritsTask(sListFavorits As cListFavoritos, sToken As String) As cResponse
        Dim svc As New DVO.Core.DataAccess.DataAccess(Modulo.TXONSQLConnection)

        Dim sRet As New cResponse

        Dim listValues As New List(Of IList(Of IDbDataParameter))
        Try
            If Modulo.ValidToken(sToken) = 1 Then

                For Each item In sListFavorits.cFavoritosList

                    Dim inp_values As New List(Of IDbDataParameter)

                    inp_values.Clear()

                    ' The two output parameters must stay at positions 0 and 1, because the
                    ' results are read back by those indexes below.
                    Dim retParam As IDbDataParameter = svc.CreateOutPutParam("@Ret", SqlDbType.Int, 0)
                    Dim favoritoIDParam As IDbDataParameter = svc.CreateOutPutParam("@favoritoID", SqlDbType.Int, 0)

                    inp_values.Add(retParam)
                    inp_values.Add(favoritoIDParam)
                    ' Text fields that are null become empty strings. Latitude, longitude and type
                    ' id are passed as they are.
                    inp_values.Add(svc.CreateInParam("@Rua", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(item.rua)))
                    inp_values.Add(svc.CreateInParam("@Numero", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(item.numero)))
                    inp_values.Add(svc.CreateInParam("@Bairro", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(item.bairro)))
                    inp_values.Add(svc.CreateInParam("@Referencia", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(item.referencia)))
                    inp_values.Add(svc.CreateInParam("@Cidade", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(item.cidade)))
                    inp_values.Add(svc.CreateInParam("@Estado", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(item.estado)))
                    inp_values.Add(svc.CreateInParam("@Titulo", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(item.titulo)))
                    inp_values.Add(svc.CreateInParam("@Latitude", SqlDbType.Float, item.latitude))
                    inp_values.Add(svc.CreateInParam("@Longitude", SqlDbType.Float, item.longitude))
                    inp_values.Add(svc.CreateInParam("@Token", SqlDbType.VarChar, sToken))
                    inp_values.Add(svc.CreateInParam("@FavoritoTypeId", SqlDbType.Int, item.favoritoTypeId))

                    listValues.Add(inp_values)
                Next

                If svc.ExecProceduresInTransaction("usp_IxdeNex_SetFavorits_Insert", listValues) Then

                    ' Index i1 matches listValues to cFavoritosList because both were filled in
                    ' the same order.
                    For i1 As Integer = 0 To sListFavorits.cFavoritosList.Count - 1
                        ' @Ret 1 appends "favoritoID|newID,". @Ret 2 sets C to -1. Any other value
                        ' becomes C. Only the first item can set C to 1, so returns of 1, 2, 1 end
                        ' with C = -1, and 3, 1 ends with C = 3.
                        Select Case listValues(i1)(0).Value
                            Case 1
                                If i1 = 0 Then sRet.C = 1
                                sRet.V = sRet.V & sListFavorits.cFavoritosList(i1).favoritoID & "|" & listValues(i1)(1).Value & ","
                                sRet.D = "Sucesso"
                                sRet.D1 = "Success"
                                sRet.D2 = "Éxito"
                            Case 2
                                sRet.C = -1
                            Case Else
                                sRet.C = CInt(listValues(i1)(0).Value)
                        End Select
                    Next

                    ' Removes the trailing comma, so "5|101,6|102," becomes "5|101,6|102".
                    If Not String.IsNullOrEmpty(sRet.V) Then sRet.V = sRet.V.Remove(sRet.V.Length - 1, 1)
                Else
                    sRet.C = -1
                    sRet.V = "Erro na execução da procedure"
                    GravaLog("usp_IxdeNex_SetFavorits_Delete", "Erro na execução da procedure")
                End If
            Else
                sRet.C = 2
                sRet.D = "A sessão expirou"
                sRet.D1 = "Session expired"
                sRet.D2 = "La sesión ha caducado"
            End If
        Catch ex As Exception
            sRet.C = -1
            sRet.V = "Erro não tratado"
            GravaLog("setFavorits", "Erro na função. Erro: " & ex.Message)
        Finally
            ' The connection is closed on every path, including errors and an invalid token.
            svc.Connection.Close()
        End Try

        Return sRet
    End Function

    ''' <summary>
    ''' A name counts as found unless it is empty or contains "não encontrada" or "não encontrado",
    ''' checked case-insensitively. The Finally block ensures a non-null result: C = 0 with a fixed
    ''' not-found text when there is no match or an exception.
    ''' </summary>
    Public Function getBusinessNameWithSS(ByVal sCode As String, ByVal sCodCoopSS As String, ByVal sCodGrupo As String) As cSimpleBusiness
        Dim oBs As cSimpleBusiness = Nothing

        Dim sName As String = Nothing

        Try
            sName = GetNameCompany(sCodCoopSS, sCode)
            If Not String.IsNullOrEmpty(sName) AndAlso Not sName.ToLower.Contains("não encontrada") AndAlso Not sName.ToLower.Contains("não encontrado") Then
                oBs = New cSimpleBusiness With {.CodGarnevio = sCodCoopSS, .CodGrupo = sCodGrupo, .C = 1, .F = sName}
            End If
        Catch ex As Exception

        Finally
            If oBs Is Nothing Then
                oBs = New cSimpleBusiness With {.CodGarnevio = sCodCoopSS, .CodGrupo = sCodGrupo, .C = 0, .F = "Empresa não encontrada!"}
            End If
        End Try

        Return oBs
    End Function

    ''' <summary>
    ''' With a cooperative code, it maps GPS to an area, resolves the parent cooperative, checks
    ''' whether the cooperative is blocked unless the code is a group, then loads the name and
    ''' required fields. Without a code, it looks the code up with the business procedure. If an
    ''' exception occurs before oBs is assigned, Nothing is returned.
    ''' </summary>
    Public Function getBusinessNameTask(ByVal sCode As String, ByVal sCodCoopSS As String, sLatitude As String, sLongitude As String) As cSimpleBusiness
        Dim svc As New DVO.Core.DataAccess.DataAccess(Modulo.TXONSQLConnection)

        Dim pI_Value As New List(Of IDbDataParameter)
        Dim lI_Value As New List(Of Object)

        Dim oBs As cSimpleBusiness = Nothing

        ' Keeps the code as received, before the resolution below replaces sCodCoopSS. It is
        ' passed on later as the group code.
        Dim sCodGrupo As String = sCodCoopSS

        Dim iPa As Integer = 0

        Try
            If Not String.IsNullOrEmpty(sCodCoopSS) Then
                ' The area id stays 0 when the coordinates are not valid.
                Dim oPos As New cGPSPosition(sLatitude, sLongitude)

                If oPos.IsValid Then
                    iPa = Modulo.Poligonos.GetPaIDFromLatLng(oPos.Latitude, oPos.Longitude, "")
                End If

                Dim oCoop As New cCoopSimple With {.codeSS = sCodCoopSS}

                oCoop.LoadParent(iPa)

                ' A loaded parent replaces the code.
                If oCoop.Loaded Then
                    sCodCoopSS = oCoop.Parent
                Else
                    ' This fallback mapping is case-sensitive, unlike the list version below,
                    ' which uppercases first. "GP" becomes "57" only in area 5, otherwise "PY".
                    Select Case sCodCoopSS
                        Case "GP"
                            If iPa = 5 Then
                                sCodCoopSS = "57"
                            Else
                                sCodCoopSS = "PY"
                            End If
                        Case "N1"
                            sCodCoopSS = "N2"
                        Case "RX"
                            sCodCoopSS = "S2"
                    End Select
                End If

                ' For group codes this object is returned without a name lookup, but its required
                ' fields are still loaded below.
                oBs = New cSimpleBusiness(sCodCoopSS)

                If Not Modulo.EGrupo(sCodCoopSS) Then

                    Dim oVC As New ValidaCoopBloqueada(sCodCoopSS)

                    ' An inactive cooperative gives C = 0 with its disable message.
                    If oVC Is Nothing OrElse Not oVC.Active Then
                        oBs.C = 0
                        oBs.F = oVC.DisableMessage
                    Else
                        ' Replaces oBs with the service result, passing the original code as the
                        ' group.
                        oBs = getBusinessNameWithSS(sCode, sCodCoopSS, sCodGrupo)
                    End If
                End If
                ' Required fields are loaded on whichever object oBs ends up as, using the
                ' resolved code.
                oBs.CamposObrigatorios.LoadInfo(sCodCoopSS, sCode)
            Else
                oBs = New cSimpleBusiness With {.C = 0, .F = "Empresa não encontrada!"}
                'Busca por código
                pI_Value.Clear()
                ' @List 0 asks for a single match by code. The list method below sends 1.
                pI_Value.Add(svc.CreateInParam("@Full", SqlDbType.Bit, 0))
                pI_Value.Add(svc.CreateInParam("@List", SqlDbType.Bit, 0))
                pI_Value.Add(svc.CreateInParam("@CODE", SqlDbType.VarChar, sCode))

                If svc.ExecReaderProcedure("usp_IxdeNex_GetBusiness_Select", pI_Value, lI_Value, False) Then
                    If Not lI_Value Is Nothing AndAlso lI_Value.Count > 0 Then
                        ' Each row overwrites F, so column 1 of the last row wins.
                        For Each item In lI_Value
                            oBs.C = 1
                            oBs.F = item(1) 'Conteúdo
                        Next
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

        Return oBs
    End Function

    ''' <summary>
    ''' Converts the external company list into code/name pairs. A Nothing list, an empty list, or
    ''' an exception gives an empty result.
    ''' </summary>
    Public Function getListBusinessNameWithSS(ByVal sFilter As String, ByVal sCodCoopSS As String) As List(Of cSimpleBusiness)
        Dim svc As New DVO.Core.DataAccess.DataAccess(Modulo.TXONSQLConnection)

        Dim oBsList As New List(Of cSimpleBusiness)

        Try

            Dim oList As syroLor.Service.ListCompany = GetListNameCompany(sCodCoopSS, sFilter)

            If Not oList Is Nothing AndAlso oList.Count > 0 Then
                For Each item In oList.ToArray
                    oBsList.Add(New cSimpleBusiness(item.CodeCompany, item.NameCompany))
                Next
            End If

        Catch ex As Exception

        End Try

        Return oBsList
    End Function

    Public Function getListBusinessNameTask(ByVal sFilter As String, ByVal sCodCoopSS As String, sLatitude As String, sLongitude As String) As List(Of cSimpleBusiness)
        Dim svc As New DVO.Core.DataAccess.DataAccess(Modulo.TXONSQLConnection)

        Dim pI_Value As New List(Of IDbDataParameter)
        Dim lI_Value As New List(Of Object)

        Dim oBsList As New List(Of cSimpleBusiness)

        Dim oBs As cSimpleBusiness = Nothing

        Dim iPa As Integer = 0

        Try

            ' Filters shorter than two characters return three notices in Portuguese, English and
            ' Spanish. A Nothing filter throws here, and the Finally block then adds the not-found
            ' texts.
            If sFilter.Length < 2 Then
                oBsList.Add(New cSimpleBusiness(0, "A Consulta deve ter no mínimo 2 caracteres!")) 'Trava para não ficar retornando vários itens e parecer um erro
                oBsList.Add(New cSimpleBusiness(0, "The Query must be at least 2 characters long!")) 'Trava para não ficar retornando vários itens e parecer um erro
                oBsList.Add(New cSimpleBusiness(0, "La consulta debe tener como mínimo 2 caracteres!")) 'Trava para não ficar retornando vários itens e parecer um erro
            Else
                ' Without a cooperative code nothing is added, so the Finally block returns the
                ' not-found texts.
                If Not String.IsNullOrEmpty(sCodCoopSS) Then
                    Dim oPos As New cGPSPosition(sLatitude, sLongitude)

                    If oPos.IsValid Then
                        iPa = Modulo.Poligonos.GetPaIDFromLatLng(oPos.Latitude, oPos.Longitude, "")
                    End If

                    Dim oCoop As New cCoopSimple With {.codeSS = sCodCoopSS}

                    oCoop.LoadParent(iPa)

                    If oCoop.Loaded Then
                        sCodCoopSS = oCoop.Parent
                    Else
                        ' The code is uppercased before mapping, so "gp" is treated the same as
                        ' "GP".
                        Select Case sCodCoopSS.ToUpper
                            Case "GP"
                                If iPa = 5 Then
                                    sCodCoopSS = "57"
                                Else
                                    sCodCoopSS = "PY"
                                End If
                            Case "N1"
                                sCodCoopSS = "N2"
                            Case "RX"
                                sCodCoopSS = "S2"
                        End Select
                    End If

                    If Not Modulo.EGrupo(sCodCoopSS) Then

                        Dim oVC As New ValidaCoopBloqueada(sCodCoopSS)

                        If oVC Is Nothing OrElse Not oVC.Active Then
                            ' An inactive cooperative yields its disable message in all three
                            ' languages.
                            oBsList.Add(New cSimpleBusiness(0, oVC.DisableMessage))
                            oBsList.Add(New cSimpleBusiness(0, oVC.DisableMessageD1))
                            oBsList.Add(New cSimpleBusiness(0, oVC.DisableMessageD2))
                        Else
                            ' Replaces the list. If the service returns nothing, the Finally block
                            ' fills in the not-found texts.
                            oBsList = getListBusinessNameWithSS(sFilter, sCodCoopSS)
                        End If
                    Else
                        ' Group codes search the business procedure with @List 1, using the filter
                        ' as the code.
                        pI_Value.Clear()
                        pI_Value.Add(svc.CreateInParam("@Full", SqlDbType.Bit, 0))
                        pI_Value.Add(svc.CreateInParam("@List", SqlDbType.Bit, 1))
                        pI_Value.Add(svc.CreateInParam("@CODE", SqlDbType.VarChar, sFilter))

                        If svc.ExecReaderProcedure("usp_IxdeNex_GetBusiness_Select", pI_Value, lI_Value, False) Then
                            If Not lI_Value Is Nothing AndAlso lI_Value.Count > 0 Then
                                For Each item In lI_Value
                                    oBsList.Add(New cSimpleBusiness(item(0), item(1))) 'Conteúdo
                                Next
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception

        Finally
            ' Guarantees a non-empty list on every path, including exceptions.
            If oBsList.Count = 0 Then
                oBsList.Add(New cSimpleBusiness(0, "Empresa não encontrada!"))
                oBsList.Add(New cSimpleBusiness(0, "Company not found!"))
                oBsList.Add(New cSimpleBusiness(0, "¡Empresa no encontrada!"))
            End If
        End Try

        Return oBsList
    End Function

    Public Function getVtrsPerimeterTask(ByVal sLat As String, ByVal sLng As String, ByVal sCodCoopSS As String, ByVal sCarType As Integer, ByVal sMaxCars As Integer) As List(Of PositionFit)
        Dim oListAuxPF As New List(Of PositionFit)
        Try
            Dim oPosLimit As New cGPSPosition(sLat, sLng)

            ' 0 becomes 10 and anything above 30 becomes 30. Negative values pass through
            ' unchanged; for example, 50 becomes 30.
            If sMaxCars = 0 Then
                sMaxCars = 10
            ElseIf sMaxCars > 30 Then
                sMaxCars = 30
            End If

            Dim ListPositionAux As syroLor.Service.Position() = Nothing
            Dim svc As syroLor.Service.ServiceClient = Nothing

            ' A failing remote call leaves ListPositionAux as Nothing, so an empty list is
            ' returned. The client is closed in every case.
            Try
                svc = Modulo.SetEndPoint_Landavio(Modulo.LandavioSVC_Address, False, 30)
                ListPositionAux = svc.GetDrivePositionAll(oPosLimit.Latitude, oPosLimit.Longitude, sCodCoopSS, sCarType, sMaxCars)
            Catch ex As Exception

            Finally
                CloseClient(svc)
            End Try

            If ListPositionAux IsNot Nothing Then
                For i1 As Integer = 0 To ListPositionAux.Length - 1
                    Dim item As syroLor.Service.Position = ListPositionAux(i1)

                    ' Positions titled "000" are left out.
                    If item._Titulo <> "000" Then
                        ' The car identifier is the cooperative code followed by the title; for
                        ' example, "AB" and "123" give "AB123".
                        oListAuxPF.Add(New PositionFit(item._Lat, item._Lng, item._Status, item._CodGarnevio & item._Titulo, item._TaxiComum, item._TaxiCadeirante, item._TaxiExecutivo, item._TaxiMulher, item._TaxiCamioneta))
                    End If
                Next
            End If
        Catch ex As Exception

        End Try

        Return oListAuxPF
    End Function

    ''' <summary>
    ''' Returns True only when the update procedure reports success. A failure returns False, and an
    ''' exception is logged before returning False.
    ''' </summary>
    Public Function setUpdateDeviceTokenTask(sToken As String, sDeviceToken As String, sSO As Integer) As Boolean
        Dim svc As New DVO.Core.DataAccess.DataAccess(Modulo.TXONSQLConnection)

        Dim tI_Values As New List(Of IDbDataParameter)
        Try
            tI_Values.Clear()

            tI_Values.Add(svc.CreateInParam("@token", SqlDbType.VarChar, sToken))
            tI_Values.Add(svc.CreateInParam("@deviceToken", SqlDbType.VarChar, sDeviceToken))
            tI_Values.Add(svc.CreateInParam("@SO", SqlDbType.Int, sSO))

            If svc.ExecProcedure("SyroLor_SetUpdateDevice", tI_Values, False) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            GravaLog("setUpdateDevice", "Erro ao atualizar DeviceToken: " & ex.Message)
            Return False
        Finally
            svc = Nothing
        End Try
    End Function

#End Region

End Class
