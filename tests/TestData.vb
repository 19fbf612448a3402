''' <summary>The rows several tests make the same way: cooperatives, accounts with a session, cellphones.</summary>
Public Module TestData

    ''' <summary>A new cooperative named name; its code (prefix and a unique part).</summary>
    Public Function NewCoop(prefix As String, name As String) As String
        Dim code = UniqueCode(prefix)
        TestDb.Exec("INSERT INTO Cooperativa (CodigoSS, NomeFantasia) VALUES (@p0, @p1)", code, name)
        Return code
    End Function

    ''' <summary>An account named name (with this cellphone and coop, if given) with an open session; returns the
    ''' session token, which is also the account's login; userId is the account.</summary>
    Public Function NewSession(name As String, ByRef userId As Long, Optional cellphone As String = "", Optional coop As String = "") As String
        Dim token = UniqueCode("TK")
        userId = TestDb.Exec("INSERT INTO `User` (Name, Login, Cellphone, CodigoSS) VALUES (@p0, @p1, @p2, @p3)", name, token, cellphone, coop)
        TestDb.Exec("INSERT INTO User_Session (Token, UserID, Active) VALUES (@p0, @p1, 1)", token, userId)
        Return token
    End Function

    ''' <summary>Removes the account with its devices and sessions.</summary>
    Public Sub RemoveAccount(userId As Long)
        TestDb.Exec("DELETE FROM User_Device WHERE UserID = @p0", userId)
        TestDb.Exec("DELETE FROM User_Session WHERE UserID = @p0", userId)
        TestDb.Exec("DELETE FROM `User` WHERE UserID = @p0", userId)
    End Sub

    ''' <summary>A mobile number that passes the service's checks (DDD 11, nine digits starting with 9).</summary>
    Public Function NewCellphone() As String
        Return "119" & (New Random(Guid.NewGuid.GetHashCode)).Next(10000000, 99999999).ToString
    End Function
End Module
