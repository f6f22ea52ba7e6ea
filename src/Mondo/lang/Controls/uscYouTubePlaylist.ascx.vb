Namespace CylaTia.Clients.WebMail.Mondo
    ''' <summary>The player area of the message body; ytplayer_setPlaylist(ids) embeds the videos.</summary>
    Public Class uscYouTubePlaylist
        Inherits System.Web.UI.UserControl
    End Class
End Namespace
