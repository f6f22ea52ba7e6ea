Namespace CylaTia.Clients.WebMail.Mondo
    ''' <summary>Tells that the file was over the upload limit, with Back.</summary>
    Public Class UploadError
        Inherits BasePage

        Protected WithEvents uscToken As uscLanguageToken
        Protected WithEvents UscStyleHeader1 As uscStyleHeader
    End Class
End Namespace
