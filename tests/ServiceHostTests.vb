Imports Newtonsoft.Json.Linq

Public Class ServiceHostTests
    <Fact>
    Public Sub Resolveai_OnLine_AnswersTrue()
        Assert.Equal("true", GetText("/Resolveai.svc/OnLine"))
    End Sub

    <Fact>
    Public Sub Service_Online_AnswersTrue()
        Assert.Equal("true", GetText("/Service.svc/Online"))
    End Sub

    <Fact>
    Public Sub LandaVio_ListsTheCarsAddedForACoop()
        Dim coop = UniqueCode("L")
        Try
            For Each car In {"11", "12"}
                Dim added = JObject.Parse(GetText($"/LandaVio.svc/setAddCar?sToken=t&sCooperativa={coop}&sViatura={car}&sPlacaCarro=AB{car}&sNome=Ana"))
                Assert.Equal(1, CInt(added("C")))
            Next
            ' The same car twice for one coop is refused.
            Assert.Equal(-3, CInt(JObject.Parse(GetText($"/LandaVio.svc/setAddCar?sToken=t&sCooperativa={coop}&sViatura=11"))("C")))

            Dim cars = JArray.Parse(GetText($"/LandaVio.svc/getListCarShort?sToken=t&sCooperativa={coop}"))
            Assert.Equal({"11", "12"}, cars.Select(Function(c) CStr(c("viatura"))).ToArray())
            Assert.Equal(0D, CDec(cars(0)("latitude")))
            Assert.Empty(JArray.Parse(GetText($"/LandaVio.svc/getListCarShort?sToken=t&sCooperativa={coop}X")))
        Finally
            TestDb.Exec("DELETE FROM MotoristaExterno WHERE CodigoSS = @p0", coop)
        End Try
    End Sub
End Class
