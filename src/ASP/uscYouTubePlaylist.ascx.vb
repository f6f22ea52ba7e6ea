Namespace ASP
''' <summary>
''' Writes an empty ytplayer div and the function that fills it; the server sends no video ids, so
''' the playlist appears only when client script calls ytplayer_setPlaylist.
''' </summary>
Public Class mondo_lang_controls_uscyoutubeplaylist_ascx
    Inherits CylaTia.Clients.WebMail.Mondo.uscYouTubePlaylist

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/Mondo/lang/Controls/uscYouTubePlaylist.ascx"
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub __BuildControlTree(ByVal __ctrl As mondo_lang_controls_uscyoutubeplaylist_ascx)
        __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf Me.__Render__control1))
    End Sub

    Private Sub __Render__control1(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
        ' Each id passes through encodeURIComponent before it is added to the embed URL, so "a
        ' b/c" becomes "a%20b%2Fc" and stays one path segment; every call appends frames, so
        ' calling twice with the same ids shows each video twice.
        __w.Write(vbCrLf & "<div id=""ytplayer"" class=""ytplayer_shell""></div>" & vbCrLf & "<script type=""text/javascript"">" & vbCrLf & "    function ytplayer_setPlaylist(ids)" & vbCrLf & "    {" & vbCrLf & "        var player = document.getElementById('ytplayer');" & vbCrLf & "        for (var i = 0; i < ids.length; i++)" & vbCrLf & "        {" & vbCrLf & "            var frame = document.createElement('iframe');" & vbCrLf & "            frame.width = 320; frame.height = 180; frame.frameBorder = 0; frame.allowFullscreen = true;" & vbCrLf & "            frame.src = 'https://www.youtube.com/embed/' + encodeURIComponent(ids[i]);" & vbCrLf & "            player.appendChild(frame);" & vbCrLf & "        }" & vbCrLf & "    }" & vbCrLf & "</script>" & vbCrLf)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.__BuildControlTree(Me)
    End Sub
End Class
End Namespace
