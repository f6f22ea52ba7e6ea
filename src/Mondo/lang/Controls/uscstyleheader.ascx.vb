Namespace CylaTia.Clients.WebMail.Mondo
    ''' <summary>The link to the skin's stylesheet; Flags="EXPIRE" sends the page with no caching.</summary>
    Public Class uscStyleHeader
        Inherits System.Web.UI.UserControl

        ''' <summary>
        ''' The value is matched as a substring in any letter case, so "expire" and "NOEXPIRE" both
        ''' turn caching off.
        ''' </summary>
        Public Property Flags() As String = ""

        Protected ReadOnly Property StyleSheetURL() As String
            Get
                ' UrlPathEncode escapes the skin name for use in the path, so a space becomes %20.
                Return Request.ApplicationPath.TrimEnd("/"c) & "/Mondo/skins/" & Server.UrlPathEncode(If(CStr(Session("skin")), "Default")) & "/style.css"
            End Get
        End Property

        Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            ' This is set during Load, so it affects only the current response.
            If Flags.ToUpperInvariant().Contains("EXPIRE") Then Response.Cache.SetCacheability(HttpCacheability.NoCache)
        End Sub
    End Class
End Namespace
