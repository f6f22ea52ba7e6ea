Namespace CylaTia.Clients.WebMail.Mondo
    ''' <summary>After a send: the recipients with no vCard in Contacts, each with a checkbox; the post-back adds
    ''' the ticked ones and shows AddRecipientsResult.aspx.</summary>
    Public Class AddRecipients
        Inherits BasePage

        Protected WithEvents uscToken As uscLanguageToken
        Protected WithEvents UscStyleHeader1 As uscStyleHeader
        Protected WithEvents ScriptsInclude As CylaTia.Clients.WebMail.ScriptsInclude
        Protected WithEvents tblSelectAll As HtmlTable
        Protected WithEvents phEntries As PlaceHolder
        Protected WithEvents LinkBtn As LinkButton
        Protected WithEvents frmMain As HtmlForm

        Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            ' The message is found from the ID and Folder request arguments, and Folder defaults
            ' to SentFolder.
            Dim message As MimeMessage = LoadMessage(ParseRequestArgument("ID", ArgumentShape.Any, ""), ParseRequestArgument("Folder", ArgumentShape.Any, SentFolder))
            Dim unknown As List(Of MailboxAddress) = message.GetRecipients().Where(Function(m) Not HasContact(m.Address)).GroupBy(Function(m) m.Address.ToLowerInvariant()).Select(Function(g) g.First()).ToList()
            If Request.HttpMethod = "POST" Then
                ' GetValues returns Nothing when no box is ticked, so the empty array makes the
                ' loop run zero times.
                Dim ticked As String() = If(Request.Form.GetValues("chkAddRecipient"), New String() {})
                Dim added As New List(Of String), failed As New List(Of String)
                For Each address As String In ticked
                    ' Only ticked addresses found in unknown resolve; any other posted value
                    ' leaves recipient Nothing, the next use throws, and the address is added to
                    ' failed.
                    Dim recipient As MailboxAddress = unknown.FirstOrDefault(Function(m) String.Equals(m.Address, address, StringComparison.OrdinalIgnoreCase))
                    Try
                        ' The Contacts folder is created before the first write, so the write
                        ' works even when the folder did not exist yet; the call does nothing when
                        ' it already exists.
                        Directory.CreateDirectory(FolderPath(ContactsFolder))
                        File.WriteAllText(MessagePath(recipient.Address.ToLowerInvariant() & ".VCF", ContactsFolder), "BEGIN:VCARD" & vbCrLf & "VERSION:3.0" & vbCrLf & "FN:" & If(String.IsNullOrEmpty(recipient.Name), recipient.Address, recipient.Name) & vbCrLf & "EMAIL;TYPE=INTERNET:" & recipient.Address & vbCrLf & "END:VCARD" & vbCrLf)
                        added.Add(recipient.Address)
                    Catch ex As Exception
                        failed.Add(address)
                    End Try
                Next
                ' Both lists reach AddRecipientsResult.aspx through Context.Items, which lasts
                ' only for this request, so they are available there only because Server.Transfer
                ' keeps the same request.
                Context.Items("AddRecipients.Added") = added
                Context.Items("AddRecipients.NotAdded") = failed
                ' Server.Transfer ends this page's processing, so on a post the checkbox list
                ' below is never built.
                Server.Transfer("AddRecipientsResult.aspx", True)
            End If
            For Each recipient As MailboxAddress In unknown
                ' Each address is HTML-encoded into the checkbox value, and the post-back matches
                ' that value against unknown by address.
                phEntries.Controls.Add(New LiteralControl("<table class=""addToContacts_table"" border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td class=""addToContacts_tickbox""><input type=""checkbox"" name=""chkAddRecipient"" value=""" & Server.HtmlEncode(recipient.Address) & """ /></td><td class=""addToContacts_noWidth"">" & FormatAddresses(New InternetAddressList({recipient})) & "</td></tr></table>"))
            Next
        End Sub
    End Class
End Namespace
