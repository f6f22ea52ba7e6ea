Namespace ASP
''' <summary>
''' Renders a fixed closing fragment that uses no server data.
''' </summary>
Public Class mondo_lang_controls_uscpageborder_end_ascx
    Inherits CylaTia.Clients.WebMail.Mondo.uscPageBorderEnd

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/Mondo/lang/Controls/uscpageborder_end.ascx"
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub __BuildControlTree(ByVal __ctrl As mondo_lang_controls_uscpageborder_end_ascx)
        ' The delegate takes the place of child rendering, so the two closing tags are all this
        ' control outputs.
        __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf Me.__Render__control1))
    End Sub

    Private Sub __Render__control1(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
        ' Closes the page_border_header div and then the page_border div opened by
        ' uscpageborder_start, so box content must sit between the two controls and each start
        ' needs one end.
        __w.Write(vbCrLf & "    </div>" & vbCrLf & "</div>" & vbCrLf)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.__BuildControlTree(Me)
    End Sub
End Class
End Namespace
