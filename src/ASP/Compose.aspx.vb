Option Strict On
Option Explicit On


Namespace ASP
Public Class mondo_lang_sys_forms_mai_compose_aspx
    Inherits Global.CylaTia.Clients.WebMail.Mondo.Compose
    Implements Global.System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Set once the first instance has loaded both the string resource and the dependency list.
    ''' Later instances reuse the two shared fields instead of reading them again.
    ''' </summary>
    Private Shared __initialized As Boolean

    ''' <summary>
    ''' Holds the page's string resource, read once in the constructor. Every
    ''' WriteUTF8ResourceString call during rendering copies a byte range out of this block, so the
    ''' offsets and lengths in both render methods are only meaningful against this exact resource.
    ''' </summary>
    Private Shared __stringResource As Object

    ''' <summary>
    ''' Wrapped dependency list, built on first construction and attached to each request in
    ''' FrameworkInitialize.
    ''' </summary>
    Private Shared __fileDependencies As Object

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/Mondo/lang/sys/Forms/MAI/Compose.aspx"
        If Not __initialized Then
            ' The resource is read inside the same one-time block as the dependencies. It is
            ' therefore already loaded when FrameworkInitialize points the page at it.
            __stringResource = Me.ReadStringResource()
            ' Bound 5 gives six slots, indices 0 to 5. These hold the page markup plus the five
            ' user-control files behind the style header, border start, border end, scripts
            ' include and language token controls.
            Dim dependencies(5) As String
            dependencies(0) = "~/Mondo/lang/sys/Forms/MAI/Compose.aspx"
            dependencies(1) = "~/Mondo/lang/Controls/uscstyleheader.ascx"
            dependencies(2) = "~/Mondo/lang/Controls/uscpageborder_start.ascx"
            dependencies(3) = "~/Mondo/lang/Controls/uscpageborder_end.ascx"
            dependencies(4) = "~/Mondo/lang/Controls/ScriptsInclude.ascx"
            dependencies(5) = "~/Mondo/lang/Controls/usclanguagetoken.ascx"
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
    Protected ReadOnly Property Profile() As Global.System.Web.Profile.DefaultProfile
        Get
            ' The CType cast throws InvalidCastException if the context profile is not a
            ' DefaultProfile.
            Return CType(MyBase.Context.Profile, Global.System.Web.Profile.DefaultProfile)
        End Get
    End Property

    '''<summary>
    '''SupportAutoEvents property.
    '''</summary>
    '''<remarks>
    '''Auto-generated property.
    '''</remarks>
    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            ' False means convention-named handlers such as Page_Load are not wired automatically.
            Return false
        End Get
    End Property

    '''<summary>
    '''ApplicationInstance property.
    '''</summary>
    '''<remarks>
    '''Auto-generated property.
    '''</remarks>
    Protected ReadOnly Property ApplicationInstance() As Global.ASP.global_asax
        Get
            ' The running application instance must be of the global_asax type, or this cast
            ' throws InvalidCastException.
            Return CType(MyBase.Context.ApplicationInstance, Global.ASP.global_asax)
        End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControluscToken() As mondo_lang_controls_usclanguagetoken_ascx
        Dim ctrl As mondo_lang_controls_usclanguagetoken_ascx = New mondo_lang_controls_usclanguagetoken_ascx()
        ' Storing the control in uscToken lets both render methods call GetText on it for every
        ' localized label, tooltip and message.
        Me.uscToken = ctrl
        ctrl.InitializeAsUserControl(Me.Page)
        ctrl.ID = "uscToken"
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControllitWindowTitle() As Global.System.Web.UI.WebControls.Literal
        Dim ctrl As Global.System.Web.UI.WebControls.Literal = New Global.System.Web.UI.WebControls.Literal()
        ' This literal renders between the title tags in __Render__control1, so text assigned to
        ' litWindowTitle becomes the window title.
        Me.litWindowTitle = ctrl
        ctrl.ID = "litWindowTitle"
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlUscStyleHeader1() As mondo_lang_controls_uscstyleheader_ascx
        Dim ctrl As mondo_lang_controls_uscstyleheader_ascx = New mondo_lang_controls_uscstyleheader_ascx()
        Me.UscStyleHeader1 = ctrl
        ctrl.InitializeAsUserControl(Me.Page)
        ctrl.ID = "UscStyleHeader1"
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlScriptsInclude() As mondo_lang_controls_scriptsinclude_ascx
        Dim ctrl As mondo_lang_controls_scriptsinclude_ascx = New mondo_lang_controls_scriptsinclude_ascx()
        Me.ScriptsInclude = ctrl
        ctrl.InitializeAsUserControl(Me.Page)
        ctrl.ID = "ScriptsInclude"
        ' No libraries value is set, so the include renders with whatever defaults it has.
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlddlPriority() As Global.System.Web.UI.WebControls.DropDownList
        Dim ctrl As Global.System.Web.UI.WebControls.DropDownList = New Global.System.Web.UI.WebControls.DropDownList()
        Me.ddlPriority = ctrl
        ' ApplyStyleSheetSkin runs before the explicit properties. The inline width and other
        ' values set afterwards therefore take precedence over the stylesheet theme.
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "ddlPriority"
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("Style", "width:100px")
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlddlMsgFrom() As Global.System.Web.UI.WebControls.DropDownList
        Dim ctrl As Global.System.Web.UI.WebControls.DropDownList = New Global.System.Web.UI.WebControls.DropDownList()
        Me.ddlMsgFrom = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "ddlMsgFrom"
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("Style", "width:50%")
        ' Tab order set on these controls runs From list 1, spell launcher 11, message body 12.
        ctrl.TabIndex = 1
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControltxtMsgTo() As Global.System.Web.UI.WebControls.TextBox
        Dim ctrl As Global.System.Web.UI.WebControls.TextBox = New Global.System.Web.UI.WebControls.TextBox()
        Me.txtMsgTo = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "txtMsgTo"
        ctrl.CssClass = "textfield"
        ' Both handlers call the client function NotifyTextChanged, which has to be defined in the
        ' script the page render method writes. The Cc, Bcc and Subject boxes are wired the same
        ' way.
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("onChange", "NotifyTextChanged();")
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("onKeyPress", "NotifyTextChanged()")
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControltxtMsgCc() As Global.System.Web.UI.WebControls.TextBox
        Dim ctrl As Global.System.Web.UI.WebControls.TextBox = New Global.System.Web.UI.WebControls.TextBox()
        Me.txtMsgCc = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "txtMsgCc"
        ctrl.CssClass = "textfield"
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("onChange", "NotifyTextChanged();")
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("onKeyPress", "NotifyTextChanged()")
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControltxtMsgBcc() As Global.System.Web.UI.WebControls.TextBox
        Dim ctrl As Global.System.Web.UI.WebControls.TextBox = New Global.System.Web.UI.WebControls.TextBox()
        Me.txtMsgBcc = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "txtMsgBcc"
        ctrl.CssClass = "textfield"
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("onChange", "NotifyTextChanged();")
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("onKeyPress", "NotifyTextChanged()")
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControltxtMsgSubject() As Global.System.Web.UI.WebControls.TextBox
        Dim ctrl As Global.System.Web.UI.WebControls.TextBox = New Global.System.Web.UI.WebControls.TextBox()
        Me.txtMsgSubject = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "txtMsgSubject"
        ctrl.CssClass = "textfield"
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("onChange", "NotifyTextChanged();")
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("onKeyPress", "NotifyTextChanged()")
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlddlAttachments() As Global.System.Web.UI.WebControls.DropDownList
        Dim ctrl As Global.System.Web.UI.WebControls.DropDownList = New Global.System.Web.UI.WebControls.DropDownList()
        Me.ddlAttachments = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "ddlAttachments"
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("style", "width:100%")
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlrapidSpellWebLauncher() As Global.Keyoti.RapidSpell.RapidSpellWebLauncher
        Dim ctrl As Global.Keyoti.RapidSpell.RapidSpellWebLauncher = New Global.Keyoti.RapidSpell.RapidSpellWebLauncher()
        Me.rapidSpellWebLauncher = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "rapidSpellWebLauncher"
        ' Hidden with display:none, so it takes no visible space in the form.
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("Style", "display:none")
        ctrl.RapidSpellWebPage = "SpellCheckPopUp.aspx"
        ' TextComponentName must equal the body text box ID, txtMsgBody. Renaming one without the
        ' other leaves the spell checker aimed at a missing element. FinishedListener names the
        ' client function SpellcheckDone, and RapidSpellWebPage names the popup page it opens.
        ctrl.TextComponentName = "txtMsgBody"
        ctrl.TabIndex = 11
        ctrl.FinishedListener = "SpellcheckDone"
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControltxtMsgBody() As Global.System.Web.UI.WebControls.TextBox
        Dim ctrl As Global.System.Web.UI.WebControls.TextBox = New Global.System.Web.UI.WebControls.TextBox()
        Me.txtMsgBody = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "txtMsgBody"
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("style", "width:100%;height:300px;")
        ' MultiLine makes the body a textarea; its 300px height and full width come from the
        ' inline style.
        ctrl.TextMode = Global.System.Web.UI.WebControls.TextBoxMode.MultiLine
        ctrl.TabIndex = 12
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("onChange", "NotifyTextChanged();")
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("onKeyPress", "NotifyTextChanged();")
        ' Besides change tracking, key-down events go to the client function HandleKeyDown.
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("onKeyDown", "HandleKeyDown();")
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlLinkBtn1() As Global.System.Web.UI.WebControls.LinkButton
        Dim ctrl As Global.System.Web.UI.WebControls.LinkButton = New Global.System.Web.UI.WebControls.LinkButton()
        Me.LinkBtn1 = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LinkBtn1"
        ' Hidden only through CSS, so the control is still part of the form and still renders.
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("style", "display:none")
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControladdrResHeader() As mondo_lang_controls_uscpageborder_start_ascx
        Dim ctrl As mondo_lang_controls_uscpageborder_start_ascx = New mondo_lang_controls_uscpageborder_start_ascx()
        Me.addrResHeader = ctrl
        ctrl.InitializeAsUserControl(Me.Page)
        ctrl.ID = "addrResHeader"
        ' The border start control centers its header. Together with addrResFooter it wraps the
        ' recipient-resolve dialog at the bottom of the form.
        ctrl.HeaderAlign = "center"
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControladdrResFooter() As mondo_lang_controls_uscpageborder_end_ascx
        Dim ctrl As mondo_lang_controls_uscpageborder_end_ascx = New mondo_lang_controls_uscpageborder_end_ascx()
        Me.addrResFooter = ctrl
        ctrl.InitializeAsUserControl(Me.Page)
        ctrl.ID = "addrResFooter"
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlFrmCompose() As Global.System.Web.UI.HtmlControls.HtmlForm
        Dim ctrl As Global.System.Web.UI.HtmlControls.HtmlForm = New Global.System.Web.UI.HtmlControls.HtmlForm()
        Me.FrmCompose = ctrl
        ctrl.ID = "FrmCompose"
        ' The child order set below fixes the indices used in __RenderFrmCompose: 0 priority, 1
        ' From, 2 To, 3 Cc, 4 Bcc, 5 Subject, 6 attachments, 7 spell launcher, 8 body, 9 postback
        ' link, 10 border start, 11 border end. Inserting a control anywhere but the end shifts
        ' every later index.
        ctrl.Method = "post"
        Dim priorityList As Global.System.Web.UI.WebControls.DropDownList = Me.__BuildControlddlPriority()
        Dim parser As Global.System.Web.UI.IParserAccessor = ctrl
        parser.AddParsedSubObject(priorityList)
        Dim fromList As Global.System.Web.UI.WebControls.DropDownList = Me.__BuildControlddlMsgFrom()
        parser.AddParsedSubObject(fromList)
        Dim toBox As Global.System.Web.UI.WebControls.TextBox = Me.__BuildControltxtMsgTo()
        parser.AddParsedSubObject(toBox)
        Dim ccBox As Global.System.Web.UI.WebControls.TextBox = Me.__BuildControltxtMsgCc()
        parser.AddParsedSubObject(ccBox)
        Dim bccBox As Global.System.Web.UI.WebControls.TextBox = Me.__BuildControltxtMsgBcc()
        parser.AddParsedSubObject(bccBox)
        Dim subjectBox As Global.System.Web.UI.WebControls.TextBox = Me.__BuildControltxtMsgSubject()
        parser.AddParsedSubObject(subjectBox)
        Dim attachmentList As Global.System.Web.UI.WebControls.DropDownList = Me.__BuildControlddlAttachments()
        parser.AddParsedSubObject(attachmentList)
        Dim spellLauncher As Global.Keyoti.RapidSpell.RapidSpellWebLauncher = Me.__BuildControlrapidSpellWebLauncher()
        parser.AddParsedSubObject(spellLauncher)
        Dim bodyBox As Global.System.Web.UI.WebControls.TextBox = Me.__BuildControltxtMsgBody()
        parser.AddParsedSubObject(bodyBox)
        Dim postBackLink As Global.System.Web.UI.WebControls.LinkButton = Me.__BuildControlLinkBtn1()
        parser.AddParsedSubObject(postBackLink)
        Dim resolveHeader As mondo_lang_controls_uscpageborder_start_ascx = Me.__BuildControladdrResHeader()
        parser.AddParsedSubObject(resolveHeader)
        Dim resolveFooter As mondo_lang_controls_uscpageborder_end_ascx = Me.__BuildControladdrResFooter()
        parser.AddParsedSubObject(resolveFooter)
        ' The form renders through __RenderFrmCompose instead of its default child rendering.
        ctrl.SetRenderMethodDelegate(New Global.System.Web.UI.RenderMethod(AddressOf Me.__RenderFrmCompose))
        Return ctrl
    End Function

    Private Sub __RenderFrmCompose(ByVal __w As Global.System.Web.UI.HtmlTextWriter, ByVal parameterContainer As Global.System.Web.UI.Control)
        Me.WriteFormValidationField()
        ' Each call copies a byte range of the shared resource, given as offset and length. The
        ' ranges run end to end: 48054 + 748 = 48802, the next offset used after the Send label is
        ' written.
        Me.WriteUTF8ResourceString(__w, 48054, 748, True)
        __w.Write(uscToken.GetText("[ME_TXT-Send]", True))
        ' The Send text is written twice: first to close a quoted attribute opened in the resource
        ' slice, then as the visible button label. Cancel and Save as Draft follow the same
        ' two-write pattern.
        __w.Write(""">" & vbCrLf & "                                        <div class=""bttn_toolbar_primary_left"">" & vbCrLf & "                                            <div class=""toolbar_icon_send""></div>" & vbCrLf & "                                            <div class=""bttn_toolbar_primary_text"">")
        __w.Write(uscToken.GetText("[ME_TXT-Send]", True))
        Me.WriteUTF8ResourceString(__w, 48802, 456, True)
        __w.Write(uscToken.GetText("[ME_TXT-Cancel]", True))
        __w.Write(""">" & vbCrLf & "                                        <div class=""bttn_toolbar_primary_left"">" & vbCrLf & "                                            <div class=""toolbar_icon_delete""></div>" & vbCrLf & "                                            <div class=""bttn_toolbar_primary_text"">")
        __w.Write(uscToken.GetText("[ME_TXT-Cancel]", True))
        Me.WriteUTF8ResourceString(__w, 49258, 464, True)
        __w.Write(uscToken.GetText("[ME_TXT-SaveAsDraft]", True))
        __w.Write(""">" & vbCrLf & "                                        <div class=""bttn_toolbar_primary_left"">" & vbCrLf & "                                            <div class=""toolbar_icon_save""></div>" & vbCrLf & "                                            <div class=""bttn_toolbar_primary_text"">")
        __w.Write(uscToken.GetText("[ME_TXT-SaveAsDraft]", True))
        Me.WriteUTF8ResourceString(__w, 49722, 420, True)
        __w.Write(uscToken.GetText("[ME_TXT-Attachments]", True))
        Me.WriteUTF8ResourceString(__w, 50142, 286, True)
        __w.Write(uscToken.GetText("[ME_TXT-Attachments]", True))
        Me.WriteUTF8ResourceString(__w, 50428, 424, True)
        __w.Write(uscToken.GetText("[ME_TXT-ViewSendOptions]", True))
        Me.WriteUTF8ResourceString(__w, 50852, 283, True)
        __w.Write(uscToken.GetText("[ME_TXT-Options]", True))
        Me.WriteUTF8ResourceString(__w, 51135, 310, True)
        ' The spelling button is written only when AdvertiseSpellButton returns True. When it is
        ' skipped, output goes straight from the slice ending at 51445 to the one at 52073, which
        ' is exactly where the optional slices end (51763 + 310).
        If AdvertiseSpellButton() Then
            __w.Write(vbCrLf & "                                    <!-- Bttn Check Spelling -->" & vbCrLf & "                                    <div class=""bttn_toolbar_primary_shell"" title=""")
            __w.Write(uscToken.GetText("[ME_TXT-CheckSpelling]", True))
            Me.WriteUTF8ResourceString(__w, 51445, 318, True)
            __w.Write(uscToken.GetText("[ME_TXT-CheckSpelling]", True))
            Me.WriteUTF8ResourceString(__w, 51763, 310, True)
        End If
        Me.WriteUTF8ResourceString(__w, 52073, 449, True)
        ' The CheckForRTL result for the session language is written just before the > that closes
        ' an opening tag, so it lands inside that tag. The same call repeats for the address table
        ' below.
        __w.Write(Global.CylaTia.Clients.WebMail.Mondo.Request.CheckForRTL(CStr(Me.Session("lang"))))
        __w.Write(">" & vbCrLf & "                      <table class=""options_form_table"" border=""0"" cellspacing=""0"" cellpadding=""0"">" & vbCrLf & "                        <tr>" & vbCrLf & "                          <td class=""options_table_minWidth""><div class=""compose_msgOptions_label"">")
        __w.Write(uscToken.GetText("[ME_TXT-MessagePriority]", True))
        __w.Write(":</div></td>" & vbCrLf & "                          <td class=""options_table_minWidth"">" & vbCrLf & "                            ")
        ' Controls(0) of the form is the priority dropdown.
        parameterContainer.Controls(0).RenderControl(__w)
        __w.Write(vbCrLf & "                          </td>" & vbCrLf & "                          <td class=""calendar_shared_table_checkbox""><input id=""chkNotify"" class=""checkbox"" type=""checkbox""/></td>" & vbCrLf & "                          <td>")
        __w.Write(uscToken.GetText("[ME_TXT-Notifymewhenthismessageisread.]", True))
        Me.WriteUTF8ResourceString(__w, 52522, 491, True)
        __w.Write(Global.CylaTia.Clients.WebMail.Mondo.Request.CheckForRTL(CStr(Me.Session("lang"))))
        __w.Write(">" & vbCrLf & "                                  <tr>" & vbCrLf & "                                    <td class=""compose_input_table_left"" onselectstart=""return false;"">")
        __w.Write(uscToken.GetText("[ME_TXT-From]", True))
        __w.Write(":</td>" & vbCrLf & "                                    <td class=""compose_input_table_right"" onselectstart=""return false;"">")
        ' The From dropdown is index 1. The To, Cc and Bcc boxes (2, 3, 4) each follow an
        ' address-book button whose tooltip and label come from token text.
        parameterContainer.Controls(1).RenderControl(__w)
        Me.WriteUTF8ResourceString(__w, 53013, 318, True)
        __w.Write(uscToken.GetText("[ME_TXT-SelectFromAddressBook]", True))
        __w.Write(""">" & vbCrLf & "                                           <div class=""bttn_left""><div class=""compose_bttn_txt"">")
        __w.Write(uscToken.GetText("[ME_TXT-To]", True))
        Me.WriteUTF8ResourceString(__w, 53331, 257, True)
        parameterContainer.Controls(2).RenderControl(__w)
        Me.WriteUTF8ResourceString(__w, 53588, 318, True)
        __w.Write(uscToken.GetText("[ME_TXT-SelectFromAddressBook]", True))
        __w.Write(""">" & vbCrLf & "                                           <div class=""bttn_left"" ><div class=""compose_bttn_txt"">")
        __w.Write(uscToken.GetText("[ME_TXT-CC]", True))
        Me.WriteUTF8ResourceString(__w, 53906, 257, True)
        parameterContainer.Controls(3).RenderControl(__w)
        Me.WriteUTF8ResourceString(__w, 54163, 318, True)
        __w.Write(uscToken.GetText("[ME_TXT-SelectFromAddressBook]", True))
        __w.Write(""">" & vbCrLf & "                                           <div class=""bttn_left""><div class=""compose_bttn_txt"">")
        __w.Write(uscToken.GetText("[ME_TXT-Bcc]", True))
        Me.WriteUTF8ResourceString(__w, 54481, 257, True)
        parameterContainer.Controls(4).RenderControl(__w)
        __w.Write("</td>" & vbCrLf & "                                  </tr>" & vbCrLf & "                                  <tr>" & vbCrLf & "                                    <td class=""compose_input_table_left"" onselectstart=""return false;"">")
        __w.Write(uscToken.GetText("[ME_TXT-Subject]", True))
        __w.Write(":</td>" & vbCrLf & "                                    <td class=""compose_input_table_right"">")
        ' Subject box at index 5; the attachments dropdown follows at index 6, after a link whose
        ' title and text are localized.
        parameterContainer.Controls(5).RenderControl(__w)
        Me.WriteUTF8ResourceString(__w, 54738, 261, True)
        __w.Write(uscToken.GetText("[ME_TXT-ViewAttachments]", True))
        __w.Write(""">")
        __w.Write(uscToken.GetText("[ME_TXT-Attachments]", True))
        __w.Write(":</a></td>" & vbCrLf & "                                    <td class=""compose_input_table_right"" onselectstart=""return false;"">" & vbCrLf & "                                    <table width=""100%"" border=""0""><tr><td width=""50"">" & vbCrLf & "                                    ")
        parameterContainer.Controls(6).RenderControl(__w)
        Me.WriteUTF8ResourceString(__w, 54999, 528, True)
        __w.Write(uscToken.GetText("[ME_TXT-Browse]", True))
        Me.WriteUTF8ResourceString(__w, 55527, 1011, True)
        ' Only a Case Else branch exists, so every editor selection renders the same table. The
        ' spell launcher (index 7) sits in one row and the message body (index 8) in the row
        ' below.
        Select Case SelectedEditor
            Case Else
                __w.Write(" " & vbCrLf & vbTab & vbTab & vbTab & vbTab & "                        <table width=""100%"" border=""0"" cellpadding=""0"" cellspacing=""0"" class=""ME_MessageBodyBlock tinymce"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "                        <tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "                        <td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "                        ")
                parameterContainer.Controls(7).RenderControl(__w)
                __w.Write(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "                        </td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "                        </tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "                        <tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "                        <td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "                                ")
                parameterContainer.Controls(8).RenderControl(__w)
                __w.Write("                                        " & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "                        </td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "                        </tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "                        </table>" & vbCrLf & vbTab & vbTab & vbTab & "                   ")
        End Select
        Me.WriteUTF8ResourceString(__w, 56538, 257, True)
        ' The post office, mailbox name and session key go into hidden inputs posted with the
        ' form. The first input's opening markup comes from the preceding resource slice.
        __w.Write(Me.Session("POSTOFFICE"))
        __w.Write("""/>" & vbCrLf & vbTab & vbTab & vbTab & "<input name=""ME_MAILBOX"" type=""hidden"" value=""")
        __w.Write(Me.Session("AUTH_USERNAME"))
        __w.Write("""/>" & vbCrLf & vbTab & vbTab & vbTab & "<input name=""ME_SESSION"" type=""hidden"" value=""")
        __w.Write(GetSessionKey())
        __w.Write("""/>" & vbCrLf & vbTab & vbTab & vbTab & vbCrLf & vbTab & vbTab & vbTab & "<!-- " & vbCrLf & vbTab & vbTab & vbTab & "We need the LinkButton below so that the javascript function '__doPostBack()'" & vbCrLf & "            is written out on the client page. " & vbCrLf & "            -->" & vbCrLf & "            ")
        ' Index 9 is LinkBtn1, placed after the hidden inputs.
        parameterContainer.Controls(9).RenderControl(__w)
        ' The resolve dialog starts hidden, behind other content and not displayed. Its content
        ' sits between the border start (index 10) and border end (index 11) controls.
        __w.Write(vbCrLf & vbTab & vbTab & vbCrLf & vbTab & vbTab & "<div id=""divResolve"" class=""frameless_popup"" style=""z-index:-1;position:absolute;visibility:hidden;display:none;"">" & vbCrLf & vbTab & vbTab & "    ")
        parameterContainer.Controls(10).RenderControl(__w)
        Me.WriteUTF8ResourceString(__w, 56795, 276, True)
        __w.Write(uscToken.GetText("[ME_TXT-Therewasaproblemresolvingsome(orall)oftherecipientsofthismailmessage.]", True))
        __w.Write("<br/>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "        ")
        __w.Write(uscToken.GetText("[ME_TXT-ThefollowingRecipientscouldnotberesolvedbecauseofambiguity]", True))
        Me.WriteUTF8ResourceString(__w, 57071, 549, True)
        __w.Write(uscToken.GetText("[ME_TXT-NOTE]", True))
        __w.Write(": </b>")
        __w.Write(uscToken.GetText("[ME_TXT-Recipientaddressmustbedelimitedbysemicolons...]", True))
        __w.Write("<br/>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "        <b>")
        __w.Write(uscToken.GetText("[ME_TXT-Examples]", True))
        Me.WriteUTF8ResourceString(__w, 57620, 358, True)
        __w.Write(uscToken.GetText("[ME_TXT-Themessageyouattemptedtosenddidnothaveanyvalidrecipients.]", True))
        __w.Write(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "        <br/>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "        ")
        __w.Write(uscToken.GetText("[ME_TXT-Youmustspecifyatleastonerecipienttoamailmessage.]", True))
        __w.Write(vbCrLf & vbTab & vbTab & vbTab & vbTab & "        </td>" & vbCrLf & vbTab & vbTab & vbTab & "        </tr>" & vbCrLf & vbTab & vbTab & vbTab & "        <tr align=""center"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "        <td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "        ")
        __w.Write(uscToken.GetText("[ME_TXT-Pleaseclickonthe'Continue'buttontomodifytherecipientsofthemessage.]", True))
        __w.Write(vbCrLf & vbTab & vbTab & vbTab & vbTab & "        </td>" & vbCrLf & vbTab & vbTab & vbTab & "        </tr>" & vbCrLf & vbTab & vbTab & vbTab & "        <tr align=""center"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "        <td><input id=""btnContinue"" name=""btnContinue"" type=""button"" value=""")
        __w.Write(uscToken.GetText("[ME_TXT-Continue..]", True))
        ' The Continue button only calls the client function HideResolveDialog; it does not post
        ' back.
        __w.Write(""" class=""ME_Button"" style=""cursor:pointer"" onclick=""HideResolveDialog()"" /></td>" & vbCrLf & vbTab & vbTab & vbTab & "        </tr>" & vbCrLf & vbTab & vbTab & vbTab & "        </table>" & vbCrLf & "    " & vbTab & vbTab & vbTab & vbCrLf & vbTab & vbTab & vbTab & "    </center>" & vbCrLf & vbTab & vbTab & "    ")
        parameterContainer.Controls(11).RenderControl(__w)
        __w.Write(vbCrLf & vbTab & vbTab & "</div>" & vbCrLf & vbCrLf & "        ")
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub __BuildControlTree(ByVal __ctrl As mondo_lang_sys_forms_mai_compose_aspx)
        ' Event validation is switched off and culture is initialized before any child control is
        ' built.
        __ctrl.EnableEventValidation = False
        Me.InitializeCulture()
        ' Page-level child order is 0 uscToken, 1 litWindowTitle, 2 style header, 3 scripts
        ' include, 4 FrmCompose. __Render__control1 reads these exact indices.
        Dim languageToken As mondo_lang_controls_usclanguagetoken_ascx = Me.__BuildControluscToken()
        Dim parser As Global.System.Web.UI.IParserAccessor = __ctrl
        parser.AddParsedSubObject(languageToken)
        Dim windowTitle As Global.System.Web.UI.WebControls.Literal = Me.__BuildControllitWindowTitle()
        parser.AddParsedSubObject(windowTitle)
        Dim styleHeader As mondo_lang_controls_uscstyleheader_ascx = Me.__BuildControlUscStyleHeader1()
        parser.AddParsedSubObject(styleHeader)
        Dim scripts As mondo_lang_controls_scriptsinclude_ascx = Me.__BuildControlScriptsInclude()
        parser.AddParsedSubObject(scripts)
        Dim composeForm As Global.System.Web.UI.HtmlControls.HtmlForm = Me.__BuildControlFrmCompose()
        parser.AddParsedSubObject(composeForm)
        __ctrl.SetRenderMethodDelegate(New Global.System.Web.UI.RenderMethod(AddressOf Me.__Render__control1))
    End Sub

    Private Sub __Render__control1(ByVal __w As Global.System.Web.UI.HtmlTextWriter, ByVal parameterContainer As Global.System.Web.UI.Control)
        ' The language token renders before the DOCTYPE, so any output it produces comes first.
        parameterContainer.Controls(0).RenderControl(__w)
        __w.Write(vbCrLf & "<!DOCTYPE html>" & vbCrLf & "<html>" & vbCrLf & "    <head>" & vbCrLf & vbTab & vbTab & "<title>")
        parameterContainer.Controls(1).RenderControl(__w)
        __w.Write("</title>" & vbCrLf & vbTab & vbTab & "<meta http-equiv=""Content-Type"" content=""text/html; charset=utf-8"" />" & vbCrLf & vbTab & vbTab)
        parameterContainer.Controls(2).RenderControl(__w)
        __w.Write(vbCrLf & vbTab & vbTab)
        parameterContainer.Controls(3).RenderControl(__w)
        __w.Write(vbCrLf & vbTab & vbTab & vbCrLf & vbTab & vbTab)
        ' Editor-specific script includes follow the shared ones. They are chosen from
        ' SelectedEditor and the virtual application path.
        __w.Write(Global.CylaTia.WebMail.Configuration.Editor_ScriptIncludes(SelectedEditor, GetVirtualApplicationPath()))
        Me.WriteUTF8ResourceString(__w, 57978, 634, True)
        __w.Write(gPageMode)
        __w.Write("';" & vbCrLf & vbTab & vbTab & "    var sMode = '")
        ' Request arguments pass through JavaScriptStringEncode because they land inside
        ' single-quoted JavaScript literals. A quote in Mode, for example, comes out escaped
        ' instead of ending the string early.
        __w.Write(Global.System.Web.HttpUtility.JavaScriptStringEncode(CStr(Me.ParseRequestArgument("Mode", Global.CylaTia.SessionValidation.ArgumentShape.None, ""))))
        __w.Write("';" & vbCrLf & vbTab & vbTab & "    var sFolder = '")
        __w.Write(Global.System.Web.HttpUtility.JavaScriptStringEncode(CStr(Me.ParseRequestArgument("Folder", Global.CylaTia.SessionValidation.ArgumentShape.None, ""))))
        __w.Write("';" & vbCrLf & vbTab & vbTab & "    var bAllowNewWindows = '")
        ' bAllowNewWindows, MessageID and gDoSig are written as they are into quoted script
        ' literals.
        __w.Write(bAllowNewWindows)
        __w.Write("';        " & vbCrLf & vbTab & vbTab & "    var sCurrMsgID = '")
        __w.Write(MessageID)
        __w.Write("';" & vbCrLf & vbTab & vbTab & "    var gBrowserType = GetBrowserType();" & vbCrLf & vbTab & vbTab & "    var gDoSig = '")
        __w.Write(gDoSig)
        __w.Write("';" & vbCrLf & "            var gUploadSizeInKB = ")
        ' Written without quotes, so GetMaximumUploadSize must yield a number for the script to
        ' parse.
        __w.Write(GetMaximumUploadSize())
        Me.WriteUTF8ResourceString(__w, 58612, 282, True)
        __w.Write(gAutoSaveFrequency)
        __w.Write(";  // how often to check for autosave (in milliseconds)" & vbCrLf & "    " & vbTab & vbTab & vbCrLf & vbTab & vbTab & "    var SkinRoot = '")
        __w.Write(Me.Session("skin"))
        Me.WriteUTF8ResourceString(__w, 58894, 414, True)
        ' The session validation token goes into a script string here and again in the startup
        ' block further down.
        __w.Write(Me.Session("ME_VALIDATIONTOKEN"))
        __w.Write("';" & vbCrLf & vbCrLf & "            ")
        ' Editor_PageVariableInitialisation(True) adds editor-specific page variables after the
        ' common ones.
        __w.Write(Editor_PageVariableInitialisation(True))
        __w.Write("    " & vbCrLf & "            " & vbCrLf & "    " & vbTab & vbTab)
        ' The extra identities slice is included only when bIdentitiesEnabled is set. The same
        ' flag later decides where the signature comes from and whether IdentityID is added to
        ' request data.
        If bIdentitiesEnabled Then
            Me.WriteUTF8ResourceString(__w, 59308, 319, True)
        End If
        Me.WriteUTF8ResourceString(__w, 59627, 7751, True)
        ' MsgFormat and the Page and WindowContext arguments are joined into a query string. The
        ' two request arguments are JavaScript-encoded because the URL sits inside a script
        ' string.
        __w.Write(MsgFormat)
        __w.Write("&FormAction=Send&ComposeMode=General&Folder=/Drafts&Page=")
        __w.Write(Global.System.Web.HttpUtility.JavaScriptStringEncode(CStr(Me.ParseRequestArgument("Page", Global.CylaTia.SessionValidation.ArgumentShape.None, ""))))
        __w.Write("&WindowContext=")
        __w.Write(Global.System.Web.HttpUtility.JavaScriptStringEncode(CStr(Me.ParseRequestArgument("WindowContext", Global.CylaTia.SessionValidation.ArgumentShape.None, ""))))
        Me.WriteUTF8ResourceString(__w, 67378, 7969, True)
        ' Editor-specific slice. FCKEditor gets the 549 bytes at 75347, and every other editor the
        ' 339 bytes at 75896. Both branches are followed by the slice at 76235, and 75896 + 339 =
        ' 76235 shows the two alternatives lie side by side in the resource.
        Select Case SelectedEditor
            Case Global.CylaTia.WebMail.Configuration.EditorSelection.FCKEditor
                Me.WriteUTF8ResourceString(__w, 75347, 549, True)
            Case Else
                Me.WriteUTF8ResourceString(__w, 75896, 339, True)
        End Select
        Me.WriteUTF8ResourceString(__w, 76235, 2554, True)
        ' The address-book URL passes the field IDs txtMsgTo, txtMsgCc and txtMsgBcc. These must
        ' match the text box IDs, or returned addresses have nowhere to go. Account, user name and
        ' skin are appended from session values.
        __w.Write(Global.CylaTia.WebPath.GetVirtualDirectoryName(Me.Request, "Mondo", CStr(Me.Application("MEWebPath"))))
        __w.Write("/Mondo/lang/sys/Forms/AddressBook.aspx?FieldTo=txtMsgTo&FieldCc=txtMsgCc&FieldBcc=txtMsgBcc&Source=0' + '&AddressesTo=' + curToAddresses + '&AddressesCc=' + curCcAddresses + '&AddressesBcc=' + curBccAddresses + '&Account=' + '")
        __w.Write(Me.Session("AUTH_ACCOUNT"))
        __w.Write("' + '&Username=' + '")
        __w.Write(Me.Session("AUTH_USERNAME"))
        __w.Write("' + '&Skin=' + '")
        __w.Write(Me.Session("skin"))
        Me.WriteUTF8ResourceString(__w, 78789, 3595, True)
        ' HTML-capable editors ask for the signature with sOptions 'HTMLFormat=1'; other editors
        ' leave the options empty.
        If Global.CylaTia.WebMail.Configuration.EditorIsHTMLCapable(SelectedEditor) Then
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & vbTab & "    sOptions = 'HTMLFormat=1';" & vbCrLf & vbTab & vbTab & vbTab & "    ")
        End If
        Me.WriteUTF8ResourceString(__w, 82384, 4339, True)
        ' A worked case: with an HTML-capable editor the body starts as "<br/>" and the signature
        ' text is appended after it. With a plain text area it starts as "\n" followed by the
        ' signature.
        If Global.CylaTia.WebMail.Configuration.EditorIsHTMLCapable(SelectedEditor) Then
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & "                sMsgBody = ""<br/>"";" & vbCrLf & vbTab & vbTab & vbTab & "            ")
        Else
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & vbTab & "            // Text area" & vbCrLf & vbTab & vbTab & vbTab & "                sMsgBody = ""\n"";" & vbCrLf & vbTab & vbTab & vbTab & "            ")
        End If
        __w.Write(vbCrLf & "                        sMsgBody += sSigText;" & vbCrLf & "                    }" & vbCrLf & "                    " & vbCrLf & "                    gAutoSignature = sSigText;  // update the cached signature" & vbCrLf & "                }" & vbCrLf & "                ")
        ' Editor_SetValue emits the editor-specific statement that loads the body from the
        ' sMsgBody variable. The later calls with an empty first argument, in ClearMessageBody and
        ' after the signature swap, emit the same kind of statement with no source variable.
        __w.Write(Global.CylaTia.WebMail.Configuration.Editor_SetValue(SelectedEditor, "sMsgBody", "", ""))
        Me.WriteUTF8ResourceString(__w, 86723, 1155, True)
        ' Without identities, GetSig is read from the client option MailBox-AutoSignatureEnabled.
        ' With identities this assignment is left out, and GetSig keeps the value the preceding
        ' script gave it.
        If Not bIdentitiesEnabled Then
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & vbTab & "    GetSig = (getTopAppWindow().GetOption('MailBox-AutoSignatureEnabled') == true);" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "    ")
        End If
        __w.Write(vbCrLf & vbTab & vbTab & vbTab & "      " & vbCrLf & vbTab & vbTab & vbTab & vbTab & "    if (GetSig)" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "    {" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "        var sOptions = '';" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "        ")
        If Global.CylaTia.WebMail.Configuration.EditorIsHTMLCapable(SelectedEditor) Then
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & vbTab & "            sOptions = 'HTMLFormat=1';" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "        ")
        End If
        ' With identities the signature comes from GetSelectedIdentitySignature. Otherwise a
        ' GET-AUTOSIGNATURE server request is made with the sOptions built just above. When no
        ' signature is wanted, ClearMessageBody runs instead.
        If bIdentitiesEnabled Then
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & vbTab & "            GetSelectedIdentitySignature();" & vbCrLf & vbTab & vbTab & vbTab & "            ")
        Else
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & vbTab & "            ServerRequest('GET-AUTOSIGNATURE', sOptions, false, 'Compose');" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "        ")
        End If
        __w.Write(vbCrLf & vbTab & vbTab & vbTab & vbTab & "    }" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "    else" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "    {" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "    ClearMessageBody();" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "    }" & vbCrLf & vbTab & vbTab & vbTab & "    }" & vbCrLf & vbTab & vbTab & vbTab & "    ")
        ' The auto-save start call is emitted here and again in the later startup block, both
        ' under gAutoSaveEnabled. When the flag is False, neither call appears.
        If gAutoSaveEnabled Then
            __w.Write(vbCrLf & "                    // initialize the autosave" & vbCrLf & "                    InitAutoSaveInt();" & vbCrLf & "                ")
        End If
        __w.Write(vbCrLf & vbTab & vbTab & "    }" & vbCrLf & "    " & vbTab & vbTab & vbCrLf & vbTab & vbTab & "    function ClearMessageBody()" & vbCrLf & vbTab & vbTab & "    {" & vbCrLf & vbTab & vbTab & vbTab & "    try" & vbCrLf & vbTab & vbTab & vbTab & "    {" & vbCrLf & "                    ")
        __w.Write(Global.CylaTia.WebMail.Configuration.Editor_SetValue(SelectedEditor, "", "", ""))
        Me.WriteUTF8ResourceString(__w, 87878, 1746, True)
        If Global.CylaTia.WebMail.Configuration.EditorIsHTMLCapable(SelectedEditor) Then
            ' The 289-byte slice at 89624 is written only for HTML-capable editors. The next slice
            ' starts right after it at 89913.
            Me.WriteUTF8ResourceString(__w, 89624, 289, True)
        End If
        __w.Write(Global.CylaTia.WebMail.Configuration.Editor_SetValue(SelectedEditor, "tempsig", "", ""))
        Me.WriteUTF8ResourceString(__w, 89913, 445, True)
        __w.Write(Global.CylaTia.WebMail.Configuration.Editor_SetValue(SelectedEditor, "", "", ""))
        Me.WriteUTF8ResourceString(__w, 90358, 2530, True)
        ' Editor_GetValue emits code that reads the current editor content into sBody.
        __w.Write(Global.CylaTia.WebMail.Configuration.Editor_GetValue(SelectedEditor, "sBody", ""))
        Me.WriteUTF8ResourceString(__w, 92888, 332, True)
        ' HTMLFormat mirrors the same EditorIsHTMLCapable test used for the signature: 1 for
        ' HTML-capable editors and 0 otherwise.
        If Global.CylaTia.WebMail.Configuration.EditorIsHTMLCapable(SelectedEditor) Then
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & vbTab & "    HTMLFormat = 1;" & vbCrLf & vbTab & vbTab & vbTab & "    ")
        Else
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & vbTab & "    HTMLFormat = 0;" & vbCrLf & vbTab & vbTab & vbTab & "    ")
        End If
        __w.Write(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbCrLf & vbTab & vbTab & vbTab & "    if (sMessageID == undefined)" & vbCrLf & vbTab & vbTab & vbTab & "    {" & vbTab & vbTab & vbTab & vbCrLf & vbTab & vbTab & vbTab & vbTab & "    sMessageID = """)
        ' The server-side message ID is used only when the client's sMessageID is still undefined.
        __w.Write(GetMessageID())
        __w.Write(""";" & vbCrLf & vbTab & vbTab & vbTab & "    }" & vbTab & vbTab & vbTab & vbCrLf & vbTab & vbTab & vbTab & "    sData = ""ID="" + sMessageID;" & vbCrLf & vbTab & vbTab & vbTab & "    sData += '&Folder=' + '")
        ' The folder path is URL-encoded because it becomes part of the sData request string.
        __w.Write(Me.Server.UrlEncode(CStr(Me.Session("RelativeFolderPath"))))
        Me.WriteUTF8ResourceString(__w, 93220, 785, True)
        __w.Write(Me.Session("POSTOFFICE"))
        __w.Write("';" & vbCrLf & vbTab & vbTab & vbTab & "    sData += ""&Mailbox="" + '")
        __w.Write(Me.Session("AUTH_USERNAME"))
        __w.Write("';" & vbCrLf & vbTab & vbTab & vbTab & "    sData += ""&SessionKey="" + '")
        __w.Write(GetSessionKey())
        __w.Write("';" & vbCrLf & vbTab & vbTab & vbTab & "    " & vbCrLf & vbTab & vbTab & vbTab & "    ")
        ' IdentityID is appended to the request data only when identities are enabled, read from
        ' the current selection at send time.
        If bIdentitiesEnabled Then
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & "    sData += ""&IdentityID="" + GetSelectedIdentityID();" & vbCrLf & vbTab & vbTab & vbTab & "    ")
        End If
        Me.WriteUTF8ResourceString(__w, 94005, 560, True)
        __w.Write(GetMessageID())
        Me.WriteUTF8ResourceString(__w, 94565, 5402, True)
        ' The spell-check object name is written into the script so client code can address the
        ' launcher.
        __w.Write(SpellCheck_GetJSObjectName())
        Me.WriteUTF8ResourceString(__w, 99967, 2894, True)
        ' GetPageFocusTargetID supplies the element that receives focus when the page starts.
        __w.Write(GetPageFocusTargetID())
        Me.WriteUTF8ResourceString(__w, 102861, 354, True)
        ' FrmMsgTo is HTML-encoded, while the AddressTo argument below is JavaScript-encoded.
        __w.Write(Me.Server.HtmlEncode(FrmMsgTo))
        Me.WriteUTF8ResourceString(__w, 103215, 484, True)
        __w.Write(Global.System.Web.HttpUtility.JavaScriptStringEncode(CStr(Me.ParseRequestArgument("AddressTo", Global.CylaTia.SessionValidation.ArgumentShape.None, ""))))
        Me.WriteUTF8ResourceString(__w, 103699, 618, True)
        ' The session-timeout helper receives the timeout page, the reconnect page, TimeoutMins
        ' from GetSessionTimeOut, and an alert sound path starting at sSkinPath.
        __w.Write(sTimeOutPagePath)
        __w.Write("', '")
        __w.Write(sReconnectPage)
        __w.Write("'," & vbCrLf & "                        {" & vbCrLf & "                            TimeoutMins: ")
        __w.Write(GetSessionTimeOut())
        __w.Write("," & vbCrLf & "                            AlertSound: '")
        __w.Write(sSkinPath)
        Me.WriteUTF8ResourceString(__w, 104317, 665, True)
        ' WindowContext is compared on the client with 'Embedded'. Any other value, including an
        ' empty one, sets gIsNewWindow to true.
        __w.Write(WindowContext)
        __w.Write("' != 'Embedded') {" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "    gIsNewWindow = true;" & vbCrLf & vbTab & vbTab & vbTab & "    }" & vbCrLf & "                " & vbCrLf & "                oConfirmDialog = new MessageDialog(""ComposeConfirmCancel"");" & vbCrLf & "                oAlertDialog = new MessageDialog(""AlertDialog"");" & vbCrLf & "                " & vbCrLf & "                ")
        If gAutoSaveEnabled Then
            __w.Write(vbCrLf & "                    // initialize the autosave" & vbCrLf & "                    InitAutoSaveInt();" & vbCrLf & "                ")
        End If
        Me.WriteUTF8ResourceString(__w, 104982, 1965, True)
        __w.Write(Me.Session("ME_VALIDATIONTOKEN"))
        Me.WriteUTF8ResourceString(__w, 106947, 4058, True)
        ' The compose form, page child 4, renders last, right before the closing body tag.
        parameterContainer.Controls(4).RenderControl(__w)
        __w.Write(vbCrLf & vbTab & "</body>" & vbCrLf & "</html>" & vbCrLf)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' The string resource pointer is set before the tree is built and before rendering. Every
        ' WriteUTF8ResourceString call depends on it being in place.
        Me.SetStringResourcePointer(__stringResource, 0)
        Me.__BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Public Overrides Function GetTypeHashCode() As Integer
        ' Returns a fixed constant, the same for every instance of this page type.
        Return 1410689206
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Public Overrides Sub ProcessRequest(ByVal context As Global.System.Web.HttpContext)
        ' Only forwards to the base implementation, which runs initialization, the control tree
        ' and rendering.
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
