Namespace ASP
''' <summary>
''' Outputs only a stylesheet link; the URL and the no-cache choice come from the base
''' uscStyleHeader.
''' </summary>
Public Class mondo_lang_controls_uscstyleheader_ascx
    Inherits CylaTia.Clients.WebMail.Mondo.uscStyleHeader

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/Mondo/lang/Controls/uscstyleheader.ascx"
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub __BuildControlTree(ByVal __ctrl As mondo_lang_controls_uscstyleheader_ascx)
        ' The delegate takes the place of child rendering, so nothing but the link tag is written.
        __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf Me.__Render__control1))
    End Sub

    Private Sub __Render__control1(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
        __w.Write(vbCrLf & "<link rel=""stylesheet"" type=""text/css"" href=""")
        ' For example, application path "/mail" with session skin "Blue" gives
        ' "/mail/Mondo/skins/Blue/style.css"; with no skin in the session the folder is "Default".
        __w.Write(StyleSheetURL)
        __w.Write(""" />" & vbCrLf)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.__BuildControlTree(Me)
    End Sub
End Class
End Namespace
