Namespace CylaTia.Clients.WebMail.Mondo
    ''' <summary>One attachment of a message as a download, or all of them in one zip (All=1).</summary>
    Partial Public Class GetAttachment
        Inherits BasePage

        Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            Dim id As String = ParseRequestArgument("MessageID", ArgumentShape.Any, "")
            Dim folder As String = ParseRequestArgument("Folder", ArgumentShape.Any, "/Inbox")
            ' LoadMessage ends the request with 404 when the message does not exist. Nameless
            ' files are already called "attachment" here.
            Dim files As List(Of MimePart) = AttachmentsOf(LoadMessage(id, folder))
            ' A zip is made only when the argument is "1" and the DownloadAllEnabled setting is
            ' on. Anything else serves a single file.
            Dim all As Boolean = ParseRequestArgument("All", ArgumentShape.State, "") = "1" AndAlso gDownloadAllEnabled
            ' Names are compared exactly, and Take(1) serves only the first of any files that
            ' share a name.
            If Not all Then files = files.Where(Function(p) p.FileName = ParseRequestArgument("Attachment", ArgumentShape.Any, "")).Take(1).ToList()
            Response.Clear()
            If files.Count = 0 Then
                Response.StatusCode = 404
            ElseIf all Then
                Response.ContentType = "application/zip"
                ' The zip takes its name from the message ID without its extension, so "ABC.MAI"
                ' becomes "ABC.zip".
                Response.AddHeader("Content-Disposition", "attachment; filename=""" & Path.GetFileNameWithoutExtension(id) & ".zip""")
                Using buffer As New MemoryStream()
                    ' The archive is opened with leaveOpen set to True, so the buffer stays
                    ' usable. The archive completes its data when it is disposed, which is why
                    ' ToArray comes after the inner End Using.
                    Using zip As New System.IO.Compression.ZipArchive(buffer, System.IO.Compression.ZipArchiveMode.Create, True)
                        For Each part As MimePart In files
                            Using entry As Stream = zip.CreateEntry(part.FileName).Open()
                                part.Content.DecodeTo(entry)
                            End Using
                        Next
                    End Using
                    Response.BinaryWrite(buffer.ToArray())
                End Using
            Else
                Response.ContentType = files(0).ContentType.MimeType
                ' Double quotes are removed from the name so they cannot end the quoted filename
                ' early.
                Response.AddHeader("Content-Disposition", "attachment; filename=""" & files(0).FileName.Replace("""", "") & """")
                ' The content is decoded from its transfer encoding as it is streamed out.
                files(0).Content.DecodeTo(Response.OutputStream)
            End If
            Response.End()
        End Sub
    End Class
End Namespace
