Namespace CylaTia.Clients.WebMail.Mondo
    ''' <summary>The message body shown inside the read page, with its image attachments and YouTube links.</summary>
    Partial Public Class MsgBody
        Inherits BasePage

        Protected Body As String = ""
        Protected mbBlockImages As Boolean
        ''' <summary>
        ''' Filled in Page_Load; the properties below read it while rendering, so they see an empty
        ''' list before the load.
        ''' </summary>
        Private mVideoIDs As New List(Of String)

        Protected ReadOnly Property EmbedVideoLinks() As Boolean
            Get
                ' CBool of the setting, "True" when it is absent.
                Return CBool(AppSetting("EmbedVideoLinks", "True"))
            End Get
        End Property

        Protected ReadOnly Property MessageHasYouTubeVideos() As Boolean
            Get
                Return mVideoIDs.Count > 0
            End Get
        End Property

        Protected ReadOnly Property GetPlaylistVideosJSArray() As String
            Get
                ' Two IDs give "['id1','id2']", and none gives "[]".
                Return "[" & String.Join(",", mVideoIDs.Select(Function(v) "'" & EscapeJS(v) & "'")) & "]"
            End Get
        End Property

        Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            Dim id As String = ParseRequestArgument("ID", ArgumentShape.Any, "")
            Dim folder As String = ParseRequestArgument("Folder", ArgumentShape.Any, "/Inbox")
            Dim charset As String = ParseRequestArgument("Charset", ArgumentShape.Any, "")
            mbBlockImages = BlockImagesArgument()
            ' Charset is empty unless one was chosen on the read page; it goes to both loading and
            ' rendering.
            Dim message As MimeMessage = LoadMessage(id, folder, charset)
            liWindowTitle.Text = Server.HtmlEncode(If(message.Subject, ""))
            Body = MessageBodyHtml(message, id, folder, mbBlockImages, charset)
            ' Matches watch?v= links (v may follow other query parameters joined by & or &amp;),
            ' youtu.be/ links and embed/ links, and keeps the 11-character ID. For example,
            ' "youtu.be/abcdefghijk" yields "abcdefghijk". Distinct keeps the first-seen order.
            mVideoIDs = Regex.Matches(Body, "(?:youtube\.com/watch\?(?:[^""'\s<]*&(?:amp;)?)?v=|youtu\.be/|youtube\.com/embed/)([A-Za-z0-9_-]{11})").Cast(Of Match)().Select(Function(m) m.Groups(1).Value).Distinct().ToList()
            liImageAttachments.Text = ImageAttachmentsHtml(message, id, folder)
        End Sub
    End Class
End Namespace
