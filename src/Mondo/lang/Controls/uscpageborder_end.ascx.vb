Namespace CylaTia.Clients.WebMail.Mondo
    ''' <summary>The end of the frame that uscPageBorderStart opens.</summary>
    Public Class uscPageBorderEnd
        Inherits System.Web.UI.UserControl
    End Class
End Namespace
