Imports DVO.Core.DataAccess


''' <summary> Lista de tabela temporaria que a gestão do tempo é dela. Nunca deve ficar cadastrada aqui, apenas durante o tempo de liberação da confirmação </summary>
<Serializable> Public Class clsUserTempList
    Inherits List(Of clsUserTemp)

    Public Sub New()
    End Sub

    ''' <summary>Carregar a lista de todas as usertemp recentes. Para um novo recadastro</summary>
    ''' <param name="StartMinuteInterval"></param>
    ''' <param name="EndMinuteInterval"></param>
    Public Function LoadInfo(ByVal StartMinuteInterval As Integer, EndMinuteInterval As Integer) As clsUserTempList

        ' Any exception is passed on to the caller.
        Try
            Dim DA As New DataAccess(False)
            Dim Params As New List(Of IDbDataParameter)
            Dim Results As New List(Of Object)
            DA.SetConnection(Modulo.TXONSQLConnection, "IxdeNex_clsUserTempList")
            Params.Add(DA.CreateInParam("@StartMinuteInterval", SqlDbType.Int, StartMinuteInterval))
            Params.Add(DA.CreateInParam("@EndMinuteInterval", SqlDbType.Int, EndMinuteInterval))

            If DA.ExecReaderProcedure("usp_IxdeNex_GetUserTempInfoFromInterval", Params, Results, False) Then
                ' The list is cleared only after the procedure succeeds. On failure the previous
                ' contents remain.
                Clear()
                If Results IsNot Nothing AndAlso Results.Count > 0 Then
                    For Each tmp In Results
                        Me.Add(New clsUserTemp(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6)))
                    Next
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
        ' Returns this same instance, not a new list.
        Return Me
    End Function

    ''' <summary>
    ''' Returns User_TempID when the login is found, -1 when no row matches, -2 when the query fails
    ''' and -3 on an exception.
    ''' </summary>
    Public Function ExistUserInTemp(Login As String) As Integer
        Dim DA As New DataAccess(False)
        Dim Retorno As New Object
        Dim User_TempID As Integer = -1
        Try
            DA.SetConnection(Modulo.TXONSQLConnection, "IxdeNex_clsUserTempList")
            ' Single quotes are doubled to keep the login inside the literal. Both sides are
            ' compared trimmed.
            If DA.ExecReaderSQLCommandScalar("SELECT TOP(1) User_TempID FROM User_Temp WHERE RTRIM(LTRIM([LOGIN])) = '" & Login.Trim.Replace("'", "''") & "';", Retorno, False) Then
                ' A null or non-numeric result leaves -1.
                If Retorno IsNot Nothing AndAlso IsNumeric(Retorno) Then
                    User_TempID = CInt(Retorno)
                End If
            Else
                User_TempID = -2
            End If
        Catch ex As Exception
            User_TempID = -3
        End Try
        Return User_TempID
    End Function
End Class
