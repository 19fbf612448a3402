Imports System.Runtime.Serialization

''' <summary>
''' One line of the app statistics of a cooperative (cResponseStatisticApp.v): the counts for one
''' period, in the column order of usp_IxdeNex_GetStatisticApp.
''' </summary>
<DataContract()>
Public Class cStatisticApp

    ''' <summary>
    ''' Both string members are filled through ToString in the row constructor, so any database type
    ''' arrives as text, and a DBNull or Nothing cell gives "" rather than Nothing.
    ''' </summary>
    <DataMember()> Public Property periodo As String
    <DataMember()> Public Property codGarnevio As String
    <DataMember()> Public Property usuariosCadastrados As Integer
    <DataMember()> Public Property usuariosAtivos As Integer
    <DataMember()> Public Property corridasSolicitadas As Integer
    <DataMember()> Public Property corridasAtendidas As Integer
    <DataMember()> Public Property corridasCanceladas As Integer
    <DataMember()> Public Property corridasNaoAtendidas As Integer

    ''' <summary>
    ''' Leaves every count at 0 and both strings Nothing, unlike the row constructor, which never
    ''' leaves a string Nothing.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Database nulls become "" or 0.
    ''' </summary>
    Public Sub New(periodo As Object, codGarnevio As Object, usuariosCadastrados As Object, usuariosAtivos As Object, corridasSolicitadas As Object, corridasAtendidas As Object, corridasCanceladas As Object, corridasNaoAtendidas As Object)
        ' IsDBNull(Nothing) is False, so a Nothing argument still reaches the second test before
        ' ToString is called.
        Me.periodo = If(IsDBNull(periodo) OrElse periodo Is Nothing, "", periodo.ToString)
        Me.codGarnevio = If(IsDBNull(codGarnevio) OrElse codGarnevio Is Nothing, "", codGarnevio.ToString)
        ' Counts go through Num; a value CInt cannot convert, such as a non-numeric string, throws
        ' out of the constructor.
        Me.usuariosCadastrados = Num(usuariosCadastrados)
        Me.usuariosAtivos = Num(usuariosAtivos)
        Me.corridasSolicitadas = Num(corridasSolicitadas)
        Me.corridasAtendidas = Num(corridasAtendidas)
        Me.corridasCanceladas = Num(corridasCanceladas)
        Me.corridasNaoAtendidas = Num(corridasNaoAtendidas)
    End Sub

    ''' <summary>
    ''' Example: DBNull.Value gives 0, 12L gives 12, "7" gives 7; CInt rounds halves to even, so 2.5
    ''' gives 2.
    ''' </summary>
    Private Shared Function Num(value As Object) As Integer
        If value Is Nothing OrElse IsDBNull(value) Then Return 0
        Return CInt(value)
    End Function

End Class
