' The open-handle counts below need one request at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Talks HTTP to the site that tests/run started on http://localhost/, following no redirect.
Module Site
    Private ReadOnly client As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False}) With {.BaseAddress = New Uri("http://localhost/")}

    Function Fetch(ByVal path As String, Optional ByVal userAgent As String = Nothing, Optional ByVal host As String = Nothing) As HttpResponseMessage
        Dim request As New HttpRequestMessage(HttpMethod.Get, path)
        If userAgent IsNot Nothing Then request.Headers.UserAgent.ParseAdd(userAgent)
        If host IsNot Nothing Then request.Headers.Host = host
        Return client.Send(request)
    End Function

    Function Page(ByVal path As String, Optional ByVal userAgent As String = Nothing, Optional ByVal host As String = Nothing) As String
        Dim response As HttpResponseMessage = Fetch(path, userAgent, host)
        Assert.Equal(HttpStatusCode.OK, response.StatusCode)
        Return response.Content.ReadAsStringAsync().Result
    End Function

    ' How many handles on files named name the site's server (Mono's FastCGI server) holds open.
    Function OpenFiles(ByVal name As String) As Integer
        Return Process.GetProcessesByName("mono").Sum(Function(server) IO.Directory.GetFiles("/proc/" & server.Id & "/fd").Count(Function(fd) If(New IO.FileInfo(fd).LinkTarget, "").EndsWith(name)))
    End Function
End Module
