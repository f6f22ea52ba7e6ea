Namespace CylaTia.Clients.WebMail.Mondo
    ''' <summary>Adds a posted file to the draft (ID); a file over the upload limit goes to UploadError.aspx.</summary>
    Public Class Uploader
        Inherits BasePage

        Protected WithEvents uscToken As uscLanguageToken
        Protected WithEvents UscStyleHeader1 As uscStyleHeader
        Protected WithEvents ScriptsInclude As CylaTia.Clients.WebMail.ScriptsInclude
        Protected WithEvents FileUploader As HtmlInputFile
        Protected WithEvents StoragePath As HtmlInputHidden
        Protected WithEvents AttachmentName As HtmlInputHidden
        Protected WithEvents FileSource As HtmlInputHidden
        Protected WithEvents frmUpload As HtmlForm

        Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            Dim posted As HttpPostedFile = Request.Files("FileUploader")
            ' With no file posted the page just renders, as on a plain first load.
            If posted Is Nothing OrElse posted.FileName = "" Then Return
            ' The limit is in KB: 2048 gives 2,097,152 bytes. CLng keeps the product from
            ' overflowing Integer.
            If posted.ContentLength > CLng(GetMaximumUploadSize()) * 1024 Then
                ' endResponse True ends the request here, so an oversized file is never stored.
                Response.Redirect("UploadError.aspx", True)
            End If
            Dim id As String = ParseRequestArgument("ID", ArgumentShape.Any, "")
            Dim draft As MimeMessage = LoadDraft(id)
            ' A missing content type becomes application/octet-stream; the content is stored
            ' base64, and Path.GetFileName drops any directory part the browser sent.
            Dim file As New MimePart(If(posted.ContentType, "application/octet-stream")) With {
                .Content = New MimeContent(posted.InputStream),
                .ContentDisposition = New ContentDisposition(ContentDisposition.Attachment),
                .ContentTransferEncoding = ContentEncoding.Base64,
                .FileName = Path.GetFileName(posted.FileName)}
            ' An attachment with the same file name is replaced, and the new one goes last.
            SaveDraftFiles(id, draft, AttachmentsOf(draft).Where(Function(p) p.FileName <> file.FileName).Concat({file}))
            ' Tells the client script the name under which the file was stored.
            AttachmentName.Value = file.FileName
        End Sub
    End Class
End Namespace
