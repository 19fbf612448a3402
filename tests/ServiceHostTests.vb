Imports System.Net.Http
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
            ' Another token sees none of them; the driver's name is kept with the car.
            Assert.Empty(JArray.Parse(GetText($"/LandaVio.svc/getListCarShort?sToken=&sCooperativa={coop}")))
            Assert.Equal("Ana", CStr(TestDb.Scalar("SELECT Name FROM MotoristaExterno WHERE CodigoSS = @p0 AND Viatura = '12'", coop)))
        Finally
            TestDb.Exec("DELETE FROM MotoristaExterno WHERE CodigoSS = @p0", coop)
        End Try
    End Sub

    ' A body that cannot be read and a query value that does not convert, on a Task operation and on its plain door,
    ' are answered at once with the JSON error (status 500) that an operation's own exception gets.
    <Fact>
    Public Sub Mistakes_AreAnsweredWithTheJsonError()
        Using http As New HttpClient() With {.Timeout = TimeSpan.FromSeconds(20)}
            Dim answers As New List(Of HttpResponseMessage)
            Using body As New StringContent("{bad json", Text.Encoding.UTF8, "application/json")
                answers.Add(http.PostAsync(BaseUrl & "/Service.svc/getRadioList", body).Result)
            End Using
            For Each door In {"setPayment", "setPaymentTask"}
                answers.Add(http.GetAsync($"{BaseUrl}/Service.svc/{door}?sCorridaID=abc").Result)
            Next
            answers.Add(http.GetAsync(BaseUrl & "/Service.svc/GetUserTempInfo?StartMinuteInterval=abc&EndMinuteInterval=5").Result)
            Dim errors = answers.Select(Function(a) CStr(JToken.Parse(a.Content.ReadAsStringAsync().Result))).ToList
            Assert.All(answers, Sub(a) Assert.Equal(Net.HttpStatusCode.InternalServerError, a.StatusCode))
            Assert.Contains("expected", errors(0))
            Assert.Equal(errors(2), errors(1))
            Assert.Contains("format", errors(3))
        End Using
    End Sub
End Class
