Namespace CylaTia.Clients.WebMail.Mondo
    ''' <summary>Reads one message: its headers, actions and the URL of its body.</summary>
    Public Class Read
        Inherits BasePage

        ''' <summary>
        ''' The choices offered in the charset list; a charset that is not here is appended in
        ''' Page_Load by the Union.
        ''' </summary>
        Private Shared ReadOnly Charsets As String() = {"utf-8", "us-ascii", "iso-8859-1", "iso-8859-2", "iso-8859-15", "windows-1250", "windows-1251", "windows-1252", "koi8-r", "shift_jis", "euc-jp", "iso-2022-jp", "gb2312", "big5", "euc-kr"}

        Protected WithEvents uscToken As uscLanguageToken
        Protected WithEvents liWindowTitle As Literal
        Protected WithEvents UscStyleHeader1 As uscStyleHeader
        Protected WithEvents ScriptsInclude As CylaTia.Clients.WebMail.ScriptsInclude
        Protected WithEvents uscAccess As uscAccess
        Protected WithEvents dlCharSet As DropDownList
        Protected WithEvents hCurMsgID As HtmlInputHidden
        Protected WithEvents PreviewForm As HtmlForm

        Protected MessageID As String = ""
        Protected RelativeFolderPath As String = ""
        Protected gPage As String = ""
        Protected gURI As String = ""
        Protected bIsNewWindow As Boolean
        Protected mbBlockImages As Boolean
        Protected FromEmail As String = ""
        Protected UnencodedFromEmail As String = ""
        Protected UnencodedFromAlias As String = ""
        Protected ToRecipients As String = ""
        Protected CCRecipients As String = ""
        Protected BCCRecipients As String = ""
        Protected Subject As String = ""
        Protected SubjectForReadReceipt As String = ""
        Protected Received As Date
        Protected Attachments As Boolean
        Protected gAttachmentLinks As String = ""
        Protected DispositionNotificationTo As String = ""
        Protected bShowCalHeader As Boolean
        Protected IsSMS As Boolean = False
        Protected gPostbackEventRef As String = ""
        ''' <summary>
        ''' Empty unless a postback from the charset list chose one.
        ''' </summary>
        Private mCharset As String = ""

        Protected ReadOnly Property bMailboxMessageReportAsSpam() As Boolean
            Get
                ' CBool of the setting, "True" when it is absent.
                Return CBool(AppSetting("MailboxMessageReportAsSpam", "True"))
            End Get
        End Property

        Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            MessageID = ParseRequestArgument("ID", ArgumentShape.Any, "")
            RelativeFolderPath = ParseRequestArgument("Folder", ArgumentShape.Any, "/Inbox")
            ' Kept in the session so that later requests of this user can find the folder being
            ' read.
            Session("RelativeFolderPath") = RelativeFolderPath
            gPage = ParseRequestArgument("Page", ArgumentShape.State, "")
            gURI = URIArgument()
            ' Only the exact value "1" counts as a new window.
            bIsNewWindow = ParseRequestArgument("NewWindow", ArgumentShape.State, "") = "1"
            mbBlockImages = BlockImagesArgument()
            If IsPostBack Then
                ' hCurMsgID is cleared on every render, so it is non-empty only when client script
                ' set it before posting to switch messages; otherwise the postback came from the
                ' charset list, whose choice is taken.
                If hCurMsgID.Value <> "" Then MessageID = hCurMsgID.Value Else mCharset = dlCharSet.SelectedValue
            End If
            ' Delete: the folder's file names are sorted ordinally before the delete. The next ID
            ' is the first one after the current; failing that, the last one before it. With a, b,
            ' c, deleting b shows c and deleting c shows b.
            If ParseRequestArgument("Cmd", ArgumentShape.State, "") = "Delete" AndAlso Not IsPostBack Then
                Dim ids As List(Of String) = Directory.GetFiles(FolderPath(RelativeFolderPath)).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.Ordinal).ToList()
                Dim nextID As String = ids.FirstOrDefault(Function(f) String.CompareOrdinal(f, MessageID) > 0)
                ' The delete is skipped when the file is already gone, but the neighbour lookup
                ' still works from the listing taken before.
                If File.Exists(MessagePath(MessageID, RelativeFolderPath)) Then DeleteMessage(MessageID, RelativeFolderPath)
                If nextID Is Nothing Then nextID = ids.LastOrDefault(Function(f) String.CompareOrdinal(f, MessageID) < 0)
                ' No other message is left: a blank page is sent, and Response.End keeps MessageID
                ' from being reassigned.
                If nextID Is Nothing Then
                    Response.Write("<html><body></body></html>")
                    Response.End()
                End If
                MessageID = nextID
            End If
            ' An empty mCharset leaves decoding to the message's own charsets.
            Dim message As MimeMessage = LoadMessage(MessageID, RelativeFolderPath, mCharset)
            ' With no mailbox in From, the sender's address and name both stay empty.
            Dim fromMailbox As MailboxAddress = message.From.Mailboxes.FirstOrDefault()
            If fromMailbox IsNot Nothing Then
                UnencodedFromEmail = fromMailbox.Address
                UnencodedFromAlias = If(fromMailbox.Name, "")
            End If
            FromEmail = UnencodedFromEmail
            ToRecipients = FormatAddresses(message.To)
            CCRecipients = FormatAddresses(message.Cc)
            BCCRecipients = FormatAddresses(message.Bcc)
            ' SubjectForReadReceipt keeps the raw subject for the receipt, while Subject is
            ' encoded for the markup.
            SubjectForReadReceipt = If(message.Subject, "")
            Subject = Server.HtmlEncode(SubjectForReadReceipt)
            WindowTitle = SubjectForReadReceipt
            liWindowTitle.Text = WindowTitle
            ' Stored as a Date in server local time; FixDate formats it for output.
            Received = message.Date.LocalDateTime
            Dim files As List(Of MimePart) = AttachmentsOf(message)
            Attachments = files.Count > 0
            ' Links are HTML-encoded inside, and then the whole list is JS-escaped for a script
            ' string.
            gAttachmentLinks = EscapeJS(String.Join(", ", files.Select(Function(p) "<a href=""" & Server.HtmlEncode(AttachmentURL(MessageID, RelativeFolderPath, p)) & """ target=""_blank"">" & Server.HtmlEncode(p.FileName) & "</a>")))
            ' An absent header gives Nothing, and an unparsable one leaves
            ' DispositionNotificationTo empty; only the addresses are kept and the display names
            ' are dropped.
            Dim receiptTo As String = message.Headers(HeaderId.DispositionNotificationTo)
            Dim receiptList As InternetAddressList = Nothing
            If receiptTo IsNot Nothing AndAlso InternetAddressList.TryParse(receiptTo, receiptList) Then
                DispositionNotificationTo = String.Join(", ", receiptList.Mailboxes.Select(Function(m) m.Address))
            End If
            ' Any text/calendar part anywhere in the body shows the calendar header.
            bShowCalHeader = message.BodyParts.Any(Function(p) p.ContentType.IsMimeType("text", "calendar"))
            ' the list shows the chosen charset, else the one of the text shown; only a chosen one is forced on the body
            Dim listCharset As String = mCharset
            If listCharset = "" Then
                Dim textPart As TextPart = ShownTextPart(message)
                ' The text's charset, else "utf-8", is lowercased so that "UTF-8" matches the
                ' list's "utf-8" under Union's case-sensitive comparison and is not added twice.
                listCharset = If(If(textPart Is Nothing, Nothing, textPart.ContentType.Charset), "utf-8").ToLowerInvariant()
            End If
            dlCharSet.Items.Clear()
            ' Union keeps the list order and appends listCharset at the end only when it is
            ' missing: "iso-8859-5" would become the sixteenth item.
            For Each charset As String In Charsets.Union({listCharset})
                dlCharSet.Items.Add(charset)
            Next
            ' This is always a valid item, since the Union above guarantees it is in the list.
            dlCharSet.SelectedValue = listCharset
            ' Cleared so that the next charset postback is not taken for a message switch.
            hCurMsgID.Value = ""
            gPostbackEventRef = ClientScript.GetPostBackEventReference(PreviewForm, "")
        End Sub

        Protected Function GetNewWindowStatusCode() As String
            ' Passed to the pages opened from here so that they know the window mode.
            Return If(bIsNewWindow, "1", "0")
        End Function

        Protected Function GetFromText() As String
            If UnencodedFromAlias = "" Then Return Server.HtmlEncode(UnencodedFromEmail)
            ' For example, the alias "Ann" with "a@b" gives "Ann <a@b>", HTML-encoded.
            Return Server.HtmlEncode(UnencodedFromAlias & " <" & UnencodedFromEmail & ">")
        End Function

        Protected Function FixDate(ByVal d As Date) As String
            Return Server.HtmlEncode(d.ToString())
        End Function

        Protected Function AllowSMSConversations() As Boolean
            Return CBool(AppSetting("AllowSMSConversations", "False"))
        End Function

        Protected Function GetJSMsgBodyURL() As String
            ' Only a charset the user chose is passed on, so MsgBody forces one only after a
            ' choice.
            Return EscapeJS("MsgBody.aspx?ID=" & Server.UrlEncode(MessageID) & "&Folder=" & Server.UrlEncode(RelativeFolderPath) & "&BlockImages=" & If(mbBlockImages, "1", "0") & "&Charset=" & Server.UrlEncode(mCharset))
        End Function

        Protected Function AllowPrevNext() As Boolean
            Return Not bIsNewWindow
        End Function

        Protected Function GetEditorPage() As String
            Return "Compose.aspx"
        End Function

        Protected Function GetTarget() As Integer
            ' 2 makes GetComposeAction open a new window; 1 navigates in place.
            Return If(bAllowNewWindows, 2, 1)
        End Function

        ''' <summary>The JS that opens url (already fit for a JS string in single quotes): target 2 in a new
        ''' window, else in this window, or in the top window when the message is shown in the preview pane.</summary>
        Protected Function GetComposeAction(ByVal isPreview As Boolean, ByVal target As Integer, ByVal url As String) As String
            ' The url is inserted as given, so it must already be escaped for a single-quoted JS
            ' string.
            If target = 2 Then Return "window.open('" & url & "', '_blank', 'width=800,height=600,resizable=yes,scrollbars=yes');"
            Return If(isPreview, "getTopWindow(window)", "window") & ".location.href = '" & url & "';"
        End Function

        Protected Function GetViewHeadersJSAction() As String
            ' Goes through OpenPageJS, so the read page's ID, folder, page and window mode are
            ' appended.
            Return OpenPageJS("Headers.aspx?CloseWindow=" & If(bAllowNewWindows, "1", "0") & "&")
        End Function

        Protected Function GetViewAttachmentsJSAction() As String
            Return OpenPageJS("ListAttachments.aspx?Mode=Read&")
        End Function

        Private Function OpenPageJS(ByVal page As String) As String
            ' page ends in "?...&", then gURI and the ID, Folder, Page and NewWindow parameters
            ' follow. Page is not URL-encoded, being letters and digits only, and the whole URL is
            ' JS-escaped once.
            Return GetComposeAction(False, GetTarget(), EscapeJS(page & gURI & "ID=" & Server.UrlEncode(MessageID) & "&Folder=" & Server.UrlEncode(RelativeFolderPath) & "&Page=" & gPage & "&NewWindow=" & GetNewWindowStatusCode()))
        End Function
    End Class
End Namespace
