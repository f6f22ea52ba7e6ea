Option Explicit On


Namespace ASP
Partial Public Class mondo_lang_sys_forms_mai_addrecipientsresult_aspx
    Inherits CylaTia.Clients.WebMail.Mondo.AddRecipientsResult
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Shared by every instance of this page class, so the dependency list is built only on the
    ''' first construction. It is set to True right after that list is cached, and later
    ''' constructors then skip the block.
    ''' </summary>
    Private Shared __initialized As Boolean

    ''' <summary>
    ''' Holds the wrapped dependency list built in the constructor. FrameworkInitialize hands it to
    ''' AddWrappedFileDependencies on every request, so each instance reuses the same object.
    ''' </summary>
    Private Shared __fileDependencies As Object

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New()
        MyBase.New()
        ' The page's app-relative path is the same string as the first dependency entry below.
        Me.AppRelativeVirtualPath = "~/Mondo/lang/sys/Forms/MAI/AddRecipientsResult.aspx"
        If (mondo_lang_sys_forms_mai_addrecipientsresult_aspx.__initialized = False) Then
            ' In VB the bound 3 declares four slots, indices 0 to 3: one for the page markup and
            ' one for each of its three user controls. Adding a fifth file means raising this
            ' bound too, or the new assignment throws IndexOutOfRangeException.
            Dim dependencies(3) As String
            dependencies(0) = "~/Mondo/lang/sys/Forms/MAI/AddRecipientsResult.aspx"
            dependencies(1) = "~/Mondo/lang/Controls/uscstyleheader.ascx"
            dependencies(2) = "~/Mondo/lang/Controls/usclanguagetoken.ascx"
            dependencies(3) = "~/Mondo/lang/Controls/ScriptsInclude.ascx"
            mondo_lang_sys_forms_mai_addrecipientsresult_aspx.__fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            mondo_lang_sys_forms_mai_addrecipientsresult_aspx.__initialized = True
        End If
    End Sub

    '''<summary>
    '''SupportAutoEvents property.
    '''</summary>
    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            ' Returning False means handlers named by convention, such as Page_Load, are not
            ' hooked up automatically. Any such handler in the base class must be attached
            ' explicitly.
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Creates the language-token control and stores it in uscToken, so the render method can call
    ''' GetText on it for the title and button text. It is initialized as a user control of this
    ''' page before its ID is assigned.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControluscToken() As mondo_lang_controls_usclanguagetoken_ascx
        Dim __ctrl As mondo_lang_controls_usclanguagetoken_ascx = New mondo_lang_controls_usclanguagetoken_ascx()
        Me.uscToken = __ctrl
        __ctrl.InitializeAsUserControl(Me.Page)
        __ctrl.ID = "uscToken"
        Return __ctrl
    End Function
    ''' <summary>
    ''' Builds the style header, which the render method writes inside the head element.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControlUscStyleHeader1() As mondo_lang_controls_uscstyleheader_ascx
        Dim __ctrl As mondo_lang_controls_uscstyleheader_ascx = New mondo_lang_controls_uscstyleheader_ascx()
        Me.UscStyleHeader1 = __ctrl
        __ctrl.InitializeAsUserControl(Me.Page)
        __ctrl.ID = "UscStyleHeader1"
        Return __ctrl
    End Function
    ''' <summary>
    ''' Builds the script include and sets its libraries to "jquery", because the inline script
    ''' written in the head calls $(document).ready.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControlScriptsInclude() As mondo_lang_controls_scriptsinclude_ascx
        Dim __ctrl As mondo_lang_controls_scriptsinclude_ascx = New mondo_lang_controls_scriptsinclude_ascx()
        Me.ScriptsInclude = __ctrl
        __ctrl.InitializeAsUserControl(Me.Page)
        __ctrl.ID = "ScriptsInclude"
        __ctrl.libraries = "jquery"
        Return __ctrl
    End Function
    ''' <summary>
    ''' The two placeholders get no markup content here. Whatever is added to phAdded and phFailed
    ''' at run time renders inside the scrolling list container.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControlphAdded() As System.Web.UI.WebControls.PlaceHolder
        Dim __ctrl As System.Web.UI.WebControls.PlaceHolder = New System.Web.UI.WebControls.PlaceHolder()
        Me.phAdded = __ctrl
        __ctrl.ID = "phAdded"
        Return __ctrl
    End Function
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControlphFailed() As System.Web.UI.WebControls.PlaceHolder
        Dim __ctrl As System.Web.UI.WebControls.PlaceHolder = New System.Web.UI.WebControls.PlaceHolder()
        Me.phFailed = __ctrl
        __ctrl.ID = "phFailed"
        Return __ctrl
    End Function

    ''' <summary>
    ''' The order of the AddParsedSubObject calls fixes the indices the render method uses. uscToken
    ''' is Controls(0), UscStyleHeader1 is 1, ScriptsInclude is 2, phAdded is 3 and phFailed is 4.
    ''' Inserting or reordering a child shifts these numbers, and each slot would then render the
    ''' wrong control.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub __BuildControlTree(ByVal __ctrl As mondo_lang_sys_forms_mai_addrecipientsresult_aspx)
        __ctrl.EnableEventValidation = False
        ' Culture is initialized before any child control is created.
        Me.InitializeCulture()
        Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
        __parser.AddParsedSubObject(Me.__BuildControluscToken())
        __parser.AddParsedSubObject(Me.__BuildControlUscStyleHeader1())
        __parser.AddParsedSubObject(Me.__BuildControlScriptsInclude())
        __parser.AddParsedSubObject(Me.__BuildControlphAdded())
        __parser.AddParsedSubObject(Me.__BuildControlphFailed())
        ' Replaces default child rendering with __Render__control1, which interleaves fixed markup
        ' with the children picked by index.
        __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf Me.__Render__control1))
    End Sub

    Private Sub __Render__control1(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
        ' The language-token control renders first, ahead of the DOCTYPE, so any output it
        ' produces precedes the document declaration.
        parameterContainer.Controls(0).RenderControl(__w)
        __w.Write(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf & "<head>" & vbCrLf & "    <title>")
        __w.Write(uscToken.GetText("[ME_TXT-AddResult]", true))
        __w.Write("</title>" & vbCrLf & "    <meta http-equiv=""Content-Type"" content=""text/html; charset=utf-8"" />" & vbCrLf & "    ")
        parameterContainer.Controls(1).RenderControl(__w)
        __w.Write(vbCrLf & "    ")
        ' ScriptsInclude renders in the head before the inline script, so jQuery exists when the
        ' ready handler runs. That script opens a 350 by 170 RadWindow on
        ' parent.g_common.getCurrentTop() when the parent offers it, and on top otherwise.
        parameterContainer.Controls(2).RenderControl(__w)
        __w.Write(vbCrLf & "    <script type=""text/javascript"" language=""Javascript"">" & vbCrLf & "        $(document).ready(function () {" & vbCrLf & vbCrLf & "            // Check for an existing dialog - this page might be redisplayed in an iframe:" & vbCrLf & "            var win = (parent && parent.g_common && parent.g_common.getCurrentTop()) ? parent.g_common.getCurrentTop() : top;" & vbCrLf & "            var oAlertDialog = new RadWindow(win, document);" & vbCrLf & vbCrLf & "            oAlertDialog.sWidth = 350;" & vbCrLf & "            oAlertDialog.sHeight = 170;" & vbCrLf & vbCrLf & "            oAlertDialog.ShowDialog();" & vbCrLf & "        });" & vbCrLf & "    </script>" & vbCrLf & "    <style type=""text/css"">" & vbCrLf & "        #pnlCheckAll" & vbCrLf & "        {" & vbCrLf & "            width: 20%;" & vbCrLf & "        }" & vbCrLf & "        #container_calendar_invite_list" & vbCrLf & "        {" & vbCrLf & "            max-height: 220px;" & vbCrLf & "            overflow-y: auto;" & vbCrLf & "            margin-right: 7px;" & vbCrLf & "        }" & vbCrLf & "        #container_calendar_invite_list table" & vbCrLf & "        {" & vbCrLf & "            border-right: 1px solid #cccccc;" & vbCrLf & "        }" & vbCrLf & "        .col1" & vbCrLf & "        {" & vbCrLf & "            width: 20px;" & vbCrLf & "        }" & vbCrLf & "        .col2" & vbCrLf & "        {" & vbCrLf & "            width: 180px;" & vbCrLf & "        }" & vbCrLf & "        .col3" & vbCrLf & "        {" & vbCrLf & "            width: 206px;" & vbCrLf & "        }" & vbCrLf & "        .col4" & vbCrLf & "        {" & vbCrLf & "            width: auto;" & vbCrLf & "        }" & vbCrLf & "        .ui-corner-all" & vbCrLf & "        {" & vbCrLf & "            border-bottom-left-radius: 8px;" & vbCrLf & "            border-bottom-right-radius: 8px;" & vbCrLf & "            border-top-left-radius: 8px;" & vbCrLf & "            border-top-right-radius: 8px;" & vbCrLf & "        }" & vbCrLf & "        .ui-widget-content" & vbCrLf & "        {" & vbCrLf & "            background-color: #fff;" & vbCrLf & "        }" & vbCrLf & "        .ui-widget-header" & vbCrLf & "        {" & vbCrLf & "            background-color: #666666;" & vbCrLf & "            color: #ffffff;" & vbCrLf & "            font-weight: bold;" & vbCrLf & "        }" & vbCrLf & "    </style>" & vbCrLf & "</head>" & vbCrLf & "<body style=""background-color: #FFFFFF; margin: 0px;overflow:hidden;"">" & vbCrLf & "    <div class=""header"" style=""margin-bottom: 10px;"">" & vbCrLf & "    </div>" & vbCrLf & "    <div class=""clear_div"">" & vbCrLf & "    </div>" & vbCrLf & "    <div id=""container_calendar_invite_list"" style=""margin-top: 6px; margin-left: 12px;" & vbCrLf & "        width: 310px;"">" & vbCrLf & "        ")
        ' phAdded and then phFailed render inside container_calendar_invite_list. Its style caps
        ' the height at 220px and scrolls vertically when the lists are longer.
        parameterContainer.Controls(3).RenderControl(__w)
        __w.Write(vbCrLf & "        " & vbCrLf & "            ")
        parameterContainer.Controls(4).RenderControl(__w)
        __w.Write(vbCrLf & "    </div>" & vbCrLf & "    <!-- options_footer -->" & vbCrLf & "    <div class=""options_footer"">" & vbCrLf & "      <div class=""bttns_div"">" & vbCrLf & "        <div class=""bttn_left""></div>" & vbCrLf & "        <div class=""bttn_center""><div class=""bttn"" onclick=""top.g_common.cancelWindow(getTopWindow(window))"">")
        ' The Done label is looked up by token. The button's onclick closes the window through
        ' top.g_common.cancelWindow.
        __w.Write(uscToken.GetText("[ME_TXT-Done]", true))
        __w.Write("</div></div>" & vbCrLf & "        <div class=""bttn_right""></div>" & vbCrLf & "      </div>" & vbCrLf & "    </div><!-- options_footer -->" & vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub FrameworkInitialize()
        ' The base initialization runs first, then the control tree is built, and only then are
        ' the cached dependencies attached.
        MyBase.FrameworkInitialize()
        Me.__BuildControlTree(Me)
        Me.AddWrappedFileDependencies(mondo_lang_sys_forms_mai_addrecipientsresult_aspx.__fileDependencies)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Overrides Function GetTypeHashCode() As Integer
        ' Returns a fixed constant, so every instance of this page type reports the same value.
        Return -392613739
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        ' Only forwards to the base implementation, which runs the page lifecycle, including
        ' FrameworkInitialize and rendering.
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
