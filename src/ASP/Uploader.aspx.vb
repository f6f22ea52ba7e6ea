Option Explicit On


Namespace ASP
Partial Public Class mondo_lang_sys_forms_mai_uploader_aspx
    Inherits CylaTia.Clients.WebMail.Mondo.Uploader
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' The first constructor call sets this, so the four-path dependency list is built only once
    ''' and shared by all instances.
    ''' </summary>
    Private Shared __initialized As Boolean

    ''' <summary>
    ''' Holds the wrapped paths of the page and its three user controls; FrameworkInitialize
    ''' attaches it to each instance.
    ''' </summary>
    Private Shared __fileDependencies As Object

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/Mondo/lang/sys/Forms/MAI/Uploader.aspx"
        If (mondo_lang_sys_forms_mai_uploader_aspx.__initialized = False) Then
            ' Dim dependencies(3) declares four elements, indexes 0 to 3.
            Dim dependencies(3) As String
            dependencies(0) = "~/Mondo/lang/sys/Forms/MAI/Uploader.aspx"
            dependencies(1) = "~/Mondo/lang/Controls/uscstyleheader.ascx"
            dependencies(2) = "~/Mondo/lang/Controls/ScriptsInclude.ascx"
            dependencies(3) = "~/Mondo/lang/Controls/usclanguagetoken.ascx"
            mondo_lang_sys_forms_mai_uploader_aspx.__fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            mondo_lang_sys_forms_mai_uploader_aspx.__initialized = True
        End If
    End Sub

    '''<summary>
    '''SupportAutoEvents property.
    '''</summary>
    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            Return False
        End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControluscToken() As mondo_lang_controls_usclanguagetoken_ascx
        Dim __ctrl As mondo_lang_controls_usclanguagetoken_ascx = New mondo_lang_controls_usclanguagetoken_ascx()
        ' Setting the field first lets both render methods call uscToken.GetText for labels and
        ' the title.
        Me.uscToken = __ctrl
        ' The control needs this page's Session and Server for GetText to load the session
        ' language's tokens.
        __ctrl.InitializeAsUserControl(Me.Page)
        __ctrl.ID = "uscToken"
        Return __ctrl
    End Function
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControlUscStyleHeader1() As mondo_lang_controls_uscstyleheader_ascx
        Dim __ctrl As mondo_lang_controls_uscstyleheader_ascx = New mondo_lang_controls_uscstyleheader_ascx()
        Me.UscStyleHeader1 = __ctrl
        __ctrl.InitializeAsUserControl(Me.Page)
        __ctrl.ID = "UscStyleHeader1"
        Return __ctrl
    End Function
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControlScriptsInclude() As mondo_lang_controls_scriptsinclude_ascx
        Dim __ctrl As mondo_lang_controls_scriptsinclude_ascx = New mondo_lang_controls_scriptsinclude_ascx()
        ' libraries is never set here and keeps its default empty string, so IncludeJQuery is
        ' false and only client.js is written.
        Me.ScriptsInclude = __ctrl
        __ctrl.InitializeAsUserControl(Me.Page)
        __ctrl.ID = "ScriptsInclude"
        Return __ctrl
    End Function
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControlFileUploader() As System.Web.UI.HtmlControls.HtmlInputFile
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputFile = New System.Web.UI.HtmlControls.HtmlInputFile()
        Me.FileUploader = __ctrl
        __ctrl.ID = "FileUploader"
        __ctrl.Name = "FileUploader"
        ' The style attribute is copied as given onto the rendered file input; the !important
        ' width takes precedence over non-important skin rules.
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "float:left;width:350px !important;height:21px;margin-right:5px;")
        Return __ctrl
    End Function
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControlStoragePath() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden = New System.Web.UI.HtmlControls.HtmlInputHidden()
        Me.StoragePath = __ctrl
        __ctrl.ID = "StoragePath"
        Return __ctrl
    End Function
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControlAttachmentName() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden = New System.Web.UI.HtmlControls.HtmlInputHidden()
        Me.AttachmentName = __ctrl
        __ctrl.ID = "AttachmentName"
        Return __ctrl
    End Function
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControlFileSource() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden = New System.Web.UI.HtmlControls.HtmlInputHidden()
        Me.FileSource = __ctrl
        __ctrl.ID = "FileSource"
        Return __ctrl
    End Function
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControlfrmUpload() As System.Web.UI.HtmlControls.HtmlForm
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlForm = New System.Web.UI.HtmlControls.HtmlForm()
        Me.frmUpload = __ctrl
        __ctrl.ID = "frmUpload"
        ' The multipart/form-data encoding is what makes the browser post the chosen file's
        ' content and not only its name.
        __ctrl.Enctype = "multipart/form-data"
        __ctrl.Method = "post"
        Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
        ' The order fixes the indexes in __RenderfrmUpload: 0 is FileUploader, 1 is StoragePath, 2
        ' is AttachmentName, 3 is FileSource.
        __parser.AddParsedSubObject(Me.__BuildControlFileUploader())
        __parser.AddParsedSubObject(Me.__BuildControlStoragePath())
        __parser.AddParsedSubObject(Me.__BuildControlAttachmentName())
        __parser.AddParsedSubObject(Me.__BuildControlFileSource())
        __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf Me.__RenderfrmUpload))
        Return __ctrl
    End Function

    Private Sub __RenderfrmUpload(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
        WriteFormValidationField()
        ' Touch clients get no file picker and no Attach button, so Controls(0) is never rendered
        ' for them; only the storage button and the hidden fields are written.
        if (Not IsTouchClient()) Then
            __w.Write(vbCrLf & vbTab & vbTab & "    <div style=""float:left;width:120px;padding:2px 5px 0px 0px"">")
            ' Token texts are HTML-encoded because they go into element text and into value
            ' attributes.
            __w.Write(uscToken.GetText("[ME_TXT-FileName]", true))
            __w.Write(":</div>" & vbCrLf & "            ")
            parameterContainer.Controls(0).RenderControl(__w)
            __w.Write(vbCrLf & "            <input type=""button"" class=""nostyle"" id=""btnAttach"" value=""")
            __w.Write(uscToken.GetText("[ME_TXT-Attach]", true))
            __w.Write(""" style=""float:right;"" onclick=""SubmitAttachment();""/>" & vbCrLf & "            <br /><br />" & vbCrLf & "            ")
        End If
        ' The clear div ends the floats above, so the storage button starts on a new line whether
        ' or not the picker row was written.
        __w.Write(vbCrLf & "            <div class=""clear_div""></div>" & vbCrLf & "            <input type=""button"" class=""nostyle"" id=""btnStorage"" value=""")
        __w.Write(uscToken.GetText("[ME_TXT-AttachFromStorage]", true))
        ' btnStorage is rendered on every client; the head script written by __Render__control1
        ' sets its display.
        __w.Write(""" style=""float:left;height:22px;margin-left:125px;"" onclick=""ChooseFromStorage();""/>" & vbCrLf & "           " & vbCrLf & "            ")
        ' Controls(1) to (3) are the hidden StoragePath, AttachmentName and FileSource inputs,
        ' written after the buttons.
        parameterContainer.Controls(1).RenderControl(__w)
        __w.Write(vbCrLf & "            ")
        parameterContainer.Controls(2).RenderControl(__w)
        __w.Write(vbCrLf & "            ")
        parameterContainer.Controls(3).RenderControl(__w)
        __w.Write(vbCrLf & vbTab & vbTab)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub __BuildControlTree(ByVal __ctrl As mondo_lang_sys_forms_mai_uploader_aspx)
        __ctrl.EnableEventValidation = False
        Me.InitializeCulture()
        Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
        ' The order fixes the indexes in __Render__control1: 0 is uscToken, 1 is UscStyleHeader1,
        ' 2 is ScriptsInclude, 3 is frmUpload.
        __parser.AddParsedSubObject(Me.__BuildControluscToken())
        __parser.AddParsedSubObject(Me.__BuildControlUscStyleHeader1())
        __parser.AddParsedSubObject(Me.__BuildControlScriptsInclude())
        __parser.AddParsedSubObject(Me.__BuildControlfrmUpload())
        __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf Me.__Render__control1))
    End Sub

    Private Sub __Render__control1(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
        ' Controls(0) is uscToken, rendered ahead of the DOCTYPE line.
        parameterContainer.Controls(0).RenderControl(__w)
        __w.Write(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf & vbTab & "<head>" & vbCrLf & vbTab & vbTab & "<title>")
        __w.Write(uscToken.GetText("[ME_TXT-Uploader]", true))
        __w.Write("</title>" & vbCrLf & vbTab & vbTab)
        parameterContainer.Controls(1).RenderControl(__w)
        __w.Write(vbCrLf & vbTab & vbTab)
        ' ScriptsInclude writes client.js into the head before the inline script below.
        parameterContainer.Controls(2).RenderControl(__w)
        __w.Write(vbCrLf & vbTab & vbTab & vbCrLf & vbTab & vbTab & "<script type=""text/javascript"" language=""Javascript"">" & vbCrLf & vbTab & vbTab & "<!--" & vbCrLf & vbTab & vbTab & vbTab & "var oAlertDialog = null;" & vbCrLf & vbTab & vbTab & vbTab & "var SkinRoot = '")
        ' The session's skin name becomes the JS string SkinRoot; when the session has no skin,
        ' Write gets Nothing, writes nothing, and SkinRoot is ''.
        __w.Write(Session("skin"))
        ' oAlertDialog is set up as the page loads: a 350 by 300 window at top 200 with maximising
        ' off, its title resolved in the browser by the top window's g_common rather than by
        ' uscToken on the server.
        __w.Write("';" & vbTab & vbTab & "    " & vbCrLf & "                    oAlertDialog = new RadWindow(window.top, window);" & vbCrLf & "                    oAlertDialog.sUrl = ""lang/sys/Forms/MAI/AttachFromStorage.aspx"";" & vbCrLf & "                    oAlertDialog.iWidth = 350;" & vbCrLf & "                    oAlertDialog.iHeight = 300;" & vbCrLf & "                    oAlertDialog.sTitle = getTopAppWindow().g_common.getResourceToken('[ME_TXT-AttachFromStorage]');" & vbCrLf & "                    oAlertDialog.iTop = 200;" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "    oAlertDialog.bAllowMaximise = false; " & vbCrLf & vbTab & vbTab & vbTab & vbTab & "    ")
        ' gFileStoreEnabled chooses on the server which script is sent: when it is on,
        ' btnStorage's display is cleared only if the top window's g_opt also has
        ' FileStoreEnabled; when it is off, the script sets the display to none.
        If (gFileStoreEnabled) Then
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & vbTab & "        if (getTopAppWindow().g_opt['FileStoreEnabled'])" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "        {" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "            window.document.getElementById('btnStorage').style.display='';" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "        }" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "    ")
        Else
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & vbTab & "        window.document.getElementById('btnStorage').style.display='none';" & vbTab & vbTab & vbTab & vbTab & "    " & vbCrLf & vbTab & vbTab & vbTab & vbTab & "    ")
        End If
        ' The body gets no margin or padding and a transparent background.
        __w.Write(vbCrLf & vbTab & vbTab & "//-->" & vbCrLf & vbTab & vbTab & "</script>" & vbCrLf & vbTab & "</head>" & vbCrLf & vbTab & "<body style=""margin:0px;padding:0px;background-color:transparent;"">" & vbCrLf & vbTab & vbTab)
        ' Controls(3) is frmUpload, the only control inside the body.
        parameterContainer.Controls(3).RenderControl(__w)
        __w.Write(vbCrLf & vbTab & "</body>" & vbCrLf & "</html>" & vbCrLf)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.__BuildControlTree(Me)
        ' This runs for every instance after the tree is built, using the list the first
        ' constructor call prepared.
        Me.AddWrappedFileDependencies(mondo_lang_sys_forms_mai_uploader_aspx.__fileDependencies)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Overrides Function GetTypeHashCode() As Integer
        Return -635271860
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
