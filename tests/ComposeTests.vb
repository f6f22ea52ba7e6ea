''' <summary>Writing a message: Compose, Uploader, UploadError, the draft's attachments and AddRecipients.</summary>
Public Class ComposeTests
    Private Shared ReadOnly Original As String = String.Join(vbLf, {
        "From: Carol <carol@example.org>", "Reply-To: replies@example.org", "To: alice@example.com, dave@example.net", "Cc: erin@example.net, Alice <alice@example.com>",
        "Subject: Plans", "Date: Tue, 15 Dec 2026 09:30:00 +0000", "MIME-Version: 1.0", "Content-Type: multipart/mixed; boundary=""b""", "",
        "--b", "Content-Type: text/plain", "", "Shall we meet?", "--b", "Content-Type: text/plain; name=""plan.txt""", "Content-Disposition: attachment; filename=""plan.txt""", "", "the plan", "--b--", ""})

    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test signs in its own session through the
    ''' Site constructor and gets its own token.
    ''' </summary>
    Private ReadOnly Client As New Site()

    ''' <summary>
    ''' Opens a blank Compose page and takes the draft ID from the page's script variable
    ''' sCurrMsgID, which looks like 32 hex digits plus ".MAI". It gives "" if the page has no such
    ''' line, because a failed match yields an empty group.
    ''' </summary>
    Private Function NewDraftID() As String
        Return Regex.Match(Client.Get("Compose.aspx").Body, "var sCurrMsgID = '([^']*)'").Groups(1).Value
    End Function

    ''' <summary>
    ''' Posts the way the browser's file field does, as multipart/form-data. Site.Post only builds
    ''' url-encoded forms, so the token is added here as a form part. Redirects are not followed, so
    ''' Location shows where Uploader.aspx sends the browser.
    ''' </summary>
    Private Function Upload(ByVal draftID As String, ByVal name As String, ByVal bytes As Byte()) As Site.Answer
        Dim form As New MultipartFormDataContent()
        form.Add(New StringContent(Client.Token), "ME_VALIDATIONTOKEN")
        form.Add(New ByteArrayContent(bytes), "FileUploader", name)
        Return New Site.Answer(Client.Client.PostAsync(Site.Pages & "Uploader.aspx?ID=" & draftID, form).Result)
    End Function

    ''' <summary>
    ''' Site.Post adds the session token. The body's "é" lets SendWrites check that the stored
    ''' message stays 7-bit, and the "High" priority is expected back as Urgent.
    ''' </summary>
    Private Function Send(ByVal draftID As String, ByVal recipientTo As String, Optional ByVal cc As String = "") As Site.Answer
        Return Client.Post("Compose.aspx?FormAction=Send&ID=" & draftID & "&Folder=/Drafts", New Dictionary(Of String, String) From {
            {"txtMsgTo", recipientTo}, {"txtMsgCc", cc}, {"txtMsgBcc", ""}, {"txtMsgSubject", "Report"}, {"txtMsgBody", "The café report." & vbCrLf}, {"ddlPriority", "High"}})
    End Function

    ''' <summary>The value of a text box or text area of the page.</summary>
    Private Shared Function Field(ByVal page As String, ByVal name As String) As String
        ' A textarea is tried first, and a line break right after its opening tag is not taken as
        ' part of the value. The name goes into the pattern unescaped, so it must hold no regex
        ' metacharacters, and the pattern's " name=" needs a space before the attribute.
        Dim area As Match = Regex.Match(page, "<textarea[^>]* name=""" & name & """[^>]*>\r?\n?(.*?)</textarea>", RegexOptions.Singleline)
        ' Without a textarea, the value attribute of the input with that name is used. If neither
        ' exists the result is "", since both regex groups come back empty.
        Dim value As String = If(area.Success, area.Groups(1).Value, Regex.Match(Regex.Match(page, "<input[^>]* name=""" & name & """[^>]*>").Value, " value=""([^""]*)""").Groups(1).Value)
        Return WebUtility.HtmlDecode(value)
    End Function

    <Fact>
    Public Sub NewMessageHasADraftIDFromAndPriorities()
        ' AddressTo in the query is expected to prefill the To box.
        Dim page As String = Client.Get("Compose.aspx?AddressTo=zoe@example.org").Body
        Assert.Matches("var sCurrMsgID = '[0-9A-F]{32}\.MAI'", page)
        ' The From list offers the signed-in mailbox.
        Assert.Contains("<option value=""alice@example.com"">alice@example.com</option>", page)
        ' The three priorities are expected in this order, with Normal selected when nothing else
        ' is asked for.
        Assert.Matches("<option value=""Low"">Low</option>\s*<option selected=""selected"" value=""Normal"">Normal</option>\s*<option value=""High"">High</option>", page)
        Assert.Equal("zoe@example.org", Field(page, "txtMsgTo"))
    End Sub

    <Fact>
    Public Sub SendWritesTheMessageToPickupAndSentItems()
        Dim draftID As String = NewDraftID()
        ' Attached before sending, so the file must travel from the draft into the sent message.
        Upload(draftID, "data.bin", {1, 2, 3})
        ' Counted first so that exactly one new file in the pickup folder can be asserted.
        Dim before As Integer = Directory.GetFiles(Site.Pickup).Length
        ' The To value mixes a display name and a bare address, separated by ";". Both addresses
        ' are expected, in the order typed.
        Dim answer As Site.Answer = Send(draftID, "Bob <bob@example.org>; zoe@example.org", "yves@example.org")
        ' The newest file by write time is taken as the one this send wrote.
        Dim picked As String = Directory.GetFiles(Site.Pickup).OrderBy(Function(f) File.GetLastWriteTimeUtc(f)).Last()
        Assert.Equal(before + 1, Directory.GetFiles(Site.Pickup).Length)
        Dim message As MimeKit.MimeMessage = MimeKit.MimeMessage.Load(picked)
        Assert.Equal("alice@example.com", message.From.Mailboxes.Single().Address)
        Assert.Equal({"bob@example.org", "zoe@example.org"}, message.To.Mailboxes.Select(Function(m) m.Address).ToArray())
        Assert.Equal("yves@example.org", message.Cc.Mailboxes.Single().Address)
        Assert.Equal("Report", message.Subject)
        Assert.Equal("The café report.", message.TextBody.Trim())
        ' an Internet message: 7-bit, lines ending in CRLF
        Dim raw As Byte() = File.ReadAllBytes(picked)
        ' Every byte is below 128 even though the body has "é", and no LF appears without a CR
        ' before it.
        Assert.True(raw.All(Function(b) b < 128))
        Assert.DoesNotMatch("[^\r]\n", Text.Encoding.ASCII.GetString(raw))
        ' "High" from ddlPriority is expected to come out as MimeKit's Urgent.
        Assert.Equal(MimeKit.MessagePriority.Urgent, message.Priority)
        Assert.Equal("data.bin", message.Attachments.OfType(Of MimeKit.MimePart)().Single().FileName)
        ' Sending is expected to take the draft out of Drafts.
        Assert.False(File.Exists(Path.Combine(Site.Folder("Drafts"), draftID)))
        ' The redirect goes to AddRecipients with the ID of the copy in Sent Items. The folder is
        ' encoded there as %2fSent+Items, and the group captures the ID up to the next "&".
        Dim sentID As String = Regex.Match(answer.Location, "AddRecipients\.aspx\?ID=([^&]+)&Folder=%2fSent\+Items").Groups(1).Value
        Assert.Equal("Report", MimeKit.MimeMessage.Load(Path.Combine(Site.Folder("Sent Items"), sentID)).Subject)
    End Sub

    <Fact>
    Public Sub NoValidRecipientSendsNothingAndKeepsTheForm()
        Dim before As Integer = Directory.GetFiles(Site.Folder("Sent Items")).Length
        ' "nobody" holds no address, so nothing may be sent or stored. The page comes back with
        ' the typed values still in its boxes.
        Dim page As String = Send(NewDraftID(), "nobody").Body
        Assert.Equal(before, Directory.GetFiles(Site.Folder("Sent Items")).Length)
        Assert.Equal("nobody", Field(page, "txtMsgTo"))
        Assert.Equal("Report", Field(page, "txtMsgSubject"))
    End Sub

    <Fact>
    Public Sub ReplyUsesReplyToPrefixOnceAndQuotes()
        Dim id As String = Site.Put("Inbox", Original)
        Dim page As String = Client.Get("Compose.aspx?Mode=Reply&ID=" & id & "&Folder=/Inbox").Body
        ' The reply goes to Reply-To, not to From.
        Assert.Equal("replies@example.org", Field(page, "txtMsgTo"))
        ' The subject gets one "RE: " in front.
        Assert.Equal("RE: Plans", Field(page, "txtMsgSubject"))
        ' CRLF is folded to LF so the quote can be matched. The quoted part follows a header block
        ' ending in the subject and a blank line, and each body line starts with "> ".
        Assert.Contains("Subject: Plans" & vbLf & vbLf & "> Shall we meet?", Field(page, "txtMsgBody").Replace(vbCrLf, vbLf))
        Dim again As String = Site.Put("Inbox", Original.Replace("Subject: Plans", "Subject: Re: Plans"))
        ' A subject that already starts with "Re: " is kept as it is: no second prefix and no
        ' change of case.
        Assert.Equal("Re: Plans", Field(Client.Get("Compose.aspx?Mode=Reply&ID=" & again & "&Folder=/Inbox").Body, "txtMsgSubject"))
        ' an HTML-only message is quoted as its text, line by line
        Dim html As String = Site.Put("Inbox", Original.Replace("Content-Type: text/plain" & vbLf & vbLf & "Shall we meet?", "Content-Type: text/html" & vbLf & vbLf & "<html><head><style>p { margin: 0 }</style></head><body><p>Tom &amp; Jerry</p><p>Shall we<br>meet?</p></body></html>"))
        ' Expected from the HTML body: the style text is dropped, "&amp;" is decoded, and each
        ' paragraph and <br> starts a new quoted line, ending in a bare ">" line.
        Assert.EndsWith("Subject: Plans" & vbLf & vbLf & "> Tom & Jerry" & vbLf & "> Shall we" & vbLf & "> meet?" & vbLf & ">", Field(Client.Get("Compose.aspx?Mode=Reply&ID=" & html & "&Folder=/Inbox").Body, "txtMsgBody").Replace(vbCrLf, vbLf).TrimEnd())
    End Sub

    <Fact>
    Public Sub ReplyAllLeavesTheUserOut()
        Dim id As String = Site.Put("Inbox", Original)
        Dim page As String = Client.Get("Compose.aspx?Mode=ReplyAll&ID=" & id & "&Folder=/Inbox").Body
        Assert.Equal("replies@example.org, dave@example.net", Field(page, "txtMsgTo"))
        Assert.Equal("erin@example.net", Field(page, "txtMsgCc"))
    End Sub

    <Fact>
    Public Sub ForwardCarriesTheFilesIntoTheDraft()
        Dim id As String = Site.Put("Inbox", Original)
        Dim page As String = Client.Get("Compose.aspx?Mode=Forward&ID=" & id & "&Folder=/Inbox").Body
        ' "FW: " goes before the subject, and the To box stays empty.
        Assert.Equal("FW: Plans", Field(page, "txtMsgSubject"))
        Assert.Equal("", Field(page, "txtMsgTo"))
        ' The original's plan.txt is expected in the new draft's attachment list.
        Assert.Contains("<option value=""plan.txt"">plan.txt</option>", page)
    End Sub

    <Fact>
    Public Sub SavedDraftReopens()
        Dim draftID As String = NewDraftID()
        ' Saved without Cc or Bcc fields, and with priority Low, which must be selected again when
        ' the draft is reopened.
        Client.Post("Compose.aspx?FormAction=Save&ID=" & draftID & "&Folder=/Drafts", New Dictionary(Of String, String) From {
            {"txtMsgTo", "bob@example.org"}, {"txtMsgSubject", "Later"}, {"txtMsgBody", "Not yet."}, {"ddlPriority", "Low"}})
        Dim page As String = Client.Get("Compose.aspx?ID=" & draftID & "&Folder=/Drafts").Body
        Assert.Equal("bob@example.org", Field(page, "txtMsgTo"))
        Assert.Equal("Later", Field(page, "txtMsgSubject"))
        ' Trimmed, since the stored body may gain line endings.
        Assert.Equal("Not yet.", Field(page, "txtMsgBody").Trim())
        Assert.Contains("<option selected=""selected"" value=""Low"">", page)
    End Sub

    <Fact>
    Public Sub UploadOverTheLimitGoesToUploadError()
        ' A VB array bound is its last index, so this array holds 10240 * 1024 + 1 = 10,485,761
        ' bytes, one byte over 10 MiB. The uploader is expected to redirect to UploadError.aspx.
        Dim answer As Site.Answer = Upload(NewDraftID(), "big.bin", New Byte(10240 * 1024) {})
        Assert.EndsWith("/UploadError.aspx", answer.Location)
        ' The error page is fetched in a separate request and is still expected to name the size
        ' limit.
        Assert.Contains("The file exceeds your upload size limit.", Client.Get("UploadError.aspx").Body)
    End Sub

    <Fact>
    Public Sub DraftFilesAreListedAndRemoved()
        Dim draftID As String = NewDraftID()
        ' The "+" in the name checks that names survive form encoding, in which "+" stands for a
        ' space.
        Upload(draftID, "a+1.txt", {65})
        Upload(draftID, "b.txt", {66})
        ' The list answer holds script escapes, so it is unescaped before names are looked for.
        Dim list As String = Regex.Unescape(Client.Get("ListAttachments.aspx?O=Compose&Folder=%2fDrafts&Message=" & draftID).Body)
        Assert.Contains("ServerRemoveAttachment('a+1.txt')", list)
        Assert.Contains("ServerRemoveAttachment('b.txt')", list)
        ' the page's command as mestate posts it: the Data part keeps the name as it is but for "&"
        Dim command As String = "Command=REMOVE-ATTACHMENT&Filename=a%2B1.txt&FileCount=1&MessageID=" & draftID & "&Folder=%2FDrafts&Attachment=a+1.txt&ME_VALIDATIONTOKEN=" & Client.Token
        ' Posted as a raw StringContent so the command string reaches the page byte for byte,
        ' without FormUrlEncodedContent encoding it again. In this body Filename carries the name
        ' percent-encoded (a%2B1.txt) while Attachment carries it raw, and a form decoder reads a
        ' raw "+" as a space.
        Dim answer As New Site.Answer(Client.Client.PostAsync(Site.Pages & "ListAttachments.aspx?Mode=Compose&ID=" & draftID & "&Folder=%2fDrafts", New StringContent(command, Text.Encoding.UTF8, "application/x-www-form-urlencoded")).Result)
        ' The answer is a JSON array of the command, the file name as uploaded, "OK" and an empty
        ' string.
        Assert.Equal("[""REMOVE-ATTACHMENT"",""a+1.txt"",""OK"",""""]", answer.Body)
        list = Client.Get("ListAttachments.aspx?O=Compose&Folder=%2fDrafts&Message=" & draftID).Body
        Assert.DoesNotContain("a+1.txt", list)
        Assert.Contains("b.txt", list)
    End Sub

    <Fact>
    Public Sub UnknownRecipientsCanBeAddedToContacts()
        File.WriteAllText(Path.Combine(Site.Folder("Contacts"), "known@example.org.VCF"), "BEGIN:VCARD" & vbCrLf & "END:VCARD" & vbCrLf)
        Dim location As String = Send(NewDraftID(), "Nina New <nina@example.org>; known@example.org", "omar@example.org").Location
        ' Site.Get resolves names against the Forms/MAI folder, so only the last segment of the
        ' Location (the page and its query) is passed.
        Dim page As String = Client.Get(location.Substring(location.LastIndexOf("/"c) + 1)).Body
        Assert.Contains("value=""nina@example.org""", page)
        Assert.Contains("value=""omar@example.org""", page)
        ' Unknown addresses from To and Cc are offered, and the known contact is not.
        Assert.DoesNotContain("known@example.org", page)
        ' Posts the page back through its LinkBtn event with only Nina's box ticked.
        Dim result As String = Client.PostBack(location.Substring(location.LastIndexOf("/"c) + 1), New Dictionary(Of String, String) From {{"__EVENTTARGET", "LinkBtn"}, {"chkAddRecipient", "nina@example.org"}}).Body
        ' The new card is named after the address and keeps the display name from the To field.
        ' Omar, whose box was left unticked, gets no card.
        Assert.Contains("Nina New", File.ReadAllText(Path.Combine(Site.Folder("Contacts"), "nina@example.org.VCF")))
        Assert.False(File.Exists(Path.Combine(Site.Folder("Contacts"), "omar@example.org.VCF")))
        Assert.Contains("Added to Contacts</td></tr><tr><td class=""col1""></td><td class=""col2"">nina@example.org</td>", result)
    End Sub
End Class
