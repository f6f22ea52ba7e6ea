Namespace CylaTia.Clients.WebMail
    ''' <summary>The script tags of the page: jQuery when libraries names it, then the client script.</summary>
    Public Class ScriptsInclude
        Inherits System.Web.UI.UserControl

        Public Property Flags() As String = ""
        Public Property libraries() As String = ""

        Protected ReadOnly Property IncludeJQuery() As Boolean
            Get
                Return libraries.ToLowerInvariant().Contains("jquery")
            End Get
        End Property

        Protected ReadOnly Property ScriptRoot() As String
            Get
                Return Request.ApplicationPath.TrimEnd("/"c) & "/"
            End Get
        End Property
    End Class
End Namespace
