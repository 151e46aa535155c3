''' <summary>
''' Checks region pages: a city page's breadcrumb, industry links, sub-regions and neighbours, a
''' province page that lists only its cities, and that no request leaves a db5.mdb handle open in
''' the server.
''' </summary>
Public Class RegionTests
    <Fact>
    Sub CityPageShowsRegionSubRegionsNeighboursAndIndustries()
        Dim html As String = Page("hubei/wuhan/")
        Assert.Contains("<TITLE>武汉企业名录 -", html)
        Assert.Contains("<a href=http://localhost/hubei/>湖北</a>->武汉<br>", html)
        Dim industries As MatchCollection = Regex.Matches(html, "<a href=/hubei/wuhan/(\d+)/>武汉")
        ' Range(10, 20) yields codes 10 through 29, so the city page must link exactly those
        ' industries in ascending order.
        Assert.Equal(Enumerable.Range(10, 20).Select(Function(code) code.ToString()), industries.Select(Function(m) m.Groups(1).Value))
        ' The text after the f3 block's start is split at the 周边 heading: part 0 holds the
        ' sub-regions, part 1 the neighbours.
        Dim regions As String() = html.Split("<DIV CLASS=f3>")(1).Split("<b>周边</b>")
        Assert.Contains("<a href=""http://localhost/hubei/wuhan/wuchang/"">武昌</a>", regions(0))
        Assert.Contains("<a href=""http://localhost/hubei/wuhan/hanyang/"">汉阳</a>", regions(0))
        Assert.Contains("<a href=""http://localhost/hubei/yichang/"">宜昌</a>", regions(1))
    End Sub

    <Theory>
    <InlineData("hubei/wuhan/")>
    <InlineData("nowhere/")>
    <InlineData("999999.html")>
    Sub PageLeavesNoDatabaseHandleOpen(ByVal path As String)
        ' An unknown region and an unknown company are fetched too, so error paths must also
        ' release the handle.
        Dim before As Integer = OpenFiles("db5.mdb")
        Fetch(path)
        Assert.Equal(before, OpenFiles("db5.mdb"))
    End Sub

    <Fact>
    Sub ProvincePageListsItsCitiesOnlyAndNoNeighbours()
        Dim html As String = Page("hubei/")
        Dim regions As String = html.Split("<DIV CLASS=f3>")(1)
        Assert.Contains(">武汉</a>", regions)
        Assert.Contains(">宜昌</a>", regions)
        Assert.DoesNotContain(">武昌</a>", regions)
        Assert.DoesNotContain("周边", regions)
    End Sub
End Class
