Namespace CylaTia.Clients.WebMail
    ''' <summary>The token texts the client script looks up, as one JS object.</summary>
    Public Class ScriptTranslationsArray
        Inherits System.Web.UI.UserControl

        Protected Function TranslationsJS() As String
            Dim tokens As New Mondo.uscLanguageToken()
            tokens.InitializeAsUserControl(Page)
            Return "{" & String.Join(",", tokens.Tokens().Select(Function(t) """" & HttpUtility.JavaScriptStringEncode(t.Key) & """:""" & HttpUtility.JavaScriptStringEncode(t.Value) & """")) & "}"
        End Function
    End Class
End Namespace
