' Wraps a payload of any type with a Result status block, serialized as "value" and "result". The
' error overloads build a failed Result from an Error's code and message, and wrap that Error as
' the errors list unless a list is passed in.
Imports System.Runtime.Serialization

<DataContract()>
Public Class DefaultResponse(Of T)
    <DataMember(Name:="value")>
    Public Property Value As T
    <DataMember(Name:="result")>
    Public Property Result As Result

    Public Sub New()
        Me.Result = New Result
    End Sub
    Public Sub New(value As T, result As Result)
        Me.Value = value
        Me.Result = result
    End Sub
    Public Sub New([error] As [Error], Optional value As T = Nothing)
        Me.Value = value
        Me.Result = New Result(False, [error].Code, [error].Message, New Errors([error].Code, [error].Type, [error].Message))
    End Sub
    Public Sub New([error] As [Error], errors As Errors)
        Me.Value = Nothing
        Me.Result = New Result(False, [error].Code, [error].Message, errors)
    End Sub
    ''' <summary>
    ''' Code defaults to 0. Only -1 drops the value and reports a 500 failure; any other code keeps
    ''' the value with a blank Result.
    ''' </summary>
    Public Sub New(value As T, Optional code As Integer = Nothing)
        Select Case code
            Case -1
                Me.Value = Nothing
                Me.Result = New Result(False, 500, "Erro interno do servidor", New Errors)
            Case Else
                Me.Value = value
                Me.Result = New Result
        End Select
    End Sub
End Class
