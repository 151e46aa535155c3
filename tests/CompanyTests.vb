''' <summary>
''' Checks company pages fetched from the running site: company 16's name, breadcrumb and contact
''' lines, the same page under another Host header, a 404 for an unknown id, and markup that depends
''' on the User-Agent.
''' </summary>
Public Class CompanyTests
    <Fact>
    Sub CompanyPageShowsNameBreadcrumbAndContactLines()
        Dim html As String = Page("16.html")
        Assert.Contains("<H1><A href=""/16.html""><font color=red>武汉江夏生态农业有限公司</font></A></H1>", html)
        ' The breadcrumb runs county, then county plus industry code 10, then the bare company
        ' name.
        Assert.Contains("<a href=http://localhost/hubei/wuhan/wuchang/>武昌</a>-><a href=http://localhost/hubei/wuhan/wuchang/10/>农、林、牧、渔业</a>->武汉江夏生态农业有限公司", html)
        Assert.Contains("联系电话：<b>027-88000016</b>", html)
        Assert.Contains("企业网站：<a href=/16.html>http://localhost/16.html</a>", html)
        Assert.Contains("联系人：&nbsp;&nbsp;&nbsp;<b>张先生</b>", html)
    End Sub

    <Fact>
    Sub CompanyPageUnderTheSitesNameReadsTheDataServiceOfThisServer()
        Assert.Contains("<font color=red>武汉江夏生态农业有限公司</font>", Page("16.html", host:="www.example.test"))
    End Sub

    <Fact>
    Sub UnknownCompanyIsNotFound()
        Assert.Equal(HttpStatusCode.NotFound, Fetch("999999.html").StatusCode)
    End Sub

    <Fact>
    Sub CrawlerGetsNoExtraColumn()
        Assert.Contains("<table><tr><td>", Page("16.html", "Mozilla/5.0"))
        ' An agent string naming Baiduspider must get the page without the extra table.
        Assert.DoesNotContain("<table><tr><td>", Page("16.html", "Mozilla/5.0 (compatible; Baiduspider/2.0)"))
    End Sub
End Class
