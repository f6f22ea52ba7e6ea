Option Explicit On


Namespace ASP
''' <summary>
''' Page class for the message body view. It builds six child controls in a fixed order and renders
''' the whole HTML document itself. The message state it writes out (Body, mbBlockImages,
''' bAllowNewWindows, video flags) comes from the inherited base page.
''' </summary>
Public Class mondo_lang_sys_forms_mai_msgbody_aspx
    Inherits CylaTia.Clients.WebMail.Mondo.MsgBody
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Shared by all instances of this page type. It is set once the first constructor has filled
    ''' __fileDependencies, so later constructions skip that work.
    ''' </summary>
    Private Shared __initialized As Boolean

    ''' <summary>
    ''' Wrapped list holding the .aspx path and four .ascx paths. It is computed once and attached
    ''' again to each instance in FrameworkInitialize.
    ''' </summary>
    Private Shared __fileDependencies As Object

    ''' <summary>
    ''' Sets the page's virtual path on every construction, and builds the shared dependency list on
    ''' the first one only.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/Mondo/lang/sys/Forms/MAI/MsgBody.aspx"
        If (mondo_lang_sys_forms_mai_msgbody_aspx.__initialized = False) Then
            ' VB array bounds are inclusive, so (4) gives five slots, 0 through 4. Adding a file
            ' means raising the bound as well.
            Dim dependencies(4) As String
            dependencies(0) = "~/Mondo/lang/sys/Forms/MAI/MsgBody.aspx"
            dependencies(1) = "~/Mondo/lang/Controls/uscstyleheader.ascx"
            dependencies(2) = "~/Mondo/lang/Controls/ScriptsInclude.ascx"
            dependencies(3) = "~/Mondo/lang/Controls/uscYouTubePlaylist.ascx"
            dependencies(4) = "~/Mondo/lang/Controls/uscaccess.ascx"
            mondo_lang_sys_forms_mai_msgbody_aspx.__fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            mondo_lang_sys_forms_mai_msgbody_aspx.__initialized = True
        End If
    End Sub

    '''<summary>
    '''SupportAutoEvents property.
    '''</summary>
    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            ' With False, the framework does not bind Page_* methods by name, so any event
            ' handlers must be attached some other way.
            Return False
        End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControlliWindowTitle() As System.Web.UI.WebControls.Literal
        Dim __ctrl As System.Web.UI.WebControls.Literal = New System.Web.UI.WebControls.Literal()
        Me.liWindowTitle = __ctrl
        __ctrl.ID = "liWindowTitle"
        Return __ctrl
    End Function
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControlScriptsInclude() As mondo_lang_controls_scriptsinclude_ascx
        Dim __ctrl As mondo_lang_controls_scriptsinclude_ascx = New mondo_lang_controls_scriptsinclude_ascx()
        Me.ScriptsInclude = __ctrl
        __ctrl.InitializeAsUserControl(Me.Page)
        __ctrl.ID = "ScriptsInclude"
        Return __ctrl
    End Function
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControlUscStyleHeader1() As mondo_lang_controls_uscstyleheader_ascx
        Dim __ctrl As mondo_lang_controls_uscstyleheader_ascx = New mondo_lang_controls_uscstyleheader_ascx()
        Me.UscStyleHeader1 = __ctrl
        __ctrl.InitializeAsUserControl(Me.Page)
        __ctrl.ID = "UscStyleHeader1"
        __ctrl.Flags = "EXPIRE"
        Return __ctrl
    End Function
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControluscAccess() As mondo_lang_controls_uscaccess_ascx
        Dim __ctrl As mondo_lang_controls_uscaccess_ascx = New mondo_lang_controls_uscaccess_ascx()
        Me.uscAccess = __ctrl
        __ctrl.InitializeAsUserControl(Me.Page)
        __ctrl.ID = "uscAccess"
        ' View state is turned off for this control, so nothing it holds is carried across a
        ' postback through view state.
        __ctrl.EnableViewState = False
        Return __ctrl
    End Function
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControluscYTPlaylist() As mondo_lang_controls_uscyoutubeplaylist_ascx
        Dim __ctrl As mondo_lang_controls_uscyoutubeplaylist_ascx = New mondo_lang_controls_uscyoutubeplaylist_ascx()
        Me.uscYTPlaylist = __ctrl
        __ctrl.InitializeAsUserControl(Me.Page)
        __ctrl.ID = "uscYTPlaylist"
        Return __ctrl
    End Function
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControlliImageAttachments() As System.Web.UI.WebControls.Literal
        Dim __ctrl As System.Web.UI.WebControls.Literal = New System.Web.UI.WebControls.Literal()
        Me.liImageAttachments = __ctrl
        __ctrl.ID = "liImageAttachments"
        Return __ctrl
    End Function

    ''' <summary>
    ''' The order of the AddParsedSubObject calls fixes the Controls indexes that __Render__control1
    ''' reads: 0 title, 1 ScriptsInclude, 2 style header, 3 uscAccess, 4 YouTube playlist, 5 image
    ''' attachments. Reordering or inserting a control shifts those indexes, and each slot then
    ''' renders the wrong control.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub __BuildControlTree(ByVal __ctrl As mondo_lang_sys_forms_mai_msgbody_aspx)
        __ctrl.EnableEventValidation = False
        ' Culture is initialized before any child is built, so every control created below sees
        ' the request's culture.
        Me.InitializeCulture()
        Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
        __parser.AddParsedSubObject(Me.__BuildControlliWindowTitle())
        __parser.AddParsedSubObject(Me.__BuildControlScriptsInclude())
        __parser.AddParsedSubObject(Me.__BuildControlUscStyleHeader1())
        __parser.AddParsedSubObject(Me.__BuildControluscAccess())
        __parser.AddParsedSubObject(Me.__BuildControluscYTPlaylist())
        __parser.AddParsedSubObject(Me.__BuildControlliImageAttachments())
        ' Once a render delegate is set, the children are not rendered on their own.
        ' __Render__control1 must render each of them explicitly by index.
        __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf Me.__Render__control1))
    End Sub

    ''' <summary>
    ''' Emits the document as literal text, interleaving child controls by index with server values.
    ''' This includes the inline script defining QuestionPopup and window_OnLoad.
    ''' </summary>
    Private Sub __Render__control1(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
        __w.Write(vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf & vbTab & "<head>" & vbCrLf & vbTab & vbTab & "<title>")
        parameterContainer.Controls(0).RenderControl(__w)
        __w.Write("</title>" & vbCrLf & vbTab & vbTab & "<meta http-equiv=""Content-Type"" content=""text/html; charset=UTF-8"" />" & vbCrLf & vbTab & vbTab)
        parameterContainer.Controls(1).RenderControl(__w)
        __w.Write(vbCrLf & vbTab & vbTab)
        parameterContainer.Controls(2).RenderControl(__w)
        __w.Write(vbCrLf & vbCrLf & vbTab & vbTab & "<script>" & vbCrLf & "        <!--" & vbCrLf & vbCrLf & "            function QuestionPopup(f, m) {" & vbCrLf & vbCrLf & "                if (confirm(m)) {" & vbCrLf & "                ")
        ' When new windows are allowed, QuestionPopup opens a fixed-size window named
        ' MsgBodyDialog and points the form's target at it before submitting. Otherwise the
        ' emitted code calls window.open on URL into a window named Messages.
        If bAllowNewWindows Then
            __w.Write(vbCrLf & "                    // Open a new window." & vbCrLf & "                    window.open('', 'MsgBodyDialog', 'width=440,height=280,resizable=no,scrollbars=no,menubar=no,titlebar=no');" & vbCrLf & "                    f.target = 'MsgBodyDialog';" & vbCrLf & "                ")
        Else
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "    window.open(URL,'Messages','',true);" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "    ")
        End If
        __w.Write(vbCrLf & vbCrLf & "                    f.submit();" & vbCrLf & "                }" & vbCrLf & "            }" & vbCrLf & vbCrLf & "            var mbShowEventCalEntry = false;" & vbCrLf & "            var gShowAttachmentIndicator = true;" & vbCrLf & "            var gMessageID;" & vbCrLf & vbCrLf & "            // Track PastDue Status." & vbCrLf & "            var gPDLastCheck = new Date();" & vbCrLf & "            var gPDArray = new Array();" & vbCrLf & vbCrLf & "        function window_OnLoad() {" & vbCrLf & "            if (!window.frameElement) {" & vbCrLf & vbCrLf & "                var m = document.getElementById('MessageArea');" & vbCrLf & vbCrLf & "                var sTitle = (m ? m.title : document.title);" & vbCrLf & vbCrLf & "            }" & vbCrLf & vbCrLf & "            // Notify the client image blocking status." & vbCrLf & "            if (parent.OnMsgIFrameImageBlocking) {" & vbCrLf & "                parent.OnMsgIFrameImageBlocking(")
        ' Boolean.ToString yields "True" or "False". Lowercasing turns it into the JavaScript
        ' literal true or false passed to parent.OnMsgIFrameImageBlocking.
        __w.Write(mbBlockImages.ToString.ToLowerInvariant)
        __w.Write(");" & vbCrLf & vbTab & vbCrLf & "                } else {" & vbCrLf & "                    alert('no taw');" & vbCrLf & "                }" & vbCrLf & vbCrLf & vbCrLf & "                " & vbCrLf & "                ")
        ' AndAlso skips MessageHasYouTubeVideos when EmbedVideoLinks is False. This test matches
        ' the one guarding the playlist control below, so ytplayer_setPlaylist is emitted exactly
        ' when the player control is rendered.
        If EmbedVideoLinks AndAlso MessageHasYouTubeVideos Then
            __w.Write(vbCrLf & "                    ytplayer_setPlaylist(")
            ' Written unquoted, so GetPlaylistVideosJSArray must return text that is already a
            ' valid JavaScript array expression.
            __w.Write(GetPlaylistVideosJSArray)
            __w.Write(");" & vbCrLf & "                ")
        End If
        __w.Write(vbCrLf & "        }" & vbCrLf & vbCrLf & "        // -->" & vbCrLf & "        </script>" & vbCrLf & vbCrLf & vbTab & "</head>" & vbCrLf & vbTab & "<body onload=""window_OnLoad()"" style=""margin: 0px"">" & vbCrLf & vbTab & vbTab)
        parameterContainer.Controls(3).RenderControl(__w)
        __w.Write(vbCrLf & vbTab & vbTab & vbCrLf & vbTab & vbTab)
        ' Controls(4) is the playlist control; it and its trailing whitespace are skipped whenever
        ' the script call above was skipped.
        If EmbedVideoLinks AndAlso MessageHasYouTubeVideos Then
            parameterContainer.Controls(4).RenderControl(__w)
            __w.Write(vbCrLf & "        ")
        End If
        __w.Write(vbCrLf & vbCrLf & vbTab & vbTab & "<div id=""MessageArea"" class=""msgBody_shell wrapped"" style=""overflow:visible;"" ")
        ' Whatever CheckForRTL returns for the session language lands inside the opening
        ' MessageArea div tag, after the style attribute and before the closing bracket.
        __w.Write(CylaTia.Clients.WebMail.Mondo.Request.CheckForRTL(Me.Session("lang")))
        __w.Write("> " & vbCrLf & vbTab & vbTab)
        ' Body is written as is into MessageArea, so any encoding of the message content has to
        ' happen before it reaches this property.
        __w.Write(Me.Body)
        __w.Write(vbCrLf & vbTab & vbTab)
        ' Controls(5), the image attachments literal, follows the message body inside the same
        ' div.
        parameterContainer.Controls(5).RenderControl(__w)
        __w.Write(vbCrLf & vbTab & vbTab & "</div>" & vbCrLf & vbTab & "</body>" & vbCrLf & "</html>" & vbCrLf)
    End Sub

    ''' <summary>
    ''' Builds the control tree, then attaches the shared dependency list the constructor prepared.
    ''' Both steps rely on the constructor having already run.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.__BuildControlTree(Me)
        Me.AddWrappedFileDependencies(mondo_lang_sys_forms_mai_msgbody_aspx.__fileDependencies)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Overrides Function GetTypeHashCode() As Integer
        ' Returns a fixed constant instead of computing one, so every instance of this page
        ' reports the same type hash.
        Return 1074191897
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        ' Request processing is passed straight to the base page.
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
