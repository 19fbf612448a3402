Imports System.Configuration
Imports MySqlConnector

''' <summary>Inserts and removes the rows a test needs, straight in MariaDB.</summary>
Public Module TestDb
    Public ReadOnly Property ConnectionString As String
        Get
            Return ConfigurationManager.AppSettings("TXONSQLConnection")
        End Get
    End Property

    Public Function Exec(sql As String, ParamArray values() As Object) As Long
        Using cn As New MySqlConnection(ConnectionString)
            cn.Open()
            Using cmd As New MySqlCommand(sql, cn)
                For i = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, values(i))
                Next
                cmd.ExecuteNonQuery()
                Return cmd.LastInsertedId
            End Using
        End Using
    End Function

    ''' <summary>The first column of the first row of sql.</summary>
    Public Function Scalar(sql As String, ParamArray values() As Object) As Object
        Using cn As New MySqlConnection(ConnectionString)
            cn.Open()
            Using cmd As New MySqlCommand(sql, cn)
                For i = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, values(i))
                Next
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>The first column of the first row of sql, as text (numbers with a decimal point).</summary>
    Public Function ScalarText(sql As String, ParamArray values() As Object) As String
        Return Convert.ToString(Scalar(sql, values), Globalization.CultureInfo.InvariantCulture)
    End Function

    Public Function UniqueCode(prefix As String) As String
        Return prefix & Guid.NewGuid().ToString("N").Substring(0, 10)
    End Function
End Module
