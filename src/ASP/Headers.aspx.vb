Imports System.Web.UI
Imports System.Web.UI.HtmlControls

Namespace ASP
Public Class mondo_lang_sys_forms_mai_headers_aspx
    Inherits CylaTia.Clients.WebMail.Mondo.Headers
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Shared by all instances: the first one constructed reads the string resource and builds the
    ''' dependency list, and every later one reuses them.
    ''' </summary>
    Private Shared __initialized As Boolean
    Private Shared __stringResource As Object
    Private Shared __fileDependencies As Object

    <DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/Mondo/lang/sys/Forms/MAI/Headers.aspx"
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            ' dependencies(4) gives five slots, indexes 0 to 4: this page plus the four user
            ' controls it places.
            Dim dependencies(4) As String
            dependencies(0) = "~/Mondo/lang/sys/Forms/MAI/Headers.aspx"
            dependencies(1) = "~/Mondo/lang/Controls/uscstyleheader.ascx"
            dependencies(2) = "~/Mondo/lang/Controls/uscaccess.ascx"
            dependencies(3) = "~/Mondo/lang/Controls/ScriptsInclude.ascx"
            dependencies(4) = "~/Mondo/lang/Controls/usclanguagetoken.ascx"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
    End Sub

    '''<summary>
    '''Profile property.
    '''</summary>
    '''<remarks>
    '''Auto-generated property.
    '''</remarks>
    Protected Shadows ReadOnly Property Profile() As Global.System.Web.Profile.DefaultProfile
        Get
            ' The cast throws if the context's profile is of another type.
            Return CType(Me.Context.Profile, Global.System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            ' False turns off name-based wiring of Page_Load-style methods, so lifecycle handlers
            ' must be hooked explicitly.
            Return False
        End Get
    End Property

    '''<summary>
    '''ApplicationInstance property.
    '''</summary>
    '''<remarks>
    '''Auto-generated property.
    '''</remarks>
    Protected Shadows ReadOnly Property ApplicationInstance() As global_asax
        Get
            Return CType(MyBase.ApplicationInstance, global_asax)
        End Get
    End Property

    <DebuggerNonUserCode()> _
    Private Function __BuildControluscToken() As mondo_lang_controls_usclanguagetoken_ascx
        Dim ctrl As New mondo_lang_controls_usclanguagetoken_ascx()
        ' uscToken is set here because both __RenderfrmHeaders and __Render__control1 call
        ' uscToken.GetText.
        uscToken = ctrl
        ctrl.InitializeAsUserControl(Me.Page)
        ctrl.ID = "uscToken"
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlUscStyleHeader1() As mondo_lang_controls_uscstyleheader_ascx
        Dim ctrl As New mondo_lang_controls_uscstyleheader_ascx()
        UscStyleHeader1 = ctrl
        ctrl.InitializeAsUserControl(Me.Page)
        ctrl.ID = "UscStyleHeader1"
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlScriptsInclude() As mondo_lang_controls_scriptsinclude_ascx
        Dim ctrl As New mondo_lang_controls_scriptsinclude_ascx()
        ScriptsInclude = ctrl
        ctrl.InitializeAsUserControl(Me.Page)
        ctrl.ID = "ScriptsInclude"
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControluscAccess() As mondo_lang_controls_uscaccess_ascx
        Dim ctrl As New mondo_lang_controls_uscaccess_ascx()
        uscAccess = ctrl
        ctrl.InitializeAsUserControl(Me.Page)
        ctrl.ID = "uscAccess"
        ' With view state off, nothing uscAccess holds is carried across postbacks in the page's
        ' view-state field.
        ctrl.EnableViewState = False
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlfrmHeaders() As HtmlForm
        Dim form As New HtmlForm()
        frmHeaders = form
        form.ID = "frmHeaders"
        Dim accessCtrl As mondo_lang_controls_uscaccess_ascx = Me.__BuildControluscAccess()
        Dim parser As IParserAccessor = CType(form, IParserAccessor)
        ' uscAccess is the form's only child, and __RenderfrmHeaders renders it as Controls(0)
        ' before any static markup of its own.
        parser.AddParsedSubObject(accessCtrl)
        form.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__RenderfrmHeaders))
        Return form
    End Function

    Private Sub __RenderfrmHeaders(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        __w.Write(vbCrLf & vbTab & vbTab & vbCrLf & vbTab & vbTab & vbTab)
        parameterContainer.Controls(0).RenderControl(__w)
        ' Static markup comes from offset-and-length slices of the shared string resource, with
        ' the translated Close label written between two of them.
        Me.WriteUTF8ResourceString(__w, 143597, 540, True)
        __w.Write(uscToken.GetText("[ME_TXT-Close]", True))
        Me.WriteUTF8ResourceString(__w, 144137, 331, True)
        ' The Headers value is written just before the closing </textarea>, so it becomes the text
        ' area's content.
        __w.Write(Headers)
        __w.Write("</textarea></td>" & vbCrLf & "                </tr>" & vbCrLf & vbTab & vbTab & "    </table>" & vbCrLf & vbTab & vbTab & "    " & vbCrLf & vbTab & vbTab & "    " & vbCrLf & vbTab & vbTab & "    " & vbCrLf & vbTab & vbTab)
    End Sub

    <DebuggerNonUserCode()> _
    Private Sub __BuildControlTree(ByVal __ctrl As mondo_lang_sys_forms_mai_headers_aspx)
        ' Posted event data is not compared with what was rendered, and culture is set before any
        ' child control is built.
        __ctrl.EnableEventValidation = False
        Me.InitializeCulture()
        Dim tokenCtrl As mondo_lang_controls_usclanguagetoken_ascx = Me.__BuildControluscToken()
        Dim headerCtrl As mondo_lang_controls_uscstyleheader_ascx
        Dim scriptsCtrl As mondo_lang_controls_scriptsinclude_ascx
        Dim form As HtmlForm
        Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        ' The order token, style header, scripts include, form is what __Render__control1 relies
        ' on as Controls(0) to (3).
        parser.AddParsedSubObject(tokenCtrl)
        headerCtrl = Me.__BuildControlUscStyleHeader1()
        parser.AddParsedSubObject(headerCtrl)
        scriptsCtrl = Me.__BuildControlScriptsInclude()
        parser.AddParsedSubObject(scriptsCtrl)
        form = Me.__BuildControlfrmHeaders()
        parser.AddParsedSubObject(form)
        __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__Render__control1))
    End Sub

    Private Sub __Render__control1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        parameterContainer.Controls(0).RenderControl(__w)
        __w.Write(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf & "    <head>" & vbCrLf & vbTab & vbTab & "<title>" & vbCrLf & vbTab & vbTab & vbTab)
        ' The title text is read from WindowTitle at render time.
        __w.Write(WindowTitle)
        __w.Write(vbCrLf & vbTab & vbTab & "</title>" & vbCrLf & vbTab & vbTab)
        parameterContainer.Controls(1).RenderControl(__w)
        __w.Write(vbCrLf & vbTab & vbTab)
        parameterContainer.Controls(2).RenderControl(__w)
        __w.Write(vbCrLf & vbTab & vbTab & vbCrLf & vbTab & vbTab)
        ' Len returns 0 for both an empty string and Nothing, so the charset meta tag is written
        ' only when sCharset holds text.
        If Len(sCharset) > 0 Then
            __w.Write(vbCrLf & vbTab & vbTab & "<meta http-equiv=""Content-Type"" content=""text/html; charset=")
            __w.Write(sCharset)
            __w.Write(""">" & vbCrLf & vbTab & vbTab)
        End If
        Me.WriteUTF8ResourceString(__w, 144468, 1646, True)
        ' The CloseWindow argument, with "" as the fallback given to ParseRequestArgument, is
        ' JavaScript-string encoded; the "';" written next ends that literal, and the script
        ' closes the window only when the value equals '1'.
        __w.Write(System.Web.HttpUtility.JavaScriptStringEncode(ParseRequestArgument("CloseWindow", CylaTia.SessionValidation.ArgumentShape.Any, "")))
        __w.Write("';" & vbCrLf & vbTab & vbTab & "        if (closeWindow == '1') {" & vbCrLf & vbTab & vbTab & "            self.close();" & vbCrLf & vbTab & vbTab & "        }" & vbCrLf & vbTab & vbTab & "        else {" & vbCrLf & vbTab & vbTab & "            var sURL = '")
        ' Otherwise the script builds a read.aspx URL: ID, Folder, Page, NewWindow and URI are
        ' each read from the request, URL-encoded, then run through EscapeJS before being joined,
        ' and the session's ME_SID and ME_VALIDATIONTOKEN are appended; an ID of "a b" becomes
        ' "a+b".
        __w.Write("read.aspx?ID=" & EscapeJS(Me.Server.UrlEncode(ParseRequestArgument("ID", CylaTia.SessionValidation.ArgumentShape.Any, ""))) & "&Folder=" & EscapeJS(Me.Server.UrlEncode(ParseRequestArgument("Folder", CylaTia.SessionValidation.ArgumentShape.Any, ""))) & "&Page=" & EscapeJS(Me.Server.UrlEncode(ParseRequestArgument("Page", CylaTia.SessionValidation.ArgumentShape.Any, ""))) & "&NewWindow=" & EscapeJS(Me.Server.UrlEncode(ParseRequestArgument("NewWindow", CylaTia.SessionValidation.ArgumentShape.Any, ""))) & "&URI=" & EscapeJS(Me.Server.UrlEncode(ParseRequestArgument("URI", CylaTia.SessionValidation.ArgumentShape.Any, ""))) & "&ME_SID=" & Me.Session("ME_SID") & "&ME_VALIDATIONTOKEN=" & Me.Session("ME_VALIDATIONTOKEN"))
        ' The next slice resumes the static script markup after the URL, and the form then renders
        ' as Controls(3).
        Me.WriteUTF8ResourceString(__w, 146114, 334, True)
        parameterContainer.Controls(3).RenderControl(__w)
        __w.Write(vbCrLf & vbTab & "</body>" & vbCrLf & "</html>" & vbCrLf)
    End Sub

    <DebuggerNonUserCode()> _
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' The resource pointer is set before the tree is built, because the render delegates
        ' registered while building read from it.
        Me.SetStringResourcePointer(__stringResource, 0)
        Me.__BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
    End Sub

    <DebuggerNonUserCode()> _
    Public Overrides Function GetTypeHashCode() As Integer
        ' Returns a fixed constant, identical for every instance of this page type.
        Return -2136553916
    End Function

    <DebuggerNonUserCode()> _
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
