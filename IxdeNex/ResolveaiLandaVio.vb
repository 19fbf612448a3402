Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports System.Text
Imports DVO.Core.DataAccess
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Web.Script.Serialization
Imports IxdeNex.Business

Partial Public Class Service
    Implements IService_API

    Partial Friend NotInheritable Class AccessCodeCall

        ''' <summary>
        ''' Address that both methods pass unchanged to the owning Service's access-code tasks.
        ''' </summary>
        Public Email As String

        ''' <summary>
        ''' Service instance that does the real work; both methods dereference it, so it must be set
        ''' before either is called.
        ''' </summary>
        Public Owner As Service

        ''' <summary>
        ''' Forwards Email to the owner's interval-based access-code task and returns that task's
        ''' cResponse as is.
        ''' </summary>
        Friend Function GetNewAccessCodeAfterInterval() As cResponse
            Return Me.Owner.getNewAcessCode_LastSendIntevalTask(Me.Email)
        End Function
        ''' <summary>
        ''' Forwards Email to the owner's plain access-code task; it differs from the method above
        ''' only in which owner task it calls.
        ''' </summary>
        Friend Function GetNewAccessCode() As cResponse
            Return Me.Owner.getNewAcessCodeTask(Me.Email)
        End Function
    End Class

    ''' <summary>
    ''' Holds the argument for one HomologTask call in a field and exposes a parameterless method
    ''' that forwards it to the owning Service.
    ''' </summary>
    Friend NotInheritable Class HomologCall

        ''' <summary>
        ''' Key handed unchanged to the owner's HomologTask.
        ''' </summary>
        Public ResourceKey As String

        ''' <summary>
        ''' Service whose HomologTask does the work; must be set before Homolog is called.
        ''' </summary>
        Public Owner As Service

        ''' <summary>
        ''' Returns whatever string the owner's HomologTask produces for ResourceKey.
        ''' </summary>
        Friend Function Homolog() As String

            Return Me.Owner.HomologTask(Me.ResourceKey)
        End Function
    End Class
    ''' <summary>
    ''' Captures a corrida ID and token so that setTripuladoTask can be run later through a
    ''' parameterless method.
    ''' </summary>
    Friend NotInheritable Class TripuladoCall

        ''' <summary>
        ''' Integer here, while DispatchInfoCall keeps its CorridaID as a String, because each
        ''' matches the owner task it feeds.
        ''' </summary>
        Public CorridaID As Integer
        Public Token As String

        ''' <summary>
        ''' Service whose setTripuladoTask does the work; must be set before SetTripulado is called.
        ''' </summary>
        Public Owner As Service

        ''' <summary>
        ''' Passes both captured fields, in order, to the owner's setTripuladoTask and returns its
        ''' cResponse.
        ''' </summary>
        Friend Function SetTripulado() As cResponse

            Return Me.Owner.setTripuladoTask(Me.CorridaID, Me.Token)
        End Function
    End Class
    ''' <summary>
    ''' Captures the five arguments of getInfoLastDispatchTask so the call can be made later without
    ''' parameters.
    ''' </summary>
    Friend NotInheritable Class LastDispatchCall

        Public Token As String
        ''' <summary>
        ''' The two app-version fields are passed through as received; nothing here checks or
        ''' compares them.
        ''' </summary>
        Public VersionAndroid As String
        Public VersionIOS As String
        Public CodCoopSS As String
        Public MensagemId As String

        ''' <summary>
        ''' Service whose getInfoLastDispatchTask does the work; must be set before
        ''' GetInfoLastDispatch is called.
        ''' </summary>
        Public Owner As Service

        Friend Function GetInfoLastDispatch() As cCorrida

            ' The argument order must match the owner task's signature: token, Android version,
            ' iOS version, cooperative code, message ID.
            Return Me.Owner.getInfoLastDispatchTask(Me.Token, Me.VersionAndroid, Me.VersionIOS, Me.CodCoopSS, Me.MensagemId)
        End Function
    End Class


    ''' <summary>
    ''' Captures the arguments of getInfoDispatchTask so the call can be made later without
    ''' parameters.
    ''' </summary>
    Friend NotInheritable Class DispatchInfoCall

        Public CorridaID As String
        Public Token As String
        Public VersionAndroid As String
        Public VersionIOS As String
        Public MensagemId As String

        ''' <summary>
        ''' Service whose getInfoDispatchTask does the work; must be set before GetInfoDispatch is
        ''' called.
        ''' </summary>
        Public Owner As Service

        Friend Function GetInfoDispatch() As cCorrida
            ' Both trailing Boolean arguments are fixed at False, so callers of this wrapper
            ' cannot turn them on.
            Return Me.Owner.getInfoDispatchTask(Me.CorridaID, Me.Token, Me.VersionAndroid, Me.VersionIOS, Me.MensagemId, False, False)

        End Function
    End Class

End Class

''' <summary>
''' Resolve aí API!
''' </summary>
<ServiceBehavior(InstanceContextMode:=InstanceContextMode.PerCall)>
Public Class Resolveai
    Implements IResolveai

    ''' <summary>
    ''' Contract member with an empty body; calling it has no effect.
    ''' </summary>
    Public Sub DoWork() Implements IResolveai.DoWork

    End Sub

    ''' <summary>
    ''' Returns True unconditionally with no checks, so a reply only shows that the endpoint is
    ''' reachable.
    ''' </summary>
    Public Function OnLine() As Boolean Implements IResolveai.OnLine


        Return True

    End Function

End Class

''' <summary>
''' PerCall makes WCF build a new LandaVio for every request, so no instance state survives between
''' calls.
''' </summary>
<ServiceBehavior(InstanceContextMode:=InstanceContextMode.PerCall)>
Public Class LandaVio
    Implements ILandaVio

    ''' <summary>
    ''' Contract member with an empty body; calling it has no effect.
    ''' </summary>
    Public Sub DoWork() Implements ILandaVio.DoWork

    End Sub

    ''' <summary>
    ''' Returns True unconditionally, so a reply only shows that this endpoint is reachable.
    ''' </summary>
    Public Function onLine() As Boolean Implements ILandaVio.onLine


        Return True

    End Function

    ''' <summary>
    ''' Returns an empty string for any cooperative; no lookup is made.
    ''' </summary>
    Public Function getToken(sCooperativa As String) As String Implements ILandaVio.getToken
        Return ""
    End Function

    ''' <summary>
    ''' Ignores both arguments and returns a freshly constructed cResponse.
    ''' </summary>
    Public Function setAddCarList(sToken As String, sListCar As Object) As IxdeNex.Business.cResponse Implements ILandaVio.setAddCarList
        Return New Business.cResponse
    End Function

    ''' <summary>
    ''' Accepts the same field set as setAddCar but ignores all of it and returns a new cResponse
    ''' without touching the database.
    ''' </summary>
    Public Function setUpdateCar(sToken As String, sCooperativa As String, sViatura As String, sMarcaCarro As String, sModeloCarro As String, sPlacaCarro As String, sNome As String, sEndereco As String, sEndereco_numero As String, sBairro As String, sCidade As String, sEstado As String, sEmail As String, sTelefone1 As String, sTelefone2 As String, sCelular As String, sDataNascimento As String, sCPF As String, sRG As String, sCNH As String, sEstadoCivil As String, sSexo As String) As IxdeNex.Business.cResponse Implements ILandaVio.setUpdateCar

        ' A default cResponse, with no values set here.
        Return New Business.cResponse
    End Function

    ''' <summary>
    ''' Ignores the position and status arguments and returns a new cResponse.
    ''' </summary>
    Public Function setStatusCar(sToken As String, sViatura As String, sLatitude As String, sLongitude As String, sDateTime As String, sStatusCar As String) As IxdeNex.Business.cResponse Implements ILandaVio.setStatusCar
        Return New Business.cResponse
    End Function

    ''' <summary>
    ''' Returns True for any token, with no data access.
    ''' </summary>
    Public Function getListCar(sToken As String) As Boolean Implements ILandaVio.getListCar
        Return True
    End Function

    ''' <summary>
    ''' Returns a cCarsPosition for each row that the short driver procedure yields for the given
    ''' cooperative and token.
    ''' </summary>
    Public Function getListCarShort(sToken As String, sCooperativa As String) As List(Of IxdeNex.Business.cCarsPosition) Implements ILandaVio.getListCarShort
        'Criação de variaveis
        Dim oDA As New DVO.Core.DataAccess.DataAccess(Business.Modulo.TXONSQLConnection)
        ' Filled by ExecReaderProcedure with one object per row; each row is read below by column
        ' index.
        Dim ListOut As New List(Of Object)
        Dim ListCarrosPosicao As New List(Of cCarsPosition)
        Dim ListParam As New List(Of IDbDataParameter)

        'Setando valores nescessários
        ListParam.Clear()
        ' The parameter names must match the stored procedure's parameter names; both values are
        ' passed as VarChar.
        ListParam.Add(oDA.CreateInParam("@COOP", SqlDbType.VarChar, sCooperativa))
        ListParam.Add(oDA.CreateInParam("@Token", SqlDbType.VarChar, sToken))
        'Executando a Procedure
        If oDA.ExecReaderProcedure("usp_IxdeNex_GetMotoristasExternoShort_Select", ListParam, ListOut, False, Nothing) Then


            ' Reached only when the reader call reports success; otherwise the empty list is
            ' returned. Columns are read by position: 0 as String, 1 and 2 as Decimal, 3 as Date.
            ' A DBNull in any of them makes the conversion throw, and nothing here catches it.
            For Each Row In ListOut
                'Conversao da Data
                ListCarrosPosicao.Add(New cCarsPosition(CStr(Row(0)), CDec(Row(1)), CDec(Row(2)), CDate(Row(3))))
            Next
        End If
        ' Never Nothing: a failed call or a call with no rows returns an empty list.
        Return ListCarrosPosicao
    End Function

    Public Function getListStatusDispatch(sToken As String) As Boolean Implements ILandaVio.getListStatusDispatch
        Return True
    End Function

    Public Function getListEnumStatusCar(sToken As String) As Boolean Implements ILandaVio.getListEnumStatusCar
        Return True
    End Function

    Public Function setAddCar(sToken As String, sCooperativa As String, sViatura As String, sMarcaCarro As String, sModeloCarro As String, sPlacaCarro As String, sNome As String, sEndereco As String, sEndereco_numero As String, sBairro As String, sCidade As String, sEstado As String, sEmail As String, sTelefone1 As String, sTelefone2 As String, sCelular As String, sDataNascimento As String, sCPF As String, sRG As String, sCNH As String, sEstadoCivil As String, sSexo As String) As cResponse Implements ILandaVio.setAddCar
        'Declarar as variaveis
        Dim RS As New Business.cResponse
        ' Each call opens its own DataAccess on the module's SQL connection string; nothing is
        ' shared between calls.
        Dim oDA As New DVO.Core.DataAccess.DataAccess(Business.Modulo.TXONSQLConnection)
        Dim CM As New Business.Common
        Dim sbListOutX As New StringBuilder

        'Setando valores nescessários
        Dim ListParam As New List(Of IDbDataParameter)
        ' Output parameters are kept in locals so their values can be read after execution,
        ' because the procedure fills them in.
        ListParam.Clear()
        'Saida da mensagem de retorno
        Dim oParamRet As IDbDataParameter = oDA.CreateOutPutParam("@Ret", SqlDbType.Int, 0)
        ListParam.Add(oParamRet)
        Dim oParamRetId As IDbDataParameter = oDA.CreateOutPutParam("@RetID", SqlDbType.Int, 0)
        ListParam.Add(oParamRetId)

        'Valeriaveis inseridas
        ' Setando a data prevista caso seja nula
        Dim data As Date
        ' A missing birth date becomes midnight on 1 January 1900, so the DateTime parameter is
        ' never null. A non-empty value is parsed by CDate and throws if it cannot be parsed.
        If sDataNascimento = Nothing Or String.IsNullOrEmpty(sDataNascimento) Then
            data = CDate(Format(CDate("01/01/1900 00:00:00"), "dd/MM/yyyy HH:mm:ss"))
        Else
            data = CDate(sDataNascimento)
        End If


        ' Token and cooperative are bound directly, while the descriptive fields below are first
        ' passed through RSModule.IfNullReturnEmptyString.
        ListParam.Add(oDA.CreateInParam("@Token", SqlDbType.VarChar, sToken))
        ListParam.Add(oDA.CreateInParam("@COOP", SqlDbType.VarChar, sCooperativa))

        ListParam.Add(oDA.CreateInParam("@Car_marca", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sMarcaCarro)))
        ListParam.Add(oDA.CreateInParam("@Car_modelo", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sModeloCarro)))
        ListParam.Add(oDA.CreateInParam("@car_placa", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sPlacaCarro)))
        ListParam.Add(oDA.CreateInParam("@Name", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sNome)))
        ListParam.Add(oDA.CreateInParam("@Viatura", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sViatura)))
        ListParam.Add(oDA.CreateInParam("@Address", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sEndereco)))
        ListParam.Add(oDA.CreateInParam("@Address_Number", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sEndereco_numero)))
        ListParam.Add(oDA.CreateInParam("@Neighborhood", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sBairro)))
        ListParam.Add(oDA.CreateInParam("@City", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sCidade)))
        ListParam.Add(oDA.CreateInParam("@State", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sEstado)))
        ListParam.Add(oDA.CreateInParam("@Email", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sEmail)))
        ListParam.Add(oDA.CreateInParam("@Phone_1", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sTelefone1)))
        ListParam.Add(oDA.CreateInParam("@Phone_2", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sTelefone2)))
        ' Removes spaces, hyphens and parentheses before binding. For example, "(11) 98765-4321"
        ' becomes "11987654321". Other characters, such as a leading "+", are kept.
        ListParam.Add(oDA.CreateInParam("@Cellphone", SqlDbType.VarChar, Replace(Replace(Replace(Replace(CStr(RSModule.IfNullReturnEmptyString(sCelular)), " ", ""), "-", ""), "(", ""), ")", "")))
        ' The birth date chosen above is sent in the parameter named @DatePrevision.
        ListParam.Add(oDA.CreateInParam("@DatePrevision", SqlDbType.DateTime, data))
        ListParam.Add(oDA.CreateInParam("@CPF", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sCPF)))
        ListParam.Add(oDA.CreateInParam("@RG", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sRG)))
        ListParam.Add(oDA.CreateInParam("@CNH", SqlDbType.VarChar, RSModule.IfNullReturnEmptyString(sCNH)))
        ' Marital status and gender are bound as Char rather than VarChar.
        ListParam.Add(oDA.CreateInParam("@Marital_status", SqlDbType.Char, RSModule.IfNullReturnEmptyString(sEstadoCivil)))
        ListParam.Add(oDA.CreateInParam("@Gender", SqlDbType.Char, RSModule.IfNullReturnEmptyString(sSexo)))

        ' The output parameters only hold values once ExecProcedure returns True; on False they
        ' are not read.
        If oDA.ExecProcedure("usp_IxdeNex_SetMotoristaExterno_Insert", ListParam, False, Nothing) Then
            ' Any positive @Ret is turned into C = 1 with D "Sucesso". Zero or a negative @Ret is
            ' copied into C unchanged, and D keeps its default.
            If oParamRet.Value > 0 Then
                RS.C = 1
                RS.D = "Sucesso"
            Else
                RS.C = CInt(oParamRet.Value)
            End If
        Else
            ' A failed execution gives C = -2 and an empty D, and the V text is also written to
            ' the log under the method name.
            RS.C = -2
            RS.D = ""
            RS.V = "Erro na inclusão do despacho"
            Business.Common.GravaLog("setAddCar", RS.V)
        End If

        Return RS
    End Function


End Class
