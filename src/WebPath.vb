Namespace CylaTia
    Public Class WebPath
        ''' <summary>The virtual directory the site runs under, without a trailing slash ("" at the root).
        ''' A configured path (Application("MEWebPath")) wins when set.</summary>
        Public Shared Function GetVirtualDirectoryName(ByVal request As HttpRequest, ByVal site As String, ByVal configuredPath As String) As String
            If Not String.IsNullOrEmpty(configuredPath) Then Return configuredPath.TrimEnd("/"c)
            Return request.ApplicationPath.TrimEnd("/"c)
        End Function
    End Class
End Namespace
