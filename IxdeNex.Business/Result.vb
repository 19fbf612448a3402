' Models the status block of a response. An Error carries a string code, a type and a message,
' Errors is a list of them, and Result adds a success flag, an integer code and a summary message.
' GetErrorFromCode supplies an English type and a Portuguese message for known HTTP-style codes,
' and the Error and Errors constructors that take only a code use it to fill the rest.
Imports System.Runtime.Serialization

<DataContract(Name:="error")>
Public Class [Error]
    <DataMember(Name:="code")>
    Public Property Code As String
    <DataMember(Name:="type")>
    Public Property Type As String
    <DataMember(Name:="message")>
    Public Property Message As String

    ''' <summary>
    ''' Looks the code up twice, taking Type from the first item and Message from the second. For
    ''' "403" that gives "Forbidden" and "Acesso proibido"; an unlisted code leaves both empty.
    ''' </summary>
    Public Sub New(ByVal code As String)
        Me.Code = code
        Me.Type = GetErrorFromCode(code).Item1
        Me.Message = GetErrorFromCode(code).Item2
    End Sub

    Public Sub New(ByVal code As String, message As String)
        Me.Code = code
        Me.Type = GetErrorFromCode(code).Item1
        Me.Message = message
    End Sub

    Public Sub New(ByVal code As String, type As String, message As String)
        Me.Code = code
        Me.Type = type
        Me.Message = message
    End Sub

    Public Shared Function GetErrorFromCode(ByVal code As Integer) As Tuple(Of String, String)
        ' Unlisted codes fall through to this pair of empty strings.
        Dim result As New Tuple(Of String, String)("", "")
        Select Case code
            Case 400
                result = New Tuple(Of String, String)("Bad Request", "Solicitação inválida")
            Case 401
                result = New Tuple(Of String, String)("Unauthorized", "Acesso não autorizado")
            Case 403
                result = New Tuple(Of String, String)("Forbidden", "Acesso proibido")
            Case 409
                result = New Tuple(Of String, String)("Conflict", "Conflito")
            Case 415
                result = New Tuple(Of String, String)("Unsupported Media Type", "Tipo de mídia não suportado")
            ' -1 is treated as 500, matching the -1 code that DefaultResponse turns into a server
            ' error.
            Case 500, -1
                result = New Tuple(Of String, String)("Internal Server Error", "Erro interno do servidor")
            Case 501
                result = New Tuple(Of String, String)("Not implemented,", "Não implementado.")
            Case 502
                result = New Tuple(Of String, String)("Procedure execution error,", "Erro de execução de procedure.")
            Case 503
                result = New Tuple(Of String, String)("User waiting for release.", "Usuário aguardando liberação.")
        End Select

        Return result
    End Function
End Class
Public Class Errors
    Inherits List(Of [Error])
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Starts the list with one Error whose type and message come from the code table.
    ''' </summary>
    Public Sub New(ByVal code As String)
        Me.Add(New [Error](code, [Error].GetErrorFromCode(code).Item1, [Error].GetErrorFromCode(code).Item2))
    End Sub
    Public Sub New(ByVal code As String, ByVal type As String, ByVal message As String)
        Me.Add(New [Error](code, type, message))
    End Sub
End Class
<DataContract(Name:="result")>
Public Class Result

    <DataMember(Name:="success")>
    Public Property Success As Boolean
    <DataMember(Name:="code")>
    Public Property Code As Integer
    <DataMember(Name:="message")>
    Public Property Message As String
    <DataMember(Name:="errors")>
    Public Property Errors As New Errors

    Public Sub New()
    End Sub
    Public Sub New(success As Boolean, code As Integer)
        Me.Success = success
        Me.Code = code
    End Sub
    Public Sub New(success As Boolean, code As Integer, message As String)
        Me.Success = success
        Me.Code = code
        Me.Message = message
    End Sub
    Public Sub New(success As Boolean, code As Integer, message As String, errors As Errors)
        Me.Success = success
        Me.Code = code
        Me.Message = message
        Me.Errors = errors
    End Sub
    ''' <summary>
    ''' Sets the same fields as the (success, code, message) overload. Only the argument order
    ''' differs, which lets callers pass the message first.
    ''' </summary>
    Public Sub New(success As Boolean, message As String, code As Integer)
        Me.Success = success
        Me.Message = message
        Me.Code = code
    End Sub
    Public Sub New(success As Boolean, message As String, errors As Errors)
        Me.Success = success
        Me.Message = message
        Me.Errors = errors
    End Sub
    ''' <summary>
    ''' Always a failure. The first error supplies the message and code, and an empty or missing
    ''' list falls back to 500 with an English message. The list itself is stored as given, even
    ''' when it is Nothing.
    ''' </summary>
    Public Sub New(errors As Errors)
        Me.Success = False
        If Not errors Is Nothing AndAlso errors.Count > 0 Then
            Me.Message = errors(0).Message
            Me.Code = errors(0).Code
        Else
            Me.Message = "Internal Server Error"
            Me.Code = 500
        End If
        Me.Errors = errors
    End Sub

End Class
