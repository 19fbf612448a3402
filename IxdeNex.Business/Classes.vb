' Holds parameter data and company records read from SQL Server through DVO.Core.DataAccess.
' cParameters is built with a connection string, which it hands to its cRestrictions and
' cRequiredFields members. LoadInfo then runs usp_IxdeNex_GetParameter, copies each row in through
' SetMe and, on success, has those members load their own data before setting Loaded. cBusiness
' fills its fields from a Pessoa_Juridica/Empresa join by company ID. cSimpleBusiness is a
' serializable code/name pair whose F setter can reset C and fetch W from Cooperativa.
Imports System
Imports System.Runtime.Serialization

<DataContract()> Public Class cParameters

#Region "Constructor Area"

	Public Sub New()

	End Sub

	''' <summary>
	''' LoadInfo needs this constructor, because the parameterless one leaves ConnectionString
	''' Nothing. The property initializers below run first and build the members without a
	''' connection, so these lines replace them with instances bound to the same connection string.
	''' </summary>
	Public Sub New(ByVal ConnectionString As String)
		Me.ConnectionString = ConnectionString
		Restricoes = New cRestrictions(ConnectionString)
		CamposObrigatorios = New cRequiredFields(ConnectionString)

	End Sub

#End Region

#Region "Atributtes Area"
	<DataMember()> Public Property CodGarnevio As String
	<DataMember()> Public Property Area As String
	<DataMember()> Public Property Parametros As String
	<DataMember()> Public Property Restricoes As New cRestrictions
	<DataMember()> Public Property AreaInfo As New IxdeNex.Business.syroLor.Service.AreaInfoResult
	<DataMember()> Public Property CamposObrigatorios As New cRequiredFields
	<DataMember()> Public Property FormaPgtoList As New cFormaPgtoList
	<DataMember()> Public Property MotivoCancelamentoList As New cMotivoCancelamentoList

	<DataMember()> Public Property MinCarYear As Integer
	<DataMember()> Public Property WebSiteAddress As String


	''' <summary>
	''' These fields carry no DataMember attribute, so they are not serialized. Status stays -1 and
	''' Loaded stays False until LoadInfo gets a result list back.
	''' </summary>
	Public PaID As Integer = 0
	Public Status As Integer = -1
	Private ConnectionString As String
	Public Loaded As Boolean = False
#End Region

#Region "Method Area"
	''' <summary>
	''' Stores the code upper-cased, so "abc1" becomes "ABC1". A Nothing code throws here.
	''' </summary>
	Public Sub SetMe(ByVal CodGarnevio As String, ByVal Parametros As String, ByVal MinCarYear As Integer)

		Me.CodGarnevio = CodGarnevio.ToUpper
		Me.Parametros = Parametros
		Me.MinCarYear = MinCarYear

	End Sub


	''' <summary>
	''' The procedure receives CodGarnevio exactly as passed, while SetMe stores it upper-cased.
	''' </summary>
	Public Sub LoadInfo(ByVal CodGarnevio As String, ByVal PaID As Integer, ByVal CodEmpresa As String, ByVal Lang As String, ByVal WebSiteAddress As String)
		Dim Dao As DVO.Core.DataAccess.DataAccess = New DVO.Core.DataAccess.DataAccess(False)
		Dim ListResult As List(Of Object) = New List(Of Object)
		Dim ParamsList As List(Of IDbDataParameter) = New List(Of IDbDataParameter)
		Dim StatusOutput As IDbDataParameter

		Dim Objects As List(Of Object) = New List(Of Object)
		Try

			Dao.SetConnection(Me.ConnectionString, Common.App.AppName)
			ParamsList.Add(Dao.CreateInParam("@CodGarnevio", SqlDbType.VarChar, CodGarnevio))
			ParamsList.Add(Dao.CreateInParam("@PaID", SqlDbType.Int, PaID))
			StatusOutput = Dao.CreateOutPutParam("@Status", SqlDbType.Int, 0)
			ParamsList.Add(StatusOutput)

			' Results are applied only when the call reports success and the result list is not
			' Nothing.
			If Dao.ExecReaderProcedure("usp_IxdeNex_GetParameter", ParamsList, ListResult, False, Nothing) Then
				If ListResult IsNot Nothing Then
					' Column 0 of each row goes to Parametros and column 1 to MinCarYear. Each row
					' overwrites the previous one, so the last row wins. With zero rows these
					' properties keep their values, but Status, the restrictions and Loaded are
					' still set.
					For i As Integer = 0 To ListResult.Count - 1
						SetMe(CodGarnevio, CType(ListResult(i)(0), String), CType(ListResult(i)(1), Integer))
					Next
					Status = CType(StatusOutput.Value, Integer)
					Restricoes.LoadInfo(CodGarnevio, PaID, Lang)
					' Required fields load only when a company code is given. Otherwise
					' CamposObrigatorios keeps its current contents.
					If (Not String.IsNullOrEmpty(CodEmpresa)) Then
						CamposObrigatorios.LoadInfo(CodGarnevio, CodEmpresa)
					End If
					Me.PaID = PaID
					Me.WebSiteAddress = WebSiteAddress
					Loaded = True
				End If
			End If

		Catch ex As Exception
			' The error is passed to TrataErroAsync and not rethrown, so callers must check Loaded
			' to know whether the load worked.
			Common.FixErrors.TrataErroAsync("cParametersList", "LoadInfo", ex, True, "Erro ao carregar a lista de Parametros", False, "XX")
		Finally

			' Dao is created before the Try block, so it is disposed on every path, including
			' after an error.
			If (Dao IsNot Nothing) Then
				Dao.Dispose()
				Dao = Nothing
			End If

			ListResult = Nothing


		End Try
	End Sub
#End Region

End Class


Public Class cBusiness


	Const ConnectionTimeout As Integer = 10

	''' <summary>
	''' id is read-only. Only the ID constructor sets it, through the backing field _id.
	''' </summary>
	Public ReadOnly Property id As Integer
	Public Property code As Integer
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

	Public Sub New()

	End Sub

	''' <summary>
	''' Copies the descriptive fields from sBusiness. id and code are not copied, so they stay 0.
	''' </summary>
	Public Sub New(ByVal sBusiness As cBusiness)
		socialName = sBusiness.socialName
		fakeName = sBusiness.fakeName
		inscEstadual = sBusiness.inscEstadual
		inscMunicipal = sBusiness.inscMunicipal
		cnpj = sBusiness.cnpj
		address = sBusiness.address
		number = sBusiness.number
		complement = sBusiness.complement
		province = sBusiness.province
		city = sBusiness.city
		state = sBusiness.state
		cep = sBusiness.cep
		email = sBusiness.email
	End Sub


	''' <summary>
	''' Loads the Empresa row whose empresaID equals sID. The constructor throws if no row matches
	''' or the query fails. CStr on a DBNull column also throws, so every selected column must be
	''' non-null. DAO is disposed in Finally either way.
	''' </summary>
	Public Sub New(ByVal sID As Integer)
		Dim DAO As New DVO.Core.DataAccess.DataAccess(False)
		Dim StrSQL As String
		Dim objBusinnes As New DataSet

		StrSQL = "select e.empresaID, pj.razaosocial, pj.nomefantasia," &
			"pj.inscmunicipal, pj.inscestadual,  pj.cnpj, pj.endereco, pj.numero, pj.complemento, pj.bairro," &
			" pj.cidade, pj.estado, pj.cep, pj.email " &
			" from Pessoa_Juridica pj inner join Empresa e on e.pessoajuridicaID = pj.pessoajuridicaID " &
			" where e.empresaID = " & sID

		Try
			Call DAO.SetConnection(TXONSQLConnection, "IxdeNex_cBusiness")

			If DAO.ExecReaderSQLCommand(StrSQL, objBusinnes, Nothing) Then
				' Only the first returned row is used.
				If (objBusinnes.Tables(0).Rows.Count > 0) Then
					With objBusinnes.Tables(0).Rows(0)
						Me._id = CInt(.Item("empresaID"))
						Me.socialName = CStr(.Item("razaosocial"))
						Me.fakeName = CStr(.Item("nomefantasia"))
						Me.inscEstadual = CStr(.Item("inscestadual"))
						Me.inscMunicipal = CStr(.Item("inscmunicipal"))
						Me.cnpj = CStr(.Item("cnpj"))
						Me.address = CStr(.Item("endereco"))
						Me.number = CStr(.Item("numero"))
						Me.complement = CStr(.Item("complemento"))
						Me.province = CStr(.Item("bairro"))
						Me.city = CStr(.Item("cidade"))
						Me.state = CStr(.Item("estado"))
						Me.cep = CStr(.Item("cep"))
						Me.email = CStr(.Item("email"))
					End With
				Else
					Throw New Exception("Empresa não encontrada para o código enviado")
				End If
			Else
				Throw New Exception("Erro no acesso")
			End If
		Finally
			DAO.Dispose()
		End Try

	End Sub

End Class


<DataContract()> Public Class cSimpleBusiness
	Private _C As String
	Private _F As String

	<DataMember()> Public Property C As String
		Get
			Return _C
		End Get
		Set(value As String)
			_C = value
		End Set
	End Property

	''' <summary>
	''' Setting F to text containing "não encontrada" (any case) while CodGarnevio is set resets
	''' C to "0" and fills W from Cooperativa. The (code, fakeName) constructor never triggers
	''' this, because CodGarnevio is still Nothing there. Once CodGarnevio is set, F must not be
	''' assigned Nothing.
	''' </summary>
	<DataMember()> Public Property F As String
		Get
			Return _F
		End Get
		Set(value As String)
			_F = value
			If (Not String.IsNullOrEmpty(CodGarnevio) AndAlso value.ToLower.Contains("não encontrada")) Then
				C = 0
				GetCadastro_Empresa()
			End If

		End Set
	End Property


	''' <summary>
	''' W stays "" unless the lookup in GetCadastro_Empresa returns a value.
	''' </summary>
	<DataMember> Public Property W As String = ""

	''' <summary>
	''' Every constructor, the parameterless one included, builds this with TXONSQLConnection.
	''' </summary>
	<DataMember()> Public Property CamposObrigatorios As New cRequiredFields(TXONSQLConnection)

	Public Property CodGrupo As String
	Public Property CodGarnevio As String

	Public Sub New()

	End Sub

	''' <summary>
	''' Upper-cases the code, so a Nothing argument throws.
	''' </summary>
	Public Sub New(ByVal CodGarnevio As String)
		Me.CodGarnevio = CodGarnevio.ToUpper
	End Sub

	Public Sub New(ByVal code As String, ByVal fakeName As String)
		C = code
		F = fakeName
	End Sub

	''' <summary>
	''' Reads Cadastro_Empresa from the first Cooperativa row whose CodigoSS matches, and ISNULL
	''' turns a null column into "". If the query fails or the result is Nothing, W keeps its
	''' earlier value, because exceptions are caught without rethrowing.
	''' </summary>
	Private Sub GetCadastro_Empresa()
		Dim Dao As DVO.Core.DataAccess.DataAccess = New DVO.Core.DataAccess.DataAccess(False)
		Dim objMindContent_URL As Object = New Object()

		Try
			Call Dao.SetConnection(Modulo.TXONSQLConnection, "IxdeNex_clsUserTempList")
			' CodGrupo takes precedence over CodGarnevio. Quotes are doubled because the value
			' goes into a SQL string literal.
			Dim CodigoSS As String = CStr(IIf(String.IsNullOrEmpty(CodGrupo), CodGarnevio, CodGrupo)).Replace("'", "''")
			If (Dao.ExecReaderSQLCommandScalar("SELECT TOP(1) ISNULL(Cadastro_Empresa,'') FROM Cooperativa WHERE CodigoSS = '" & CodigoSS & "';", objMindContent_URL, False, Nothing)) Then
				If (Not objMindContent_URL Is Nothing) Then
					W = CStr(objMindContent_URL)
				End If
			End If

		Catch ex As Exception

		Finally
			Dao.Dispose()
		End Try

	End Sub

End Class
