Namespace ASP
    ''' <summary>The application class: Application("MEWebPath") is the configured web path of the site.</summary>
    Public Class global_asax
        Inherits System.Web.HttpApplication

        Protected Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)
            Application("MEWebPath") = CylaTia.Clients.WebMail.Mondo.BasePage.AppSetting("MEWebPath", "")
        End Sub
    End Class
End Namespace
