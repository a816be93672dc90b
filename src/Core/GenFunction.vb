Imports System.Globalization
Imports System.IO
Imports System.Web
Imports System.Web.Security
Imports System.Web.UI

Namespace Cylaza.Mediware.CAS.Core
    Public Class GenFunction
        ' Sends a request with no signed-in user to the sign-in page and ends it.
        Public Sub CheckSession()
            If HttpContext.Current.Session("UserCode") Is Nothing Then
                HttpContext.Current.Response.Redirect(FormsAuthentication.LoginUrl & "?ReturnUrl=" & HttpUtility.UrlEncode(HttpContext.Current.Request.RawUrl))
            End If
        End Sub

        ''' <summary>
        ''' Appends one entry to App_Data\error.log under the application root: a local timestamp,
        ''' the message, source and user code on one line, then the exception's full text with its
        ''' stack trace, each part ended by a line feed.
        ''' </summary>
        Public Sub AddToLogFile(message As String, ex As Exception, source As String, userCode As String)
            Dim folder As String = Path.Combine(HttpRuntime.AppDomainAppPath, "App_Data")
            ' CreateDirectory does nothing when the folder already exists, so the first write on a
            ' fresh deployment does not fail for want of App_Data.
            Directory.CreateDirectory(folder)
            File.AppendAllText(Path.Combine(folder, "error.log"), DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss ") & message & " " & source & " " & userCode & vbLf & ex.ToString() & vbLf)
        End Sub

        ' The script runs in the browser after the postback, a partial one too.
        Public Sub RunScript(page As Page, script As String, flag As Boolean)
            ' A fresh GUID as the key gives each call its own block, since ASP.NET keeps only one
            ' script per type and key; True makes it wrap the text in script tags.
            ScriptManager.RegisterClientScriptBlock(page, page.GetType(), Guid.NewGuid().ToString(), script, True)
        End Sub

        Public Function ConvertToDate(text As String, ByRef result As DateTime, format As String) As Boolean
            ' The text must match the format exactly under invariant culture, so "5" against "dd"
            ' fails; on failure it returns False and result holds DateTime's default value.
            Return DateTime.TryParseExact(text, format, CultureInfo.InvariantCulture, DateTimeStyles.None, result)
        End Function

        Public Function GetDateString(value As DateTime, format As String) As String
            ' The invariant culture turns "/" and ":" in the format into those characters whatever
            ' the server's culture is.
            Return value.ToString(format, CultureInfo.InvariantCulture)
        End Function
    End Class
End Namespace
