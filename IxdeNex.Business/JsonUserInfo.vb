' Defines several response shapes and a class that loads a logged-in user's profile and serves
' localized messages. The response classes share an integer C, a text D and the D1/D2 fields,
' which default to "", and differ mainly in the type of their V payload. JsonUserInfo.LoadInfo
' runs a stored procedure with a token, copies the returned columns into its properties, loads the
' user's card list, and sets C from the device type. Setmessages fills a private message table in
' three languages, and the GetMessageLanguage overloads read only what Setmessages has added.
Imports System.Data.SqlClient
Imports DVO.Core.DataAccess

Public Class cResponse
    Public Property C As Integer
    Public Property V As String
    Public Property D As String
    ''' <summary>
    ''' D1 and D2 start as "" rather than Nothing, so a response that never sets them still carries
    ''' empty text.
    ''' </summary>
    Public Property D1 As String = ""
    Public Property D2 As String = ""
    ''' <summary>
    ''' M starts as an empty list, so it is never Nothing unless SetValue replaces it.
    ''' </summary>
    Public Property M As New cCorridaMensagemList


    ''' <summary>
    ''' Overwrites all six properties, including M. A call that omits M sets M to Nothing and drops
    ''' the list created with the instance, so callers that read M afterwards must handle Nothing.
    ''' </summary>
    Public Sub SetValue(C As Integer, D As String, D1 As String, D2 As String, Optional V As String = Nothing, Optional M As cCorridaMensagemList = Nothing)
        Me.C = C
        Me.D = D
        Me.D1 = D1
        Me.D2 = D2
        Me.V = V
        Me.M = M
    End Sub

End Class
''' <summary>
''' Same fields as cResponse, without the message list and without SetValue.
''' </summary>
Public Class cResponseDefault
    Public Property C As Integer
    Public Property V As String
    Public Property D As String
    Public Property D1 As String = ""
    Public Property D2 As String = ""
End Class
Public Class cResponsePend
    Public Property C As Integer
    ''' <summary>
    ''' Here V carries a list of cCorridaSimple instead of a string.
    ''' </summary>
    Public Property V As List(Of cCorridaSimple)

    Public Property D As String
    Public Property D1 As String = ""
    Public Property D2 As String = ""

End Class
Public Class cResponseCorr
    Public Property C As Integer
    Public Property D As String
    Public Property D1 As String = ""
    Public Property D2 As String = ""
    ''' <summary>
    ''' V has no declared type, so it is Object and accepts any payload.
    ''' </summary>
    Public Property V

End Class
Public Class cResponseCorridaIdInfo
    Public Property C As Integer
    ''' <summary>
    ''' Here V holds a single cCorridaIdInfo.
    ''' </summary>
    Public Property V As cCorridaIdInfo
    Public Property D As String
    Public Property D1 As String = ""
    Public Property D2 As String = ""

End Class

Public Class cResponseUploadProfile
    Public Property C As Integer
    Public Property V As String
    Public Property D As String
    Public Property D1 As String = ""
    Public Property D2 As String = ""

End Class

Public Class JsonUserInfo

    Property Name As String
    Property Email As String
    Property Cellphone As String
    Property Address As String
    Property AddressNumber As String
    Property Neighborhood As String
    Property City As String
    Property State As String
    Property ZipCode As String
    Property Country As String
    Property C As String
    Property D As String
    Property D1 As String = ""
    Property D2 As String = ""
    Property P As Integer
    Property E As String
    Property B As String

    Property PP As String

    Property CP As cCoopSimple

    Property CL As New cEstoneCardList

    ''' <summary>
    ''' Becomes True only at the end of a successful LoadInfo. Callers check it rather than C,
    ''' because C can stay -1 on success for some device types.
    ''' </summary>
    Public Loaded As Boolean = False

    ''' <summary>
    ''' Private and filled only by Setmessages, so lookups return "" until that method has run.
    ''' </summary>
    Private MessageLanguageList As New cMessageLanguageList

    Public Sub LoadInfo(sToken As String, DeviceType As DeviceType, CodCoopSS As String, Optional CoopSimple As cCoopSimple = Nothing)

        Dim oDa As New DataAccess(TXONSQLConnection)

        Dim prmList As New List(Of IDbDataParameter)
        Dim rowList As New List(Of Object)
        Dim UserId As Integer
        Dim oStatus As DataAccess.DataAccessStatus

        Try


            prmList.Add(oDa.CreateInParam("@Token", SqlDbType.VarChar, sToken))
            ' When the coop code is empty or exactly "TXO", the procedure receives only @Token.
            If Not String.IsNullOrEmpty(CodCoopSS) AndAlso CodCoopSS <> "TXO" Then prmList.Add(oDa.CreateInParam("@Coop", SqlDbType.VarChar, CodCoopSS))

            ' Failure values are set before the query. They remain when no row comes back or when
            ' any exception is caught below, and Loaded then stays False.
            C = -1
            D = "Erro ao efetuar login"

            If oDa.ExecReaderProcedure("usp_IxdeNex_GetUserInfoLogin_Select_New", prmList, rowList, False, oStatus) Then
                If Not rowList Is Nothing AndAlso rowList.Count > 0 Then
                    ' Each row overwrites the same properties, so with several rows the last row's
                    ' values win. The UserId from that last row is the one used for the card list.
                    For Each row In rowList
                        ' Relies on a fixed column order: 0 is the id, 1 to 3 are contact data, 4
                        ' is a flag, 5 feeds PP, and 6 to 12 are the address fields.
                        UserId = row(0)
                        Name = row(1)
                        Email = row(2)
                        Cellphone = row(3)
                        ' P is set to 1 when column 4 is nonzero. It is never set to 0 here, so a
                        ' nonzero P from an earlier call stays.
                        If row(4) <> 0 Then
                            P = 1
                        End If
                        PP = row(5)

                        Address = row(6)
                        AddressNumber = row(7)
                        Neighborhood = row(8)
                        City = row(9)
                        State = row(10)
                        ZipCode = row(11)
                        Country = row(12)

                    Next
                    ' Without a CoopSimple argument, CP keeps whatever value it already had.
                    If Not CoopSimple Is Nothing Then
                        CP = CoopSimple
                    End If
                    CL.GetUserCardList(UserId, CodCoopSS)
                    ' Only ANDROID (1) and IOS (0) change C. Any other device type leaves the -1
                    ' set before the query, even though D becomes "Sucesso" and Loaded becomes
                    ' True.
                    If DeviceType = DeviceType.ANDROID Then
                        C = 1
                    ElseIf DeviceType = DeviceType.IOS Then
                        C = 0
                    End If

                    D = "Sucesso"
                    Loaded = True
                End If
            End If


        Catch ex As Exception
            ' The exception is logged and not rethrown. If it comes from GetUserCardList, the name
            ' and address fields are already filled while C stays -1 and Loaded stays False.
            Common.FixErrors.TrataErroAsync("JsonUserInfo", "LoadInfo", ex, True, "", False, "XX")
        End Try
    End Sub

    ''' <summary>
    ''' Each language block uses two AddMessage forms: a single code, or a code plus a sub-code. The
    ''' sub-codes under 0 and 1 are swapped. Under 0, sub-code 1 is "invalid user" and 2 is
    ''' "success". Under 1, sub-code 1 is "success" and 2 is "invalid user". An exception partway
    ''' through is ignored, and the entries added before it stay.
    ''' </summary>
    Public Sub Setmessages()
        Try
            MessageLanguageList.AddMessage(-3, "Ocorreu um erro de autenticação. Favor reiniciar a aplicação.", cMessageLanguage.MessageLanguageEnum.pt_br)
            MessageLanguageList.AddMessage(-1, "Ocorreu um erro ao realizar o login.", cMessageLanguage.MessageLanguageEnum.pt_br)
            MessageLanguageList.AddMessage(0, -2, "Seu e-mail do facebook ainda não faz parte da nossa base de cadastro.", cMessageLanguage.MessageLanguageEnum.pt_br)
            MessageLanguageList.AddMessage(0, 1, "Atenção! Usuário Inválido.", cMessageLanguage.MessageLanguageEnum.pt_br)
            MessageLanguageList.AddMessage(0, 2, "Sucesso", cMessageLanguage.MessageLanguageEnum.pt_br)
            MessageLanguageList.AddMessage(1, -2, "Seu e-mail do facebook ainda não faz parte da nossa base de cadastro.", cMessageLanguage.MessageLanguageEnum.pt_br)
            MessageLanguageList.AddMessage(1, 1, "Sucesso", cMessageLanguage.MessageLanguageEnum.pt_br)
            MessageLanguageList.AddMessage(1, 2, "Atenção! Usuário Inválido.", cMessageLanguage.MessageLanguageEnum.pt_br)
            MessageLanguageList.AddMessage(2, "Atenção! Senha inválida.", cMessageLanguage.MessageLanguageEnum.pt_br)
            MessageLanguageList.AddMessage(4, "Atenção! Usuário bloqueado.", cMessageLanguage.MessageLanguageEnum.pt_br)
            MessageLanguageList.AddMessage(5, "Atenção. A sessão expirou. Favor realizar novo login.", cMessageLanguage.MessageLanguageEnum.pt_br)
            MessageLanguageList.AddMessage(7, "Atenção! Você precisa confirmar seu cadastro.", cMessageLanguage.MessageLanguageEnum.pt_br)
            MessageLanguageList.AddMessage(9, "Atenção! O LandaVio não atende a esta região no momento.", cMessageLanguage.MessageLanguageEnum.pt_br)
            MessageLanguageList.AddMessage(10, "A versão deve ser atualizada para continuar!", cMessageLanguage.MessageLanguageEnum.pt_br)

            ' English entries use the same codes and sub-codes as the Portuguese block above, so a
            ' lookup finds a matching key in every language.
            MessageLanguageList.AddMessage(-3, "An authentication error occurred. Please restart the application.", cMessageLanguage.MessageLanguageEnum.en_us)
            MessageLanguageList.AddMessage(-1, "There was an error logging in.", cMessageLanguage.MessageLanguageEnum.en_us)
            MessageLanguageList.AddMessage(0, -2, "Your facebook email is not yet part of our registration database.", cMessageLanguage.MessageLanguageEnum.en_us)
            MessageLanguageList.AddMessage(0, 1, "Warning! Invalid User.", cMessageLanguage.MessageLanguageEnum.en_us)
            MessageLanguageList.AddMessage(0, 2, "Success", cMessageLanguage.MessageLanguageEnum.en_us)
            MessageLanguageList.AddMessage(1, -2, "Your facebook email is not yet part of our registration database.", cMessageLanguage.MessageLanguageEnum.en_us)
            MessageLanguageList.AddMessage(1, 1, "Success", cMessageLanguage.MessageLanguageEnum.en_us)
            MessageLanguageList.AddMessage(1, 2, "Warning! Invalid User.", cMessageLanguage.MessageLanguageEnum.en_us)
            MessageLanguageList.AddMessage(2, "Warning! Invalid password.", cMessageLanguage.MessageLanguageEnum.en_us)
            MessageLanguageList.AddMessage(4, "Warning! User blocked.", cMessageLanguage.MessageLanguageEnum.en_us)
            MessageLanguageList.AddMessage(5, "Please note that the session has expired Please login again.", cMessageLanguage.MessageLanguageEnum.en_us)
            MessageLanguageList.AddMessage(7, "Attention! You need to confirm your registration.", cMessageLanguage.MessageLanguageEnum.en_us)
            MessageLanguageList.AddMessage(9, "Attention LandaVio does not currently serve this region.", cMessageLanguage.MessageLanguageEnum.en_us)
            MessageLanguageList.AddMessage(10, "The version must be updated to continue!", cMessageLanguage.MessageLanguageEnum.en_us)

            ' Spanish entries, keyed the same way.
            MessageLanguageList.AddMessage(-3, "Se ha producido un error de autenticación. Por favor reinicie la aplicación.", cMessageLanguage.MessageLanguageEnum.es_co)
            MessageLanguageList.AddMessage(-1, "Se ha producido un error al iniciar la sesión.", cMessageLanguage.MessageLanguageEnum.es_co)
            MessageLanguageList.AddMessage(0, -2, "Su e-mail de facebook todavía no forma parte de nuestra base de registro.", cMessageLanguage.MessageLanguageEnum.es_co)
            MessageLanguageList.AddMessage(0, 1, "¡Atención! Usuario Inválido.", cMessageLanguage.MessageLanguageEnum.es_co)
            MessageLanguageList.AddMessage(0, 2, "Éxito", cMessageLanguage.MessageLanguageEnum.es_co)
            MessageLanguageList.AddMessage(1, -2, "Su e-mail de facebook todavía no forma parte de nuestra base de registro.", cMessageLanguage.MessageLanguageEnum.es_co)
            MessageLanguageList.AddMessage(1, 1, "Éxito", cMessageLanguage.MessageLanguageEnum.es_co)
            MessageLanguageList.AddMessage(1, 2, "¡Atención! Usuario Inválido.", cMessageLanguage.MessageLanguageEnum.es_co)
            MessageLanguageList.AddMessage(2, "¡Atención! Contraseña no válida.", cMessageLanguage.MessageLanguageEnum.es_co)
            MessageLanguageList.AddMessage(4, "¡Atención! Usuario bloqueado.", cMessageLanguage.MessageLanguageEnum.es_co)
            MessageLanguageList.AddMessage(5, "Atención, la sesión ha caducado.", cMessageLanguage.MessageLanguageEnum.es_co)
            MessageLanguageList.AddMessage(7, "¡Atención! Usted necesita confirmar su registro.", cMessageLanguage.MessageLanguageEnum.es_co)
            MessageLanguageList.AddMessage(9, "¡Atención! El LandaVio no atiende a esta región en el momento.", cMessageLanguage.MessageLanguageEnum.es_co)
            MessageLanguageList.AddMessage(10, "La versión debe actualizarse para continuar!", cMessageLanguage.MessageLanguageEnum.es_co)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Looks up by code alone. A thrown exception or a Nothing result both become "". For example,
    ''' code 2 with en_us gives "Warning! Invalid password." once Setmessages has run, and "" before
    ''' that.
    ''' </summary>
    Public Function GetMessageLanguage(SourceCode As Integer, Language As cMessageLanguage.MessageLanguageEnum) As String
        Dim sMessage As String = ""
        Try
            sMessage = MessageLanguageList.GetMessage(SourceCode, Language)
        Catch ex As Exception

        End Try

        Return If(sMessage Is Nothing, "", sMessage)
    End Function
    ''' <summary>
    ''' Looks up by code plus sub-code. For example, (1, 1, pt_br) gives "Sucesso" while (0, 1,
    ''' pt_br) gives "Atenção! Usuário Inválido.". Failures return "", as in the single-code
    ''' overload.
    ''' </summary>
    Public Function GetMessageLanguage(SourceCode As Integer, SourceCodeId As Integer, Language As cMessageLanguage.MessageLanguageEnum) As String
        Dim sMessage As String = ""
        Try
            sMessage = MessageLanguageList.GetMessage(SourceCode, SourceCodeId, Language)
        Catch ex As Exception

        End Try

        Return If(sMessage Is Nothing, "", sMessage)
    End Function
    ''' <summary>
    ''' Values start at 1, so 0 is not a member of this enum.
    ''' </summary>
    Enum pendencia
        OS = 1
        Favoritos = 2
        Cadastro = 3

    End Enum
    ''' <summary>
    ''' Starts at 0, so a default-initialized value of this type is atualizado.
    ''' </summary>
    Enum pendenciaExtra
        atualizado = 0
        atualizacaoObrigatoria = 1
        atualizacaoDisponivel = 2


    End Enum

End Class
