Namespace CylaTia.Clients.WebMail.Mondo
    ''' <summary>The start of the frame around a box; HeaderAlign aligns its content.</summary>
    Public Class uscPageBorderStart
        Inherits System.Web.UI.UserControl

        Public Property HeaderAlign() As String = "left"
    End Class
End Namespace
