Namespace CylaTia.Clients.WebMail.Mondo
    ''' <summary>The message laid out for printing.</summary>
    Public Class PrintPreview
        Inherits BasePage

        Protected WithEvents uscToken As uscLanguageToken
        Protected WithEvents UscStyleHeader1 As uscStyleHeader
        Protected WithEvents uscAccess As uscAccess
        Protected WithEvents litImgAttachments As Literal
        Protected WithEvents frmPrint As HtmlForm

        Protected sFromAlias As String = ""
        Protected Received As String = ""
        Protected ToRecipients As String = ""
        Protected CCRecipients As String = ""
        Protected Subject As String = ""
        Protected Attachments As Boolean
        Protected gNumAttachments As Integer
        Protected gAttachmentsList As String = ""
        Protected HTMLBody As String = ""
        Protected gURI As String = ""
        Protected RelativeFolderPath As String = ""
        Protected mbBlockImages As Boolean

        Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            Dim id As String = ParseRequestArgument("ID", ArgumentShape.None, "")
            RelativeFolderPath = ParseRequestArgument("Folder", ArgumentShape.None, "/Inbox")
            gURI = URIArgument()
            mbBlockImages = BlockImagesArgument()
            Dim message As MimeMessage = LoadMessage(id, RelativeFolderPath)
            ' The From addresses are joined with a tab, unlike To and Cc, which use
            ' FormatAddresses' default separator.
            sFromAlias = FormatAddresses(message.From, vbTab)
            ' The date is converted to the server's local time and formatted with the current
            ' culture.
            Received = message.Date.LocalDateTime.ToString()
            ToRecipients = FormatAddresses(message.To)
            CCRecipients = FormatAddresses(message.Cc)
            ' Subject is HTML-encoded for the markup, while WindowTitle below gets the raw text.
            Subject = Server.HtmlEncode(If(message.Subject, ""))
            WindowTitle = If(message.Subject, "")
            ' Attachments and gNumAttachments both come from this one list, so they always agree.
            Dim files As List(Of MimePart) = AttachmentsOf(message)
            Attachments = files.Count > 0
            gNumAttachments = files.Count
            ' Each file name is HTML-encoded before joining, so a name containing markup is shown
            ' as text.
            gAttachmentsList = String.Join(", ", files.Select(Function(p) Server.HtmlEncode(p.FileName)))
            ' No charset is passed here, so the body is decoded with the message's own charsets.
            HTMLBody = MessageBodyHtml(message, id, RelativeFolderPath, mbBlockImages)
            ' Image attachments are rendered separately from the body into the literal.
            litImgAttachments.Text = ImageAttachmentsHtml(message, id, RelativeFolderPath)
        End Sub
    End Class
End Namespace
