Imports IxdeNex.Business

Public Class CoopTests
    <Fact>
    Public Sub ValidaCoopBloqueada_ReadsTheCoopThroughTheDataAccessLibrary()
        Dim code = UniqueCode("T")
        ' Only DisableMessage is set among the message columns, so the others stay NULL.
        TestDb.Exec("INSERT INTO Cooperativa (CodigoSS, NomeFantasia, Telefone1, Telefone2, DisableMessage, Active) VALUES (@p0, 'Coop Teste', '1111', '2222', 'Bloqueada', 0)", code)
        Try
            Dim coop As New ValidaCoopBloqueada(code)
            Assert.Equal("Coop Teste", coop.NomeFantasia)
            Assert.Equal("2222", coop.Telefone2)
            Assert.Equal("Bloqueada", coop.DisableMessage)
            ' The NULL message columns fall back to the built-in texts.
            Assert.Equal("Application disabled by client.", coop.DisableMessageD1)
            Assert.False(coop.Active)

            Dim response As New cResponse()
            ' SetObjResponse copies DisableMessage into the response's V field.
            coop.SetObjResponse(response)
            Assert.Equal("Bloqueada", response.V)
        Finally
            TestDb.Exec("DELETE FROM Cooperativa WHERE CodigoSS = @p0", code)
        End Try
    End Sub
End Class
