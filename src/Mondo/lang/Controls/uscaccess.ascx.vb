Namespace CylaTia.Clients.WebMail.Mondo
    ''' <summary>Sends a request without a signed-in session to the sign-in page before the page reads anything.</summary>
    Public Class uscAccess
        Inherits System.Web.UI.UserControl

        Public Shared Sub SendToSignIn(ByVal context As HttpContext)
            context.Response.Redirect(BasePage.AppSetting("SignInPage", "~/Login.aspx"), True)
        End Sub

        Protected Overrides Sub OnInit(ByVal e As EventArgs)
            If String.IsNullOrEmpty(CStr(Session("AUTH_USERNAME"))) Then SendToSignIn(Context)
            MyBase.OnInit(e)
        End Sub
    End Class
End Namespace
