''' <summary>
''' xUnit tests for the Base64 helpers, JsonContent and WebApiConfig.Register; the routing test runs
''' requests through an in-memory HttpServer, so no network listener is involved.
''' </summary>
Public Class Tests

    <Fact>
    Public Sub Base64RoundTripsUtf8AndRejectsMalformedInput()
        ' Mixes umlaut, en dash and CJK characters so the round trip covers multi-byte UTF-8
        ' sequences.
        Dim text = "Schüler – 学校"
        Dim encoded = openCgmSchool_en.Common.Base64.Base64Encode(text)
        Assert.Equal("U2Now7xsZXIg4oCTIOWtpuagoQ==", encoded)
        Assert.Equal(text, openCgmSchool_en.Common.Base64.Base64Decode(encoded))
        ' Spaces and the exclamation mark are outside the Base64 alphabet, so decoding must raise
        ' FormatException.
        Assert.Throws(Of FormatException)(Function() openCgmSchool_en.Common.Base64.Base64Decode("not base64!"))
    End Sub

    <Fact>
    Public Sub JsonContentStreamsTheTokenAsIndentedJson()
        Dim token = JObject.Parse("{""name"":""x"",""list"":[1,2]}")
        Dim content As New openCgmSchool_en.JsonContent(token)
        ' A null ContentLength means the length is not computed up front.
        Assert.Null(content.Headers.ContentLength)
        Assert.Equal("application/json", content.Headers.ContentType.MediaType)
        Assert.Equal(token.ToString(Newtonsoft.Json.Formatting.Indented), content.ReadAsStringAsync().Result)
    End Sub

    <Fact>
    Public Sub RegisterAnswersInJsonAndMatchesTheDefaultRoute()
        Dim config As New HttpConfiguration()
        openCgmSchool_en.WebApiConfig.Register(config)
        Using client As New HttpClient(New HttpServer(config))
            Dim request As New HttpRequestMessage(HttpMethod.Get, "http://localhost/api/entries/list")
            ' Asking for XML still yields JSON, which shows Register leaves JSON as the only
            ' usable output format.
            request.Headers.Accept.ParseAdd("application/xml")
            Dim response = client.SendAsync(request).Result
            Assert.Equal("application/json", response.Content.Headers.ContentType.MediaType)
            Assert.StartsWith("{""Message"":", response.Content.ReadAsStringAsync().Result)
        End Using

        Dim routeData = config.Routes.GetRouteData(New HttpRequestMessage(HttpMethod.Get, "http://localhost/api/entries/list"))
        Assert.Equal("entries", routeData.Values("controller"))
        Assert.Equal("list", routeData.Values("action"))
        ' Four extra segments after the action exceed the route template, so no route matches and
        ' null is returned.
        Assert.Null(config.Routes.GetRouteData(New HttpRequestMessage(HttpMethod.Get, "http://localhost/api/entries/list/1/2/3/4")))
    End Sub

End Class
