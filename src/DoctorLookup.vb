Imports System.Web
Imports Cylaza.Mediware.CAS.SqlDataLayer

' The doctor box of pettycash.aspx: the doctors whose name holds ?q=, a "code<TAB>name" line each.
Public Class DoctorLookup
    Implements IHttpHandler

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(context As HttpContext) Implements IHttpHandler.ProcessRequest
        context.Response.ContentType = "text/plain"
        For Each row As DataRow In SqlHelper.GetTable("SELECT do_code, doc_name FROM doctor WHERE doc_name ILIKE '%' || @p0 || '%' ORDER BY doc_name LIMIT 20", context.Request("q") & "").Rows
            context.Response.Write(row("do_code") & vbTab & row("doc_name") & vbLf)
        Next
    End Sub
End Class
