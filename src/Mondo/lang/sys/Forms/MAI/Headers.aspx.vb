Namespace CylaTia.Clients.WebMail.Mondo
    ''' <summary>The message's header block as stored.</summary>
    Public Class Headers
        Inherits BasePage

        Protected WithEvents uscToken As uscLanguageToken
        Protected WithEvents UscStyleHeader1 As uscStyleHeader
        Protected WithEvents ScriptsInclude As CylaTia.Clients.WebMail.ScriptsInclude
        Protected WithEvents uscAccess As uscAccess
        Protected WithEvents frmHeaders As HtmlForm

        ''' <summary>
        ''' Already HTML-encoded in Page_Load, so the markup can write it out as is.
        ''' </summary>
        Protected Headers As String = ""

        Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            Dim id As String = ParseRequestArgument("ID", ArgumentShape.Any, "")
            Dim folder As String = ParseRequestArgument("Folder", ArgumentShape.Any, "/Inbox")
            ' A message without a subject gives an empty title.
            WindowTitle = If(LoadMessage(id, folder).Subject, "")
            ' Every line before the first empty one is taken from the stored file, so folding and
            ' order stay as saved; a file with no empty line is shown whole.
            Headers = Server.HtmlEncode(String.Join(vbCrLf, File.ReadLines(MessagePath(id, folder)).TakeWhile(Function(line) line <> "")))
        End Sub
    End Class
End Namespace
