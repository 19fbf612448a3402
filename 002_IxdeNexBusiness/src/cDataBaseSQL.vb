''' <summary>
''' Runs a stored procedure, named by its caller, with SqlClient-style input parameters.
''' </summary>
Public Class cDataBaseSQL
    Public Function Execute(procedureName As String, parameters As List(Of SqlClient.SqlParameter)) As Boolean
        Dim db As New DVO.Core.DataAccess.DataAccess(Modulo.TXONSQLConnection)
        Dim params As New List(Of IDbDataParameter)
        Try
            For Each p In parameters
                params.Add(db.CreateInParam(p.ParameterName, p.SqlDbType, p.Value))
            Next
            Return db.ExecProcedure(procedureName, params)
        Finally
            db.Dispose()
        End Try
    End Function
End Class
