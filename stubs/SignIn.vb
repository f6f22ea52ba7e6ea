' Stand-in for the sign-in of the webmail, which is not in this code. Login.aspx?Mailbox=<name>&Postoffice=<name>
' signs the session in as that mailbox when its folder is in the mail store, and sets the session values the pages read.
Namespace CylaTia.Stubs
    Public Class SignIn
        Implements IHttpHandler, System.Web.SessionState.IRequiresSessionState

        Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
            Get
                Return True
            End Get
        End Property

        Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
            Dim mailbox As String = If(context.Request("Mailbox"), "")
            Dim postoffice As String = If(context.Request("Postoffice"), "")
            Dim root As String = CylaTia.Clients.WebMail.Mondo.BasePage.AppSetting("MailRoot", "")
            context.Response.ContentType = "text/html"
            If mailbox = "" OrElse postoffice = "" OrElse mailbox <> Path.GetFileName(mailbox) OrElse postoffice <> Path.GetFileName(postoffice) OrElse Not Directory.Exists(Path.Combine(root, postoffice, mailbox)) Then
                If mailbox <> "" Then context.Response.StatusCode = 403
                context.Response.Write("<html><body><form method=""get"">Mailbox <input name=""Mailbox"" /> Postoffice <input name=""Postoffice"" /> <input type=""submit"" value=""Sign in"" /></form></body></html>")
                Return
            End If
            Dim session As System.Web.SessionState.HttpSessionState = context.Session
            session("AUTH_USERNAME") = mailbox
            session("POSTOFFICE") = postoffice
            session("AUTH_ACCOUNT") = postoffice
            session("ME_SID") = session.SessionID
            session("ME_VALIDATIONTOKEN") = Guid.NewGuid().ToString("N")
            session("skin") = "Default"
            session("lang") = If(context.Request("lang"), "en")
            context.Response.Write("<html><body>Signed in as " & HttpUtility.HtmlEncode(mailbox & "@" & postoffice) & ". <a href=""Mondo/lang/sys/Forms/MAI/Compose.aspx"">Compose</a></body></html>")
        End Sub
    End Class
End Namespace
