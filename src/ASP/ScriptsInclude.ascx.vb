Namespace ASP
''' <summary>
''' Renders its markup through a render delegate rather than child controls; IncludeJQuery and
''' ScriptRoot come from the base ScriptsInclude class.
''' </summary>
Public Class mondo_lang_controls_scriptsinclude_ascx
    Inherits CylaTia.Clients.WebMail.ScriptsInclude

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/Mondo/lang/Controls/ScriptsInclude.ascx"
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub __BuildControlTree(ByVal __ctrl As mondo_lang_controls_scriptsinclude_ascx)
        __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf Me.__Render__control1))
    End Sub

    Private Sub __Render__control1(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
        ' IncludeJQuery is true when libraries contains "jquery" in any letter case, so the jQuery
        ' tag is always written ahead of client.js.
        If IncludeJQuery Then
            __w.Write(vbCrLf & "<script type=""text/javascript"" src=""/javascript/jquery/jquery.min.js""></script>")
        End If
        __w.Write(vbCrLf & "<script type=""text/javascript"" src=""")
        ' ScriptRoot always ends in exactly one slash: an application path of "/" gives "/" and
        ' "/mail" gives "/mail/", so the relative path below joins cleanly.
        __w.Write(ScriptRoot)
        __w.Write("Mondo/lang/scripts/client.js""></script>" & vbCrLf)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' Installing the delegate after the base initialization makes __Render__control1 the
        ' source of this control's output.
        Me.__BuildControlTree(Me)
    End Sub
End Class
End Namespace
