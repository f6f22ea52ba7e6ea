Namespace CylaTia.Clients.WebMail.Mondo
    ''' <summary>The recipients AddRecipients.aspx added to Contacts, and those it could not add.</summary>
    Public Class AddRecipientsResult
        Inherits BasePage

        Protected WithEvents uscToken As uscLanguageToken
        Protected WithEvents UscStyleHeader1 As uscStyleHeader
        Protected WithEvents ScriptsInclude As CylaTia.Clients.WebMail.ScriptsInclude
        Protected WithEvents phAdded As PlaceHolder
        Protected WithEvents phFailed As PlaceHolder

        Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            ' The two outcomes are walked in a fixed order, Added first and then NotAdded. Each
            ' suffix does two jobs: it completes the Context.Items key "AddRecipients.Added" or
            ' "AddRecipients.NotAdded", and it completes the language token for that table's
            ' heading.
            For Each list As KeyValuePair(Of PlaceHolder, String) In {New KeyValuePair(Of PlaceHolder, String)(phAdded, "Added"), New KeyValuePair(Of PlaceHolder, String)(phFailed, "NotAdded")}
                ' An entry that is missing, or that is not a List(Of String), is read as an empty
                ' list. Its placeholder then stays blank, and no table is written for it.
                Dim addresses As List(Of String) = If(TryCast(Context.Items("AddRecipients." & list.Value), List(Of String)), New List(Of String))
                If addresses.Count = 0 Then Continue For
                ' Each address is HTML-encoded and gets its own row. The heading comes from
                ' "[ME_TXT-Added]" or "[ME_TXT-NotAdded]".
                list.Key.Controls.Add(New LiteralControl("<table class=""ui-widget-content""><tr><td class=""ui-widget-header"" colspan=""2"">" & uscToken.GetText("[ME_TXT-" & list.Value & "]", True) & "</td></tr>" &
                    String.Concat(addresses.Select(Function(a) "<tr><td class=""col1""></td><td class=""col2"">" & Server.HtmlEncode(a) & "</td></tr>")) & "</table>"))
            Next
        End Sub
    End Class
End Namespace
