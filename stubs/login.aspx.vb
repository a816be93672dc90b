Imports System.Web.Security

' Stand-in sign-in: sign-in is another part of the larger program. This page checks no password; it puts the
' codes posted to it into the session under the names that pettycash.aspx reads, and goes on to the page asked for.
Public Class StubLogin
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Request.HttpMethod <> "POST" Then Return
        For Each key As String In {"UserCode", "HoCode", "OpCounter", "PHCounter"}
            Session(key) = Request.Form(key)
        Next
        Response.Redirect(FormsAuthentication.GetRedirectUrl("", False))
    End Sub
End Class
