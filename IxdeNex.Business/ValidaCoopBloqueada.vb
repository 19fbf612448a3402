' Loads the block status for a given code by running the stored procedure
' usp_IxdeNex_ValidaCoopBloqueada and copying its row into this DataContract object. The three
' disable messages fall back to fixed Portuguese, English and Spanish texts when empty.
' SetObjResponse then writes those messages into a cResponse only when the record is not active.
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Runtime.Serialization
Imports Newtonsoft.Json
Imports IxdeNex

<DataContract()> _
Public Class ValidaCoopBloqueada
#Region "Campos e Propriedades"
    ''' <summary>
    ''' Empty backing fields make the getters return the built-in texts; assigning "" or Nothing
    ''' restores the default.
    ''' </summary>
    Private _DisableMessage As String = "", _DisableMessageD1 As String = "", _DisableMessageD2 As String = ""

    ''' <summary>
    ''' Defaults to False, so an instance whose procedure returned no row, or that came from the
    ''' parameterless constructor, counts as inactive.
    ''' </summary>
    Private _Active As Boolean

    <DataMember()> _
    Public Property NomeFantasia As String = ""
    <DataMember()> _
    Public Property [Telefone1] As String = ""
    <DataMember()> _
    Public Property [Telefone2] As String = ""
    <DataMember()> _
    Public Property DisableMessage As String
        Get
            ' A row with an empty first message still yields "Aplicativo desativado pelo cliente."
            ' here.
            If String.IsNullOrEmpty(_DisableMessage) Then
                Return "Aplicativo desativado pelo cliente."
            Else
                Return _DisableMessage
            End If
        End Get
        Set(value As String)
            _DisableMessage = value
        End Set
    End Property
    <DataMember()> _
    Public Property DisableMessageD1 As String
        Get
            If String.IsNullOrEmpty(_DisableMessageD1) Then
                Return "Application disabled by client."
            Else
                Return _DisableMessageD1
            End If
        End Get
        Set(value As String)
            _DisableMessageD1 = value
        End Set
    End Property
    <DataMember()> _
    Public Property DisableMessageD2 As String
        Get
            If String.IsNullOrEmpty(_DisableMessageD2) Then
                Return "Aplicación deshabilitada por el cliente."
            Else
                Return _DisableMessageD2
            End If
        End Get
        Set(value As String)
            _DisableMessageD2 = value
        End Set
    End Property
    <DataMember()> _
    Public Property Active As Boolean
        Get
            Return _Active
        End Get
        Set(value As Boolean)
            _Active = value
        End Set
    End Property
#End Region

#Region "Area de Construtores"

    Public Sub New()
    End Sub

    Public Sub New(codGarnevio As String)

        Try

            Dim da As New DVO.Core.DataAccess.DataAccess(Modulo.TXONSQLConnection),
                paramsList As New List(Of IDbDataParameter), dataList As New List(Of Object)
            Try
                paramsList.Add(da.CreateInParam("@CodGarnevio", SqlDbType.VarChar, codGarnevio))

                Dim status As DVO.Core.DataAccess.DataAccess.DataAccessStatus
                ' Columns are read by position, so the procedure's column order must be name, two
                ' phones, three messages, then the active flag.
                If da.ExecReaderProcedure("usp_IxdeNex_ValidaCoopBloqueada", paramsList, dataList, False, status) Then
                    If dataList IsNot Nothing Then
                        ' Each row overwrites the fields, so with several rows the last one wins.
                        For Each item In dataList
                            ' A failed conversion on any column aborts the loop, keeping the
                            ' columns already copied.
                            NomeFantasia = item(0)
                            [Telefone1] = item(1)
                            [Telefone2] = item(2)
                            DisableMessage = item(3)
                            DisableMessageD1 = item(4)
                            DisableMessageD2 = item(5)
                            Active = item(6)
                        Next
                    End If
                End If
            Catch ex As Exception
            End Try


        Catch ex As Exception
        End Try

    End Sub

#End Region

    Public Sub SetObjResponse(objResponse As cResponse)
        ' An active record leaves objResponse untouched.
        If Not Me.Active Then
            objResponse.C = -1
            objResponse.D = Me.DisableMessage
            objResponse.D1 = Me.DisableMessageD1
            objResponse.D2 = Me.DisableMessageD2
            ' V receives the same Portuguese message as D.
            objResponse.V = Me.DisableMessage
        End If
    End Sub

End Class
