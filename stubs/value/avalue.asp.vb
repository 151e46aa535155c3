' Stand-in for the data service's avalue.asp (a classic ASP page of another program): answers the
' company whose s_pk_id is id, its fields joined by <!-!-0>, or nothing for an unknown id.
Public Class AValueHandler
    Inherits DataServiceHandler

    Protected Overrides Sub Answer(ByVal context As HttpContext, ByVal conn As OleDbConnection)
        Dim comm As New OleDbCommand("select * from dt_site_file where s_pk_id = @id", conn)
        comm.Parameters.AddWithValue("@id", context.Request("id"))
        Dim rs As OleDbDataReader = comm.ExecuteReader()
        If rs.Read() Then
            Dim fields As New List(Of String)
            For Each column As String In {"t_prov", "t_city", "t_xian", "t_f1", "t_f2", "t_f3", "t_f4", "t_name"}
                fields.Add(rs(column) & "")
            Next
            Dim contact As String = ""
            Dim n As Integer = 0
            For Each column As String In {"t_address", "t_phone", "t_fax", "t_mobile", "t_website", "t_email", "t_staff", "t_capital", "t_type", "t_contact", "t_products", "t_profile"}
                n = n + 1
                contact = contact & "v" & n & ":" & rs(column)
            Next
            fields.Add(contact)
            context.Response.Write(String.Join("<!-!-0>", fields))
        End If
        rs.Close()
    End Sub
End Class
