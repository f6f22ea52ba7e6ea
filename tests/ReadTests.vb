''' <summary>Reading a message: Read, MsgBody, Headers, PrintPreview, the attachment pages and GetContent.</summary>
Public Class ReadTests
    ' 1x1 PNG
    Private Const Png As String = "iVBORw0KGgoAAAANSUhEUgAAAAEAAAABCAYAAAAfFcSJAAAADUlEQVR42mNkYPhfDwAChwGA60e6kgAAAABJRU5ErkJggg=="

    ''' <summary>
    ''' A multipart/mixed message built to exercise every reading page. A multipart/related part
    ''' pairs an HTML body with an inline image (Content-ID logo@x), and pic.png and notes.txt are
    ''' attached. The HTML links a remote image, the inline image by cid and a youtu.be video. The
    ''' headers add Bcc, a read-receipt request and an encoded-word subject.
    ''' </summary>
    Private Shared ReadOnly Rich As String = String.Join(vbLf, {
        "From: ""Carol Q"" <carol@example.org>", "To: Alice <alice@example.com>, dave@example.net", "Cc: erin@example.net", "Bcc: frank@example.net",
        "Subject: =?utf-8?q?Caf=C3=A9_report?=", "Date: Tue, 15 Dec 2026 09:30:00 +0000", "Disposition-Notification-To: carol@example.org",
        "MIME-Version: 1.0", "Content-Type: multipart/mixed; boundary=""b1""", "",
        "--b1", "Content-Type: multipart/related; boundary=""b2""", "",
        "--b2", "Content-Type: text/html; charset=utf-8", "",
        "<html><body><p>Hello <b>Alice</b></p><img src=""http://remote.example.com/x.png""><img src=""cid:logo@x""> <a href=""https://youtu.be/abcdefghijk"">video</a></body></html>",
        "--b2", "Content-Type: image/png", "Content-ID: <logo@x>", "Content-Transfer-Encoding: base64", "", Png, "--b2--",
        "--b1", "Content-Type: image/png; name=""pic.png""", "Content-Disposition: attachment; filename=""pic.png""", "Content-Transfer-Encoding: base64", "", Png,
        "--b1", "Content-Type: text/plain; name=""notes.txt""", "Content-Disposition: attachment; filename=""notes.txt""", "", "some notes", "--b1--", ""})

    ''' <summary>
    ''' Latin-1 8-bit text with a tag-like string, a bare URL and a URL in angle brackets, for the
    ''' text-to-HTML and charset tests.
    ''' </summary>
    Private Shared ReadOnly Plain As String = String.Join(vbLf, {
        "From: bob@example.org", "To: alice@example.com", "Subject: Text only", "Date: Tue, 15 Dec 2026 09:30:00 +0000",
        "Content-Type: text/plain; charset=iso-8859-1", "Content-Transfer-Encoding: 8bit", "", "Line one <tag>", "see http://example.org/a", "and <http://example.org/b>", ""})

    ' the text part in one charset, the HTML part shown in another, named as some mailers name it
    Private Shared ReadOnly Mixed As String = String.Join(vbLf, {
        "From: bob@example.org", "To: alice@example.com", "Subject: Mixed", "MIME-Version: 1.0", "Content-Type: multipart/alternative; boundary=""b""", "",
        "--b", "Content-Type: text/plain; charset=us-ascii", "", "Cafe", "--b", "Content-Type: text/html; charset=utf8", "", "<p>Café €</p>", "--b--", ""})

    Private ReadOnly Client As New Site()

    <Fact>
    Public Sub ReadShowsTheMessagesValuesAndActions()
        Dim id As String = Site.Put("Inbox", Rich)
        Dim page As String = Client.Get("Read.aspx?ID=" & id & "&Folder=/Inbox").Body
        ' The display name's quotes are gone and the angle brackets are HTML-encoded.
        Assert.Contains("Carol Q &lt;carol@example.org&gt;", page)
        ' To recipients are joined with "; ".
        Assert.Contains("Alice &lt;alice@example.com&gt;; dave@example.net", page)
        Assert.Contains(">erin@example.net<", page)
        Assert.Contains(">frank@example.net<", page)
        ' The encoded subject is expected decoded, with "é" written as &#233;.
        Assert.Contains("id=""tdPreviewSubject"">Caf&#233; report<", page)
        ' The date is expected in the test process's local time and default format, so the test
        ' assumes the site runs with the same time zone and culture.
        Assert.Contains(New DateTimeOffset(2026, 12, 15, 9, 30, 0, TimeSpan.Zero).LocalDateTime.ToString(), page)
        ' The attachment link sits inside a script string, so its quotes and ">" appear escaped in
        ' the page source.
        Assert.Contains("Attachment=pic.png\"" target=\""_blank\""\u003epic.png", page)
        Assert.Contains("Attachment=notes.txt", page)
        ' Disposition-Notification-To is handed to the page's script as ReceiptTo.
        Assert.Contains("var ReceiptTo = 'carol@example.org';", page)
        ' The charset list selects utf-8, the charset of the HTML part.
        Assert.Contains("<option selected=""selected"" value=""utf-8"">", page)
        ' Spaces and tabs before a quote are stripped so the match does not depend on the padding
        ' the page leaves before the URL's closing quote. By default images are blocked and no
        ' charset is forced. "/Inbox" appears encoded as %2fInbox in links.
        Assert.Contains("MsgBody.aspx?ID=" & id & "&Folder=%2fInbox&BlockImages=1&Charset=""", Regex.Replace(page, "[ \t]+""", """"))
        Assert.Contains("'Compose.aspx?Mode=Reply&ID=" & id & "&Folder=%2fInbox", page)
        Assert.Contains("'Compose.aspx?Mode=ReplyAll&ID=" & id, page)
        Assert.Contains("'Compose.aspx?Mode=Forward&ID=" & id, page)
        Assert.Contains("'read.aspx?Cmd=Delete&NewWindow=0&ID=" & id, page)
        Assert.Contains("'PrintPreview.aspx?ID=" & id, page)
        Assert.Contains("'Headers.aspx?CloseWindow=0&ID=" & id, page)
        Assert.Contains("'ListAttachments.aspx?Mode=Read&ID=" & id, page)
        ' the licence server refuses the spam feature
        Assert.DoesNotContain("read_spam", page)
    End Sub

    <Fact>
    Public Sub ReadPostBacksChangeCharsetAndMessage()
        Dim first As String = Site.Put("Inbox", Plain)
        Dim second As String = Site.Put("Inbox", Rich)
        ' A postback from the charset list selects windows-1252 and carries it into the body
        ' frame's URL.
        Dim page As String = Client.PostBack("Read.aspx?ID=" & first & "&Folder=/Inbox", New Dictionary(Of String, String) From {{"__EVENTTARGET", "dlCharSet"}, {"dlCharSet", "windows-1252"}}).Body
        Assert.Contains("<option selected=""selected"" value=""windows-1252"">", page)
        Assert.Contains("&Charset=windows-1252", page)
        ' the next message is shown in its own charset, not in the one the list holds for this one
        page = Client.PostBack("Read.aspx?ID=" & first & "&Folder=/Inbox", New Dictionary(Of String, String) From {{"__EVENTTARGET", "PreviewForm"}, {"hCurMsgID", second}, {"dlCharSet", "iso-8859-1"}}).Body
        Assert.Contains("id=""tdPreviewSubject"">Caf&#233; report<", page)
        Assert.DoesNotContain("&Charset=iso-8859-1", page)
        Dim mixedID As String = Site.Put("Inbox", Mixed)
        ' The MsgBody URL is taken from the page's script, unescaped, and fetched.
        Dim bodyURL As String = Regex.Unescape(Regex.Match(Client.Get("Read.aspx?ID=" & mixedID & "&Folder=/Inbox").Body, "MsgBody\.aspx\?[^""\s]*").Value)
        ' The HTML part names its charset "utf8", and "é" and "€" are expected intact, not read in
        ' the us-ascii of the text part.
        Assert.Contains("<p>Café €</p>", Client.Get(bodyURL).Body)
    End Sub

    <Fact>
    Public Sub DeleteMovesToDeletedItemsThenRemoves()
        Dim id As String = Site.Put("Inbox", Plain)
        ' Without the token the delete is refused with 403 and the file stays.
        Assert.Equal(HttpStatusCode.Forbidden, Client.Get("read.aspx?Cmd=Delete&ID=" & id & "&Folder=/Inbox").Status)
        Assert.True(File.Exists(Path.Combine(Site.Folder("Inbox"), id)))
        Client.Get("read.aspx?Cmd=Delete&ID=" & id & "&Folder=/Inbox&ME_VALIDATIONTOKEN=" & Client.Token)
        Assert.False(File.Exists(Path.Combine(Site.Folder("Inbox"), id)))
        ' With the token, deleting from another folder moves the file to Deleted Items under the
        ' same ID.
        Assert.True(File.Exists(Path.Combine(Site.Folder("Deleted Items"), id)))
        ' The folder name has a space, so it is escaped. Deleting from Deleted Items removes the
        ' file.
        Client.Get("read.aspx?Cmd=Delete&ID=" & id & "&Folder=" & Uri.EscapeDataString("/Deleted Items") & "&ME_VALIDATIONTOKEN=" & Client.Token)
        Assert.False(File.Exists(Path.Combine(Site.Folder("Deleted Items"), id)))
    End Sub

    <Fact>
    Public Sub MissingMessageIsNotFound()
        ' An ID with no file behind it gives 404 on both the frame page and the body page.
        Assert.Equal(HttpStatusCode.NotFound, Client.Get("Read.aspx?ID=NONE.MAI&Folder=/Inbox").Status)
        Assert.Equal(HttpStatusCode.NotFound, Client.Get("MsgBody.aspx?ID=NONE.MAI&Folder=/Inbox").Status)
    End Sub

    <Fact>
    Public Sub MsgBodyShowsHtmlBodyImagesAndVideos()
        Dim id As String = Site.Put("Inbox", Rich)
        Dim blocked As String = Client.Get("MsgBody.aspx?ID=" & id & "&Folder=/Inbox&BlockImages=1").Body
        ' The body page's title is the decoded subject.
        Assert.Contains("<title>Caf&#233; report</title>", blocked)
        Assert.Contains("<p>Hello <b>Alice</b></p>", blocked)
        ' The remote image is dropped while images are blocked.
        Assert.DoesNotContain("remote.example.com", blocked)
        ' The cid: image points to GetContent.aspx, with "&" written as &amp; inside the
        ' attribute.
        Assert.Contains("src=""GetContent.aspx?ID=" & id & "&amp;Folder=%2fInbox&amp;CID=logo@x""", blocked)
        Assert.Contains("<img src=""GetAttachment.aspx?MessageID=" & id & "&amp;Folder=%2fInbox&amp;Attachment=pic.png"" alt=""pic.png"" />", blocked)
        ' The image attachment is appended as an <img>, and the text attachment is not shown.
        Assert.DoesNotContain("Attachment=notes.txt", blocked)
        ' The video ID is taken from the youtu.be link and handed to the player script.
        Assert.Contains("ytplayer_setPlaylist(['abcdefghijk']);", blocked)
        ' Tells the parent frame that images were blocked.
        Assert.Contains("parent.OnMsgIFrameImageBlocking(true);", blocked)
        Dim shown As String = Client.Get("MsgBody.aspx?ID=" & id & "&Folder=/Inbox&BlockImages=0").Body
        ' With BlockImages=0 the remote image tag stays as written.
        Assert.Contains("<img src=""http://remote.example.com/x.png"">", shown)
    End Sub

    <Fact>
    Public Sub MsgBodyMakesTextBodyHtml()
        Dim id As String = Site.Put("Inbox", Plain)
        Dim page As String = Client.Get("MsgBody.aspx?ID=" & id & "&Folder=/Inbox").Body
        ' Text is HTML-escaped and each line ends in <br />.
        Assert.Contains("Line one &lt;tag&gt;<br />", page)
        Assert.Contains("<a href=""http://example.org/a"" target=""_blank"">http://example.org/a</a>", page)
        ' A URL in angle brackets is linked, and the brackets stay outside the link as escaped
        ' text.
        Assert.Contains("&lt;<a href=""http://example.org/b"" target=""_blank"">http://example.org/b</a>&gt;", page)
        ' There is no video link, so no player script.
        Assert.DoesNotContain("ytplayer_setPlaylist(", page)
    End Sub

    <Fact>
    Public Sub HeadersShowsTheStoredHeaderBlock()
        Dim id As String = Site.Put("Inbox", Rich)
        Dim page As String = Client.Get("Headers.aspx?ID=" & id & "&Folder=/Inbox").Body
        ' The header block is shown as stored: the subject still encoded, with lines ending in
        ' CRLF as Site.Put wrote them.
        Assert.Contains("Subject: =?utf-8?q?Caf=C3=A9_report?=" & vbCrLf & "Date: Tue, 15 Dec 2026 09:30:00 +0000", page)
        ' Quotes and angle brackets are HTML-escaped, and the body is left out.
        Assert.Contains("From: &quot;Carol Q&quot; &lt;carol@example.org&gt;", page)
        Assert.DoesNotContain("Hello <b>", page)
    End Sub

    <Fact>
    Public Sub PrintPreviewShowsTheMessage()
        Dim id As String = Site.Put("Inbox", Rich)
        Dim page As String = Client.Get("PrintPreview.aspx?ID=" & id & "&Folder=/Inbox&BlockImages=0").Body
        Assert.Contains("<td>Carol Q &lt;carol@example.org&gt;", page)
        ' Attachment names are listed in message order, joined with ", ".
        Assert.Contains("pic.png, notes.txt</td>", page)
        ' With BlockImages=0 the HTML body goes in as it is, remote image included.
        Assert.Contains("<div class=""ME_Message""><p>Hello <b>Alice</b></p><img src=""http://remote.example.com/x.png"">", page)
        ' The page's script returns to read.aspx with the same message, folder and image setting,
        ' and an empty Page.
        Assert.Contains("window.location = 'read.aspx?ID=" & id & "&Folder=%2fInbox&Page=&BlockImages=0", page)
        ' method=window makes the page close its window instead.
        Assert.Contains("window.close();", Client.Get("PrintPreview.aspx?ID=" & id & "&Folder=/Inbox&method=window").Body)
    End Sub

    <Fact>
    Public Sub ListAttachmentsAnswersItsOwnListRequest()
        Dim id As String = Site.Put("Inbox", Rich)
        Dim page As String = Client.Get("ListAttachments.aspx?Mode=Read&ID=" & id & "&Folder=/Inbox").Body
        ' The Read-mode page is only a frame. Its script asks ListAttachments.aspx again with
        ' O=Read for the list itself, and it offers an All=1 link for every file at once.
        Assert.Contains("strURL = 'ListAttachments.aspx?O=Read';", page)
        Assert.Contains("<iframe id=""TR_ListAttachment"" name=""TR_ListAttachment""", page)
        Assert.Contains("GetAttachment.aspx?MessageID=" & id & "&Folder=%2fInbox&All=1", page)
        Dim list As String = Regex.Unescape(Client.Get("ListAttachments.aspx?O=Read&Folder=%2fInbox&Message=" & id).Body)
        ' Each row holds a download link, the content type and a size. The small image is listed
        ' as 1 KB.
        Assert.Contains("<a href=""GetAttachment.aspx?MessageID=" & id & "&amp;Folder=%2fInbox&amp;Attachment=pic.png"" target=""_blank"">pic.png</a></div><div class=""type"">image/png</div><div class=""size"">1 KB</div>", list)
        Assert.Contains(">notes.txt</a></div><div class=""type"">text/plain</div>", list)
        ' There are no remove buttons when reading.
        Assert.DoesNotContain("ServerRemoveAttachment", list)
    End Sub

    <Fact>
    Public Sub GetAttachmentSendsOneFileAllZippedOrNotFound()
        Dim id As String = Site.Put("Inbox", Rich)
        ' The attachment is sent decoded, byte for byte.
        Assert.Equal(Convert.FromBase64String(Png), Client.Get("GetAttachment.aspx?MessageID=" & id & "&Folder=/Inbox&Attachment=pic.png").Bytes)
        Using zip As New Compression.ZipArchive(New MemoryStream(Client.Get("GetAttachment.aspx?MessageID=" & id & "&Folder=/Inbox&All=1").Bytes))
            ' All=1 gives a zip of the attachments in message order. The inline logo is not among
            ' them.
            Assert.Equal({"pic.png", "notes.txt"}, zip.Entries.Select(Function(e) e.FullName).ToArray())
            Assert.Equal("some notes", New StreamReader(zip.GetEntry("notes.txt").Open()).ReadToEnd().Trim())
        End Using
        ' An unknown name gives 404.
        Assert.Equal(HttpStatusCode.NotFound, Client.Get("GetAttachment.aspx?MessageID=" & id & "&Folder=/Inbox&Attachment=none.txt").Status)
        ' a file sent without a name is listed and sent as "attachment"
        Dim nameless As String = Site.Put("Inbox", Rich.Replace("Content-Disposition: attachment; filename=""notes.txt""", "Content-Disposition: attachment").Replace("; name=""notes.txt""", ""))
        ' The part with no file name is listed, and fetched, under the name "attachment".
        Assert.Contains("&amp;Attachment=attachment"" target=""_blank"">attachment</a>", Regex.Unescape(Client.Get("ListAttachments.aspx?O=Read&Folder=%2fInbox&Message=" & nameless).Body))
        Assert.Equal("some notes", Client.Get("GetAttachment.aspx?MessageID=" & nameless & "&Folder=/Inbox&Attachment=attachment").Body.Trim())
        ' an attached message is a file too, named after its subject
        Dim forwarded As String = Site.Put("Inbox", Rich.Replace("Content-Type: text/plain; name=""notes.txt""" & vbLf & "Content-Disposition: attachment; filename=""notes.txt""" & vbLf & vbLf & "some notes",
            "Content-Type: message/rfc822" & vbLf & "Content-Disposition: attachment" & vbLf & vbLf & "From: dan@example.org" & vbLf & "Subject: Minutes" & vbLf & vbLf & "The minutes."))
        ' The attached message is named after its subject plus ".eml", with type message/rfc822.
        Assert.Contains(">Minutes.eml</a></div><div class=""type"">message/rfc822</div>", Regex.Unescape(Client.Get("ListAttachments.aspx?O=Read&Folder=%2fInbox&Message=" & forwarded).Body))
        Assert.EndsWith("The minutes.", Client.Get("GetAttachment.aspx?MessageID=" & forwarded & "&Folder=/Inbox&Attachment=Minutes.eml").Body.Trim())
    End Sub

    <Fact>
    Public Sub GetContentSendsInlinePartOrSource()
        Dim id As String = Site.Put("Inbox", Rich)
        ' With a CID, the inline part is sent decoded.
        Assert.Equal(Convert.FromBase64String(Png), Client.Get("GetContent.aspx?ID=" & id & "&Folder=/Inbox&CID=logo@x").Bytes)
        ' Without a CID, the whole stored file is sent (CRLF endings as stored), compared as text.
        Assert.Equal(File.ReadAllText(Path.Combine(Site.Folder("Inbox"), id)), Client.Get("GetContent.aspx?ID=" & id & "&Folder=/Inbox").Body)
    End Sub
End Class
