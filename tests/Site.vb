''' <summary>The site the tests run against, started the README's way (run-tests.sh sets SITE_URL, MAIL_ROOT and
''' PICKUP_DIR), and a signed-in browser session of the mailbox alice@example.com.</summary>
Public Class Site
    Public Shared ReadOnly Url As String = Environment.GetEnvironmentVariable("SITE_URL")
    Public Shared ReadOnly Pages As String = Url & "/Mondo/lang/sys/Forms/MAI/"
    Public Shared ReadOnly Mailbox As String = Path.Combine(Environment.GetEnvironmentVariable("MAIL_ROOT"), "example.com", "alice")
    Public Shared ReadOnly Pickup As String = Environment.GetEnvironmentVariable("PICKUP_DIR")

    Public ReadOnly Client As HttpClient
    Public Token As String = ""

    Public Sub New(Optional ByVal lang As String = "en")
        Client = New HttpClient(New HttpClientHandler() With {.CookieContainer = New CookieContainer(), .AllowAutoRedirect = False})
        [Get]("/Login.aspx?Mailbox=alice&Postoffice=example.com&lang=" & lang)
        Token = Regex.Match([Get]("Compose.aspx").Body, "name=""ME_VALIDATIONTOKEN"" value=""([^""]*)""").Groups(1).Value
    End Sub

    Public Shared Function Folder(ByVal name As String) As String
        Dim full As String = Path.Combine(Mailbox, name)
        Directory.CreateDirectory(full)
        Return full
    End Function

    ''' <summary>Puts a message into a folder of the store; returns its ID.</summary>
    Public Shared Function Put(ByVal folderName As String, ByVal text As String) As String
        Dim id As String = Guid.NewGuid().ToString("N").ToUpperInvariant() & ".MAI"
        File.WriteAllText(Path.Combine(Folder(folderName), id), text.Replace(vbLf, vbCrLf))
        Return id
    End Function

    Public Function [Get](ByVal page As String) As Answer
        Return New Answer(Client.GetAsync(If(page.StartsWith("/"), Url, Pages) & page).Result)
    End Function

    ''' <summary>Posts the fields (with the session's token) to a page.</summary>
    Public Function Post(ByVal page As String, ByVal fields As Dictionary(Of String, String), Optional ByVal withToken As Boolean = True) As Answer
        If withToken Then fields("ME_VALIDATIONTOKEN") = Token
        Return New Answer(Client.PostAsync(Pages & page, New FormUrlEncodedContent(fields)).Result)
    End Function

    ''' <summary>Posts the page's form back as a browser would, with its hidden fields and the given values.</summary>
    Public Function PostBack(ByVal page As String, ByVal values As Dictionary(Of String, String)) As Answer
        Dim fields As New Dictionary(Of String, String)
        For Each m As Match In Regex.Matches([Get](page).Body, "<input type=""hidden"" name=""([^""]*)"" id=""[^""]*"" value=""([^""]*)""")
            fields(m.Groups(1).Value) = WebUtility.HtmlDecode(m.Groups(2).Value)
        Next
        For Each v In values
            fields(v.Key) = v.Value
        Next
        Return Post(page, fields)
    End Function

    Public Class Answer
        Public ReadOnly Status As HttpStatusCode
        Public ReadOnly Body As String
        Public ReadOnly Bytes As Byte()
        Public ReadOnly Location As String

        Public Sub New(ByVal response As HttpResponseMessage)
            Status = response.StatusCode
            Bytes = response.Content.ReadAsByteArrayAsync().Result
            Body = Text.Encoding.UTF8.GetString(Bytes)
            Location = If(response.Headers.Location Is Nothing, "", response.Headers.Location.ToString())
        End Sub
    End Class
End Class
