Namespace CylaTia.Clients.WebMail.Mondo
    ''' <summary>The spell check popup Compose's launcher opens; its RapidSpellWeb control does the checking.</summary>
    Public Class SpellCheckPopUp
        Inherits BasePage

        Protected WithEvents uscToken As uscLanguageToken
        Protected WithEvents UscStyleHeader1 As uscStyleHeader
        Protected WithEvents frmSpellCheck As HtmlForm
        Protected WithEvents RapidSpellWeb As Keyoti.RapidSpell.RapidSpellWeb
    End Class
End Namespace
