Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Npgsql

' Uses the site that the start command serves as a browser does: signs in through the stand-in, reads
' pettycash.aspx and posts its form back through btnadvsav; Db reads and writes the site's database.
Public Class Browser
    ''' <summary>
    ''' The CookieContainer keeps the session cookie from sign-in, so every later request from this
    ''' instance shares that session.
    ''' </summary>
    ReadOnly client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer}) With {.BaseAddress = New Uri("http://127.0.0.1:8080/")}
    Public Url As String
    Public Html As String

    Public Sub New(Optional user As String = "ADMIN")
        ' An empty user skips sign-in and leaves the instance with no session; any other user
        ' signs in with hospital "01" and counters OP1 and PH1.
        If user <> "" Then Send("login.aspx", New Dictionary(Of String, String) From {{"UserCode", user}, {"HoCode", "01"}, {"OpCounter", "OP1"}, {"PHCounter", "PH1"}})
    End Sub

    Public Function Open(address As String) As Browser
        Html = Send(address, Nothing)
        Return Me
    End Function

    ' Posts the form with the given name and value pairs changed, as Save and Cancel entry do.
    Public Function Post(ParamArray changes() As String) As Browser
        Dim form As New Dictionary(Of String, String)
        ' Group 1 is the tag name, group 2 its attributes and group 3 the text up to the next tag,
        ' which is a textarea's content.
        For Each m As Match In Regex.Matches(Html, "<(input|textarea|select) ([^>]*)>([^<]*)")
            Dim name As String = Attribute(m.Groups(2).Value, "name")
            ' Nameless fields, disabled fields and plain buttons are left out, as a browser would
            ' not post them.
            If name = "" OrElse Regex.IsMatch(m.Groups(2).Value, "disabled|type=""button""") Then Continue For
            If m.Groups(1).Value = "input" Then
                form(name) = Attribute(m.Groups(2).Value, "value")
            ElseIf m.Groups(1).Value = "textarea" Then
                form(name) = WebUtility.HtmlDecode(m.Groups(3).Value)
            Else
                ' Cuts the page from the select to its closing tag, then takes the option marked
                ' selected, or the first option when none is.
                Dim options As String = Html.Substring(m.Index, Html.IndexOf("</select>", m.Index) - m.Index)
                Dim chosen As Match = Regex.Match(options, If(options.Contains("selected="), "selected=""selected""", "<option") & " value=""([^""]*)""")
                If chosen.Success Then form(name) = chosen.Groups(1).Value
            End If
        Next
        ' The changes come as name and value pairs, so ("txtAmount", "300") sets txtAmount; an odd
        ' trailing name is ignored.
        For i As Integer = 0 To changes.Length - 2 Step 2
            form(changes(i)) = changes(i + 1)
        Next
        ' Every Post therefore acts as a click on btnadvsav.
        form("__EVENTTARGET") = "btnadvsav"
        ' Posts back to the current Url, query string included.
        Html = Send(Url, form)
        Return Me
    End Function

    Private Shared Function Attribute(attributes As String, name As String) As String
        ' \b keeps "name" from matching inside a longer attribute name; a missing attribute gives
        ' "" because a failed group's Value is empty.
        Return WebUtility.HtmlDecode(Regex.Match(attributes, "\b" & name & "=""([^""]*)""").Groups(1).Value)
    End Function

    ' The value of the field, or the text of the element, with that id.
    Public Function Value(id As String) As String
        ' Group 1 takes a value attribute inside the same tag; otherwise group 2 is the text after
        ' the tag.
        Dim m As Match = Regex.Match(Html, "id=""" & id & """(?:[^>]*value=""([^""]*)"")?[^>]*>([^<]*)")
        Return WebUtility.HtmlDecode(If(m.Groups(1).Success, m.Groups(1).Value, m.Groups(2).Value))
    End Function

    Private Function Send(address As String, form As Dictionary(Of String, String)) As String
        Dim response As HttpResponseMessage = If(form Is Nothing, client.GetAsync(address), client.PostAsync(address, New FormUrlEncodedContent(form))).Result
        ' Url becomes the address reached after any redirects, without the leading slash, so tests
        ' compare it with "login.aspx".
        Url = response.RequestMessage.RequestUri.PathAndQuery.TrimStart("/"c)
        Return response.Content.ReadAsStringAsync().Result
    End Function

    Public Shared Function Db(sql As String, ParamArray args() As Object) As String
        Using con As New NpgsqlConnection("Host=127.0.0.1;Port=5433;Username=postgres;Database=pettycash"), cmd As New NpgsqlCommand(sql, con)
            con.Open()
            For Each arg As Object In args
                ' The parameters are unnamed, so they bind by position to $1, $2 and so on.
                cmd.Parameters.Add(New NpgsqlParameter With {.Value = arg})
            Next
            ' Convert.ToString turns both no row and SQL NULL into "".
            Return Convert.ToString(cmd.ExecuteScalar())
        End Using
    End Function
End Class
