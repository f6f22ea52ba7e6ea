Namespace ASP
''' <summary>
''' Builds no markup; pages use it only through GetText, which reaches the token file through this
''' page's Session and Server.
''' </summary>
Public Class mondo_lang_controls_usclanguagetoken_ascx
    Inherits CylaTia.Clients.WebMail.Mondo.uscLanguageToken

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/Mondo/lang/Controls/usclanguagetoken.ascx"
    End Sub
End Class
End Namespace
