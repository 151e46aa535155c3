' Stand-in for the data service's a404.asp (a classic ASP page of another program): runs the page's
' listing SQL q and its "min(s_pk_id) as tot" SQL b as given, and answers one page of company links,
' newest first, with the paging links back to the listing /addurl.
Public Class A404Handler
    Inherits DataServiceHandler

    Protected Overrides Sub Answer(ByVal context As HttpContext, ByVal conn As OleDbConnection)
        Dim request As HttpRequest = context.Request
        Dim carriedId As Boolean = request("id") <> ""
        Dim companies As New SortedList(Of Long, String)
        Dim rs As OleDbDataReader = New OleDbCommand(request("q"), conn).ExecuteReader()
        While rs.Read()
            companies.Add(rs("s_pk_id"), rs("t_name") & "")
        End While
        rs.Close()
        If companies.Count = 0 Then
            If carriedId Then context.Response.Write("baseurl")
            Return
        End If
        rs = New OleDbCommand(request("b"), conn).ExecuteReader()
        rs.Read()
        Dim tot As Long = rs("tot")
        rs.Close()

        For i As Integer = companies.Count - 1 To 0 Step -1
            context.Response.Write("<a href=/" & companies.Keys(i) & ".html>" & companies.Values(i) & "</a><br>")
        Next
        Dim largest As Long = companies.Keys(companies.Count - 1)
        Dim smallest As Long = companies.Keys(0)
        If carriedId Then
            context.Response.Write("<a href=/" & request("addurl") & "?f=s&id=" & largest & ">上一页</a> ")
        End If
        If smallest > tot Then
            context.Response.Write("<a href=/" & request("addurl") & "?f=x&id=" & smallest & ">下一页</a>")
        End If
    End Sub
End Class
