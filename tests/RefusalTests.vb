''' <summary>
''' Covers requests the site must refuse: an unknown region or a 404.aspx query redirects home,
''' robots.txt and a bare 404.aspx answer 404, and so does a 404.aspx query naming another host.
''' </summary>
Public Class RefusalTests
    <Theory>
    <InlineData("nowhere/", "http://localhost/")>
    <InlineData("404.aspx?404;http://localhost:80/", "/")>
    Sub RedirectsHome(ByVal path As String, ByVal location As String)
        Dim response As HttpResponseMessage = Fetch(path)
        Assert.Equal(HttpStatusCode.Found, response.StatusCode)
        Assert.Equal(location, response.Headers.Location.OriginalString)
    End Sub

    <Theory>
    <InlineData("robots.txt")>
    <InlineData("404.aspx")>
    Sub AnswersNotFound(ByVal path As String)
        Assert.Equal(HttpStatusCode.NotFound, Fetch(path).StatusCode)
    End Sub

    <Fact>
    Sub UrlOfAnotherHostIsNotFound()
        Assert.Equal(HttpStatusCode.OK, Fetch("404.aspx?404;http://www.example.test:80/hubei/", host:="www.example.test").StatusCode)
        Assert.Equal(HttpStatusCode.NotFound, Fetch("404.aspx?404;http://www.other.test:80/hubei/", host:="www.example.test").StatusCode)
    End Sub
End Class
