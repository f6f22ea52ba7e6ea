
Namespace CylaTia.Clients.WebMail.Mondo
    ''' <summary>The texts of the language tokens ([ME_TXT-...]) from the token file of Session("lang").</summary>
    Public Class uscLanguageToken
        Inherits System.Web.UI.UserControl

        Private Shared ReadOnly Languages As New ConcurrentDictionary(Of String, Dictionary(Of String, String))

        ''' <summary>Every token of the language's file (English when it has none), read once per language.</summary>
        Public Function Tokens() As Dictionary(Of String, String)
            Return Languages.GetOrAdd(If(CStr(Session("lang")), "en"), Function(l) File.ReadAllLines(TokenFile(If(File.Exists(TokenFile(l)), l, "en"))).Where(Function(line) line.Contains("]=")).ToDictionary(Function(line) line.Substring(0, line.IndexOf("]=") + 1), Function(line) line.Substring(line.IndexOf("]=") + 2)))
        End Function

        Private Function TokenFile(ByVal lang As String) As String
            Return Server.MapPath("~/Mondo/lang/tokens/" & Path.GetFileName(lang) & ".txt")
        End Function

        Public Function GetText(ByVal token As String, ByVal encode As Boolean) As String
            Dim text As String = Nothing
            If Not Tokens().TryGetValue(token, text) Then text = token
            Return If(encode, Server.HtmlEncode(text), text)
        End Function
    End Class
End Namespace
