Namespace CylaTia.Clients.WebMail.Mondo
    ''' <summary>The page every message form inherits: request arguments, the validation token, settings
    ''' and the mail store (one folder per mailbox, one RFC 822 file per message).</summary>
    Public Class BasePage
        Inherits System.Web.UI.Page

        Public Const DraftsFolder As String = "/Drafts"
        Public Const SentFolder As String = "/Sent Items"
        Public Const DeletedFolder As String = "/Deleted Items"
        Public Const ContactsFolder As String = "/Contacts"

        ''' <summary>Messages are written with RFC 822 line ends (CRLF) on every platform.</summary>
        Protected Shared ReadOnly MessageFormat As New FormatOptions() With {.NewLineFormat = NewLineFormat.Dos}

        Private mWriter As HtmlTextWriter
        Private mWindowTitle As String = ""

        Protected ReadOnly Property ApplicationInstance() As HttpApplication
            Get
                Return Context.ApplicationInstance
            End Get
        End Property

        Public Shared Function AppSetting(ByVal name As String, ByVal defaultValue As String) As String
            Dim value As String = System.Configuration.ConfigurationManager.AppSettings(name)
            Return If(String.IsNullOrEmpty(value), defaultValue, value)
        End Function

        Public ReadOnly Property bAllowNewWindows() As Boolean
            Get
                Return CBool(AppSetting("AllowNewWindows", "False"))
            End Get
        End Property

        Protected ReadOnly Property gDownloadAllEnabled() As Boolean
            Get
                Return CBool(AppSetting("DownloadAllEnabled", "True"))
            End Get
        End Property

        Protected ReadOnly Property gFileStoreEnabled() As Boolean
            Get
                Return CBool(AppSetting("FileStoreEnabled", "False"))
            End Get
        End Property

        Protected Function GetMaximumUploadSize() As Integer
            Return CInt(AppSetting("MaxUploadSizeKB", "10240"))
        End Function

        Public ReadOnly Property sCharset() As String
            Get
                Return "utf-8"
            End Get
        End Property

        ''' <summary>The message's subject, HTML-encoded.</summary>
        Public Property WindowTitle() As String
            Get
                Return mWindowTitle
            End Get
            Set(ByVal value As String)
                mWindowTitle = Server.HtmlEncode(value)
            End Set
        End Property

        Protected Overrides Sub OnPreInit(ByVal e As EventArgs)
            If (Request.HttpMethod = "POST" OrElse GetRequestItem("Cmd") <> "" OrElse GetRequestItem("FormAction") <> "") AndAlso (Session("ME_VALIDATIONTOKEN") Is Nothing OrElse GetRequestItem("ME_VALIDATIONTOKEN") <> CStr(Session("ME_VALIDATIONTOKEN"))) Then
                Response.StatusCode = 403
                Response.End()
            End If
            MyBase.OnPreInit(e)
        End Sub

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            mWriter = writer
            MyBase.Render(writer)
        End Sub

        ''' <summary>The query or form value; the default when it is missing or not of the shape.</summary>
        Public Function ParseRequestArgument(ByVal name As String, ByVal shape As ArgumentShape, ByVal defaultValue As String) As String
            Dim value As String = If(Request.QueryString(name), Request.Form(name))
            If value Is Nothing OrElse (shape = ArgumentShape.State AndAlso Not Regex.IsMatch(value, "^[A-Za-z0-9]*$")) Then
                Return defaultValue
            End If
            Return value
        End Function

        Public Function GetRequestItem(ByVal name As String) As String
            Return If(If(Request.QueryString(name), Request.Form(name)), "")
        End Function

        Public Function EscapeJS(ByVal value As String) As String
            Return HttpUtility.JavaScriptStringEncode(value)
        End Function

        ''' <summary>Writes the hidden validation token field at this point of the output.</summary>
        Public Sub WriteFormValidationField()
            mWriter.Write("<input type=""hidden"" name=""ME_VALIDATIONTOKEN"" value=""" & Server.HtmlEncode(CStr(Session("ME_VALIDATIONTOKEN"))) & """ />")
        End Sub

        Public Function GetSessionKey() As String
            Return CStr(Session("ME_SID"))
        End Function

        Public Function GetSessionTimeOut() As Integer
            Return Session.Timeout
        End Function

        Public Function IsTouchClient() As Boolean
            Return Regex.IsMatch(If(Request.UserAgent, ""), "iPhone|iPad|Android")
        End Function

        Public Function GetVirtualApplicationPath() As String
            Return Request.ApplicationPath.TrimEnd("/"c) & "/"
        End Function

        ''' <summary>BlockImages=1/0, else the BlockImages setting.</summary>
        Protected Function BlockImagesArgument() As Boolean
            Return ParseRequestArgument("BlockImages", ArgumentShape.State, If(CBool(AppSetting("BlockImages", "True")), "1", "0")) = "1"
        End Function

        ''' <summary>"URI=<uri>&" when the URI argument is given, else "".</summary>
        Protected Function URIArgument() As String
            Dim uri As String = ParseRequestArgument("URI", ArgumentShape.None, "")
            Return If(uri = "", "", "URI=" & Server.UrlEncode(uri) & "&")
        End Function

        ' ---- the mail store ----

        ''' <summary>The session's mailbox folder; a request without a signed-in session goes to sign-in.</summary>
        Protected Function MailboxPath() As String
            If String.IsNullOrEmpty(CStr(Session("AUTH_USERNAME"))) Then uscAccess.SendToSignIn(Context)
            Return Path.Combine(AppSetting("MailRoot", ""), CStr(Session("POSTOFFICE")), CStr(Session("AUTH_USERNAME")))
        End Function

        Protected Function MailboxEmail() As String
            Return CStr(Session("AUTH_USERNAME")) & "@" & CStr(Session("POSTOFFICE"))
        End Function

        Protected Function FolderPath(ByVal folder As String) As String
            Return Path.Combine(MailboxPath(), String.Join(Path.DirectorySeparatorChar, folder.Split("/"c, "\"c).Where(Function(s) s <> "" AndAlso s <> "." AndAlso s <> "..")))
        End Function

        Protected Function MessagePath(ByVal id As String, ByVal folder As String) As String
            Return Path.Combine(FolderPath(folder), Path.GetFileName(id))
        End Function

        ''' <summary>The message; ends the request with 404 when there is none. Header text without a
        ''' declared charset is read in the given one.</summary>
        Protected Function LoadMessage(ByVal id As String, ByVal folder As String, Optional ByVal charset As String = "") As MimeMessage
            Dim file As String = MessagePath(id, folder)
            If id = "" OrElse Not System.IO.File.Exists(file) Then
                Response.StatusCode = 404
                Response.End()
            End If
            Dim options As New ParserOptions()
            If charset <> "" Then options.CharsetEncoding = System.Text.Encoding.GetEncoding(charset)
            Return MimeMessage.Load(options, file)
        End Function

        Public Shared Function NewMessageID() As String
            Return Guid.NewGuid().ToString("N").ToUpperInvariant() & ".MAI"
        End Function

        ''' <summary>Saves the message into the folder under the ID (a new one when empty); returns the ID.</summary>
        Protected Function SaveMessage(ByVal message As MimeMessage, ByVal folder As String, Optional ByVal id As String = "") As String
            If id = "" Then id = NewMessageID()
            Directory.CreateDirectory(FolderPath(folder))
            message.WriteTo(MessageFormat, MessagePath(id, folder))
            Return id
        End Function

        ''' <summary>Moves the message to Deleted Items, or removes it when it is there already.</summary>
        Protected Sub DeleteMessage(ByVal id As String, ByVal folder As String)
            If String.Equals(folder, DeletedFolder, StringComparison.OrdinalIgnoreCase) Then
                File.Delete(MessagePath(id, folder))
            Else
                Directory.CreateDirectory(FolderPath(DeletedFolder))
                File.Delete(MessagePath(id, DeletedFolder))
                File.Move(MessagePath(id, folder), MessagePath(id, DeletedFolder))
            End If
        End Sub

        ''' <summary>The draft with this ID, or a new message when it has not been saved yet.</summary>
        Protected Function LoadDraft(ByVal id As String) As MimeMessage
            If File.Exists(MessagePath(id, DraftsFolder)) Then Return LoadMessage(id, DraftsFolder)
            Return New MimeMessage()
        End Function

        ''' <summary>Makes the message's body of a text (HTML or plain) and its files.</summary>
        Protected Shared Sub SetBody(ByVal message As MimeMessage, ByVal text As String, ByVal isHtml As Boolean, ByVal files As IEnumerable(Of MimePart))
            Dim builder As New BodyBuilder()
            If isHtml Then builder.HtmlBody = text Else builder.TextBody = text
            For Each file As MimePart In files
                builder.Attachments.Add(file)
            Next
            message.Body = builder.ToMessageBody()
        End Sub

        ''' <summary>Keeps the draft's text with these files and saves it under its ID.</summary>
        Protected Sub SaveDraftFiles(ByVal id As String, ByVal draft As MimeMessage, ByVal files As IEnumerable(Of MimePart))
            SetBody(draft, If(draft.HtmlBody, If(draft.TextBody, "")), draft.HtmlBody IsNot Nothing, files)
            SaveMessage(draft, DraftsFolder, id)
        End Sub

        Protected Function HasContact(ByVal email As String) As Boolean
            Return File.Exists(MessagePath(email.ToLowerInvariant() & ".VCF", ContactsFolder))
        End Function

        ' ---- what several pages show of a message ----

        ''' <summary>Name and address of each one, HTML-encoded, separated by the separator.</summary>
        Protected Function FormatAddresses(ByVal list As InternetAddressList, Optional ByVal separator As String = "; ") As String
            Return String.Join(separator, list.Select(Function(a) Server.HtmlEncode(If(TypeOf a Is MailboxAddress AndAlso Not String.IsNullOrEmpty(a.Name), a.Name & " <" & CType(a, MailboxAddress).Address & ">", a.ToString()))))
        End Function

        ''' <summary>The message's files, each with a name ("attachment" when it was sent without one); an attached
        ''' message is one file (message/rfc822, named after its subject when it has no name).</summary>
        Protected Shared Function AttachmentsOf(ByVal message As MimeMessage) As List(Of MimePart)
            Return message.Attachments.Select(Function(entity)
                                                  Dim attached As MessagePart = TryCast(entity, MessagePart)
                                                  If attached Is Nothing Then
                                                      Dim file As MimePart = TryCast(entity, MimePart)
                                                      If file IsNot Nothing AndAlso file.FileName Is Nothing Then file.FileName = "attachment"
                                                      Return file
                                                  End If
                                                  Dim content As New MemoryStream()
                                                  attached.Message.WriteTo(MessageFormat, content)
                                                  content.Position = 0
                                                  Return New MimePart(entity.ContentType) With {.Content = New MimeContent(content), .ContentDisposition = entity.ContentDisposition, .FileName = If(entity.ContentDisposition.FileName, If(attached.Message.Subject, "message") & ".eml")}
                                              End Function).Where(Function(p) p IsNot Nothing).ToList()
        End Function

        Protected Function AttachmentURL(ByVal id As String, ByVal folder As String, ByVal part As MimePart) As String
            Return "GetAttachment.aspx?MessageID=" & Server.UrlEncode(id) & "&Folder=" & Server.UrlEncode(folder) & "&Attachment=" & Server.UrlEncode(part.FileName)
        End Function

        ''' <summary>The image attachments as img tags.</summary>
        Protected Function ImageAttachmentsHtml(ByVal message As MimeMessage, ByVal id As String, ByVal folder As String) As String
            Return String.Concat(AttachmentsOf(message).Where(Function(p) p.ContentType.MediaType = "image").Select(Function(p) "<img src=""" & Server.HtmlEncode(AttachmentURL(id, folder, p)) & """ alt=""" & Server.HtmlEncode(p.FileName) & """ /><br />"))
        End Function

        ''' <summary>The text part the body shows: the first HTML part, else the first plain one (Nothing when none).</summary>
        Protected Shared Function ShownTextPart(ByVal message As MimeMessage) As TextPart
            Dim parts As List(Of TextPart) = message.BodyParts.OfType(Of TextPart)().Where(Function(p) Not p.IsAttachment).ToList()
            Return If(parts.FirstOrDefault(Function(p) p.IsHtml), parts.FirstOrDefault(Function(p) p.IsPlain))
        End Function

        ''' <summary>The body as HTML: the HTML part, or the text part encoded with line breaks and links.
        ''' Remote images are removed when blocked; cid: sources point at GetContent.aspx.</summary>
        Protected Function MessageBodyHtml(ByVal message As MimeMessage, ByVal id As String, ByVal folder As String, ByVal blockImages As Boolean, Optional ByVal charset As String = "") As String
            Dim shown As TextPart = ShownTextPart(message)
            If shown Is Nothing Then Return ""
            Dim html As String = If(charset = "", shown.Text, shown.GetText(charset))
            If Not shown.IsHtml Then
                Dim text As String = Server.HtmlEncode(html)
                text = Regex.Replace(text, "(https?://(?:(?!&(?:lt|gt|quot);)[^\s<])+)", "<a href=""$1"" target=""_blank"">$1</a>")
                Return text.Replace(vbCrLf, vbLf).Replace(vbLf, "<br />" & vbCrLf)
            End If
            Dim body As Match = Regex.Match(html, "<body[^>]*>(.*)</body>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If body.Success Then html = body.Groups(1).Value
            If blockImages Then html = Regex.Replace(html, "<img[^>]*\ssrc\s*=\s*[""']?https?:[^>]*>", "", RegexOptions.IgnoreCase)
            Dim contentURL As String = "GetContent.aspx?ID=" & Server.UrlEncode(id) & "&amp;Folder=" & Server.UrlEncode(folder) & "&amp;CID="
            Return Regex.Replace(html, "(src\s*=\s*[""']?)cid:", "$1" & contentURL, RegexOptions.IgnoreCase)
        End Function
    End Class
End Namespace
