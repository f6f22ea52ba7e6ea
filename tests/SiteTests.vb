''' <summary>Signing in, the session and the rules every page rests on.</summary>
Public Class SiteTests
    ''' <summary>
    ''' A short one-part message that every page can open.
    ''' </summary>
    Private Const Plain As String = "From: Bob <bob@example.org>" & vbLf & "To: alice@example.com" & vbLf & "Subject: Plain" & vbLf & "Date: Mon, 14 Dec 2026 10:00:00 +0000" & vbLf & vbLf & "Hi" & vbLf

    <Fact>
    Public Sub SignedInSessionOpensAMessage()
        Dim id As String = Site.Put("Inbox", Plain)
        ' A fresh Site signs in through Login.aspx before the request. The page's title is the
        ' subject.
        Dim page As Site.Answer = New Site().Get("Read.aspx?ID=" & id & "&Folder=/Inbox")
        Assert.Equal(HttpStatusCode.OK, page.Status)
        Assert.Contains("<title>Plain</title>", page.Body)
    End Sub

    <Fact>
    Public Sub SignInRefusesAMailboxNotInTheStore()
        Dim client As New Site()
        ' The client is already signed in as alice, so the 403 comes from the mailbox itself:
        ' example.com has no "nobody" folder in the store.
        Assert.Equal(HttpStatusCode.Forbidden, client.Get("/Login.aspx?Mailbox=nobody&Postoffice=example.com").Status)
    End Sub

    <Fact>
    Public Sub RequestWithoutSessionReadsNothing()
        Dim id As String = Site.Put("Inbox", Plain)
        ' No cookie container and no redirect following, so the redirect itself can be checked.
        Dim anonymous As New HttpClient(New HttpClientHandler() With {.AllowAutoRedirect = False})
        For Each page As String In {"Read.aspx", "GetContent.aspx", "Compose.aspx"}
            Dim response As HttpResponseMessage = anonymous.GetAsync(Site.Pages & page & "?ID=" & id & "&Folder=/Inbox").Result
            ' Each page is expected to answer 302 to Login.aspx instead of content.
            Assert.Equal(HttpStatusCode.Found, response.StatusCode)
            Assert.EndsWith("/Login.aspx", response.Headers.Location.ToString())
        Next
    End Sub

    <Fact>
    Public Sub ActionWithoutTheTokenIsRefused()
        Dim client As New Site()
        Dim fields As New Dictionary(Of String, String) From {{"txtMsgTo", "bob@example.org"}, {"txtMsgBody", "x"}}
        ' withToken False leaves the token out. A missing token, a wrong one and the right fields
        ' sent by GET are all expected to give 403.
        Assert.Equal(HttpStatusCode.Forbidden, client.Post("Compose.aspx?FormAction=Send", fields, False).Status)
        fields("ME_VALIDATIONTOKEN") = "not-the-token"
        Assert.Equal(HttpStatusCode.Forbidden, client.Post("Compose.aspx?FormAction=Send", fields, False).Status)
        Assert.Equal(HttpStatusCode.Forbidden, client.Get("Compose.aspx?FormAction=Send&txtMsgTo=bob@example.org&txtMsgBody=x").Status)
    End Sub

    <Fact>
    Public Sub StateArgumentsTakeLettersAndDigitsOnly()
        Dim id As String = Site.Put("Inbox", Plain)
        Dim client As New Site()
        ' A Page value of digits is kept, and a value with any other character is blanked.
        Assert.Contains("id=""Page"" value=""12""", client.Get("Read.aspx?ID=" & id & "&Folder=/Inbox&Page=12").Body)
        Assert.Contains("id=""Page"" value=""""", client.Get("Read.aspx?ID=" & id & "&Folder=/Inbox&Page=1%3Balert(1)").Body)
        ' Any: the folder is taken as it is
        Assert.Contains("Folder=%2fInbox", client.Get("Read.aspx?ID=" & id & "&Folder=/Inbox&Page=1").Body)
    End Sub

    <Fact>
    Public Sub RightToLeftLanguagesGetDirRtl()
        Dim id As String = Site.Put("Inbox", Plain)
        ' lang "ar" gives the body's wrapper dir="rtl". With "en" no dir="rtl" appears anywhere in
        ' the page.
        Assert.Contains("wrapped"" style=""overflow:visible;""  dir=""rtl"">", New Site("ar").Get("MsgBody.aspx?ID=" & id & "&Folder=/Inbox").Body)
        Assert.DoesNotContain("dir=""rtl""", New Site("en").Get("MsgBody.aspx?ID=" & id & "&Folder=/Inbox").Body)
    End Sub
End Class
