Namespace CylaTia.Clients.WebMail.Mondo
    ''' <summary>The files of a message (Mode=Read) or of the draft being composed. The page fills its list from
    ''' its own O= request; a REMOVE-ATTACHMENT command removes a file from the draft.</summary>
    Partial Public Class ListAttachments
        Inherits BasePage

        ''' <summary>
        ''' Only ever "Read" or "Compose".
        ''' </summary>
        Protected gPageMode As String = ""
        Protected gSource As String = ""
        Protected gMessageID As String = ""
        Protected gRelativeFolderPath As String = ""

        Protected ReadOnly Property gAllowNewWindows() As Boolean
            Get
                Return bAllowNewWindows
            End Get
        End Property

        Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            ' Any Mode other than exactly "Read", including none, gives "Compose".
            gPageMode = If(ParseRequestArgument("Mode", ArgumentShape.State, "") = "Read", "Read", "Compose")
            gSource = ParseRequestArgument("Source", ArgumentShape.Any, "")
            ' Message and MessageID are consulted only as fallbacks when ID gives nothing.
            gMessageID = ParseRequestArgument("ID", ArgumentShape.Any, ParseRequestArgument("Message", ArgumentShape.Any, ParseRequestArgument("MessageID", ArgumentShape.Any, "")))
            ' The default folder depends on the mode, so gPageMode must be set first.
            gRelativeFolderPath = ParseRequestArgument("Folder", ArgumentShape.Any, If(gPageMode = "Read", "/Inbox", DraftsFolder))
            Dim command As String = ParseRequestArgument("Command", ArgumentShape.Any, "")
            If command = "REMOVE-ATTACHMENT" Then
                Dim draft As MimeMessage = LoadDraft(gMessageID)
                Dim name As String = ParseRequestArgument("Filename", ArgumentShape.Any, "")
                ' Every attachment with that file name is dropped, so duplicates all go; an
                ' unknown name leaves the list unchanged, but the draft is still saved.
                SaveDraftFiles(gMessageID, draft, AttachmentsOf(draft).Where(Function(p) p.FileName <> name))
                ' Answers a JSON array of the form [command, name, "OK", ""]; AnswerAndEnd ends
                ' the response, so nothing below runs.
                AnswerAndEnd("application/json", "[""" & EscapeJS(command) & """,""" & EscapeJS(name) & """,""OK"",""""]")
            End If
            ' A non-empty O= value means the caller wants the script page that fills the list;
            ' "Read" loads the stored message, any other value loads the draft.
            Dim listMode As String = ParseRequestArgument("O", ArgumentShape.State, "")
            If listMode <> "" Then AnswerAndEnd("text/html", ListPage(listMode))
            ' Reached only on a plain load of the page, after both early answers have been ruled
            ' out.
            If gPageMode <> "Read" Then lblMaxSize.Text = GetMaximumUploadSize() & " KB"
        End Sub

        ''' <summary>
        ''' Response.End stops the page, so callers can rely on no markup following the text.
        ''' </summary>
        Private Sub AnswerAndEnd(ByVal contentType As String, ByVal text As String)
            Response.Clear()
            Response.ContentType = contentType
            Response.Write(text)
            Response.End()
        End Sub

        ''' <summary>The answer to the O= request: a page that fills the parent's list with the files.</summary>
        Private Function ListPage(ByVal mode As String) As String
            Dim message As MimeMessage = If(mode = "Read", LoadMessage(gMessageID, gRelativeFolderPath), LoadDraft(gMessageID))
            ' Each row holds the link, the type and the size. In compose mode the file name in
            ' onclick is first JS-escaped for the quoted argument and then HTML-encoded for the
            ' attribute.
            Dim rows As String = String.Concat(AttachmentsOf(message).Select(Function(p) "<div class=""row""><div class=""name""><a href=""" & Server.HtmlEncode(AttachmentURL(gMessageID, gRelativeFolderPath, p)) & """ target=""_blank"">" & Server.HtmlEncode(p.FileName) & "</a></div><div class=""type"">" & Server.HtmlEncode(p.ContentType.MimeType) & "</div><div class=""size"">" & FileSize(p) & "</div>" &
                If(mode = "Read", "", "<div class=""remove""><a href=""javascript:void(0)"" onclick=""ServerRemoveAttachment('" & Server.HtmlEncode(EscapeJS(p.FileName)) & "')"">" & Server.HtmlEncode(GetToken("[ME_TXT-Remove]")) & "</a></div>") & "</div>"))
            ' Runs inside a frame and writes into parent.document. It uses the read-mode list if
            ' present, else the compose-mode one, else creates the compose list just before
            ' lblMaxSize. The rows are JS-escaped to fit the single-quoted string.
            Return "<html><body><script type=""text/javascript"">" & vbCrLf &
                "function UpdateAttachmentList() { window.location.reload(); }" & vbCrLf &
                "var d = parent.document, list = d.getElementById('Tr_Attachments_ReadMode') || d.getElementById('Tr_Attachments_ComposeMode');" & vbCrLf &
                "if (!list) { list = d.createElement('div'); list.id = 'Tr_Attachments_ComposeMode'; list.className = 'column content'; var l = d.getElementById('lblMaxSize'); l.parentNode.insertBefore(list, l); }" & vbCrLf &
                "list.innerHTML = '" & EscapeJS(rows) & "';" & vbCrLf &
                "if (parent.SetWait) parent.SetWait(false);" & vbCrLf &
                "</script></body></html>"
        End Function

        Private Shared Function FileSize(ByVal part As MimePart) As String
            Using counter As New MemoryStream()
                part.Content.DecodeTo(counter)
                ' Decodes the whole part into memory, then rounds up to whole KB with a floor of
                ' 1: 1500 bytes gives 2 KB, and 0 bytes gives 1 KB.
                Return Math.Max(1, CInt(Math.Ceiling(counter.Length / 1024))) & " KB"
            End Using
        End Function

        Private Function GetToken(ByVal token As String) As String
            Return uscToken.GetText(token, False)
        End Function

        Protected Function GetJSReturnToMessageURL() As String
            ' The ID and folder are URL-encoded inside the query, and then the whole URL is
            ' JS-escaped for a script string.
            Return EscapeJS("read.aspx?ID=" & Server.UrlEncode(gMessageID) & "&Folder=" & Server.UrlEncode(gRelativeFolderPath))
        End Function

        Protected Function GetJSListAttachmentsURLParams() As String
            Return EscapeJS(gPageMode)
        End Function
    End Class
End Namespace
