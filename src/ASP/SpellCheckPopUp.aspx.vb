Option Explicit On


Namespace ASP
Partial Public Class mondo_lang_sys_forms_mai_spellcheckpopup_aspx
    Inherits CylaTia.Clients.WebMail.Mondo.SpellCheckPopUp
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' The first constructor call sets this, so the dependency list is built once and every later
    ''' instance of the page shares it.
    ''' </summary>
    Private Shared __initialized As Boolean

    ''' <summary>
    ''' Holds the wrapped form of the page's own path and the two user controls it embeds;
    ''' FrameworkInitialize attaches it to each instance.
    ''' </summary>
    Private Shared __fileDependencies As Object

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/Mondo/lang/sys/Forms/MAI/SpellCheckPopUp.aspx"
        ' Only the first construction fills __fileDependencies; later instances skip this block
        ' and reuse the shared object.
        If (mondo_lang_sys_forms_mai_spellcheckpopup_aspx.__initialized = False) Then
            ' Dim dependencies(2) declares three elements, indexes 0 to 2: the page itself, then
            ' usclanguagetoken and uscstyleheader.
            Dim dependencies(2) As String
            dependencies(0) = "~/Mondo/lang/sys/Forms/MAI/SpellCheckPopUp.aspx"
            dependencies(1) = "~/Mondo/lang/Controls/usclanguagetoken.ascx"
            dependencies(2) = "~/Mondo/lang/Controls/uscstyleheader.ascx"
            mondo_lang_sys_forms_mai_spellcheckpopup_aspx.__fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            mondo_lang_sys_forms_mai_spellcheckpopup_aspx.__initialized = True
        End If
    End Sub

    '''<summary>
    '''SupportAutoEvents property.
    '''</summary>
    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            ' False means handlers are not wired by their method names, so any Load or Init
            ' handler in the base class needs a Handles clause to run.
            Return False
        End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControluscToken() As mondo_lang_controls_usclanguagetoken_ascx
        Dim __ctrl As mondo_lang_controls_usclanguagetoken_ascx = New mondo_lang_controls_usclanguagetoken_ascx()
        ' Setting the field before returning lets __Render__control1 call uscToken.GetText for the
        ' title.
        Me.uscToken = __ctrl
        ' Tying the control to this page gives it the Session and Server that GetText needs to
        ' find and read the token file.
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
    Private Function __BuildControlRapidSpellWeb() As Global.Keyoti.RapidSpell.RapidSpellWeb
        Dim __ctrl As Global.Keyoti.RapidSpell.RapidSpellWeb = New Global.Keyoti.RapidSpell.RapidSpellWeb()
        Me.RapidSpellWeb = __ctrl
        ' Applies the page's stylesheet theme to the spell checker before its ID is set.
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "RapidSpellWeb"
        Return __ctrl
    End Function
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControlfrmSpellCheck() As System.Web.UI.HtmlControls.HtmlForm
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlForm = New System.Web.UI.HtmlControls.HtmlForm()
        Me.frmSpellCheck = __ctrl
        __ctrl.ID = "frmSpellCheck"
        Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
        ' The spell checker is the form's only child, and __RenderfrmSpellCheck renders it as
        ' Controls(0).
        __parser.AddParsedSubObject(Me.__BuildControlRapidSpellWeb())
        __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf Me.__RenderfrmSpellCheck))
        Return __ctrl
    End Function

    Private Sub __RenderfrmSpellCheck(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
        __w.Write(vbCrLf & vbTab & vbTab & "<CENTER>" & vbCrLf & vbTab & vbTab & vbTab)
        ' Controls(0) is the RapidSpellWeb control, wrapped in CENTER tags.
        parameterContainer.Controls(0).RenderControl(__w)
        __w.Write(vbCrLf & vbTab & vbTab & "</CENTER>" & vbCrLf & vbTab & vbTab)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub __BuildControlTree(ByVal __ctrl As mondo_lang_sys_forms_mai_spellcheckpopup_aspx)
        ' Event validation is turned off for the whole page, so posted values are not checked
        ' against the rendered controls.
        __ctrl.EnableEventValidation = False
        ' Culture is set before any child control is built.
        Me.InitializeCulture()
        Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
        ' The order of these three calls fixes the indexes used by __Render__control1: 0 is
        ' uscToken, 1 is UscStyleHeader1, 2 is frmSpellCheck.
        __parser.AddParsedSubObject(Me.__BuildControluscToken())
        __parser.AddParsedSubObject(Me.__BuildControlUscStyleHeader1())
        __parser.AddParsedSubObject(Me.__BuildControlfrmSpellCheck())
        __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf Me.__Render__control1))
    End Sub

    Private Sub __Render__control1(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
        ' Controls(0) is uscToken, and it is rendered ahead of the DOCTYPE line.
        parameterContainer.Controls(0).RenderControl(__w)
        __w.Write(vbCrLf & "<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">" & vbCrLf & "<HTML>" & vbCrLf & vbTab & "<HEAD>" & vbCrLf & vbTab & vbTab & "<TITLE>")
        ' The title comes from the session language's token file and is HTML-encoded; a token with
        ' no entry prints as itself, for example "[ME_TXT-CheckSpelling]".
        __w.Write(uscToken.GetText("[ME_TXT-CheckSpelling]", true))
        __w.Write("</TITLE>" & vbCrLf & vbTab & "    <META name=""ROBOTS"" content=""NOINDEX,NOFOLLOW"">" & vbCrLf & vbTab & "    ")
        ' Controls(1), the stylesheet link, goes inside HEAD.
        parameterContainer.Controls(1).RenderControl(__w)
        __w.Write(vbCrLf & vbTab & "</HEAD>" & vbCrLf & vbTab & "<BODY>" & vbCrLf & vbTab & vbTab)
        ' Controls(2) is the form holding the spell checker.
        parameterContainer.Controls(2).RenderControl(__w)
        __w.Write(vbCrLf & vbTab & "</BODY>" & vbCrLf & "</HTML>" & vbCrLf)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.__BuildControlTree(Me)
        ' This runs for every instance after the tree is built, using the list the first
        ' constructor call prepared.
        Me.AddWrappedFileDependencies(mondo_lang_sys_forms_mai_spellcheckpopup_aspx.__fileDependencies)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Overrides Function GetTypeHashCode() As Integer
        Return 531560267
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
