Imports System.Data.OleDb

Namespace ASP
Public Class _404_aspx
    Inherits System.Web.UI.Page
    Public strbaseurl As String
    Dim comm As OleDbCommand
    Dim rs As OleDbDataReader
    Dim conn As New OleDbConnection
    Dim wc As New System.Net.WebClient
    Dim remoteurl As String
    Dim dbname As String
    Dim strwebname As String
    Dim strurl As String
    Dim straddurl As String
    Dim strviurl As String

    Public Sub New()
        ' ScriptTimeout is measured in seconds, so this lets a request run far longer than usual;
        ' getlist and getValue both wait on remote downloads during rendering.
        Server.ScriptTimeout = 30000000
    End Sub

    ''' <summary>
    ''' Opens a Jet OLE DB connection to the file named by dbname, resolved through Server.MapPath.
    ''' It must run after Render sets dbname and before getlei, getlist, getValue, getnavbar or
    ''' getnavfenbar query through conn.
    ''' </summary>
    Sub getcon()
        conn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Server.MapPath(dbname) & ";Persist Security Info=true")
        conn.Open()
    End Sub
    ''' <summary>
    ''' Builds the region page content: a breadcrumb, optional category links, and links to child
    ''' and neighbouring places. Returns three parts joined by "&lt;!-0&gt;": the breadcrumb and
    ''' category HTML, the current place name, and the place links. flag "0" adds the fixed category
    ''' list and "22" lists categories from newfenlei; any other value, such as the "1" Render
    ''' passes, adds neither.
    ''' </summary>
    Function getlei(ByVal strcitypin, ByVal flag)
        Dim strcitypinnew, i, strdaohang, strzhuzi, j, c
        Dim arr, farr, arr1, moreurl, moreurl1, arr2
        Dim strbutton, strbutton1, strspan, tname, cityurl
        Dim list
        Dim k, t, strsql, m, rn
        Dim SearchString() As String
        Dim strline
        Dim numb, strtmp, cityname, arrw

        ' Keeps only non-empty, non-numeric segments, each followed by "/", so "a/b/15/" becomes
        ' "a/b/".
        farr = Split(strcitypin, "/")
        strcitypinnew = ""
        For t = 0 To UBound(farr)
            strtmp = Trim(farr(t) & "")
            If strtmp <> "" And Not IsNumeric(strtmp) Then
                If strcitypinnew = "" Then
                    strcitypinnew = strtmp & "/"
                Else
                    strcitypinnew = strcitypinnew & strtmp & "/"
                End If
            End If
        Next t
        ' strzhuzi becomes the parent path. "a/b/c/" splits into four items, the last one empty,
        ' so segments 0 and 1 give "a/b/". "a/" splits into two items and leaves strzhuzi empty.
        ' farr keeps this split for the depth test further down.
        farr = Split(strcitypinnew, "/")
        If UBound(farr) > 1 Then
            For t = 0 To UBound(farr) - 2
                strzhuzi = strzhuzi & farr(t) & "/"
            Next t
        End If
        ' strcitypin is rebuilt with the same filter, so every later query and link uses the
        ' cleaned path without numeric segments.
        arr = Split(strcitypin, "/")

        strcitypinnew = ""
        strcitypin = ""
        For i = 0 To UBound(arr)
            strtmp = Trim(arr(i) & "")
            If strtmp <> "" Then
                If Not IsNumeric(strtmp) Then
                    strcitypin = strcitypin & strtmp & "/"
                End If
            End If
        Next i

        ' Matches the place itself and everything stored under its path, ordered by s_pk_id.
        strsql = "select top 30 * from dt_city where s_url like '" & Replace(strcitypin, "'", "''") & "%' or s_url like '" & Replace(strcitypin, "'", "''") & "' order by s_pk_id asc"
        cityname = ""

        comm = New OleDbCommand(strsql, conn)
        rs = comm.ExecuteReader
        strline = ""
        t = 0
        While rs.Read
            rn = Trim(rs("s_file_name") & "")
            rn = handcity(rn)
            If t > 0 Then
                cityurl = Trim(rs("s_url") & "")
                arr2 = Split(cityurl, "/")
                ' Depth filter, worked through for "a/b/": farr has an upper bound of 2, so a row
                ' passes when its s_url splits to an upper bound of at most 3. "a/b/c/" (bound 3)
                ' is listed and "a/b/c/d/" (bound 4) is not.
                If UBound(farr) + 1 >= UBound(arr2) Then
                    strline = strline & "<a href=""" & strbaseurl & cityurl & """>" & rn & "</a><br>"
                End If
            Else
                ' The first row by s_pk_id supplies the place name, so this relies on the exact
                ' place sorting before its descendants.
                cityname = rn
            End If
            t = t + 1
        End While
        rs.Close()
        ' An unknown path returns no rows, so the visitor is sent to the site root.
        If t = 0 Then
            Response.Redirect(strbaseurl)
            Response.End()
        End If
        ' Neighbours are the places under the parent path. As in the child loop, the first row is
        ' skipped, but no depth filter applies here. The "周边" heading is added only when child
        ' links already exist.
        If strzhuzi <> "" Then
            strsql = "select top 20 * from dt_city where s_url like '" & Replace(strzhuzi, "'", "''") & "%'  order by s_pk_id asc"
            comm = New OleDbCommand(strsql, conn)
            rs = comm.ExecuteReader
            t = 0
            If strline <> "" Then
                strline = strline & "<br><b>周边</b><br>"
            End If
            While rs.Read
                rn = Trim(rs("s_file_name") & "")
                rn = handcity(rn)
                cityurl = Trim(rs("s_url") & "")
                If t > 0 Then
                    strline = strline & "<a href=""" & strbaseurl & cityurl & """>" & rn & "</a><br>"
                End If
                t = t + 1
            End While
            rs.Close()
        End If
        ' getnavbar returns the ancestor breadcrumb and up to three level names, separated by
        ' "<-->". With fewer than four parts, only the breadcrumb is used.
        strbutton = getnavbar(strcitypin, 1)
        farr = Split(strbutton, "<-->")
        If UBound(farr) >= 3 Then
            strbutton = farr(0)
            strbutton1 = farr(1)
            rn = farr(2)
            strspan = farr(3)
        Else
            strbutton = farr(0)
        End If
        ' tname takes the deepest level name, but it descends only while each shallower level is
        ' non-empty. It is used below to qualify generic place names.
        tname = ""
        If strbutton1 <> "" Then
            tname = strbutton1
            If rn <> "" Then
                tname = rn
                If strspan <> "" Then
                    tname = strspan
                End If
            End If
        End If

        ' getnavbar skips the last path segment, so the breadcrumb covers ancestors only and the
        ' current place name is appended here as plain text.
        list = "<a href=" & strbaseurl & ">优库黄页网</a>" & "->" & strbutton & cityname

        ' These three generic district labels would be ambiguous on their own, so they get the
        ' shortened name of the enclosing level in front.
        If cityname = "市辖区" Or cityname = "直辖市" Or cityname = "省辖市" Then
            cityname = handcity(tname) & cityname
        End If
        ' Codes 10 to 29 are fixed in this list. Each link is the cleaned place path followed by
        ' the code, so "a/b/" gives "/a/b/10/".
        If flag = "0" Then
            list = list & "<br>" & "&nbsp;&nbsp;<a href=/" & strcitypin & "10/>" & cityname & "农、林、牧、渔业</a><br>" & "&nbsp;&nbsp;<a href=/" & strcitypin & "11/>" & cityname & "采矿业</a><br>" & "&nbsp;&nbsp;<a href=/" & strcitypin & "12/>" & cityname & "制造业</a><br>" & "&nbsp;&nbsp;<a href=/" & strcitypin & "13/>" & cityname & "电力、燃气及水的生产和供应业</a><br>" & "&nbsp;&nbsp;<a href=/" & strcitypin & "14/>" & cityname & "建筑业</a><br>" & "&nbsp;&nbsp;<a href=/" & strcitypin & "15/>" & cityname & "交通运输、仓储和邮政业</a><br>" & "&nbsp;&nbsp;<a href=/" & strcitypin & "16/>" & cityname & "信息传输、计算机服务和软件业</a><br>" & "&nbsp;&nbsp;<a href=/" & strcitypin & "17/>" & cityname & "批发和零售业</a><br>" & "&nbsp;&nbsp;<a href=/" & strcitypin & "18/>" & cityname & "住宿和餐饮业</a><br>" & "&nbsp;&nbsp;<a href=/" & strcitypin & "19/>" & cityname & "金融业</a><br>" & "&nbsp;&nbsp;<a href=/" & strcitypin & "20/>" & cityname & "房地产业</a><br>" & "&nbsp;&nbsp;<a href=/" & strcitypin & "21/>" & cityname & "租赁和商务服务业</a><br>" & "&nbsp;&nbsp;<a href=/" & strcitypin & "22/>" & cityname & "科学研究、技术服务和地质勘查业</a><br>" & "&nbsp;&nbsp;<a href=/" & strcitypin & "23/>" & cityname & "水利、环境和公共设施管理业</a><br>" & "&nbsp;&nbsp;<a href=/" & strcitypin & "24/>" & cityname & "居民服务和其他服务业</a><br>" & "&nbsp;&nbsp;<a href=/" & strcitypin & "25/>" & cityname & "<!--一-->教育</a><br>" & "&nbsp;&nbsp;<a href=/" & strcitypin & "26/>" & cityname & "卫生、社会保障和社会福利业</a><br>" & "&nbsp;&nbsp;<a href=/" & strcitypin & "27/>" & cityname & "文化、体育和娱乐业</a><br>" & "&nbsp;&nbsp;<a href=/" & strcitypin & "28/>" & cityname & "公共管理和社会组织</a><br>" & "&nbsp;&nbsp;<a href=/" & strcitypin & "29/>" & cityname & "国际组织</a>"
        End If
        If flag = "22" Then
            ' The len(numb)<=2 filter returns top-level codes only, so in practice only the Case 2
            ' indent applies. A shorter code matches no case and reuses the previous row's
            ' spacing.
            strsql = "select * from newfenlei where len(numb)<=2  order by numb asc"

            moreurl = ""
            comm = New OleDbCommand(strsql, conn)
            rs = comm.ExecuteReader
            t = 0
            While rs.Read
                numb = rs("numb")

                Select Case Len(numb)
                    Case 2
                        moreurl = "&nbsp;&nbsp;"
                        moreurl1 = "<br>"
                    Case 4
                        moreurl = "&nbsp;&nbsp;&nbsp;&nbsp;"
                        moreurl1 = "<br>"
                    Case 6
                        moreurl = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;"
                        moreurl1 = ""
                    Case 8
                        moreurl = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;"
                End Select
                list = list & moreurl1 & "" & moreurl & "<a href=""" & strbaseurl & strcitypin & numb & "/"">" & cityname & Trim(rs("tname") & "") & "</a>"
            End While
        End If
        ' Callers split this result on "<!-0>" and read indexes 0 to 2.
        list = list & "<!-0>" & cityname & "<!-0>" & strline
        getlei = list
    End Function
    ''' <summary>
    ''' Builds a listing page for a place path with an optional category code and paging parameters
    ''' taken from straddurl. It assembles a breadcrumb from getnavbar and getnavfenbar plus child
    ''' category links. It then builds a listing query and a matching count query, sends both to the
    ''' remote a404.asp, and appends the HTML it returns. The result is that HTML and the page
    ''' title, joined by "&lt;!-0&gt;".
    ''' </summary>
    Function getlist()
        Dim values, url, tname
        Dim param, param1, param2
        Dim arr, t, t1, i
        Dim arr1, arr2, t2
        Dim topn
        Dim strcity, strnavbar, strnavbar0, strnavbar1, strnavbar2, strtitle
        Dim tid, tflag, strwt, strwtjiao, strsql
        Dim choose As String
        topn = 13
        ' Parameters are read by position. The first pair is the direction, with "f=" or "flag="
        ' removed, and the second is the boundary id, with "id=" removed. With fewer than two
        ' pairs both stay empty and paging is off.
        arr1 = Split(straddurl, "?")
        If UBound(arr1) >= 1 Then
            param = arr1(1)
            arr2 = Split(param, "&")
            If UBound(arr2) >= 1 Then
                param1 = arr2(0)
                param2 = arr2(1)
                If param1 <> "" Then
                    param1 = Replace(param1, "f=", "")
                End If
                If param1 <> "" Then
                    param1 = Replace(param1, "flag=", "")
                End If
                If param2 <> "" Then
                    param2 = Replace(param2, "id=", "")
                End If
                ' The id survives only if it parses as a Long, so the value later concatenated
                ' into the s_pk_id comparison is always a number or empty.
                If param2 <> "" Then
                    Dim pkid As Long
                    If Long.TryParse(Trim(param2), pkid) Then
                        param2 = pkid.ToString()
                    Else
                        param2 = ""
                    End If
                End If
            End If
        End If
        ' From here on straddurl no longer carries its query string. Render keeps its own copy of
        ' the path in param0.
        straddurl = arr1(0)
        arr = Split(straddurl, "/")
        tflag = ""
        strcity = ""
        ' Non-numeric segments form the place path and a numeric segment becomes the category
        ' code; if there are several, the last one wins. For example, "a/b/1501" gives strcity
        ' "a/b/" and tflag "1501".
        For t = 0 To UBound(arr)
            strwt = Trim(arr(t) & "")
            If strwt <> "" Then
                If Not IsNumeric(strwt) Then
                    strcity = strcity & strwt & "/"
                Else
                    tflag = strwt
                End If
            End If
        Next t
        strtitle = ""
        ' The title takes the deepest non-empty level name from getnavbar. strnavbar2 and
        ' strwtjiao also filter the listing query below.
        strnavbar = getnavbar(straddurl, 1)
        arr1 = Split(strnavbar, "<-->")
        If UBound(arr1) >= 3 Then
            strnavbar = arr1(0)
            strnavbar1 = arr1(1)
            strnavbar2 = arr1(2)
            strwtjiao = arr1(3)
        Else
            strnavbar = arr1(0)
        End If
        If strnavbar1 <> "" Then
            strtitle = strnavbar1
        End If
        If strnavbar2 <> "" Then
            strtitle = strnavbar2
        End If
        If strwtjiao <> "" Then
            strtitle = strwtjiao
        End If
        ' getnavfenbar returns "<!-0>" in both of its branches, so arr2(1) exists even when there
        ' is no category code.
        strnavbar0 = getnavfenbar(strcity, tflag)
        arr2 = Split(strnavbar0, "<!-0>")
        strnavbar0 = arr2(0)
        strtitle = strtitle & arr2(1)

        tname = "<a href=" & strbaseurl & ">优库黄页网</a>" & "->" & strnavbar & strnavbar0
        values = values & tname
        strwt = ""
        strnavbar0 = ""
        ' Lists the next category level down. For tflag "15", the query returns 4-character codes
        ' starting with "15"; with no code it returns the 2-character top level.
        If Len(tflag) >= 2 Then
            strsql = "select * from newfenlei where numb like '" & Replace(tflag, "'", "''") & "%' and len(numb)=" & (Len(tflag) + 2) & "  order by numb asc"
        Else
            strsql = "select * from newfenlei where numb like '" & Replace(tflag, "'", "''") & "%' and len(numb)=2  order by numb asc"
        End If
        comm = New OleDbCommand(strsql, conn)
        rs = comm.ExecuteReader
        While rs.Read
            values = values & "<a href=""" & strbaseurl & strcity & rs("numb") & "/"">" & rs("tname") & "</a>&nbsp;&nbsp;&nbsp;&nbsp;"
        End While
        rs.Close()
        Dim searchstring As String
        ' The category column depends on code length: 2 uses t_f1, 4 uses t_f2, 6 uses t_f3 and 8
        ' uses t_f4. Any other length adds no category filter. The place filters compare stored
        ' names, not URL paths.
        searchstring = "select top " & topn & " * from dt_site_file where 1=1 "
        choose = ""
        Select Case Len(tflag)
            Case 2
                searchstring = searchstring & " and t_f1='" & Replace(tflag, "'", "''") & "'"
            Case 4
                searchstring = searchstring & " and t_f2='" & Replace(tflag, "'", "''") & "'"
            Case 6
                searchstring = searchstring & " and t_f3='" & Replace(tflag, "'", "''") & "'"
            Case 8
                searchstring = searchstring & " and t_f4='" & Replace(tflag, "'", "''") & "'"
        End Select
        If strnavbar2 <> "" Then
            searchstring = searchstring & " and t_city='" & Replace(strnavbar2, "'", "''") & "'"
        End If
        If strwtjiao <> "" Then
            searchstring = searchstring & " and t_xian='" & Replace(strwtjiao, "'", "''") & "'"
        End If
        ' The count query reuses every filter added so far, before paging is appended, and swaps
        ' only the select head. It therefore returns the smallest matching s_pk_id as tot.
        strsql = Replace(searchstring, "select top " & topn & " *", "select min(s_pk_id) as tot")
        ' Direction "s" pages forward, taking ids above the boundary in ascending order. Any other
        ' direction pages back, taking ids below it with the newest first. With no id, the newest
        ' 13 rows are shown.
        If param2 <> "" Then
            If param1 = "s" Then
                searchstring = searchstring & " and s_pk_id>" & param2 & " order by s_pk_id asc"
            Else
                searchstring = searchstring & " and s_pk_id<" & param2 & " order by s_pk_id desc"
            End If
        Else
            searchstring = searchstring & " order by s_pk_id desc"
        End If
        Try
            ' Both queries go to the remote script URL-encoded, along with the raw code, id,
            ' direction and path. The reply bytes are decoded as GB2312.
            url = remoteurl & "a404.asp?tf=" & tflag & "&id=" & param2 & "&flag=" & param1 & "&b=" & Server.UrlEncode(strsql) & "&q=" & Server.UrlEncode(searchstring) & "&addurl=" & straddurl & ""
            strwt = System.Text.Encoding.GetEncoding("GB2312").GetString(wc.DownloadData(url))
            ' A reply of exactly "baseurl" sends the visitor to the plain page. The redirect ends
            ' the request, and the thread abort it raises is re-thrown after the Catch block.
            If Trim(strwt & "") = "baseurl" Then
                Response.Redirect(strbaseurl & straddurl)
                Response.End()
            End If
        Catch ex As Exception
            ' A network failure sets status 503, but the page still renders without the listing.
            ' Any other error simply leaves the listing empty.
            If TypeOf ex Is System.Net.WebException Then Response.Status = "503 Service Unavailable"
            strwt = ""
        End Try

        values = values & strwt
        getlist = values & "<!-0>" & strtitle
    End Function
    ''' <summary>
    ''' Fetches a company record by id from the remote avalue.asp and renders its detail HTML under
    ''' a breadcrumb. It returns "flase" when the reply has fewer than nine fields or lacks a
    ''' province or name. Otherwise it returns three parts joined by "&lt;!0-&gt;": the HTML, the
    ''' full name field, and the first word of that field.
    ''' </summary>
    Function getValue(ByVal tid)
        Dim provurl, cityurl, xianurl
        Dim regionurl, strcity, strxian, url, districts
        Dim addstrid, navbar, navbar1, navbar2
        Dim val, valkong, namekong, provname, cityname, xianname, f1, f2, f3, strwhere, arr, t
        Dim f4, arr1, area
        Dim companyname, companyshortname
        Dim tname, strsql, rs

        provurl = ""
        cityurl = ""
        xianurl = ""
        url = remoteurl & "avalue.asp?id=" & tid
        val = System.Text.Encoding.GetEncoding("GB2312").GetString(wc.DownloadData(url))
        ' Expected field order: province, city and county names, then four category codes, the
        ' name, and the marked contact text.
        arr1 = Split(val, "<!-!-0>")
        If UBound(arr1) >= 8 Then
            provname = Trim(arr1(0) & "")
            cityname = Trim(arr1(1) & "")
            xianname = Trim(arr1(2) & "")
            f1 = Trim(arr1(3) & "")
            f2 = Trim(arr1(4) & "")
            f3 = Trim(arr1(5) & "")
            f4 = Trim(arr1(6) & "")
            area = Trim(arr1(7) & "")
            valkong = Trim(arr1(8) & "")
            companyname = area
            ' Only the text before the first space is displayed as the name; the whole field is
            ' returned separately and becomes the page title.
            arr = Split(area, " ")
            area = arr(0)
            If provname <> "" And area <> "" Then
                ' Place URLs are resolved from the top down by exact name. Each lower level is
                ' restricted to paths under the level above, because the same name can appear in
                ' several regions.
                strsql = "select * from dt_city where s_file_name='" & Replace(provname, "'", "''") & "'"
                comm = New OleDbCommand(strsql, conn)
                rs = comm.ExecuteReader
                If rs.read Then
                    provurl = rs("s_url")
                End If
                rs.close()
                If cityname <> "" And provurl <> "" Then
                    strsql = "select * from dt_city where s_file_name='" & Replace(cityname, "'", "''") & "' and s_url like '" & Replace(provurl, "'", "''") & "%'"
                    comm = New OleDbCommand(strsql, conn)
                    rs = comm.ExecuteReader
                    If rs.read Then
                        cityurl = rs("s_url")
                    End If
                    rs.close()
                    If xianname <> "" Then
                        strsql = "select * from dt_city where s_file_name='" & Replace(xianname, "'", "''") & "' and s_url like '" & Replace(cityurl, "'", "''") & "%'"
                        comm = New OleDbCommand(strsql, conn)
                        rs = comm.ExecuteReader
                        If rs.read Then
                            xianurl = rs("s_url")
                        End If
                        rs.close()
                    End If
                End If
                ' regionurl ends at the deepest level that was resolved, and the category link
                ' below is built on it.
                regionurl = provurl
                provname = handcity(provname)
                cityname = handcity(cityname)
                xianname = handcity(xianname)

                navbar = "<a href=" & strbaseurl & ">优库黄页网</a>" & "->"
                navbar = navbar & "<a href=" & strbaseurl & provurl & ">" & provname & "</a>"
                If cityurl <> "" Then
                    navbar = navbar & "->" & "<a href=" & strbaseurl & cityurl & ">" & cityname & "</a>"
                    regionurl = cityurl
                    If xianurl <> "" Then
                        navbar = navbar & "->" & "<a href=" & strbaseurl & xianurl & ">" & xianname & "</a>"
                        regionurl = xianurl
                    End If
                End If

                ' The last non-empty code among f1 to f4 wins, so a deeper code overrides the
                ' shallower ones.
                tname = ""
                If f1 <> "" Then
                    tname = f1
                End If
                If f2 <> "" Then
                    tname = f2
                End If
                If f3 <> "" Then
                    tname = f3
                End If
                If f4 <> "" Then
                    tname = f4
                End If
                strwhere = ""
                ' Compares numb with every 2-character step of the code. For "15010203", that
                ' means "15", "1501", "150102" and "15010203". For any length other than 2, 4, 6
                ' or 8, strwhere stays empty and the whole table is read.
                Select Case Len(tname)
                    Case 2
                        strwhere = "where numb ='" & Replace(Left(tname, 2), "'", "''") & "'"
                    Case 4
                        strwhere = "where numb ='" & Replace(Left(tname, 2), "'", "''") & "' or numb ='" & Replace(Left(tname, 4), "'", "''") & "'"
                    Case 6
                        strwhere = "where numb ='" & Replace(Left(tname, 2), "'", "''") & "' or numb ='" & Replace(Left(tname, 4), "'", "''") & "' or numb ='" & Replace(Left(tname, 6), "'", "''") & "'"
                    Case 8
                        strwhere = "where numb ='" & Replace(Left(tname, 2), "'", "''") & "' or numb ='" & Replace(Left(tname, 4), "'", "''") & "' or numb ='" & Replace(Left(tname, 6), "'", "''") & "' or numb ='" & Replace(Left(tname, 8), "'", "''") & "'"
                End Select

                strsql = "select * from newfenlei  " & strwhere & " order by len(numb) asc"
                comm = New OleDbCommand(strsql, conn)
                rs = comm.ExecuteReader
                t = 0
                ' Only the first row, the shortest code, is linked, so the breadcrumb ends with
                ' the top-level category.
                While rs.read
                    If t = 0 Then
                        navbar = navbar & "->" & "<a href=" & strbaseurl & regionurl & rs("numb") & "/" & ">" & rs("tname") & "</a>"
                    End If
                    t = t + 1
                End While
                rs.close()

                ' Each marker becomes a label followed by a bold value. The "v1:" pattern cannot
                ' match inside "v10:" to "v12:", because a digit rather than a colon follows the 1
                ' there.
                valkong = Replace(valkong, "v1:", "联系地址：<b>")
                valkong = Replace(valkong, "v2:", "</b><br>联系电话：<b>")
                valkong = Replace(valkong, "v3:", "</b><br>传真：&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;<b>")
                valkong = Replace(valkong, "v4:", "</b><br>联系手机：<b>")
                ' This must run before the separate "v5:" and "v6:" replacements. Adjacent markers
                ' mean the website field is empty, so a link to this record's own .html page is
                ' shown in its place.
                valkong = Replace(valkong, "v5:v6:", "</b><br>企业网站：<a href=/" & tid & ".html>" & strbaseurl & tid & ".html</a><br>邮箱地址：<b>")
                valkong = Replace(valkong, "v5:", "</b><br>企业网站：<b>")
                valkong = Replace(valkong, "v6:", "</b><br>邮箱地址：<b>")
                valkong = Replace(valkong, "v7:", "</b><br>公司人数：<b>")
                valkong = Replace(valkong, "v8:", "</b><br>注册资金：<b>")
                valkong = Replace(valkong, "v9:", "</b><br>经济类型：<b>")
                valkong = Replace(valkong, "v10:", "</b><br>联系人：&nbsp;&nbsp;&nbsp;<b>")
                valkong = Replace(valkong, "v11:", "</b><br><b>公司产品：</b><br>&nbsp;&nbsp;&nbsp;&nbsp;")
                valkong = Replace(valkong, "v12:", "<br><b>公司简介：</b><br>&nbsp;&nbsp;&nbsp;&nbsp;")

                ' The short name appears both at the end of the breadcrumb and as the first field
                ' inside the padded DIV.
                districts = navbar & "->" & area & "<br><DIV STYLE=PADDING:15PX;>单位名称：<b>" & area & "</b><br>" & valkong & "</font></DIV>"
                getValue = districts & "<!0->" & companyname & "<!0->" & area
            Else
                getValue = "flase"
            End If
        Else
            getValue = "flase"
        End If

    End Function
    ''' <summary>
    ''' Builds breadcrumb links for the ancestor levels of a path and records their stored names.
    ''' After any trailing "/" is removed, the loop stops before the last segment, so "a/b/c" yields
    ''' links for "a/" and "a/b/" only.
    ''' </summary>
    Function getnavbar(ByVal strpath, ByVal flag)
        Dim arr, t, fn, navbar, tname, navbar1, navbar2
        Dim navbar3, navbar3p, rs3, rs3p
        Dim shmp, shmp1, shmp2, shmp3
        Dim spn, arr2(), arr1, strname
        Dim strsql
        If Right(strpath, 1) = "/" Then
            strpath = Left(strpath, Len(strpath) - 1)
        End If
        arr1 = Split(strpath, "/")
        fn = ""
        navbar = ""
        navbar1 = ""
        navbar2 = ""
        navbar3 = ""
        For t = 0 To UBound(arr1) - 1
            strname = arr1(t)
            If Trim(strname & "") <> "" Then
                fn = fn & strname & "/"
                ' The pattern has no wildcard, so it has to match the whole stored s_url.
                strsql = "select * from dt_city where s_url like '" & Replace(fn, "'", "''") & "'"
                comm = New OleDbCommand(strsql, conn)
                rs3 = comm.ExecuteReader
                If rs3.read Then
                    rs3p = Trim(rs3("s_file_name") & "")
                    navbar = navbar & "<a href=" & strbaseurl & fn & ">" & handcity(rs3p) & "</a>->"
                    ' Names are stored by segment index, so an empty segment still advances t.
                    ' Segments at index 3 or beyond are linked but not recorded.
                    Select Case t
                        Case 0
                            navbar1 = rs3p
                        Case 1
                            navbar2 = rs3p
                        Case 2
                            navbar3 = rs3p
                    End Select
                End If
                rs3.close()
            End If
        Next t


        ' flag 0 returns only the links. Any other value appends the three names after "<-->"
        ' separators, which getlei and getlist split into four parts.
        If flag = 0 Then
            getnavbar = navbar
        Else
            getnavbar = navbar & "<-->" & navbar1 & "<-->" & navbar2 & "<-->" & navbar3
        End If
    End Function
    ''' <summary>
    ''' Builds the category breadcrumb for a code, returning the links and the last category name
    ''' joined by "&lt;!-0&gt;". An empty tid returns just "&lt;!-0&gt;".
    ''' </summary>
    Function getnavfenbar(ByVal strcity, ByVal tid)
        Dim navbar, t, rs2, nbr, nbrnew, strtitle, flag, fla, strbt
        Dim tname, strsql

        strbt = ""
        If tid = "" Then
            getnavfenbar = "<!-0>"
        Else
            nbr = ""
            flag = 0
            ' flag is the index of the last 2-character level: "15010203" has 8 characters, so t
            ' runs from 0 to 3. Any length other than 4, 6 or 8 reads only the first two
            ' characters.
            Select Case Len(tid)
                Case 8
                    flag = 3
                Case 4
                    flag = 1
                Case 6
                    flag = 2
                Case Else
                    flag = 0
            End Select
            strtitle = ""
            For t = 0 To flag
                fla = t * 2
                ' nbr grows by two characters per level: "15", then "1501", and so on.
                nbr = nbr & Mid(tid, 1 + fla, 2)
                strsql = "select * from newfenlei where numb = '" & Replace(nbr, "'", "''") & "' "
                comm = New OleDbCommand(strsql, conn)
                rs2 = comm.ExecuteReader
                If rs2.read Then
                    tname = rs2("tname")
                    ' Earlier levels become links to strcity plus the code prefix, while the last
                    ' level is plain text and becomes the title. A level missing from newfenlei is
                    ' skipped, but nbr keeps growing.
                    If t = flag Then
                        strbt = strbt & "" & tname & ""
                        strtitle = tname
                    Else
                        strbt = strbt & "<a href=" & strbaseurl & strcity & nbr & ">" & tname & "</a>->"
                    End If
                End If
                rs2.close()
            Next t
            getnavfenbar = strbt & "<!-0>" & strtitle
        End If
    End Function
    ''' <summary>
    ''' Shortens a place name for display. It trims the name and removes spaces, then drops one
    ''' trailing 市, 省, 区 or 县, but only when the name has at least three characters, is not one of
    ''' the three generic labels, and contains neither 口 nor 阴. So "广州市" becomes "广州", while
    ''' two-character names stay whole. "自治州" is then removed everywhere; empty or null input
    ''' returns empty.
    ''' </summary>
    Function handcity(ByVal strname)
        Dim strname1, strname0
        strname = Trim(strname & "")
        If strname = "" Then
            handcity = strname
        Else

            strname = Replace(strname, " ", "")
            If Right(strname, 1) = "市" Or Right(strname, 1) = "省" Or Right(strname, 1) = "区" Or Right(strname, 1) = "县" Then
                If (Len(strname) >= 3) And (strname <> "市辖区") And (strname <> "直辖市") And (strname <> "省辖市") And (InStr(1, strname, "口", vbTextCompare) = 0) And (InStr(1, strname, "阴", vbTextCompare) = 0) Then
                    strname = Left(strname, Len(strname) - 1)
                End If
            End If
            strname = Replace(strname, "自治州", "")
            handcity = strname
        End If
    End Function

    ''' <summary>
    ''' Writes the whole response itself instead of the normal page markup. It takes the requested
    ''' URL from the query string and routes it to one of three kinds of page: a company page for a
    ''' numeric id ending in ".html", a listing page for a numeric last segment or a query string,
    ''' or otherwise a region page. It fills them through getValue, getlist or getlei, then writes
    ''' the head, styles and body. Requests it cannot route end with a 404 or a redirect.
    ''' </summary>
    Protected Overrides Sub Render(ByVal writer As System.Web.UI.HtmlTextWriter)
        Dim tname, pId, tid, flag, encod, value, tempStr, chaxun, mvalue
        Dim TempCount, i, valueArr(), pathArr(), ent, ua
        Dim navbar, navbar1, list, other1, other2, other3, list1, addurl
        Dim locallat, locallng, arealatlng, arealatlng1, districts
        Dim prebutton, arr, arr1, arr2, pname, param, param1, param2, pname1, pname11, pname2
        Dim ishave, haveopencity, nowurl, strsgd, localfalse, nowurl1, paramall, yesurl
        Dim DictTest, tempId, strName, strNameShort, strNameSecond, iccRegInfo, haveqiyeinfo
        Dim companyname
        Dim strOld, strFile1Name, strFile1Name1, abc, idprefix
        Dim strname0, strname1, remoteurl1, remoteurl2, remoteurl3
        Dim param0
        Dim httpUserAgent, isSpider, isBaIdu, BaIduWD
        Dim isBrowse
        Dim legitimate

        ' Settings depend on the host. localhost and every other host get different remote bases,
        ' and strOld is the site prefix with an explicit port 80, which is stripped from the
        ' requested URL.
        strwebname = " 优库黄页网"
        strurl = Request.ServerVariables("QUERY_STRING")
        dbname = "db5.mdb"
        Select Case (Request.ServerVariables("SERVER_NAME"))

            Case "localhost"
                strOld = "http://localhost:80/"
                strbaseurl = "http://localhost/"
                remoteurl = "http://localhost/value/"
                remoteurl1 = "http://localhost/value/"
                remoteurl2 = "http://localhost/value/"
                remoteurl3 = "http://localhost/value/"
            Case Else
                strname1 = Request.ServerVariables("SERVER_NAME")
                strname0 = Replace(strname1, "www.", "")
                remoteurl = "http://localhost/db/"
                remoteurl1 = "http://localhost/db/"
                remoteurl2 = "http://localhost/db/"
                remoteurl3 = "http://localhost/db/"
                strOld = "http://" & strname1 & ":80/"
                strbaseurl = "http://" & strname1 & "/"

                strurl = Replace(strurl, "http://" & strname0, "http://www." & strname0)
        End Select
        ' Exactly one ";" is expected, and the part after it is the full requested URL. No
        ' semicolon, or more than one, gives a 404.
        arr = Split(strurl, ";")
        straddurl = ""
        strviurl = ""
        Select Case UBound(arr)
            Case 0
                Response.Status = "404 Not Found"
                Response.End()
            Case 1
                If InStr(1, strurl, strname0, vbTextCompare) <= 0 Then
                    Response.Status = "404 Not Found"
                    Response.End()
                End If
                If (InStr(1, strurl, "robots.txt", vbTextCompare) > 0) Then
                    Response.Status = "404 Not Found"
                    Response.End()
                End If
                strviurl = arr(1)

                ' Strips the site prefix, first with ":80" and then without, leaving a path
                ' relative to the root. param0 is that path without ".html".
                straddurl = Replace(strviurl, strOld, "")
                strOld = Replace(strOld, ":80", "")
                straddurl = Replace(straddurl, strOld, "")
                param0 = Replace(straddurl, ".html", "")
                tid = ""
                ' The connection opened here is closed in the Finally block, which also runs when
                ' Response.End or Response.Redirect aborts the request.
                getcon()
                Try

                legitimate = "0"
                If (IsNumeric(param0) And (Right(straddurl, 5) = ".html")) Then
                    ' The first three characters of the id choose which remote base serves the
                    ' record; prefixes not listed go to remoteurl2.
                    idprefix = Left(param0, 3)
                    Select Case idprefix
                        Case "121", "128", "141", "130", "119", "131", "129", "111", "139", "117"
                            remoteurl = remoteurl1
                        Case "135", "143", "120", "124", "127", "113", "112", "115", "136"
                            remoteurl = remoteurl3
                        Case Else
                            remoteurl = remoteurl2
                    End Select

                    ' "flase" from getValue means the remote record could not be used, so the page
                    ' answers 404.
                    tname = getValue(param0)
                    legitimate = "1"
                    If tname = "flase" Then
                        Response.Status = "404 Not Found"
                        Response.End()
                    End If
                    Response.Status = "200 OK"
                    ' Index 1, the full name field, becomes the title and index 2, its first word,
                    ' the header. Setting tid to "ok" switches the layout below to the company
                    ' page.
                    arr = Split(tname, "<!0->")
                    navbar1 = arr(1)
                    tname = arr(0)
                    companyname = arr(2)
                    tid = "ok"
                    nowurl = straddurl
                Else
                    Response.Status = "200 OK"
                    If param0 <> "" Then
                        '省/城市/地区

                        If Right(param0, 1) = "/" Then
                            param0 = Left(param0, Len(param0) - 1)
                        End If
                        arr = Split(param0, "/")
                        pId = arr(UBound(arr))
                        ' A numeric last segment or any query string marks a listing page. The
                        ' first path segment then chooses the remote base, as the id prefix does
                        ' for company pages.
                        If IsNumeric(pId) Or InStr(1, param0, "?", vbTextCompare) > 0 Then
                            arr1 = Split(straddurl, "?")
                            param = arr1(0)
                            arr2 = Split(param, "/")
                            Select Case Trim(arr2(0) & "")
                                Case "hubei", "sichuan", "anhui", "heilongjiang", "gansu", "guizhou", "yunnan", "henan", "tianjin", "shanxisheng"
                                    remoteurl = remoteurl1
                                Case "jiangsu", "hunan", "jiangxi", "neimenggu", "jilin", "ningxia", "xinjiang", "qinghai", "shanxi"
                                    remoteurl = remoteurl3
                                Case Else
                                    remoteurl = remoteurl2
                            End Select

                            tname = getlist()
                            arr = Split(tname, "<!-0>")
                            tname = arr(0)
                            ' The title is the place and category name returned after "<!-0>",
                            ' followed by the fixed suffix.
                            navbar1 = arr(1) & "名录"
                            nowurl = param0 & "/"
                            ' Removing the category code and collapsing the resulting "//" gives
                            ' the bare place path. getlei with flag "1" is called on it only for
                            ' its place links at index 2.
                            param0 = Replace(param0, pId, "")
                            param0 = Replace(param0, "//", "/")
                            arr = getlei(param0, "1")
                            arr2 = Split(arr, "<!-0>")
                            other1 = arr2(2)

                        Else
                            ' Any other path is treated as a place. getlei with flag "0" returns
                            ' the breadcrumb with the fixed category list, the place name, and the
                            ' place links.
                            tname = getlei(param0 & "/", "0")
                            arr = Split(tname, "<!-0>")
                            tname = arr(0)
                            navbar1 = arr(1) & "企业名录"
                            other1 = arr(2)
                            nowurl = param0


                        End If
                    Else
                        ' An empty path is sent to the site root.
                        Response.Redirect("/")

                    End If
                End If

                Finally
                conn.Close()
                End Try
            Case Else
                Response.Status = "404 Not Found"
                Response.End()
        End Select

        ' isBrowse becomes "0" when the request headers contain "spider", or contain both "baidu"
        ' and "wd=a". Only the company layout reads it, and then drops the table and the external
        ' script.
        isBrowse = "1"
        httpUserAgent = Request.ServerVariables("ALL_HTTP")
        isSpider = InStr(1, httpUserAgent, "spider", vbTextCompare)
        isBaIdu = InStr(1, httpUserAgent, "baidu", vbTextCompare)
        BaIduWD = InStr(1, httpUserAgent, "wd=a", vbTextCompare)
        If isSpider > 0 Then
            isBrowse = "0"
        End If
        If (BaIduWD > 0) And (isBaIdu > 0) Then
            isBrowse = "0"
        End If

        ' From here on the markup is written directly, and navbar1 fills the title, description
        ' and keywords.
        writer.Write("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.01 Transitional//EN"" ""http://www.w3c.org/TR/1999/REC-html401-19991224/loose.dtd"">" & vbCrLf & "<HTML xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf & "<HEAD>" & vbCrLf & "<META http-equiv=Content-Type content=""text/html; charset=gb2312"">" & vbCrLf & "<TITLE>")
        writer.Write(navbar1 & " -" & strwebname)
        writer.Write("</TITLE>" & vbCrLf & "<META content=""Copyright <SPAN>&copy;</SPAN> 2008-2015"" name=copyright>" & vbCrLf & "<META content=""")
        writer.Write(navbar1)
        writer.Write(""" name=Description>" & vbCrLf & "<META content=""为业务员提供")
        writer.Write(navbar1)
        writer.Write("等日常查找资料信息"" name=Keywords>" & vbCrLf & "<STYLE>" & vbCrLf & "body{line-height:1.6;font-family:Arial,Helvetica,sans-serif;font-size:13px;}" & vbCrLf & "body,div,p{margin:0;padding:0;}" & vbCrLf)
        ' Link colours differ by page kind: tid is empty for region and listing pages and "ok" for
        ' company pages.
        If tid = "" Then
            writer.Write(vbCrLf & "a:link{color:#000;text-decoration:none;} " & vbCrLf & "a:hover{color:#f00;text-decoration:none;}a:visited{color:#f00;text-decoration:none;}")
        Else
            writer.Write("a:visited{color:#000;text-decoration:none;}" & vbCrLf)
        End If
        If tid <> "" Then
            writer.Write("a:link{color:#000;text-decoration:none;}" & vbCrLf & "a:hover{color:#f00;text-decoration:none;}" & vbCrLf)
        End If
        writer.Write(vbCrLf)
        writer.Write("#wrap{}" & vbCrLf)
        writer.Write("#header{background:#fff;padding:10px 10px 0;height:40px;position:relative;}" & vbCrLf)
        writer.Write("#header h1{margin-top:-18px;}" & vbCrLf)
        writer.Write("#companyname{margin-top:26px;}" & vbCrLf)
        writer.Write("#access{position:absolute;top:0;right:5px;}" & vbCrLf)
        writer.Write("#access a{font:bold 12px/1 Arial;color:#333;background:#EFF2FB;border:1px solid #D3E0E9;padding:8px 10px 4px;border-top:.1px solid #D3E0E9;float:left;text-decoration:none;}" & vbCrLf)
        writer.Write("#access a:hover{text-decoration:none;color:#FC3;}" & vbCrLf)
        writer.Write("#main{padding:36px 10px;background:#fff;}" & vbCrLf)
        writer.Write("#left,#right{background:#fff;}" & vbCrLf)
        writer.Write("#crumb{height:25px;line-height:25px;padding-left: 5px;}" & vbCrLf)
        writer.Write("#crumb span{}" & vbCrLf)
        writer.Write("#crumb span#search{float:right;}" & vbCrLf)
        writer.Write("#crumb span a{text-decoration:none;color:#000;}" & vbCrLf)
        writer.Write("#crumb span a:hover{text-decoration:none;color:#F60;}" & vbCrLf)
        writer.Write("#companyinfo{float:left;padding-left: 5px;}" & vbCrLf)
        writer.Write("#companystitle{float:right;}" & vbCrLf)
        writer.Write("#companystitle table{}" & vbCrLf)
        writer.Write("#companystitle a{text-decoration:none;color:#000;}" & vbCrLf)
        writer.Write("#companystitle a:link{text-decoration:none;color:#57B5E3;}" & vbCrLf)
        writer.Write("#companystitle a:hover{text-decoration:none;color:#f00;}" & vbCrLf)
        writer.Write("#companystitle a:visited{text-decoration:none;color:#000;}" & vbCrLf)
        writer.Write("#companystitle a:active{text-decoration:none;color:#f00;}" & vbCrLf)
        writer.Write("#companyinfoclass{float:right;width:190px;}" & vbCrLf)
        writer.Write("#companysidebar{display:inline;float:left;width:500px;}" & vbCrLf)
        writer.Write("#companysidebar a:hover{text-decoration:none;color:#F60;}" & vbCrLf)
        writer.Write("#companynewsfj{display:block;width:500px;}" & vbCrLf)
        writer.Write("#companynewsfj strong a{font-size:12px;font-weight:normal;}" & vbCrLf)
        writer.Write("#companynewsfj strong a:hover{text-decoration:none;color:#F60;}" & vbCrLf)
        writer.Write("#companycteral{display:inline;float:left;width:500px;padding-left: 5px;}" & vbCrLf)
        writer.Write("#companycteral h2{font-size:14px;text-align:center;}" & vbCrLf)
        writer.Write("#bodymainunl{}" & vbCrLf)
        writer.Write("#bodymainunl ul{}" & vbCrLf)
        writer.Write("#bodymainunl ul li{}" & vbCrLf)
        writer.Write("#bodymain{text-align:left;padding:0px 10px 10px 10px;}" & vbCrLf)
        writer.Write("#bodymainx{text-align:center;padding:20px;}" & vbCrLf)
        writer.Write("#keywords{}" & vbCrLf)
        writer.Write("#password{font-size: 12px;margin: 30px;color: red;text-align: center;}" & vbCrLf)
        writer.Write("#page{clear: both;}" & vbCrLf)
        writer.Write("#pageup{text-align:center;}" & vbCrLf)
        writer.Write("#pageup a{}" & vbCrLf)
        writer.Write("#pageup a:hover{text-decoration:none;color:#F60;}" & vbCrLf)
        writer.Write("#pagedianup1{position:relative;width: 990px;height: 72px;background: url(/images/pagedianup1.png) no-repeat ;}" & vbCrLf)
        writer.Write("#pagedianup2{position:relative;width: 990px;height: 72px;background: url(/images/pagedianup2.png) no-repeat ;}" & vbCrLf)
        writer.Write("#pagedianup1 #tianyuleft,#pagedianup2 #tianyuleft{position: absolute;top: 28px;left: 20px;}" & vbCrLf)
        writer.Write("#pagedianup1 #tianyuright,#pagedianup2 #tianyuright{position: absolute;top: 28px;right: 20px;}" & vbCrLf)
        writer.Write("#companylist{background: #ccc;border:1px solid #D6D6D6;}" & vbCrLf)
        writer.Write("#companylist ul{list-style:none;}" & vbCrLf)
        writer.Write("#companylist li{list-style:none;width:485px;}" & vbCrLf)
        writer.Write("#bodybar{padding-top: 10px;text-align:left;width:970px;margin-top: 10px;}" & vbCrLf)
        writer.Write("#bodybar ul li{float:left;padding-right:2px;padding:1% 1% 1% 1%;width:23%;}" & vbCrLf)
        writer.Write("#bodybar ul li a{color:#000;text-decoration:none;}" & vbCrLf)
        writer.Write("#bodybar ul li a:hover{color:#F60;text-decoration:none;}" & vbCrLf)
        writer.Write("#bodybarul{text-align:left;}" & vbCrLf)
        writer.Write("#right{float:left;}" & vbCrLf)
        writer.Write("#right a{text-decoration:none;color:#000;}" & vbCrLf)
        writer.Write("#right a:hover{text-decoration:none;color:#f00;}" & vbCrLf)
        writer.Write("#right .title{margin-bottom:5px;color:#000;text-transform:uppercase;}" & vbCrLf)
        writer.Write("#right .list{line-height:2;border-top:1px dashed #ccc;}" & vbCrLf)
        writer.Write("#right .list .time{}" & vbCrLf)
        writer.Write("#right .list .log{}" & vbCrLf)
        writer.Write("#right dl dd{margin-left:12px;}" & vbCrLf)
        writer.Write("#left .list{line-height:2;border-top:1px dashed #ccc;}" & vbCrLf)
        writer.Write("#left .list .time{}" & vbCrLf)
        writer.Write("#left .list .log{}" & vbCrLf)
        writer.Write("#right .list a:hover{text-decoration:none;color:#F60;}" & vbCrLf)
        writer.Write("#left{float:left;width:660px;margin-right:10px;}" & vbCrLf)
        writer.Write("#left .hd{background:url(http://static.example/images/count.gif) no-repeat 0 -120px;}" & vbCrLf)
        writer.Write("#left .bd{}" & vbCrLf)
        writer.Write("#left .bd h3{font-family:Georgia;}" & vbCrLf)
        writer.Write("#left .bd ul{}" & vbCrLf)
        writer.Write("#left .bd ul li{width:75px;height:25px;}" & vbCrLf)
        writer.Write("#left a{text-decoration:none;color:#000;}" & vbCrLf)
        writer.Write("#left a:hover{text-decoration:none;color:#f00;}" & vbCrLf)
        writer.Write("#right{float:left;width:300px;display:inline;background:#ccc;}" & vbCrLf)
        writer.Write("#right dl dt{}" & vbCrLf)
        writer.Write("#right dl dd{}" & vbCrLf)
        writer.Write("#right dl dd ul li{list-style:none;float:left;margin:0 5px;width:140px;}" & vbCrLf)
        writer.Write("#right dl dd ul li div{text-align:left;}" & vbCrLf)
        writer.Write("#pageplace{text-align:center;}" & vbCrLf)
        writer.Write("#copyright{width:990px;padding-top:5px;margin-top:5px;}" & vbCrLf)
        writer.Write("#footer{line-height:15px;margin: 15px 0;text-align:center;border-top:solid #000 1px;}" & vbCrLf)
        writer.Write("#footer .inner{line-height:24px;font-size:12px;color:#666;text-align:center;background:#fff;}" & vbCrLf)
        writer.Write("#footer .inner a{text-decoration:none;color:#A8A8A8;margin:0 3px;}" & vbCrLf)
        writer.Write("#footer .inner a:hover{text-decoration:none;color:#F60;}" & vbCrLf)
        writer.Write("#pagedianap1{position:relative;width: 220px;height: 75px;background: url(/images/pagedianap1.jpg) no-repeat;}" & vbCrLf)
        writer.Write("#pagedianap1w{position:relative;width:220px;background: #FF0;}" & vbCrLf)
        writer.Write("#pagedianap1w ul {overflow:hidden;list-style-type:none;}" & vbCrLf)
        writer.Write("#pagedianap1w ul div {width:130px;}" & vbCrLf)
        writer.Write("#pagedianap1w ul div a {text-decoration:none;color:#000;}" & vbCrLf)
        writer.Write("#pagedianap1w ul div a:hover{text-decoration:none;color:#f00;}" & vbCrLf)
        writer.Write("#pagedianap1 tianyuleft,#pagedianap1 tianyuright{position: absolute;top: 50%;margin-top: -10px;}" & vbCrLf)
        writer.Write("#pagedianap1 tianyuleft{left: 5px;}" & vbCrLf)
        writer.Write("#pagedianap1 tianyuright{right: 5px;}" & vbCrLf)
        writer.Write("#foottop{width: 220px;margin: 5px auto;padding: 5px 0;background: #FF0;}" & vbCrLf)
        writer.Write("#foottop .inner #fl{_overflow:hidden;width:130px;}" & vbCrLf)
        writer.Write("#allnn #footop ul{display:inline;float:left;}" & vbCrLf)
        writer.Write("#allnn #footop ul li{display:inline;}" & vbCrLf)
        writer.Write("#allnn #footop .tianyuleft{position: absolute;left: 5px;top: 20px;}" & vbCrLf)
        writer.Write("#allnn #footop .tianyuright{position: absolute;right: 5px;top: 20px;}" & vbCrLf)
        writer.Write("#allnn #footop #fl .tianyu1{color:#000;text-decoration:none;}" & vbCrLf)
        writer.Write("#footnav ul li a{text-decoration:none;}" & vbCrLf)
        writer.Write("#footnav a:hover{text-decoration:none;color:#F60;}" & vbCrLf)
        writer.Write("#naviul{line-height: 1.6;height: 75px;background: url(/images/pagedianup1.png) no-repeat;}" & vbCrLf)
        writer.Write("#naviul ul{display:inline;float:left; margin:0;padding-top: 10px;}" & vbCrLf)
        writer.Write("#navifont{float:left;width:190px;padding-left: 5px;}" & vbCrLf)
        writer.Write("#navifont a{text-decoration:none;color:#000;}" & vbCrLf)
        writer.Write("#navifont a:hover{text-decoration:none;color:#f00;}" & vbCrLf)
        writer.Write("#navibutton{}" & vbCrLf)
        writer.Write("#navibutton table{}" & vbCrLf)
        writer.Write("#navibutton a{text-decoration:none;color:#000;}" & vbCrLf)
        writer.Write("#navibutton a:hover{text-decoration:none;color:#f00;}" & vbCrLf)
        writer.Write(".tables table{border-top:1px dashed #ccc;font-size:12px;}" & vbCrLf)
        writer.Write(".tables table caption{font-weight:bold;line-height:35px;}" & vbCrLf)
        writer.Write(".tables table .hr2{border-top:1px solid #fff;}" & vbCrLf)
        writer.Write(".tables table .hrtr{}" & vbCrLf)
        writer.Write(".tables table .hrtr .hrtd1{}" & vbCrLf)
        writer.Write(".tables table .hrtr .hrtd1 a{text-decoration:none;color:#000;}" & vbCrLf)
        writer.Write(".tables table .hrtr .hrtd1 a:hover{text-decoration:none;color:#f00;}" & vbCrLf)
        writer.Write(".tables table .hrtr .hrtd2{text-align:center;}" & vbCrLf)
        writer.Write(".tables table .hrtr .hrtd2 font{color:red;}" & vbCrLf)
        writer.Write(".tables table .hrtr .hrtd3{}" & vbCrLf)
        writer.Write(".tables table .hrtr .hrtd3 font{font-size:14px;color:red;}" & vbCrLf)
        writer.Write(".tables table .hrtr .hrtd3 span{font-size:14px;font-weight:bold;}" & vbCrLf)
        writer.Write(".list ul{}" & vbCrLf)
        writer.Write(".logo1 h1{background:url(/images/logo12.jpg) no-repeat;height:50px;_height:50px;width:231px;_width:231px;}" & vbCrLf)
        writer.Write(".logo1 h1 a{width:231px;_width:231px;}" & vbCrLf)
        writer.Write(".logo2 h1{background:url(/images/logo22.jpg) no-repeat;height:50px;_height:50px;width:60px;_width:60px;}" & vbCrLf)
        writer.Write(".logo2 h1 a{width:60px;_width:60px;}" & vbCrLf)
        writer.Write(".logo3 h1{background:url(/images/logo22.jpg) no-repeat;height:50px;_height:50px;width:60px;_width:60px;}" & vbCrLf)
        writer.Write(".logo3 h1 a{width:60px;_width:60px;}" & vbCrLf)
        writer.Write(".video_on_demand{" & vbCrLf)
        writer.Write("    padding:16px 22px 12px 22px;" & vbCrLf)
        writer.Write("    width:100% !important;" & vbCrLf)
        writer.Write("    width:338px  ;" & vbCrLf)
        writer.Write("    background-color: #FFF;" & vbCrLf)
        writer.Write("    border: 1px solid #9B9B9B;" & vbCrLf)
        writer.Write("    -moz-border-radius:10px;" & vbCrLf)
        writer.Write("    -webkit-border-radius:10px;" & vbCrLf)
        writer.Write("    border-radius:10px;/* future proofing */" & vbCrLf)
        writer.Write("    -ms-border-radius:10px;" & vbCrLf)
        writer.Write("    -o-border-radius:10px;/* Opera 10.5 */" & vbCrLf)
        writer.Write(" }" & vbCrLf)
        writer.Write(" .fdh{" & vbCrLf)
        writer.Write("    width:100%;" & vbCrLf)
        writer.Write("    height:22px; " & vbCrLf)
        writer.Write("    padding-left:10px;" & vbCrLf)
        writer.Write("    line-height:22px;" & vbCrLf)
        writer.Write("    background:rgba(0,143,255,0.65);" & vbCrLf)
        writer.Write("    border-bottom-left-radius:2px;" & vbCrLf)
        writer.Write("    border-bottom-right-radius:2px;" & vbCrLf)
        writer.Write("    border-top-left-radius:2px;" & vbCrLf)
        writer.Write("    border-top-right-radius:2px;" & vbCrLf)
        writer.Write("    color:#FFF;" & vbCrLf)
        writer.Write(" }" & vbCrLf)
        writer.Write(" .close {" & vbCrLf)
        writer.Write("    position:absolute !important;" & vbCrLf)
        writer.Write("    position:relative;" & vbCrLf)
        writer.Write("    height:119px; " & vbCrLf)
        writer.Write("    width:320px;" & vbCrLf)
        writer.Write("    overflow:hidden;" & vbCrLf)
        writer.Write("    margin-top:-131px;" & vbCrLf)
        writer.Write("    font-style:normal;" & vbCrLf)
        writer.Write("    background:url(http://u0.qiyipic.com/common/lego/20130219/3429be6e0af0410e9e7b84ae753c6578.png) no-repeat 0px -131px;" & vbCrLf)
        writer.Write("    text-indent:-9999px; " & vbCrLf)
        writer.Write("}" & vbCrLf)
        writer.Write(".close a{position:absolute;right:9px;width:72px;height:121px;cursor:pointer;cursor:pointer;background:url(http://u0.qiyipic.com/common/lego/20130219/3429be6e0af0410e9e7b84ae753c6578.png) no-repeat 0px -252px;}" & vbCrLf)
        writer.Write("a{text-decoration:none;}" & vbCrLf)
        writer.Write(".select,a{cursor:pointer;}" & vbCrLf)
        writer.Write(".close a:hover{background:none;}" & vbCrLf)
        writer.Write(".oth-label{display:inline-block;display:none;position:relative;zoom:1;top:-1px;*top:-7px;padding:1px 2px 2px 0;height:16px;font-size:12px;font-weight:normal;letter-spacing:0\9; }" & vbCrLf)
        writer.Write(".oth-label-hd, .oth-label-bd, .oth-label-ft{display:inline-block;display:none;overflow:hidden;height:16px;line-height:14px;}" & vbCrLf)
        writer.Write(".oth-label-hd{vertical-align:middle;}" & vbCrLf)
        writer.Write(".oth-label-bd{text-indent:3px;text-indent:0\9;*padding-left:2px;*text-indent:0;}" & vbCrLf)
        writer.Write(".oth-label-ft{margin-left:5px;padding-left:3px;}" & vbCrLf)
        writer.Write("</STYLE>" & vbCrLf & "</HEAD>" & vbCrLf & "<BODY>" & vbCrLf)
        ' Region and listing pages: the header links back to the current path, followed by the
        ' main HTML in tname and the place links in other1.
        If tid = "" Then
            writer.Write(vbCrLf & "<DIV id=header><DIV id=pagebody><H1><A href=""/")
            writer.Write(Server.HtmlEncode(nowurl))
            writer.Write("""><font color=red>")
            writer.Write(navbar1)
            writer.Write("</font></A></H1></DIV></DIV><DIV id=pagebody>")
            writer.Write("优库黄页网-涵盖2800万的免费企业信息服务的黄页网站，不断收集企业黄页信息，是全球最大的中文企业名录信息服务网,内聚业务员培训交流平台<DIV id=bodymain>")
            writer.Write(tname)
            writer.Write("</DIV>" & vbCrLf & "<DIV id=bodybar><a href=/><H3><font color=black>全国城市分类</font></H3></a>" & vbCrLf & "<DIV CLASS=f3>")
            writer.Write(other1)
            writer.Write("<SCRIPT src=""http://cbjs.baidu.com/js/m.js""></SCRIPT><!-- ad ctr 960*2 --><SCRIPT>BAIDU_CLB_SLOT_ID = ""YOUR_BAIDU_SLOT_ID"";</SCRIPT><SCRIPT src=""http://cbjs.baidu.com/js/o.js""></SCRIPT>" & vbCrLf)
        Else
            ' Company page: the header shows the short name, and tname holds the detail HTML from
            ' getValue.
            writer.Write("<DIV id=header><H1><A href=""/")
            writer.Write(Server.HtmlEncode(nowurl))
            writer.Write("""><font color=red>")
            writer.Write(companyname)
            writer.Write("</font></A></H1></DIV><div id=bodymainx>")
            If isBrowse = "1" Then
                writer.Write("<table><tr><td>")
            End If
            writer.Write(tname)
            If isBrowse = "1" Then
                writer.Write("</td><td><script language=javascript src=http://www.quanerix.example/clog/yco.asp?db=quanerix></script><br></td></tr></table>")
            End If
            writer.Write("</DIV><div id=bodymainx><br><br></div>")
        End If
        ' The footer shows the requested host name.
        writer.Write("<div id=footer><br><br>版权所有   <a href=""/"">")
        writer.Write(Request.ServerVariables("SERVER_NAME"))
        writer.Write("</a> &copy; 2010 All Rights Reserved. Powered by <a href=""http://www.quanerix.example/""><b style=""color:#A8A8A8;text-decoration:none;"">Quanerix.example</b></a>!<br><br></div></div>" & vbCrLf & " </BODY></HTML>" & vbCrLf)
    End Sub

End Class
End Namespace
