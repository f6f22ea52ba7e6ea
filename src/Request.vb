Namespace CylaTia.Clients.WebMail.Mondo
    Public Class Request
        Private Shared ReadOnly RightToLeftLanguages As String() = {"ar", "he", "fa", "ur"}

        ''' <summary>The dir attribute for right-to-left languages, else "".</summary>
        Public Shared Function CheckForRTL(ByVal lang As String) As String
            ' Only the primary subtag is compared, ignoring case: "he-IL" gives "he", which is
            ' right to left; "en-US" and null both give "".
            If lang IsNot Nothing AndAlso Array.IndexOf(RightToLeftLanguages, lang.Split("-"c)(0).ToLowerInvariant()) >= 0 Then
                ' The leading space lets the result be appended directly inside a tag.
                Return " dir=""rtl"""
            End If
            Return ""
        End Function
    End Class
End Namespace
