''' <summary>
''' Holds a cooperative's registration data (legal and trade names, registrations, address and
''' contact) and offers two shared calls that write settings and log entries through stored
''' procedures. An instance is filled in one of three ways: from strings, each trimmed; by copying
''' the name and address fields of another instance; or by loading one row by id from
''' Pessoa_Juridica joined to Cooperativa. The id-loading constructor uses the cAcess field, and it
''' throws when the lookup fails. The two shared functions each open their own DataAccess. Each
''' returns a DefaultResponse(Of Boolean) that starts as a failure with code 500 and becomes a
''' success with code 200 only when its procedure reports success.
''' </summary>
Public Class cCoop
    ''' <summary>
    ''' Used only by the id-loading constructor, which must call SetConnection on it before running
    ''' a query.
    ''' </summary>
    Private cAcess As New DVO.Core.DataAccess.DataAccess(False)
    Private Const ConnectionTimeout As Integer = 10

    Public Property lbusiness As List(Of cBusiness)
    Public Property id As Integer
    Public Property socialName As String
    Public Property fakeName As String
    Public Property inscMunicipal As String
    Public Property inscEstadual As String
    Public Property cnpj As String
    Public Property address As String
    Public Property number As String
    Public Property complement As String
    Public Property province As String
    Public Property city As String
    Public Property state As String
    Public Property cep As String
    Public Property email As String
    Public Property codeSS As String
    Public Property phone_1 As String
    Public Property phone_2 As String
    Public Property versaoAndroid As String
    Public Property versaoIOS As String
    Public Property obrigaAtualizacao As Integer
    Public Property parametros As String

    ''' <summary>
    ''' Only the string constructor sets these: 1 with "Sucesso!" on success, or -3 with the
    ''' exception text on failure. The other constructors leave them at 0 and Nothing.
    ''' </summary>
    Public Property errorNumber As Integer
    Public Property errorDescription As String

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Trim on a Nothing argument yields an empty string, so CInt(sID) is the step that can throw.
    ''' For example, sID "12" gives id 12. sID "abc" makes CInt throw, so the Catch runs before any
    ''' other field is assigned.
    ''' </summary>
    Public Sub New(sID As String, sSocialName As String, sFakeName As String, sInscMunicipal As String, sInscEstadual As String, sCnpj As String, sAddress As String, sNumber As String, sComplement As String, sProvince As String, sCity As String, sState As String, sCep As String, sEmail As String, sCodeSS As String, sPhone_1 As String, sPhone_2 As String)
        Try
            Me.id = CInt(sID)
            Me.socialName = Trim(sSocialName)
            Me.fakeName = Trim(sFakeName)
            Me.inscMunicipal = Trim(sInscMunicipal)
            Me.inscEstadual = Trim(sInscEstadual)
            Me.cnpj = Trim(sCnpj)
            Me.address = Trim(sAddress)
            Me.number = Trim(sNumber)
            Me.complement = Trim(sComplement)
            Me.province = Trim(sProvince)
            Me.city = Trim(sCity)
            Me.state = Trim(sState)
            Me.cep = Trim(sCep)
            Me.email = Trim(sEmail)
            Me.codeSS = Trim(sCodeSS)
            Me.phone_1 = Trim(sPhone_1)
            Me.phone_2 = Trim(sPhone_2)
            ' The success markers are set only after every field has been assigned.
            Me.errorNumber = 1
            Me.errorDescription = "Sucesso!"
        Catch ex As Exception
            ' Fields assigned before the failing step keep their values. The caller must check
            ' errorNumber to know whether the object is complete.
            Me.errorNumber = -3
            Me.errorDescription = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Copies the name, registration, address and email fields only. The id, codeSS, phones,
    ''' app-version fields and lbusiness stay at their defaults.
    ''' </summary>
    Public Sub New(sCoop As cCoop)
        socialName = sCoop.socialName
        fakeName = sCoop.fakeName
        inscEstadual = sCoop.inscEstadual
        inscMunicipal = sCoop.inscMunicipal
        cnpj = sCoop.cnpj
        address = sCoop.address
        number = sCoop.number
        complement = sCoop.complement
        province = sCoop.province
        city = sCoop.city
        state = sCoop.state
        cep = sCoop.cep
        email = sCoop.email
    End Sub

    ''' <summary>
    ''' Loads a cooperative by id. Because sID is an Integer, the text joined into the WHERE clause
    ''' can only be a number. The constructor either fills the fields or throws, and it does not set
    ''' errorNumber.
    ''' </summary>
    Public Sub New(sID As Integer)
        Dim cCmd As String
        Dim ds As New DataSet

        cCmd = "select c.cooperativaid, pj.razaosocial, pj.nomefantasia,pj.inscmunicipal, pj.inscestadual, " &
               " pj.cnpj, pj.endereco, pj.numero, pj.complemento, pj.bairro, pj.cidade, pj.estado, pj.cep, pj.email " &
               " from Pessoa_Juridica pj inner join Cooperativa c on c.pessoajuridicaID = pj.pessoajuridicaID " &
               " where c.cooperativaid = " & sID

        ' The connection must be set before ExecReaderSQLCommand, or the reader has nothing to run
        ' against.
        cAcess.SetConnection(Modulo.TXONSQLConnection, Common.App.AppName)
        If cAcess.ExecReaderSQLCommand(cCmd, ds) Then
            ' Only the first row is read, and any further rows are ignored.
            If ds.Tables(0).Rows.Count > 0 Then
                With ds.Tables(0).Rows(0)
                    ' The backing field is written directly with the database value. It cannot be
                    ' null here, because the WHERE clause matches on this column.
                    _id = .Item("cooperativaid")
                    ' Each nullable column maps DBNull to an empty string. This means a missing
                    ' value and a blank value look the same to callers.
                    Me.socialName = IIf(IsDBNull(.Item("razaosocial")), "", .Item("razaosocial"))
                    Me.fakeName = IIf(IsDBNull(.Item("nomefantasia")), "", .Item("nomefantasia"))
                    Me.inscEstadual = IIf(IsDBNull(.Item("inscestadual")), "", .Item("inscestadual"))
                    Me.inscMunicipal = IIf(IsDBNull(.Item("inscmunicipal")), "", .Item("inscmunicipal"))
                    Me.cnpj = IIf(IsDBNull(.Item("cnpj")), "", .Item("cnpj"))
                    Me.address = IIf(IsDBNull(.Item("endereco")), "", .Item("endereco"))
                    Me.number = IIf(IsDBNull(.Item("numero")), "", .Item("numero"))
                    Me.complement = IIf(IsDBNull(.Item("complemento")), "", .Item("complemento"))
                    Me.province = IIf(IsDBNull(.Item("bairro")), "", .Item("bairro"))
                    Me.city = IIf(IsDBNull(.Item("cidade")), "", .Item("cidade"))
                    Me.state = IIf(IsDBNull(.Item("estado")), "", .Item("estado"))
                    Me.cep = IIf(IsDBNull(.Item("cep")), "", .Item("cep"))
                    Me.email = IIf(IsDBNull(.Item("email")), "", .Item("email"))
                End With
            Else
                ' An id with no matching row ends the construction, so no caller receives an empty
                ' cooperative for an unknown id.
                Throw New Exception("Cooperativa não encontrada para o código enviado")
            End If
        Else
            ' A failed read throws a different message, which lets callers tell an access error
            ' apart from a missing cooperative.
            Throw New Exception("Erro no acesso")
        End If

    End Sub

    Public Shared Function SetCoopInfo(coopInfo As SetCoopInfoRequest) As DefaultResponse(Of Boolean)
        ' The response starts as a failure, so any early exit or caught exception returns error
        ' 500 with Value left unset.
        Dim response = New DefaultResponse(Of Boolean)() With {
            .Result = New Result(False, "error", 500)
        }
        ' Each call creates its own DataAccess from the module connection string, so no state is
        ' shared with the instance field.
        Dim cAccess As New DVO.Core.DataAccess.DataAccess(Modulo.TXONSQLConnection)
        Dim lParam As New List(Of IDbDataParameter)
        Try
            ' The output parameter is kept in a variable so its value can be read after the
            ' procedure runs. It holds up to 4000 characters of status text.
            Dim oResParam As IDbDataParameter = cAccess.CreateOutPutParam("@Resp", SqlDbType.VarChar, 4000)
            lParam.Add(oResParam)
            lParam.Add(cAccess.CreateInParam("@CodGarnevio", SqlDbType.VarChar, coopInfo.CodGarnevio))
            lParam.Add(cAccess.CreateInParam("@SendType", SqlDbType.Int, coopInfo.SendType))
            lParam.Add(cAccess.CreateInParam("@SSSCVersion", SqlDbType.Int, coopInfo.SSSCVersion))

            ' The fare, discount and app-version parameters are added only for AllInfo and
            ' OnlyPriceInfo. For any other SendType the procedure gets just @Resp, @CodGarnevio,
            ' @SendType and @SSSCVersion.
            If coopInfo.SendType = SetCoopInfoRequest.SendTypeEnum.AllInfo OrElse coopInfo.SendType = SetCoopInfoRequest.SendTypeEnum.OnlyPriceInfo Then
                ' Fare amounts are sent as Money, while the discount limits further down are sent
                ' as Float.
                lParam.Add(cAccess.CreateInParam("@Bandeirada", SqlDbType.Money, coopInfo.Bandeirada))
                lParam.Add(cAccess.CreateInParam("@Bandeira1", SqlDbType.Money, coopInfo.Bandeira1))
                lParam.Add(cAccess.CreateInParam("@Bandeira2", SqlDbType.Money, coopInfo.Bandeira2))
                lParam.Add(cAccess.CreateInParam("@FormulaKm", SqlDbType.Int, coopInfo.FormulaKm))
                lParam.Add(cAccess.CreateInParam("@KmRodado", SqlDbType.Money, coopInfo.KmRodado))
                lParam.Add(cAccess.CreateInParam("@ValorMin", SqlDbType.Money, coopInfo.ValorMin))
                lParam.Add(cAccess.CreateInParam("@ValorHora", SqlDbType.Money, coopInfo.ValorHora))
                lParam.Add(cAccess.CreateInParam("@UnidadeEspera", SqlDbType.Money, coopInfo.UnidadeEspera))
                lParam.Add(cAccess.CreateInParam("@DistanciaUnidadeEspera", SqlDbType.Money, coopInfo.DistanciaUnidadeEspera))
                lParam.Add(cAccess.CreateInParam("@AdicionalNoturno", SqlDbType.Money, coopInfo.AdicionalNoturno))
                lParam.Add(cAccess.CreateInParam("@LandaVioParameterApp", SqlDbType.VarChar, coopInfo.LandaVioParameterApp))
                lParam.Add(cAccess.CreateInParam("@LandaVioVersaoAndroid", SqlDbType.VarChar, coopInfo.LandaVioVersaoAndroid))
                lParam.Add(cAccess.CreateInParam("@LandaVioVersaoIOS", SqlDbType.VarChar, coopInfo.LandaVioVersaoIOS))
                lParam.Add(cAccess.CreateInParam("@LandaVioObrigaAtualizacao", SqlDbType.Int, coopInfo.LandaVioObrigaAtualizacao))
                lParam.Add(cAccess.CreateInParam("@LandaVioMostraTelVTR", SqlDbType.Int, coopInfo.LandaVioMostraTelVTR))
                lParam.Add(cAccess.CreateInParam("@LinkSmsFollowDriver", SqlDbType.Int, coopInfo.LinkSmsFollowDriver))
                lParam.Add(cAccess.CreateInParam("@DiscountRule", SqlDbType.Int, coopInfo.DiscountRule))
                lParam.Add(cAccess.CreateInParam("@DiscountRuleType", SqlDbType.Int, coopInfo.DiscountRuleType))
                lParam.Add(cAccess.CreateInParam("@MaxDiscountAllowed", SqlDbType.Float, coopInfo.MaxDiscountAllowed))
                lParam.Add(cAccess.CreateInParam("@ValorMinDiscount", SqlDbType.Float, coopInfo.ValorMinDiscount))
                lParam.Add(cAccess.CreateInParam("@ValorMinOffType", SqlDbType.Float, coopInfo.ValorMinOffType))
                lParam.Add(cAccess.CreateInParam("@PriceMinDiscountApp", SqlDbType.Float, coopInfo.PriceMinDiscountApp))
            End If

            ' A True result only means the procedure executed. Success still depends on the text
            ' it writes into @Resp.
            If cAccess.ExecProcedure("usp_GarnevioServerControl_SetCoopInfo", lParam) Then
                ' The response turns into a success only when @Resp comes back exactly "OK". Any
                ' other text, such as an error message from the procedure, leaves the 500 failure
                ' in place.
                If Not IsDBNull(oResParam) AndAlso oResParam.Value IsNot Nothing AndAlso oResParam.Value = "OK" Then
                    response.Value = True
                    response.Result = New Result(True, "success", 200)
                End If
            End If
        Catch ex As Exception
        End Try
        ' Any exception raised while building parameters or executing is caught here and gives the
        ' same failure as a non-"OK" reply, so callers cannot tell the two apart.
        Return response
    End Function

    ''' <summary>
    ''' Writes one log entry for the given CodGarnevio. Unlike SetCoopInfo, there is no output
    ''' parameter, so success depends only on the procedure executing.
    ''' </summary>
    Public Shared Function SetLogInfo(logInfo As SetLogRequest) As DefaultResponse(Of Boolean)
        Dim response = New DefaultResponse(Of Boolean)() With {
            .Result = New Result(False, "error", 500)
        }
        Dim cAccess As New DVO.Core.DataAccess.DataAccess(Modulo.TXONSQLConnection)
        Dim lParam As New List(Of IDbDataParameter)
        Try
            lParam.Add(cAccess.CreateInParam("@CodGarnevio", SqlDbType.VarChar, logInfo.CodGarnevio))
            lParam.Add(cAccess.CreateInParam("@Info", SqlDbType.VarChar, logInfo.Info))
            ' A True result from ExecProcedure is the only condition for success.
            If cAccess.ExecProcedure("usp_IxdeNex_SetLogInfo", lParam) Then
                response.Value = True
                response.Result = New Result(True, "success", 200)
            End If
        Catch ex As Exception
        End Try
        ' As in SetCoopInfo, an exception is caught and leaves the default failure response with
        ' code 500.
        Return response
    End Function

End Class
