' Talks to the started page as a browser does: GETs, and postbacks that send the form's fields back
' with __EVENTTARGET and __EVENTARGUMENT. The user is chosen with the StandInUser cookie.
Public Class PageClient

    Public Const PageUrl As String = "http://127.0.0.1:8080/admin/securitygroups/default.aspx"

    Private ReadOnly client As HttpClient
    Public Html As String
    Public Location As String

    Public Sub New(Optional user As String = "EXAMPLE\admin")
        Dim cookies As New CookieContainer()
        cookies.Add(New Uri(PageUrl), New Cookie("StandInUser", Uri.EscapeDataString(user)))
        client = New HttpClient(New HttpClientHandler With {.CookieContainer = cookies, .AllowAutoRedirect = False})
        Open()
    End Sub

    Public Sub Open()
        Receive(client.GetAsync(PageUrl).Result)
    End Sub

    ' Posts the form back as __doPostBack(target, argument) does, with the given fields changed.
    Public Sub PostBack(target As String, Optional argument As String = "", Optional fields As Dictionary(Of String, String) = Nothing)
        Dim form As New Dictionary(Of String, String)
        For Each input As Match In Regex.Matches(Html, "<input[^>]*type=""(?:hidden|text)""[^>]*>")
            Dim name = Regex.Match(input.Value, "name=""([^""]*)""").Groups(1).Value
            form(name) = WebUtility.HtmlDecode(Regex.Match(input.Value, "value=""([^""]*)""").Groups(1).Value)
        Next
        For Each selectBox As Match In Regex.Matches(Html, "<select[^>]*name=""([^""]*)""[\s\S]*?</select>")
            form(selectBox.Groups(1).Value) = Regex.Match(selectBox.Value, "<option value=""([^""]*)"" selected").Groups(1).Value
        Next
        If fields IsNot Nothing Then
            For Each field In fields
                form(field.Key) = field.Value
            Next
        End If
        form("__EVENTTARGET") = target
        form("__EVENTARGUMENT") = argument
        Receive(client.PostAsync(PageUrl, New FormUrlEncodedContent(form)).Result)
    End Sub

    ' The postback target and argument of the link or button whose tag holds the given text.
    Public Function PostBackOf(text As String) As String()
        Dim m = Regex.Match(Html, "__doPostBack\(&#39;([^&]*)&#39;,&#39;([^&]*)&#39;\)[^<]*" & Regex.Escape(text))
        Assert.True(m.Success, "no postback link for " & text)
        Return {m.Groups(1).Value, m.Groups(2).Value}
    End Function

    Private Sub Receive(response As HttpResponseMessage)
        Html = response.Content.ReadAsStringAsync().Result
        Location = If(response.Headers.Location Is Nothing, Nothing, response.Headers.Location.ToString())
        If Location Is Nothing Then
            Assert.True(response.IsSuccessStatusCode, Html)
        End If
    End Sub

End Class

' The database and the directory behind the started page, for what a job leaves only there.
Public Module Backend

    Public Function Scalar(sql As String, ParamArray parameters() As Object) As Object
        Using connection As New SqlClient.SqlConnection("Data Source=127.0.0.1,14330;Initial Catalog=App;User ID=app;Password=app;Encrypt=False")
            Dim command As New SqlClient.SqlCommand(sql, connection)
            For i = 0 To parameters.Length - 1 Step 2
                command.Parameters.AddWithValue(parameters(i), parameters(i + 1))
            Next
            connection.Open()
            Return command.ExecuteScalar()
        End Using
    End Function

    ' Runs the action with one system setting changed, and puts it back afterwards.
    Public Sub WithSetting(column As String, value As Object, action As Action)
        Dim old = Scalar("SELECT " & column & " FROM SystemSettings")
        Scalar("UPDATE SystemSettings SET " & column & " = @value", "@value", value)
        Try
            action()
        Finally
            Scalar("UPDATE SystemSettings SET " & column & " = @value", "@value", old)
        End Try
    End Sub

    Public Sub LdapModify(ldif As String)
        Dim start As New ProcessStartInfo("ldapmodify", "-x -H ldap://127.0.0.1:3890 -D cn=admin,dc=example,dc=local -w AdminSecret1") With {.RedirectStandardInput = True}
        Using p = Process.Start(start)
            p.StandardInput.Write(ldif)
            p.StandardInput.Close()
            p.WaitForExit()
            Assert.Equal(0, p.ExitCode)
        End Using
    End Sub

End Module
