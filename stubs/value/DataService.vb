' Stand-in for what the data service's classic ASP pages share: each answers in GB2312, from the
' service's own database site.mdb, read through the Jet stand-in.
Public MustInherit Class DataServiceHandler
    Implements IHttpHandler

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        context.Response.ContentEncoding = System.Text.Encoding.GetEncoding("GB2312")
        Dim conn As New OleDbConnection("Data Source=" & context.Server.MapPath("site.mdb"))
        conn.Open()
        Answer(context, conn)
        conn.Close()
    End Sub

    Protected MustOverride Sub Answer(ByVal context As HttpContext, ByVal conn As OleDbConnection)
End Class
