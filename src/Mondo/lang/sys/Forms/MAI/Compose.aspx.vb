
Namespace CylaTia.Clients.WebMail.Mondo
    ''' <summary>Writes a message: new, reply, reply all, forward or a reopened draft; FormAction=Send sends it,
    ''' FormAction=Save keeps it in Drafts. Its files are kept in the draft (Uploader adds them).</summary>
    Public Class Compose
        Inherits BasePage

        Protected WithEvents uscToken As uscLanguageToken
        Protected WithEvents litWindowTitle As Literal
        Protected WithEvents UscStyleHeader1 As uscStyleHeader
        Protected WithEvents ScriptsInclude As CylaTia.Clients.WebMail.ScriptsInclude
        Protected WithEvents ddlPriority As DropDownList
        Protected WithEvents ddlMsgFrom As DropDownList
        Protected WithEvents txtMsgTo As TextBox
        Protected WithEvents txtMsgCc As TextBox
        Protected WithEvents txtMsgBcc As TextBox
        Protected WithEvents txtMsgSubject As TextBox
        Protected WithEvents ddlAttachments As DropDownList
        Protected WithEvents rapidSpellWebLauncher As Keyoti.RapidSpell.RapidSpellWebLauncher
        Protected WithEvents txtMsgBody As TextBox
        Protected WithEvents LinkBtn1 As LinkButton
        Protected WithEvents addrResHeader As uscPageBorderStart
        Protected WithEvents addrResFooter As uscPageBorderEnd
        Protected WithEvents FrmCompose As HtmlForm

        ''' <summary>
        ''' This is the ID the draft is saved under in Drafts, and the ID its files are read from.
        ''' Save, Send and the attachment list all go through it.
        ''' </summary>
        Protected MessageID As String = ""
        ''' <summary>
        ''' Send sets this to "Sent" once the message has gone out and no redirect is needed.
        ''' </summary>
        Protected gPageMode As String = "Compose"
        ''' <summary>
        ''' The value is JavaScript-escaped, so the page can place it inside a script string.
        ''' </summary>
        Protected WindowContext As String = ""
        Protected FrmMsgTo As String = ""

        Protected ReadOnly Property SelectedEditor() As CylaTia.WebMail.Configuration.EditorSelection
            Get
                ' Enum.Parse needs the Editor setting to match an enum member name exactly.
                ' Without the setting, TextArea is used.
                Return CType([Enum].Parse(GetType(CylaTia.WebMail.Configuration.EditorSelection), AppSetting("Editor", "TextArea")), CylaTia.WebMail.Configuration.EditorSelection)
            End Get
        End Property

        Protected ReadOnly Property MsgFormat() As String
            Get
                Return If(CylaTia.WebMail.Configuration.EditorIsHTMLCapable(SelectedEditor), "HTML", "Text")
            End Get
        End Property

        Protected ReadOnly Property gAutoSaveEnabled() As Boolean
            Get
                Return CBool(AppSetting("AutoSaveEnabled", "False"))
            End Get
        End Property

        Protected ReadOnly Property gAutoSaveFrequency() As Integer
            Get
                Return CInt(AppSetting("AutoSaveFrequency", "300000"))
            End Get
        End Property

        Protected ReadOnly Property gDoSig() As Boolean
            Get
                Return CBool(AppSetting("AutoSignature", "False"))
            End Get
        End Property

        Protected ReadOnly Property bIdentitiesEnabled() As Boolean
            Get
                Return CBool(AppSetting("IdentitiesEnabled", "False"))
            End Get
        End Property

        Protected ReadOnly Property sTimeOutPagePath() As String
            Get
                ' The lookup falls back from TimeOutPage to SignInPage, then to ~/Login.aspx. The
                ' result is resolved against the application and escaped for use in script.
                Return EscapeJS(ResolveUrl(AppSetting("TimeOutPage", AppSetting("SignInPage", "~/Login.aspx"))))
            End Get
        End Property

        Protected ReadOnly Property sReconnectPage() As String
            Get
                Return EscapeJS(ResolveUrl(AppSetting("ReconnectPage", AppSetting("SignInPage", "~/Login.aspx"))))
            End Get
        End Property

        Protected ReadOnly Property sSkinPath() As String
            Get
                ' The path is built from the skin name stored in the session.
                Return EscapeJS(GetVirtualApplicationPath() & "Mondo/skins/" & CStr(Session("skin")) & "/")
            End Get
        End Property

        Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            ' Mode is parsed with the State shape, so any value that is not alphanumeric becomes
            ' "". The page is then treated as a new message.
            Dim mode As String = ParseRequestArgument("Mode", ArgumentShape.State, "")
            Dim id As String = ParseRequestArgument("ID", ArgumentShape.Any, "")
            Dim folder As String = ParseRequestArgument("Folder", ArgumentShape.Any, "/Inbox")
            WindowContext = EscapeJS(ParseRequestArgument("WindowContext", ArgumentShape.None, ""))
            Dim replying As Boolean = mode = "Reply" OrElse mode = "ReplyAll" OrElse mode = "Forward"
            ' Reply, reply all and forward always get a fresh ID, so their draft never takes the
            ' original's name. A reopened draft keeps its own ID, so Save overwrites it in place.
            MessageID = If(id = "" OrElse replying, NewMessageID(), id)
            ddlMsgFrom.Items.Clear()
            ddlMsgFrom.Items.Add(MailboxEmail())
            ' The priorities are added only when the list is empty, so a list restored on postback
            ' is not filled twice.
            If ddlPriority.Items.Count = 0 Then
                ddlPriority.Items.Add(New ListItem("Low", "Low"))
                ddlPriority.Items.Add(New ListItem("Normal", "Normal") With {.Selected = True})
                ddlPriority.Items.Add(New ListItem("High", "High"))
            End If
            ' BasePage.OnPreInit has already answered 403 to any FormAction request that lacks the
            ' session's validation token. A value that is not alphanumeric falls back to "" and is
            ' treated as a plain load.
            Dim action As String = ParseRequestArgument("FormAction", ArgumentShape.State, "")
            If action <> "" Then
                ' The fields are read straight from the request, so the posted values win over
                ' whatever state the controls were restored with.
                txtMsgTo.Text = GetRequestItem("txtMsgTo")
                txtMsgCc.Text = GetRequestItem("txtMsgCc")
                txtMsgBcc.Text = GetRequestItem("txtMsgBcc")
                txtMsgSubject.Text = GetRequestItem("txtMsgSubject")
                txtMsgBody.Text = GetRequestItem("txtMsgBody")
                If GetRequestItem("ddlPriority") <> "" Then ddlPriority.SelectedValue = GetRequestItem("ddlPriority")
                If action = "Send" Then
                    Send()
                ElseIf action = "Save" Then
                    ' Save writes the form's message over the draft under MessageID.
                    ' MessageFromForm reloads the draft's files first, so its attachments survive
                    ' the save.
                    SaveMessage(MessageFromForm(), DraftsFolder, MessageID)
                End If
            ElseIf replying Then
                ' LoadMessage ends the request with 404 when the ID is empty or the file is
                ' missing.
                FillFromOriginal(mode, LoadMessage(id, folder))
            ElseIf id <> "" AndAlso String.Equals(folder, DraftsFolder, StringComparison.OrdinalIgnoreCase) Then
                Dim draft As MimeMessage = LoadMessage(id, DraftsFolder)
                txtMsgTo.Text = draft.To.ToString()
                txtMsgCc.Text = draft.Cc.ToString()
                txtMsgBcc.Text = draft.Bcc.ToString()
                txtMsgSubject.Text = If(draft.Subject, "")
                ' The plain text body is preferred. A draft with only an HTML body shows its HTML
                ' source in the text box.
                txtMsgBody.Text = If(draft.TextBody, If(draft.HtmlBody, ""))
                ' This is the reverse of the mapping in MessageFromForm: Urgent maps to High,
                ' NonUrgent to Low, and anything else to Normal.
                ddlPriority.SelectedValue = If(draft.Priority = MessagePriority.Urgent, "High", If(draft.Priority = MessagePriority.NonUrgent, "Low", "Normal"))
            End If
            ' AddressTo prefills To only on a first load without FormAction. It replaces any
            ' recipients a reply or a draft has just filled in.
            If action = "" AndAlso Not IsPostBack Then
                Dim addressTo As String = ParseRequestArgument("AddressTo", ArgumentShape.None, "")
                If addressTo <> "" Then txtMsgTo.Text = addressTo
            End If
            FrmMsgTo = txtMsgTo.Text
            ' When the subject is empty, the title falls back to the compose-new token text. It is
            ' encoded here rather than through WindowTitle.
            litWindowTitle.Text = Server.HtmlEncode(If(txtMsgSubject.Text = "", uscToken.GetText("[ME_TXT-ComposeNewMsg]", False), txtMsgSubject.Text))
            ddlAttachments.Items.Clear()
            ' The list is rebuilt from the draft on every load, so files added by Uploader or
            ' copied by a forward appear here. After a Send the draft is gone, and the list comes
            ' out empty.
            For Each part As MimePart In AttachmentsOf(LoadDraft(MessageID))
                ddlAttachments.Items.Add(part.FileName)
            Next
        End Sub

        ''' <summary>Recipients, subject, quoted text and (forwarding) the files of the message answered.</summary>
        Private Sub FillFromOriginal(ByVal mode As String, ByVal original As MimeMessage)
            Dim prefix As String = If(mode = "Forward", "FW: ", "RE: ")
            Dim subject As String = If(original.Subject, "")
            ' The prefix is not doubled. With "RE: " and subject "re: Hi", the trimmed "RE:"
            ' matches case-insensitively, so "re: Hi" is kept as it is. A forwarded "RE: Hi" still
            ' becomes "FW: RE: Hi".
            txtMsgSubject.Text = If(subject.StartsWith(prefix.Trim(), StringComparison.OrdinalIgnoreCase), subject, prefix & subject)
            If mode <> "Forward" Then
                Dim ownAddress As String = MailboxEmail()
                ' Reply-To takes precedence over From whenever it holds any address.
                Dim toList As New InternetAddressList(If(original.ReplyTo.Count > 0, original.ReplyTo, original.From))
                ' Reply all adds the original's To mailboxes but leaves out the signed-in address,
                ' compared case-insensitively. The Cc line below filters the same way.
                If mode = "ReplyAll" Then toList.AddRange(original.To.Mailboxes.Where(Function(m) Not String.Equals(m.Address, ownAddress, StringComparison.OrdinalIgnoreCase)))
                txtMsgTo.Text = toList.ToString()
                If mode = "ReplyAll" Then txtMsgCc.Text = New InternetAddressList(original.Cc.Mailboxes.Where(Function(m) Not String.Equals(m.Address, ownAddress, StringComparison.OrdinalIgnoreCase))).ToString()
            End If
            ' A plain text body is used as it is. An HTML body has its head, style and script
            ' blocks removed along with their content. Br, closing p and closing div tags become
            ' line feeds, other tags are dropped, and entities are then decoded. For example,
            ' "<p>Hi<br>there</p>" gives "Hi" LF "there" LF.
            Dim text As String = If(original.TextBody, HttpUtility.HtmlDecode(Regex.Replace(If(original.HtmlBody, ""), "<(head|style|script)\b[^>]*>.*?</\1\s*>|<(br|/p|/div)\b[^>]*>|<[^>]*>", Function(m) If(m.Groups(2).Success, vbLf, ""), RegexOptions.IgnoreCase Or RegexOptions.Singleline)))
            ' Every line of the original is quoted with "> " under a header block. Line ends are
            ' normalised first, so "a" CRLF "b" becomes "> a" CRLF "> b".
            txtMsgBody.Text = vbCrLf & vbCrLf & "-----Original Message-----" & vbCrLf &
                "From: " & original.From.ToString() & vbCrLf & "Sent: " & original.Date.LocalDateTime.ToString() & vbCrLf &
                "To: " & original.To.ToString() & vbCrLf & If(original.Cc.Count > 0, "Cc: " & original.Cc.ToString() & vbCrLf, "") &
                "Subject: " & subject & vbCrLf & vbCrLf &
                String.Join(vbCrLf, text.Replace(vbCrLf, vbLf).Split(ChrW(10)).Select(Function(line) "> " & line))
            Dim forwarded As List(Of MimePart) = If(mode = "Forward", AttachmentsOf(original), New List(Of MimePart))
            ' Only a forward copies files. They are appended to whatever the new draft already
            ' holds and saved at once as a plain text draft. That way they appear in the list
            ' below and are attached by MessageFromForm when the message is sent.
            If forwarded.Count > 0 Then
                Dim draft As MimeMessage = LoadDraft(MessageID)
                SetBody(draft, txtMsgBody.Text, False, AttachmentsOf(draft).Concat(forwarded))
                SaveMessage(draft, DraftsFolder, MessageID)
            End If
        End Sub

        ''' <summary>The message the form holds, with the draft's files.</summary>
        Private Function MessageFromForm() As MimeMessage
            Dim message As New MimeMessage()
            ' The From list only ever holds the single address added in Page_Load.
            message.From.Add(MailboxAddress.Parse(If(ddlMsgFrom.SelectedValue, MailboxEmail())))
            For Each field As KeyValuePair(Of TextBox, InternetAddressList) In {New KeyValuePair(Of TextBox, InternetAddressList)(txtMsgTo, message.To), New KeyValuePair(Of TextBox, InternetAddressList)(txtMsgCc, message.Cc), New KeyValuePair(Of TextBox, InternetAddressList)(txtMsgBcc, message.Bcc)}
                Dim list As InternetAddressList = Nothing
                ' Semicolons become commas, so "a@x; b@y" parses as two addresses. Entries without
                ' "@" are dropped. If a field fails to parse as a whole, it adds nothing.
                If InternetAddressList.TryParse(field.Key.Text.Replace(";"c, ","c), list) Then field.Value.AddRange(list.Mailboxes.Where(Function(m) m.Address.Contains("@")))
            Next
            message.Subject = txtMsgSubject.Text
            message.Priority = If(ddlPriority.SelectedValue = "High", MessagePriority.Urgent, If(ddlPriority.SelectedValue = "Low", MessagePriority.NonUrgent, MessagePriority.Normal))
            ' The body is HTML when the editor is HTML-capable. The files always come from the
            ' draft saved under MessageID.
            SetBody(message, txtMsgBody.Text, CylaTia.WebMail.Configuration.EditorIsHTMLCapable(SelectedEditor), AttachmentsOf(LoadDraft(MessageID)))
            Return message
        End Function

        ''' <summary>Hands the message to the mail server's pickup folder, keeps a copy in Sent Items and drops the
        ''' draft; without a valid recipient nothing is sent and the form comes back.</summary>
        Private Sub Send()
            Dim message As MimeMessage = MessageFromForm()
            ' This counts every mailbox in To, Cc and Bcc.
            Dim recipients As List(Of MailboxAddress) = message.GetRecipients().ToList()
            ' With no valid recipient, the method returns without a word. The page then renders
            ' again with the posted values in the fields.
            If recipients.Count = 0 Then Return
            message.Date = DateTimeOffset.Now
            ' Parts are re-encoded so that the written file uses only 7-bit transfer encodings.
            message.Prepare(EncodingConstraint.SevenBit)
            Directory.CreateDirectory(AppSetting("PickupFolder", ""))
            message.WriteTo(MessageFormat, Path.Combine(AppSetting("PickupFolder", ""), NewMessageID()))
            ' The Sent Items copy is saved under a new ID of its own, not under MessageID.
            Dim sentID As String = SaveMessage(message, SentFolder)
            If File.Exists(MessagePath(MessageID, DraftsFolder)) Then File.Delete(MessagePath(MessageID, DraftsFolder))
            gPageMode = "Sent"
            ' HasContact looks for the lower-cased address plus ".VCF" in Contacts. If any
            ' recipient has no such file, the page redirects to AddRecipients with the Sent copy,
            ' and Redirect with True ends the response.
            If recipients.Any(Function(m) Not HasContact(m.Address)) Then
                Response.Redirect("AddRecipients.aspx?ID=" & Server.UrlEncode(sentID) & "&Folder=" & Server.UrlEncode(SentFolder), True)
            End If
        End Sub

        Protected Function GetMessageID() As String
            Return EscapeJS(MessageID)
        End Function

        ''' <summary>The JS variables the editor needs, declared when bDeclare is True.</summary>
        Protected Function Editor_PageVariableInitialisation(ByVal bDeclare As Boolean) As String
            ' With bDeclare True and an HTML editor, this gives "var gEditorFieldID =
            ' 'txtMsgBody'; var gEditorIsHTML = true;".
            Return If(bDeclare, "var ", "") & "gEditorFieldID = 'txtMsgBody'; " & If(bDeclare, "var ", "") & "gEditorIsHTML = " & CylaTia.WebMail.Configuration.EditorIsHTMLCapable(SelectedEditor).ToString().ToLowerInvariant() & ";"
        End Function

        Protected Function GetPageFocusTargetID() As String
            ' Focus goes to To while it is empty, and otherwise to the body.
            Return If(txtMsgTo.Text = "", "txtMsgTo", "txtMsgBody")
        End Function

        Protected Function AdvertiseSpellButton() As Boolean
            ' The spell button is offered only when the dictionary file exists on disk.
            Return File.Exists(Keyoti.RapidSpell.RapidSpellWeb.DictionaryPath)
        End Function

        Protected Function SpellCheck_GetJSObjectName() As String
            Return rapidSpellWebLauncher.JSObjectName
        End Function
    End Class
End Namespace
