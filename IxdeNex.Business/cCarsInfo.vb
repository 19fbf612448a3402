' Holds one vehicle's position, driver and car details as a serializable object, and fills the
' driver and car fields from stored procedures looked up either by vehicle and cooperative code or
' by ride ID. The constructors copy the given values and then derive Status from Tripulado through
' SetStatus. The loaders only overwrite fields and do not call SetStatus, so Status keeps its
' earlier value. Option Strict Off is what lets rows be indexed as late-bound Objects and their
' columns converted implicitly.
Option Strict Off

Imports System.Data
Imports System.Web
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports DVO.Core.DataAccess
Imports System.ServiceModel
Imports System.ServiceModel.Web

<Serializable()> Public Class cCarsInfo

    Public Property MotoristaID As Integer
    Public Property Titulo As String = ""
    Public Property Latitude As Double = 0
    Public Property Longitude As Double = 0
    Public Property UltPosicao As Date
    Public Property Tripulado As String = ""
    Public Property PAQAP As String = ""
    Public Property Nome As String = ""
    Public Property Telefone As String = ""
    Public Property TelefoneContato As String = ""
    Public Property Marca As String = ""
    Public Property Modelo As String = ""
    Public Property Placa As String = ""
    Public Property Ano As String = ""
    Public Property Status As String = ""
    Public Property QrtAdm As String = ""
    Public Property MotivoQrtAdm As String = ""

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Latitude arrives as String but the property is Double, so the assignment converts it
    ''' implicitly. Text that is not a number throws at that assignment.
    ''' </summary>
    Public Sub New(ByVal Titulo As String, ByVal Latitude As String, Longitude As Double, Tripulado As String, ByVal UltPosicao As Date)

        Me.Titulo = Titulo
        Me.Latitude = Latitude
        Me.Longitude = Longitude
        Me.Tripulado = Tripulado
        Me.UltPosicao = UltPosicao
        ' Runs last because Status depends on Tripulado being set. Tripulado must not be Nothing
        ' here, since SetStatus calls ToUpper on it.
        Call SetStatus()

    End Sub

    ''' <summary>
    ''' Passing qrtAdm and motivoQrtAdm here is the only way these fields get set in this class. The
    ''' loader methods never touch them.
    ''' </summary>
    Public Sub New(ByVal Titulo As String, ByVal Nome As String, ByVal Telefone As String, ByVal TelefoneContato As String, ByVal Marca As String, ByVal Modelo As String, ByVal Placa As String, ByVal Ano As String, ByVal Latitude As String, Longitude As Double, Tripulado As String, PAQAP As String, ByVal UltPosicao As Date, qrtAdm As String, motivoQrtAdm As String)

        Me.Titulo = Titulo
        Me.Nome = Nome
        Me.Telefone = Telefone
        Me.TelefoneContato = TelefoneContato
        Me.Marca = Marca
        Me.Modelo = Modelo
        Me.Placa = Placa
        Me.Ano = Ano
        Me.Latitude = Latitude
        Me.Longitude = Longitude
        Me.Tripulado = Tripulado
        Me.PAQAP = PAQAP
        Me.UltPosicao = UltPosicao
        Me.QrtAdm = qrtAdm
        Me.MotivoQrtAdm = motivoQrtAdm
        Call SetStatus()

    End Sub

    Public Sub GetCarInfoWithDriverInfo(sVTR As String, sCodCoopSS As String)

        Dim oDAL As New DataAccess(Modulo.TXONSQLConnection)
        Dim oParams As New List(Of IDbDataParameter)
        Dim oDt As New List(Of Object)
        Dim oStatus As DataAccess.DataAccessStatus

        Try
            oParams.Add(oDAL.CreateInParam("@VTR", SqlDbType.VarChar, sVTR))
            oParams.Add(oDAL.CreateInParam("@CodCoop", SqlDbType.VarChar, sCodCoopSS))

            ' The rows come back as Objects, and each column is read by position. Columns 0 to 6
            ' must be ID, title, name, phone, make, model and plate in that order.
            If oDAL.ExecReaderProcedure("usp_IxdeNex_GetCarsInfo", oParams, oDt, False, oStatus) Then
                If oDt.Count > 0 Then
                    ' Each row overwrites the same fields, so with several rows the last one wins.
                    ' With no rows the object keeps its previous values.
                    For Each oDrv As Object In oDt
                        MotoristaID = oDrv(0)
                        Me.Titulo = oDrv(1)
                        Me.Nome = oDrv(2)
                        Me.Telefone = oDrv(3)
                        Me.Marca = oDrv(4)
                        Me.Modelo = oDrv(5)
                        Me.Placa = oDrv(6)
                    Next
                End If
            End If
        Catch oEx As Exception

            Call Modulo.EnviarEmail("LandaVio Service ® - LOG de Erros - [" & Date.Now & "]", "Erro na função GetCarInfoWithDriverInfo da classe cCarsInfo: " & oEx.ToString(), Modulo.SendEmailsDebug, True, Nothing, Nothing, Nothing)
            ' The error is emailed first. A bare Throw then rethrows it with its original stack,
            ' so callers still see the failure.
            Throw

        End Try

    End Sub

    Public Sub GetCarInfoWithDriverInfo(sCorridaID As Integer)

        Dim oDAL As New DataAccess(Modulo.TXONSQLConnection)
        Dim oParams As New List(Of IDbDataParameter)
        Dim oDt As New List(Of Object)
        Dim oStatus As DataAccess.DataAccessStatus

        Try
            ' The integer ride ID is sent as a VarChar parameter, so it is converted to text
            ' before the procedure receives it.
            oParams.Add(oDAL.CreateInParam("@CorridaID", SqlDbType.VarChar, sCorridaID))

            If oDAL.ExecReaderProcedure("usp_IxdeNex_GetCarsInfo_WithCorridaID", oParams, oDt, False, oStatus) Then
                If oDt IsNot Nothing AndAlso oDt.Count > 0 Then
                    For Each oDrv As Object In oDt
                        MotoristaID = oDrv(0)
                        Me.Titulo = oDrv(1)
                        Me.Nome = oDrv(2)
                        Me.Telefone = oDrv(3)
                        Me.Marca = oDrv(4)
                        Me.Modelo = oDrv(5)
                        Me.Placa = oDrv(6)
                    Next
                End If
            End If
        Catch oEx As Exception

            Call Modulo.EnviarEmail("LandaVio Service ® - LOG de Erros - [" & Date.Now & "]", "Erro na função GetCarInfoWithDriverInfo (CorridaID) da classe cCarsInfo: " & oEx.ToString(), Modulo.SendEmailsDebug, True, Nothing, Nothing, Nothing)
            Throw

        End Try

    End Sub

    ''' <summary>
    ''' Maps Tripulado case-insensitively to "1" or "2". For example, "n" becomes "N" and gives "1",
    ''' while "s", "T" or any other value such as "X" gives "2".
    ''' </summary>
    Public Sub SetStatus()

        Select Case Tripulado.ToUpper
            Case "", "N", "L"
                Me.Status = "1"
            Case "S", "T"
                Me.Status = "2"
            Case Else
                Me.Status = "2"
        End Select

    End Sub

End Class
