''' <summary>
''' Walks listing pages for a city or county and an industry code, checking their company links and
''' the 下一页/上一页 paging links, following those links from page to page, and the redirect when paging
''' runs past the last company.
''' </summary>
Public Class ListingTests
    Private Shared Function Companies(ByVal html As String) As String()
        ' Returns the ids of every "/N.html" link in page order, so order checks see the listing's
        ' newest-first sequence.
        Return Regex.Matches(html, "<a href=/(\d+)\.html>").Select(Function(m) m.Groups(1).Value).ToArray()
    End Function

    Private Shared Function Link(ByVal html As String, ByVal text As String) As String
        ' Returns the path after the leading slash of the first link with that text; a failed
        ' Regex.Match gives "", which the tests read as no such link.
        Return Regex.Match(html, "<a href=/([^>]*)>" & text & "</a>").Groups(1).Value
    End Function

    <Fact>
    Sub IndustryListingShowsTheCitysCompaniesOfThatIndustryNewestFirst()
        Dim html As String = Page("hubei/wuhan/10/")
        Assert.Contains("<TITLE>武汉市农、林、牧、渔业名录 -", html)
        Assert.Contains("<a href=http://localhost/hubei/wuhan/>武汉</a>->农、林、牧、渔业", html)
        Assert.Contains("<a href=""http://localhost/hubei/wuhan/1001/"">农业</a>", html)
        Assert.Contains("<a href=""http://localhost/hubei/wuhan/1002/"">林业</a>", html)
        Assert.Equal({"16", "15", "14", "13", "12", "11", "9", "8", "7", "6", "4", "3", "2"}, Companies(html))
        Assert.Contains("<a href=/16.html>武汉江夏生态农业有限公司</a>", html)
        ' The next link carries the smallest id shown, 2, which is the last entry above.
        Assert.Equal("hubei/wuhan/10/?f=x&id=2", Link(html, "下一页"))
        Assert.Equal("", Link(html, "上一页"))
    End Sub

    <Fact>
    Sub CountyListingShowsOnlyThatCountysCompanies()
        Assert.Equal({"14", "12", "8", "4", "3"}, Companies(Page("hubei/wuhan/hanyang/10/")))
        Assert.Equal({"16"}, Companies(Page("hubei/wuhan/wuchang/1001/")))
    End Sub

    <Fact>
    Sub NextPageLinkAndBack()
        Dim second As String = Page(Link(Page("hubei/wuhan/10/"), "下一页"))
        ' Only company 1 lies below id 2, so the second page holds it alone.
        Assert.Equal({"1"}, Companies(second))
        Assert.Contains("<H1><A href=""/hubei/wuhan/10/?f=x&amp;id=2", second)
        Assert.Equal("", Link(second, "下一页"))
        Dim first As String = Page(Link(second, "上一页"))
        Assert.Equal({"16", "15", "14", "13", "12", "11", "9", "8", "7", "6", "4", "3", "2"}, Companies(first))
    End Sub

    <Fact>
    Sub PagingPastTheEndRedirectsToTheFirstPage()
        ' After id 1, the smallest id, there is nothing left to show, so the site must redirect to
        ' the unpaged listing.
        Dim response As HttpResponseMessage = Fetch("hubei/wuhan/10/?f=x&id=1")
        Assert.Equal(HttpStatusCode.Found, response.StatusCode)
        Assert.Equal("http://localhost/hubei/wuhan/10/", response.Headers.Location.OriginalString)
    End Sub
End Class
