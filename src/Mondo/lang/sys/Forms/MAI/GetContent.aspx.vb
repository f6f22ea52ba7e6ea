Namespace CylaTia.Clients.WebMail.Mondo
    ''' <summary>An inline part of a message by its Content-ID; without CID the message source as a download.</summary>
    Public Class GetContent
        Inherits BasePage

        Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            Dim id As String = ParseRequestArgument("ID", ArgumentShape.Any, "")
            Dim folder As String = ParseRequestArgument("Folder", ArgumentShape.Any, "/Inbox")
            ' Trimming the angle brackets makes a CID given as "<a@b>" and one given as "a@b" look
            ' for the same part.
            Dim cid As String = ParseRequestArgument("CID", ArgumentShape.Any, "").Trim("<"c, ">"c)
            Dim message As MimeMessage = LoadMessage(id, folder)
            Response.Clear()
            If cid = "" Then
                Response.ContentType = "message/rfc822"
                ' The download name is the ID without its extension plus ".eml": an ID of
                ' "123.msg" gives "123.eml".
                Response.AddHeader("Content-Disposition", "attachment; filename=""" & Path.GetFileNameWithoutExtension(id) & ".eml""")
                ' The stored file is sent byte for byte; the parsed message is not written back
                ' out.
                Response.WriteFile(MessagePath(id, folder))
            Else
                ' Only MimePart entries take part, and the first one in BodyParts order with a
                ' matching Content-ID wins.
                Dim part As MimePart = message.BodyParts.OfType(Of MimePart)().FirstOrDefault(Function(p) p.ContentId = cid)
                If part Is Nothing Then
                    ' An unmatched CID gives a 404 with an empty body.
                    Response.StatusCode = 404
                Else
                    Response.ContentType = part.ContentType.MimeType
                    ' DecodeTo undoes the transfer encoding, so the client gets the raw bytes of
                    ' the part.
                    part.Content.DecodeTo(Response.OutputStream)
                End If
            End If
            Response.End()
        End Sub
    End Class
End Namespace
