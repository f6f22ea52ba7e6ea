Option Explicit On


Namespace ASP
''' <summary>
''' Page class for reading one message. It builds a six-control tree, renders the toolbar and header
''' table inside PreviewForm, and writes a long inline script. That script's window references, URLs
''' and button wiring depend on inherited flags such as bAllowNewWindows, bIsNewWindow, IsSMS and
''' IsTouchClient.
''' </summary>
Public Class mondo_lang_sys_forms_mai_read_aspx
    Inherits CylaTia.Clients.WebMail.Mondo.Read
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Shared flag, set after the first constructor has loaded both the string resource and the
    ''' dependency list, so later instances reuse both.
    ''' </summary>
    Private Shared __initialized As Boolean

    ''' <summary>
    ''' Shared string resource, read once. FrameworkInitialize points each instance at it so the
    ''' WriteUTF8ResourceString calls can copy blocks of markup out of it.
    ''' </summary>
    Private Shared __stringResource As Object

    Private Shared __fileDependencies As Object

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/Mondo/lang/sys/Forms/MAI/Read.aspx"
        ' The resource and the dependency array are both stored before the flag is set, so a later
        ' constructor that sees the flag also finds both values filled.
        If (mondo_lang_sys_forms_mai_read_aspx.__initialized = False) Then
            mondo_lang_sys_forms_mai_read_aspx.__stringResource = Me.ReadStringResource()
            ' Bound 5 gives six entries, indexes 0 through 5.
            Dim dependencies(5) As String
            dependencies(0) = "~/Mondo/lang/sys/Forms/MAI/Read.aspx"
            dependencies(1) = "~/Mondo/lang/Controls/uscstyleheader.ascx"
            dependencies(2) = "~/Mondo/lang/Controls/uscaccess.ascx"
            dependencies(3) = "~/Mondo/lang/Controls/ScriptsInclude.ascx"
            dependencies(4) = "~/Mondo/lang/Controls/usclanguagetoken.ascx"
            dependencies(5) = "~/Mondo/lang/Controls/ScriptTranslationsArray.ascx"
            mondo_lang_sys_forms_mai_read_aspx.__fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            mondo_lang_sys_forms_mai_read_aspx.__initialized = True
        End If
    End Sub

    '''<summary>
    '''Profile property.
    '''</summary>
    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            ' Casts the context profile to DefaultProfile. CType throws InvalidCastException if
            ' the profile is of another type.
            Return CType(Me.Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property

    '''<summary>
    '''SupportAutoEvents property.
    '''</summary>
    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            ' False stops the framework from binding Page_* methods by name.
            Return False
        End Get
    End Property

    '''<summary>
    '''ApplicationInstance property.
    '''</summary>
    Protected Shadows ReadOnly Property ApplicationInstance() As global_asax
        Get
            ' Shadows hides the inherited ApplicationInstance behind one typed as global_asax. The
            ' CType cast throws if the running application object is of a different type.
            Return CType(Me.Context.ApplicationInstance,global_asax)
        End Get
    End Property

    ''' <summary>
    ''' The language token control is built first and becomes Controls(0) of the page. Its GetText
    ''' calls supply the localized labels, keyed by tokens such as [ME_TXT-Reply], throughout both
    ''' render methods.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControluscToken() As mondo_lang_controls_usclanguagetoken_ascx
        Dim __ctrl As mondo_lang_controls_usclanguagetoken_ascx = New mondo_lang_controls_usclanguagetoken_ascx()
        Me.uscToken = __ctrl
        __ctrl.InitializeAsUserControl(Me.Page)
        __ctrl.ID = "uscToken"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControlliWindowTitle() As System.Web.UI.WebControls.Literal
        Dim __ctrl As System.Web.UI.WebControls.Literal = New System.Web.UI.WebControls.Literal()
        Me.liWindowTitle = __ctrl
        __ctrl.ID = "liWindowTitle"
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
        Me.ScriptsInclude = __ctrl
        __ctrl.InitializeAsUserControl(Me.Page)
        __ctrl.ID = "ScriptsInclude"
        __ctrl.Flags = "EXPIRE"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControluscAccess() As mondo_lang_controls_uscaccess_ascx
        Dim __ctrl As mondo_lang_controls_uscaccess_ascx = New mondo_lang_controls_uscaccess_ascx()
        Me.uscAccess = __ctrl
        __ctrl.InitializeAsUserControl(Me.Page)
        __ctrl.ID = "uscAccess"
        ' View state is off for the access control, so it keeps nothing in view state between
        ' postbacks.
        __ctrl.EnableViewState = False
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControldlCharSet() As System.Web.UI.WebControls.DropDownList
        Dim __ctrl As System.Web.UI.WebControls.DropDownList = New System.Web.UI.WebControls.DropDownList()
        Me.dlCharSet = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "dlCharSet"
        __ctrl.AutoPostBack = True
        ' The inline style is set through IAttributeAccessor, so it is rendered as a plain style
        ' attribute on the select element.
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "width:auto;height:auto;font-size:11px;margin:0;padding:0;")
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControlhCurMsgID() As System.Web.UI.HtmlControls.HtmlInputHidden
        ' Hidden field whose Name matches its ID, so its posted value arrives under the key
        ' hCurMsgID.
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden = New System.Web.UI.HtmlControls.HtmlInputHidden()
        Me.hCurMsgID = __ctrl
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hCurMsgID"
        __ctrl.Name = "hCurMsgID"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControlPreviewForm() As System.Web.UI.HtmlControls.HtmlForm
        ' Builds the form and its two children in a fixed order: dlCharSet becomes Controls(0) and
        ' hCurMsgID becomes Controls(1). __RenderPreviewForm relies on those indexes.
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlForm = New System.Web.UI.HtmlControls.HtmlForm()
        Me.PreviewForm = __ctrl
        __ctrl.ID = "PreviewForm"
        Dim charSetList As System.Web.UI.WebControls.DropDownList = Me.__BuildControldlCharSet()
        Dim currentMessageField As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
        __parser.AddParsedSubObject(charSetList)
        currentMessageField = Me.__BuildControlhCurMsgID()
        __parser.AddParsedSubObject(currentMessageField)
        ' The delegate takes over rendering, so the form's children appear only where
        ' __RenderPreviewForm renders them by index.
        __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf Me.__RenderPreviewForm))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Writes the form's contents: toolbar buttons, the More drop-down, the sender and recipient
    ''' header table, the message area and hidden fields. It mixes resource blocks, localized text
    ''' and message values.
    ''' </summary>
    Private Sub __RenderPreviewForm(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
        ' Called first, so the form validation field precedes all toolbar markup.
        Me.WriteFormValidationField()
        ' Each WriteUTF8ResourceString call copies a block of markup from the page's string
        ' resource, given as an offset and a length into it.
        Me.WriteUTF8ResourceString(__w, 8641, 612, True)
        ' Not binds tighter than Or, so this reads (Not IsSMS) Or AllowSMSConversations(). Regular
        ' mail always gets the new, reply and reply-all buttons, while SMS messages get them only
        ' when conversations are allowed. Or still calls AllowSMSConversations() in both cases.
        If Not IsSMS Or AllowSMSConversations() Then
            __w.Write(vbCrLf & "                                    <!-- Bttn New Message -->" & vbCrLf & "                                    <div class=""bttn_toolbar_primary_shell bttn_newMsg blue"" id=""read_newMsg"" title=""")
            __w.Write(uscToken.GetText("[ME_TXT-ComposeNewMsg]", True))
            __w.Write(""" onclick=""getTopAppWindow().DoCompose")
            ' For SMS messages, SMS is appended right after DoCompose in the onclick text, so the
            ' handler name becomes DoComposeSMS.
            __w.Write(IIf(IsSMS, "SMS", ""))
            Me.WriteUTF8ResourceString(__w, 9253, 256, True)
            __w.Write(uscToken.GetText("[ME_TXT-Compose]", True))
            Me.WriteUTF8ResourceString(__w, 9509, 441, True)
            __w.Write(uscToken.GetText("[ME_TXT-ReplytoSender]", True))
            __w.Write(""">" & vbCrLf & "                                        <div class=""bttn_toolbar_primary_left"">" & vbCrLf & "                                            <div class=""toolbar_icon_reply""></div>" & vbCrLf & "                                            <div class=""bttn_toolbar_primary_text"">")
            __w.Write(uscToken.GetText("[ME_TXT-Reply]", True))
            Me.WriteUTF8ResourceString(__w, 9950, 454, True)
            __w.Write(uscToken.GetText("[ME_TXT-ReplytoAll]", True))
            __w.Write(""">" & vbCrLf & "                                        <div class=""bttn_toolbar_primary_left"">" & vbCrLf & "                                            <div class=""toolbar_icon_replyAll""></div>" & vbCrLf & "                                            <div class=""bttn_toolbar_primary_text"">")
            __w.Write(uscToken.GetText("[ME_TXT-ReplyAll]", True))
            Me.WriteUTF8ResourceString(__w, 10404, 310, True)
        End If
        ' Forward and delete are written for every message, SMS or not.
        __w.Write(vbCrLf & "                                    <!-- Bttn Forward-->" & vbCrLf & "                                    <div class=""bttn_toolbar_primary_shell bttn_forward"" id=""read_forward"" title=""")
        __w.Write(uscToken.GetText("[ME_TXT-Forwardthismessage]", True))
        __w.Write(""">" & vbCrLf & "                                        <div class=""bttn_toolbar_primary_left"">" & vbCrLf & "                                            <div class=""toolbar_icon_forward""></div>" & vbCrLf & "                                            <div class=""bttn_toolbar_primary_text"">")
        __w.Write(uscToken.GetText("[ME_TXT-Forward]", True))
        Me.WriteUTF8ResourceString(__w, 10714, 444, True)
        __w.Write(uscToken.GetText("[ME_TXT-Deletethismessage]", True))
        __w.Write(""">" & vbCrLf & "                                        <div class=""bttn_toolbar_primary_left"">" & vbCrLf & "                                            <div class=""toolbar_icon_delete""></div>" & vbCrLf & "                                            <div class=""bttn_toolbar_primary_text"">")
        __w.Write(uscToken.GetText("[ME_TXT-Delete]", True))
        Me.WriteUTF8ResourceString(__w, 11158, 310, True)
        ' The spam button needs both a nonzero GrantedLicense result for this argument and
        ' bMailboxMessageReportAsSpam; And evaluates both sides. The same test guards the Spam
        ' entry of the More drop-down, so the button and the menu entry appear together.
        If Not (CylaTia.Administration.Licensing.GrantedLicense(10500) = 0) And bMailboxMessageReportAsSpam Then
            __w.Write(vbCrLf & "                                    <!-- Bttn Spam -->" & vbCrLf & "                                    <div class=""bttn_toolbar_primary_shell bttn_spam"" id=""read_spam"" title=""")
            __w.Write(uscToken.GetText("[ME_TXT-ReportAsSpam]", True))
            Me.WriteUTF8ResourceString(__w, 11468, 277, True)
            __w.Write(uscToken.GetText("[ME_TXT-Spam]", True))
            Me.WriteUTF8ResourceString(__w, 11745, 310, True)
        End If
        __w.Write(vbCrLf & "                                    <!-- Bttn Print -->" & vbCrLf & "                                    <div class=""bttn_toolbar_primary_shell bttn_print"" id=""read_print"" title=""")
        __w.Write(uscToken.GetText("[ME_TXT-Print]", True))
        __w.Write(""">" & vbCrLf & "                                        <div class=""bttn_toolbar_primary_left"">" & vbCrLf & "                                            <div class=""toolbar_icon_print""></div>" & vbCrLf & "                                            <div class=""bttn_toolbar_primary_text"">")
        __w.Write(uscToken.GetText("[ME_TXT-Print]", True))
        Me.WriteUTF8ResourceString(__w, 12055, 460, True)
        __w.Write(uscToken.GetText("[ME_TXT-ViewHeaders]", True))
        Me.WriteUTF8ResourceString(__w, 12515, 283, True)
        __w.Write(uscToken.GetText("[ME_TXT-ViewHeaders]", True))
        Me.WriteUTF8ResourceString(__w, 12798, 469, True)
        __w.Write(uscToken.GetText("[ME_TXT-downloadSource]", True))
        Me.WriteUTF8ResourceString(__w, 13267, 289, True)
        __w.Write(uscToken.GetText("[ME_TXT-downloadSource]", True))
        Me.WriteUTF8ResourceString(__w, 13556, 756, True)
        ' The CheckForRTL output for the session language is written inside a tag that the
        ' preceding resource block opens, just before its closing bracket.
        __w.Write(CylaTia.Clients.WebMail.Mondo.Request.CheckForRTL(CStr(Me.Session("lang"))))
        __w.Write(">" & vbCrLf & "                                   <div class=""bttn_dropDown_left"">")
        __w.Write(uscToken.GetText("[ME_TXT-More]", True))
        Me.WriteUTF8ResourceString(__w, 14312, 561, True)
        __w.Write(CylaTia.Clients.WebMail.Mondo.Request.CheckForRTL(CStr(Me.Session("lang"))))
        Me.WriteUTF8ResourceString(__w, 14873, 289, True)
        __w.Write(uscToken.GetText("[ME_TXT-New]", True))
        Me.WriteUTF8ResourceString(__w, 15162, 273, True)
        __w.Write(uscToken.GetText("[ME_TXT-Reply]", True))
        Me.WriteUTF8ResourceString(__w, 15435, 285, True)
        __w.Write(uscToken.GetText("[ME_TXT-ReplyAll]", True))
        Me.WriteUTF8ResourceString(__w, 15720, 281, True)
        __w.Write(uscToken.GetText("[ME_TXT-Forward]", True))
        ' The drop-down Delete entry first hides the More menu, then calls DeleteCurrentMessage.
        __w.Write("</li></div>" & vbCrLf & "                                    <div id=""read_dropDown_delete"" class=""dropDown_item bttn_delete"" onclick=""dropDown_hide('dropDown_more');DeleteCurrentMessage();"">" & vbCrLf & "                                      <li class=""dropDown_icon_delete"">")
        __w.Write(uscToken.GetText("[ME_TXT-Delete]", True))
        __w.Write("</li></div>" & vbCrLf & "                                    ")
        If Not (CylaTia.Administration.Licensing.GrantedLicense(10500) = 0) And bMailboxMessageReportAsSpam Then
            __w.Write(vbCrLf & "                                    <div id=""read_dropDown_spam"" class=""dropDown_item bttn_spam"" onclick=""dropDown_hide('dropDown_more');ReportAsSpam();"">" & vbCrLf & "                                      <li class=""dropDown_icon_junk"">")
            __w.Write(uscToken.GetText("[ME_TXT-Spam]", True))
            __w.Write("</li></div>" & vbCrLf & "                                     ")
        End If
        __w.Write(vbCrLf & "                                    <div id=""read_dropDown_print"" class=""dropDown_item bttn_print"" onclick=""dropDown_hide('dropDown_more');ME_Print();"">" & vbCrLf & "                                      <li class=""dropDown_icon_print"">")
        __w.Write(uscToken.GetText("[ME_TXT-Print]", True))
        Me.WriteUTF8ResourceString(__w, 16001, 445, True)
        __w.Write(uscToken.GetText("[ME_TXT-ReturnToMessagesList]", True))
        Me.WriteUTF8ResourceString(__w, 16446, 512, True)
        __w.Write(uscToken.GetText("[ME_TXT-NextMessage]", True))
        Me.WriteUTF8ResourceString(__w, 16958, 514, True)
        __w.Write(uscToken.GetText("[ME_TXT-PreviousMessage]", True))
        Me.WriteUTF8ResourceString(__w, 17472, 805, True)
        __w.Write(CylaTia.Clients.WebMail.Mondo.Request.CheckForRTL(CStr(Me.Session("lang"))))
        __w.Write(">" & vbCrLf & "                " & vbTab & "    <table class=""msgHeader_table"" border=""0"" cellspacing=""0"" cellpadding=""0"">" & vbCrLf & "                          <tr>" & vbCrLf & "                            <td class=""msgHeader_table_left""><div class=""msgHeader_table_label"">")
        __w.Write(uscToken.GetText("[ME_TXT-From]", True))
        Me.WriteUTF8ResourceString(__w, 18277, 338, True)
        ' The GetFromText result is written unencoded into the sender cell.
        __w.Write(GetFromText())
        __w.Write("</div></td>" & vbCrLf & "                        " & vbTab & "    ")
        ' The blacklist, whitelist and add-contact icons are left out for SMS messages.
        If Not IsSMS Then
            __w.Write(vbCrLf & "                                  <td style=""padding:0;width:85px;padding-right:5px;"">" & vbCrLf & "                                    <div class=""toolbar_icon_blacklist"" id=""btnAddToBlacklist"" title=""")
            __w.Write(uscToken.GetText("[ME_TXT-AddToBlackList]", True))
            __w.Write(""" onclick=""AddToBlacklist()"" style=""margin-right:5px;""></div>" & vbCrLf & "                                    <div class=""toolbar_icon_whitelist"" id=""btnAddToWhitelist"" title=""")
            __w.Write(uscToken.GetText("[ME_TXT-AddToWhiteList]", True))
            __w.Write(""" onclick=""AddToWhitelist()""></div>" & vbCrLf & "                                    <div class=""toolbar_icon_addContact"" id=""btnAddToContacts"" title=""")
            __w.Write(uscToken.GetText("[ME_TXT-AddToContacts]", True))
            __w.Write(""" onclick=""AddToContacts()""></div>" & vbCrLf & "                                  </td>" & vbCrLf & "                                ")
        End If
        Me.WriteUTF8ResourceString(__w, 18615, 553, True)
        ' Controls(0) of the form is dlCharSet, placed in the header row next to the character-set
        ' icon.
        parameterContainer.Controls(0).RenderControl(__w)
        __w.Write(vbCrLf & "                                  </td>" & vbCrLf & "                                  <td style=""width:21px;margin:0;padding:0;"">" & vbCrLf & "                                    <div class=""toolbar_icon_charSet"" title=""")
        __w.Write(uscToken.GetText("[ME_TXT-Charset]", True))
        Me.WriteUTF8ResourceString(__w, 19168, 350, True)
        __w.Write(uscToken.GetText("[ME_TXT-To]", True))
        __w.Write(":</div></td>" & vbCrLf & "                            <td class=""msgHeader_table_right"" colspan=""2""><div class=""msgHeader_recip_txt"" id=""divPreviewTo"" style=""height:expression(this.scrollHeight>54?'54px':'auto')"">")
        ' ToRecipients is written as is. The height expression on its div sets 54px once
        ' scrollHeight exceeds 54, and auto otherwise.
        __w.Write(ToRecipients)
        __w.Write("</div></td>" & vbCrLf & "                          </tr>" & vbCrLf & "                          ")
        ' Trim of Nothing returns an empty string, so a missing or blank CC list skips the row.
        ' For example, "   " trims to "", Len is 0, and nothing is written.
        If Len(Trim(CCRecipients)) > 0 Then
            __w.Write(vbCrLf & "                          <tr>" & vbCrLf & "                            <td class=""msgHeader_table_left""><div class=""msgHeader_table_label"">")
            __w.Write(uscToken.GetText("[ME_TXT-CC]", True))
            __w.Write(":</div></td>" & vbCrLf & "                            <td class=""msgHeader_table_right"" colspan=""2""><div class=""msgHeader_recip_txt"" style=""height:expression(this.scrollHeight>54?'54px':'auto')"">")
            __w.Write(CCRecipients)
            __w.Write("</div></td>" & vbCrLf & "                          </tr>" & vbCrLf & "                          ")
        End If
        ' Same rule as CC: a BCC row appears only when the trimmed list has at least one
        ' character.
        If Len(Trim(BCCRecipients)) > 0 Then
            __w.Write(vbCrLf & "                          <tr>" & vbCrLf & "                            <td class=""msgHeader_table_left""><div class=""msgHeader_table_label"">")
            __w.Write(uscToken.GetText("[ME_TXT-Bcc]", True))
            __w.Write(":</div></td>" & vbCrLf & "                            <td class=""msgHeader_table_right"" colspan=""2""><div class=""msgHeader_recip_txt"" style=""height:expression(this.scrollHeight>54?'54px':'auto')"">")
            __w.Write(BCCRecipients)
            __w.Write("</div></td>" & vbCrLf & "                          </tr>" & vbCrLf & "                          ")
        End If
        __w.Write(vbCrLf & "                          <tr>" & vbCrLf & "                            <td class=""msgHeader_table_left""><div class=""msgHeader_table_label"">")
        __w.Write(uscToken.GetText("[ME_TXT-Date]", True))
        __w.Write(":</div></td>" & vbCrLf & "                            <td class=""msgHeader_table_right"" colspan=""2"">")
        ' The Received value goes through FixDate before being written in the Date row.
        __w.Write(FixDate(Received))
        __w.Write("</td>" & vbCrLf & "                          </tr>" & vbCrLf & "                          <tr>" & vbCrLf & "                            <td class=""msgHeader_table_left""><div class=""msgHeader_table_label"">")
        __w.Write(uscToken.GetText("[ME_TXT-Subject]", True))
        __w.Write(":</div></td>" & vbCrLf & "                            <td class=""msgHeader_table_right"" colspan=""2""><div class=""msgHeader_subject_txt"" id=""tdPreviewSubject"">")
        __w.Write(Subject)
        __w.Write("</div></td>" & vbCrLf & "                          </tr>" & vbCrLf & "                          ")
        ' When Attachments is True, this writes a row with a link calling ViewAttachments and an
        ' empty tdPreviewAttachmentList cell.
        If Attachments Then
            __w.Write(vbCrLf & "                          <tr id=""trPreviewAttachments"">" & vbCrLf & "                            <td class=""msgHeader_table_left""><div class=""msgHeader_table_label""><a id=""lnkAttachments"" title=""")
            __w.Write(uscToken.GetText("[ME_TXT-ViewAttachments]", True))
            __w.Write(""" onclick=""ViewAttachments()"">")
            __w.Write(uscToken.GetText("[ME_TXT-Attachments]", True))
            __w.Write(":</a></div></td>" & vbCrLf & "                            <td class=""msgHeader_table_right"" colspan=""2""><div class=""msgHeader_att_txt"" id=""tdPreviewAttachmentList""></div></td>" & vbCrLf & "                          </tr>" & vbCrLf & "                          ")
        End If
        ' The calendar header comes entirely from a resource block and appears only when
        ' bShowCalHeader is True.
        If bShowCalHeader Then
            Me.WriteUTF8ResourceString(__w, 19518, 432, True)
        End If
        __w.Write(vbCrLf & "                        </table>" & vbCrLf & "                    </div><!-- msgHeader_shell -->" & vbCrLf & "                    " & vbCrLf & "                </td>" & vbCrLf & "            </tr>" & vbCrLf & vbTab & vbTab & "    </table>" & vbCrLf & vbTab & vbTab & vbTab & vbCrLf & vbTab & vbTab & vbTab & "<div class=""msgHeader_shell"">" & vbCrLf & vbTab & vbTab & vbTab & "    ")
        ' Touch clients get MessageArea as an empty div; other clients get a resource block
        ' instead. The later IsTouchClient branch in the main script must match: it fills the div
        ' through Ajax_LoadPage for touch clients and sets the element's src otherwise.
        If IsTouchClient() Then
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & "    <div class=""bodyCol_msg_shell"" id=""bodyCol_msg_shell_js"">" & vbCrLf & vbTab & vbTab & vbTab & "      <div id=""MessageArea""></div>" & vbCrLf & vbTab & vbTab & vbTab & "    </div>" & vbCrLf & vbTab & vbTab & vbTab & "    ")
        Else
            Me.WriteUTF8ResourceString(__w, 19950, 309, True)
        End If
        __w.Write(vbCrLf & vbTab & vbTab & vbTab & "</div>" & vbCrLf & vbTab & vbTab & vbTab & vbCrLf & vbTab & vbTab & vbTab & "<input type=""hidden"" name=""Page"" id=""Page"" value=""")
        ' gPage is written unencoded into the value of the hidden Page field.
        __w.Write(gPage)
        __w.Write(""" />" & vbCrLf & vbTab & vbTab & vbTab)
        ' Controls(1) of the form is the hCurMsgID hidden field.
        parameterContainer.Controls(1).RenderControl(__w)
        __w.Write(vbCrLf & vbTab & vbTab & vbTab & "<input type=""hidden"" name=""nextprev"" id=""nextprev"" value="""" />" & vbCrLf & vbTab & vbTab & vbTab & "<input type=""hidden"" name=""BlockImages"" id=""BlockImages"" value=""")
        ' The image-blocking state reaches the BlockImages hidden field as "1" or "0".
        __w.Write(IIf(mbBlockImages, "1", "0"))
        __w.Write(""" />            " & vbTab & vbTab & vbCrLf & vbTab & vbTab)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub __BuildControlTree(ByVal __ctrl As mondo_lang_sys_forms_mai_read_aspx)
        __ctrl.EnableEventValidation = False
        Me.InitializeCulture()
        Dim tokenControl As mondo_lang_controls_usclanguagetoken_ascx = Me.__BuildControluscToken()
        Dim titleLiteral As System.Web.UI.WebControls.Literal
        Dim styleHeaderControl As mondo_lang_controls_uscstyleheader_ascx
        Dim scriptsIncludeControl As mondo_lang_controls_scriptsinclude_ascx
        Dim accessControl As mondo_lang_controls_uscaccess_ascx
        Dim previewFormControl As System.Web.UI.HtmlControls.HtmlForm
        Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
        __parser.AddParsedSubObject(tokenControl)
        titleLiteral = Me.__BuildControlliWindowTitle()
        __parser.AddParsedSubObject(titleLiteral)
        styleHeaderControl = Me.__BuildControlUscStyleHeader1()
        __parser.AddParsedSubObject(styleHeaderControl)
        scriptsIncludeControl = Me.__BuildControlScriptsInclude()
        __parser.AddParsedSubObject(scriptsIncludeControl)
        accessControl = Me.__BuildControluscAccess()
        __parser.AddParsedSubObject(accessControl)
        previewFormControl = Me.__BuildControlPreviewForm()
        __parser.AddParsedSubObject(previewFormControl)
        __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf Me.__Render__control1))
    End Sub

    ''' <summary>
    ''' Writes the whole document. The token control comes before the DOCTYPE, then the head with
    ''' title and includes, then a long inline script built from resource blocks and server values.
    ''' uscAccess and PreviewForm follow in the body.
    ''' </summary>
    Private Sub __Render__control1(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
        ' Controls(0), the language token control, is rendered ahead of the DOCTYPE line.
        parameterContainer.Controls(0).RenderControl(__w)
        __w.Write(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf & "    <head>" & vbCrLf & vbTab & vbTab & "<title>")
        parameterContainer.Controls(1).RenderControl(__w)
        __w.Write("</title>" & vbCrLf & "        <meta http-equiv=""Content-Type"" content=""text/html; charset=utf-8"" />" & vbCrLf & vbTab & vbTab)
        parameterContainer.Controls(2).RenderControl(__w)
        __w.Write(vbTab & vbTab & vbCrLf & vbTab & vbTab)
        parameterContainer.Controls(3).RenderControl(__w)
        Me.WriteUTF8ResourceString(__w, 20259, 399, True)
        ' The session skin value is written raw between the single quotes of a JavaScript string
        ' that the resource block opens.
        __w.Write(Me.Session("skin"))
        __w.Write("';" & vbCrLf & vbTab & "        var oParent = null;" & vbCrLf & "    " & vbTab & vbTab & "var gImagesBlocked = ")
        ' Lowercased so that True and False become the JavaScript literals true and false assigned
        ' to gImagesBlocked.
        __w.Write(mbBlockImages.ToString().ToLowerInvariant())
        Me.WriteUTF8ResourceString(__w, 20658, 653, True)
        ' GetJSMsgBodyURL is written here and again in whichever branch below loads MessageArea.
        __w.Write(GetJSMsgBodyURL())
        Me.WriteUTF8ResourceString(__w, 21311, 1801, True)
        ' Copies the server-side bIsNewWindow into the script variable of the same name.
        If bIsNewWindow Then
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & vbTab & "    bIsNewWindow = true;" & vbCrLf & vbTab & vbTab & vbTab & "    ")
        Else
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & vbTab & "    bIsNewWindow = false;" & vbCrLf & vbTab & vbTab & vbTab & "    ")
        End If
        ' A page in its own window, or any page when new windows are allowed, uses window.opener
        ' as its parent; otherwise it uses window.parent. The same test is repeated below for each
        ' script function that needs oParent.
        If bAllowNewWindows Or bIsNewWindow Then
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & vbTab & "    oParent = window.opener;" & vbCrLf & vbTab & vbTab & vbTab & "    ")
        Else
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & vbTab & "    oParent = window.parent;" & vbCrLf & vbTab & vbTab & vbTab & "    ")
        End If
        Me.WriteUTF8ResourceString(__w, 23112, 1054, True)
        If Not IsSMS Then
            Me.WriteUTF8ResourceString(__w, 24166, 757, True)
        End If
        ' ResizeBody and SetToolbarBtnSizes run before MessageArea is loaded.
        __w.Write(vbCrLf & "                                " & vbCrLf & vbTab & vbTab & vbTab & "    ResizeBody();" & vbCrLf & vbTab & vbTab & "        SetToolbarBtnSizes();" & vbCrLf & "    " & vbTab & vbTab & vbTab & vbCrLf & vbTab & vbTab & vbTab & "    if (document.getElementById(""MessageArea""))" & vbCrLf & vbTab & vbTab & vbTab & "    {" & vbCrLf & vbTab & vbTab & vbTab & "        ")
        If IsTouchClient() Then
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & "        Ajax_LoadPage(document.getElementById(""MessageArea""), """)
            __w.Write(GetJSMsgBodyURL())
            __w.Write(""");" & vbCrLf & vbTab & vbTab & vbTab & "        ")
        Else
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & "        document.getElementById(""MessageArea"").src = """)
            __w.Write(GetJSMsgBodyURL())
            __w.Write(""";" & vbCrLf & vbTab & vbTab & vbTab & "        ")
        End If
        __w.Write(vbCrLf & vbTab & vbTab & vbTab & "    }" & vbCrLf & "    " & vbTab & vbTab & vbTab & vbCrLf & vbTab & vbTab & vbTab & "    // setup the links for the toolbar action buttons" & vbCrLf & vbTab & vbTab & vbTab & "    SetToolbarButtonActions();" & vbCrLf & "    " & vbTab & vbTab & vbTab & vbCrLf & "    " & vbTab & vbTab & vbTab & vbCrLf & "    " & vbTab & vbTab & vbTab & vbCrLf & "                // set the previous/next button enabled status" & vbCrLf & "                ")
        ' When prev/next is allowed, SetNextPrevButtonStatus sets the button state in the browser.
        ' Otherwise a resource block is written in its place.
        If AllowPrevNext() Then
            __w.Write(vbTab & "        " & vbCrLf & "                    SetNextPrevButtonStatus();" & vbCrLf & "                ")
        Else
            Me.WriteUTF8ResourceString(__w, 24923, 324, True)
        End If
        __w.Write(vbTab & vbCrLf & "             " & vbTab & vbTab & vbCrLf & vbTab & vbTab & vbTab & "    SetAttachmentsLink();" & vbCrLf & "    " & vbTab & vbTab & vbTab & vbCrLf & vbTab & vbTab & vbTab & "    ")
        ' HideWait on the top application window is emitted only when the page is not in its own
        ' window.
        If Not bIsNewWindow Then
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & vbTab & "    getTopAppWindow().HideWait();" & vbCrLf & vbTab & vbTab & vbTab & "    ")
        End If
        __w.Write(vbCrLf & vbTab & vbTab & vbTab & "    " & vbCrLf & "                var ReceiptTo = '")
        ' Each server value placed inside a quoted JavaScript string here passes through EscapeJS.
        ' The emitted if calls PromptForReceiptDispatch only when ReceiptTo is non-empty in the
        ' browser.
        __w.Write(Me.EscapeJS(DispositionNotificationTo))
        __w.Write("';" & vbCrLf & "                if (ReceiptTo && ReceiptTo.length > 0)" & vbCrLf & "                {" & vbCrLf & "                    getTopAppWindow().PromptForReceiptDispatch('")
        __w.Write(Me.EscapeJS(MessageID))
        __w.Write("', '")
        __w.Write(Me.EscapeJS(RelativeFolderPath))
        __w.Write("', '")
        __w.Write(Me.EscapeJS(FromEmail))
        __w.Write("', '")
        __w.Write(Me.EscapeJS(SubjectForReadReceipt))
        Me.WriteUTF8ResourceString(__w, 25247, 3801, True)
        If bAllowNewWindows Or bIsNewWindow Then
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & vbTab & "    oParent = window.opener;" & vbCrLf & vbTab & vbTab & vbTab & "    ")
        Else
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & vbTab & "    oParent = window.parent;" & vbCrLf & vbTab & vbTab & vbTab & "    ")
        End If
        Me.WriteUTF8ResourceString(__w, 29048, 2630, True)
        ' gAttachmentLinks is written raw, followed by a closing double quote and semicolon, so
        ' its text sits inside a double-quoted script string.
        __w.Write(gAttachmentLinks)
        __w.Write(""";" & vbCrLf & vbTab & vbTab & "    }" & vbCrLf & "    " & vbTab & vbTab & vbCrLf & vbTab & vbTab & "    function SetToolbarButtonActions()" & vbCrLf & "            {" & vbCrLf & vbTab & vbTab & "        try" & vbCrLf & vbTab & vbTab & "        {" & vbCrLf & "                    ")
        ' Stays empty unless gURI has a value; then it is "&" plus the escaped gURI, appended to
        ' every action URL. For example, gURI "X" gives "&X".
        Dim uriArgument As String = ""
        If Not String.IsNullOrEmpty(gURI) Then
            uriArgument = "&" & Me.EscapeJS(gURI)
        End If
        ' Shared query tail for reply, reply-all and forward. Folder and WindowContext are
        ' URL-encoded first and then passed to EscapeJS, because they end up in a URL inside
        ' script; a folder "Inbox/Sub" becomes "Inbox%2fSub" before escaping. gPage and the
        ' session validation token are appended without either step.
        Dim folderArguments As String = "&Folder=" & Me.EscapeJS(Me.Server.UrlEncode(RelativeFolderPath)) & "&Page=" & gPage & "&WindowContext=" & Me.EscapeJS(Me.Server.UrlEncode(GetRequestItem("WindowContext"))) & "&ME_VALIDATIONTOKEN=" & Me.Session("ME_VALIDATIONTOKEN") & uriArgument
        ' Same condition as the toolbar buttons, so reply and reply-all handlers are bound exactly
        ' when those buttons were written.
        If Not IsSMS Or AllowSMSConversations() Then
            __w.Write(vbCrLf & vbTab & vbTab & "            $(""#read_reply"").on(""click"", function() { ")
            ' GetComposeAction receives three things: whether the State request argument equals
            ' "Preview", the target from GetTarget, and the editor URL with Mode=Reply. Its result
            ' becomes the body of the click handler.
            __w.Write(GetComposeAction(Me.ParseRequestArgument("State", CylaTia.SessionValidation.ArgumentShape.None, "") = "Preview", GetTarget(), GetEditorPage() & "?Mode=Reply&ID=" & Me.EscapeJS(MessageID) & folderArguments))
            __w.Write(" } );" & vbCrLf & vbTab & vbTab & "            $(""#read_replyAll"").on(""click"", function() { ")
            __w.Write(GetComposeAction(Me.ParseRequestArgument("State", CylaTia.SessionValidation.ArgumentShape.None, "") = "Preview", GetTarget(), GetEditorPage() & "?Mode=ReplyAll&ID=" & Me.EscapeJS(MessageID) & folderArguments))
            __w.Write(" } );" & vbCrLf & vbTab & vbTab & "            ")
        End If
        __w.Write(vbCrLf & vbTab & vbTab & "            $(""#read_forward"").on(""click"", function() { ")
        __w.Write(GetComposeAction(Me.ParseRequestArgument("State", CylaTia.SessionValidation.ArgumentShape.None, "") = "Preview", GetTarget(), GetEditorPage() & "?Mode=Forward&ID=" & Me.EscapeJS(MessageID) & folderArguments))
        __w.Write(" } );" & vbCrLf & "    " & vbTab & vbTab & "        " & vbCrLf & vbTab & vbTab & "            ")
        ' With new windows allowed, delete and print use targets 3 and 2, the new-message button
        ' is hidden, and the toolbar table gets the popupWin class. Otherwise both use target 1,
        ' and print also carries the NewWindow status code.
        If bAllowNewWindows Then
            __w.Write(vbCrLf & vbTab & vbTab & "                $(""#read_delete"").on(""click"", function() { ")
            __w.Write(GetComposeAction(Me.ParseRequestArgument("State", CylaTia.SessionValidation.ArgumentShape.None, "") = "Preview", 3, "read.aspx?Cmd=Delete&NewWindow=" & GetNewWindowStatusCode() & "&ID=" & Me.EscapeJS(MessageID) & "&Folder=" & Me.EscapeJS(Me.Server.UrlEncode(RelativeFolderPath)) & "&WindowContext=" & Me.EscapeJS(Me.Server.UrlEncode(GetRequestItem("WindowContext"))) & "&ME_VALIDATIONTOKEN=" & Me.Session("ME_VALIDATIONTOKEN") & "&ME_SID=" & Me.Session("ME_SID") & uriArgument))
            __w.Write(" } );" & vbCrLf & vbTab & vbTab & "                $(""#read_print"").on(""click"", function() { ")
            ' Inside a single-quoted string, ' + (gImagesBlocked?1:0) + ' splices in the browser's
            ' current gImagesBlocked value when the button is clicked, not a value fixed on the
            ' server.
            __w.Write(GetComposeAction(Me.ParseRequestArgument("State", CylaTia.SessionValidation.ArgumentShape.None, "") = "Preview", 2, "PrintPreview.aspx?ID=" & Me.EscapeJS(MessageID) & "&Folder=" & Me.EscapeJS(Me.Server.UrlEncode(RelativeFolderPath)) & "&Page=" & gPage & "&BlockImages=' + (gImagesBlocked?1:0) + '&ME_VALIDATIONTOKEN=" & Me.Session("ME_VALIDATIONTOKEN") & uriArgument))
            __w.Write(" } );" & vbCrLf & vbTab & vbTab & "                $("".bttn_newMsg "").hide();" & vbCrLf & vbTab & vbTab & "                $("".toolbar_primary_table"").addClass(""popupWin"");" & vbCrLf & vbTab & vbTab & "            ")
        Else
            __w.Write(vbCrLf & vbTab & vbTab & "                $(""#read_delete"").on(""click"", function() { ")
            __w.Write(GetComposeAction(Me.ParseRequestArgument("State", CylaTia.SessionValidation.ArgumentShape.None, "") = "Preview", 1, "read.aspx?Cmd=Delete&NewWindow=" & GetNewWindowStatusCode() & "&ID=" & Me.EscapeJS(MessageID) & "&Folder=" & Me.EscapeJS(Me.Server.UrlEncode(RelativeFolderPath)) & "&WindowContext=" & Me.EscapeJS(Me.Server.UrlEncode(GetRequestItem("WindowContext"))) & "&ME_VALIDATIONTOKEN=" & Me.Session("ME_VALIDATIONTOKEN") & "&ME_SID=" & Me.Session("ME_SID") & uriArgument))
            __w.Write(" } );" & vbCrLf & vbTab & vbTab & "                $(""#read_print"").on(""click"", function() { ")
            __w.Write(GetComposeAction(Me.ParseRequestArgument("State", CylaTia.SessionValidation.ArgumentShape.None, "") = "Preview", 1, "PrintPreview.aspx?ID=" & Me.EscapeJS(MessageID) & "&Folder=" & Me.EscapeJS(Me.Server.UrlEncode(RelativeFolderPath)) & "&Page=" & gPage & "&NewWindow=" & GetNewWindowStatusCode() & "&BlockImages=' + (gImagesBlocked?1:0) + '&ME_VALIDATIONTOKEN=" & Me.Session("ME_VALIDATIONTOKEN") & uriArgument))
            __w.Write(" } );" & vbCrLf & vbTab & vbTab & "            ")
        End If
        __w.Write(vbCrLf & vbTab & vbTab & "        } catch(ex) {}" & vbCrLf & vbTab & vbTab & "    }" & vbCrLf & "    " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbCrLf & vbTab & vbTab & "    function OpenNewWindow(URL,width,height)" & vbCrLf & vbTab & vbTab & "    {" & vbCrLf & vbTab & vbTab & vbTab & "    ")
        ' When new windows are allowed, a resource block supplies the body of OpenNewWindow.
        ' Otherwise OpenNewWindow opens URL in the window named Messages.
        If bAllowNewWindows Then
            Me.WriteUTF8ResourceString(__w, 31678, 309, True)
        Else
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & vbTab & "    window.open(URL,'Messages','',true);" & vbCrLf & vbTab & vbTab & vbTab & "    ")
        End If
        Me.WriteUTF8ResourceString(__w, 31987, 1551, True)
        ' This choice differs from the other oParent blocks. Outside a separate window the parent
        ' is getTopAppWindow(), and window.opener is used only when bIsNewWindow is True;
        ' bAllowNewWindows plays no part.
        If Not bIsNewWindow Then
            __w.Write(vbCrLf & vbTab & "                // this is not in a new window" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "    oParent = getTopAppWindow();" & vbCrLf & vbTab & vbTab & vbTab & "    ")
        Else
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & "        oParent = window.opener;" & vbCrLf & vbTab & vbTab & vbTab & "    ")
        End If
        __w.Write(vbCrLf & "    " & vbTab & vbTab & vbTab & vbCrLf & vbTab & vbTab & vbTab & "    var sID, sEmail, sFullName, sNickname = """";" & vbCrLf & "    " & vbTab & vbTab & vbTab & vbCrLf & vbTab & vbTab & vbTab & "    sEmail = '")
        __w.Write(Me.EscapeJS(UnencodedFromEmail))
        __w.Write("';" & vbCrLf & vbTab & vbTab & vbTab & "    sID = sEmail + "".VCF"";" & vbCrLf & vbTab & vbTab & vbTab & "    sFullName = UnEscapeJSBackslash(""")
        ' The alias is escaped with EscapeJS on the server, then passed through
        ' UnEscapeJSBackslash in the browser.
        __w.Write(Me.EscapeJS(UnencodedFromAlias))
        __w.Write(""");" & vbCrLf & vbTab & vbTab & vbTab & "    sNickname = sFullName;" & vbCrLf & "    " & vbTab & vbTab & vbTab & vbCrLf & vbTab & vbTab & vbTab & "    try" & vbCrLf & vbTab & vbTab & vbTab & "    {" & vbCrLf & vbTab & vbTab & vbTab & "        oParent.AddContact(sID, sFullName, sEmail, sNickname);" & vbCrLf & vbTab & vbTab & vbTab & "    } catch(ex) { }" & vbCrLf & vbTab & "        }" & vbCrLf & vbTab & "        " & vbCrLf & vbTab & "        function getSenderEMailAddress()" & vbCrLf & vbTab & "        {" & vbCrLf & vbTab & vbTab & "        return '")
        __w.Write(Me.EscapeJS(FromEmail))
        Me.WriteUTF8ResourceString(__w, 33538, 1643, True)
        If Not bIsNewWindow Then
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & vbTab & "    oParent = getTopAppWindow();" & vbCrLf & vbTab & vbTab & vbTab & "    ")
        Else
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & "        // this is page has been opened in a new window" & vbCrLf & vbTab & vbTab & vbTab & "        oParent = window.opener;" & vbCrLf & vbTab & vbTab & vbTab & "    ")
        End If
        __w.Write(vbCrLf & vbTab & vbTab & vbTab & "    " & vbCrLf & vbTab & vbTab & "        if (oParent.DownloadSource)" & vbCrLf & vbTab & vbTab & "        {" & vbCrLf & vbTab & vbTab & "        ")
        ' A non-empty URI request argument makes the source download use VIEW_SHARES; otherwise it
        ' uses VIEW_PERSONAL.
        If Me.ParseRequestArgument("URI", CylaTia.SessionValidation.ArgumentShape.None, "") <> "" Then
            __w.Write(vbCrLf & vbTab & vbTab & "            oParent.DownloadSource('")
            __w.Write(Me.EscapeJS(MessageID))
            __w.Write("', oParent.VIEW_SHARES);" & vbCrLf & vbTab & vbTab & "        ")
        Else
            __w.Write(vbCrLf & vbTab & vbTab & "            oParent.DownloadSource('")
            __w.Write(Me.EscapeJS(MessageID))
            __w.Write("', oParent.VIEW_PERSONAL);" & vbCrLf & vbTab & vbTab & "        ")
        End If
        __w.Write(vbCrLf & vbTab & vbTab & "        }" & vbCrLf & vbTab & vbTab & "    }" & vbCrLf & vbTab & vbTab & "    " & vbCrLf & vbTab & vbTab & "    function ReportAsSpam()" & vbCrLf & vbTab & vbTab & "    {" & vbCrLf & vbTab & vbTab & "        var oParent = null;" & vbCrLf & "    " & vbTab & "        " & vbCrLf & vbTab & "            ")
        ' ReportAsSpam picks its parent with the same getTopAppWindow-or-opener rule as the
        ' contact and source functions.
        If Not bIsNewWindow Then
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & vbTab & "    oParent = getTopAppWindow();" & vbCrLf & vbTab & vbTab & vbTab & "    ")
        Else
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & "        // this is page has been opened in a new window" & vbCrLf & vbTab & vbTab & vbTab & "        oParent = window.opener;" & vbCrLf & vbTab & vbTab & vbTab & "    ")
        End If
        ' Reports this single message ID with its folder, then returns to the message list, but
        ' only when the parent exposes ReportSelectedMessagesAsSpam.
        __w.Write(vbCrLf & vbTab & vbTab & vbTab & "    " & vbCrLf & vbTab & vbTab & "        if (oParent.ReportSelectedMessagesAsSpam)" & vbCrLf & vbTab & vbTab & "        {" & vbCrLf & vbTab & vbTab & "            oParent.ReportSelectedMessagesAsSpam(""")
        __w.Write(Me.EscapeJS(MessageID))
        __w.Write(""", """)
        __w.Write(Me.EscapeJS(RelativeFolderPath))
        __w.Write(""");" & vbCrLf & vbTab & vbTab & "            ReturnToMessageList();" & vbCrLf & vbTab & vbTab & "        }" & vbCrLf & vbTab & vbTab & "    }" & vbCrLf & "    " & vbTab & "    " & vbCrLf & vbTab & "        function ViewHeaders()" & vbCrLf & vbTab & "        {" & vbCrLf & vbTab & "            ")
        ' GetViewHeadersJSAction, and GetViewAttachmentsJSAction just below, return ready-made
        ' script that forms the whole body of each function.
        __w.Write(GetViewHeadersJSAction())
        __w.Write(vbCrLf & vbTab & "        }" & vbCrLf & vbCrLf & "            function ViewAttachments()" & vbCrLf & "            {" & vbCrLf & "                ")
        __w.Write(GetViewAttachmentsJSAction())
        Me.WriteUTF8ResourceString(__w, 35181, 528, True)
        ' The previous- and next-message functions each repeat the opener-or-parent test from the
        ' start of the script, so all of them reach the same parent window.
        If bAllowNewWindows Or bIsNewWindow Then
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & "        oParent = window.opener;" & vbCrLf & vbTab & vbTab & "        ")
        Else
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & "        oParent = window.parent;" & vbCrLf & vbTab & vbTab & "        ")
        End If
        Me.WriteUTF8ResourceString(__w, 35709, 587, True)
        If bAllowNewWindows Or bIsNewWindow Then
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & "        oParent = window.opener;" & vbCrLf & vbTab & vbTab & "        ")
        Else
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & "        oParent = window.parent;" & vbCrLf & vbTab & vbTab & "        ")
        End If
        ' The previous ID comes from the parent's GetPrevMsgID, given the current ID.
        ' gPostbackEventRef is written raw after the resource block, as a statement ended by the
        ' semicolon that follows.
        __w.Write(vbCrLf & "        " & vbTab & vbTab & vbCrLf & vbTab & vbTab & "        if (oParent.GetPrevMsgID)" & vbCrLf & vbTab & vbTab & "        {" & vbCrLf & vbTab & vbTab & "            sMsgID = oParent.GetPrevMsgID('")
        __w.Write(Me.EscapeJS(MessageID))
        Me.WriteUTF8ResourceString(__w, 36296, 883, True)
        __w.Write(gPostbackEventRef)
        __w.Write(";" & vbCrLf & vbTab & vbTab & "                    }" & vbCrLf & vbTab & vbTab & "                }" & vbCrLf & vbTab & vbTab & "             }" & vbCrLf & vbTab & vbTab & "        }" & vbCrLf & vbTab & "        }" & vbCrLf & "        " & vbTab & vbCrLf & vbTab & "        function WaitToShowNextMsg()" & vbCrLf & vbTab & "        {" & vbCrLf & vbTab & "            var oParent;" & vbCrLf & "        " & vbTab & vbTab & vbTab & vbCrLf & vbTab & vbTab & "        ")
        If bAllowNewWindows Or bIsNewWindow Then
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & "        oParent = window.opener;" & vbCrLf & vbTab & vbTab & "        ")
        Else
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & "        oParent = window.parent;" & vbCrLf & vbTab & vbTab & "        ")
        End If
        Me.WriteUTF8ResourceString(__w, 37179, 583, True)
        If bAllowNewWindows Or bIsNewWindow Then
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & "        oParent = window.opener;" & vbCrLf & vbTab & vbTab & "        ")
        Else
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & "        oParent = window.parent;" & vbCrLf & vbTab & vbTab & "        ")
        End If
        ' Same pattern for the next message, through the parent's GetNextMsgID.
        __w.Write(vbCrLf & "        " & vbTab & vbTab & vbCrLf & vbTab & vbTab & "        if (oParent.GetNextMsgID)" & vbCrLf & vbTab & vbTab & "        {" & vbCrLf & vbTab & vbTab & "            sMsgID = oParent.GetNextMsgID('")
        __w.Write(Me.EscapeJS(MessageID))
        Me.WriteUTF8ResourceString(__w, 37762, 872, True)
        __w.Write(gPostbackEventRef)
        __w.Write(";" & vbCrLf & vbTab & vbTab & "                    }" & vbCrLf & vbTab & vbTab & "                }" & vbCrLf & vbTab & vbTab & "            }" & vbCrLf & vbTab & vbTab & "        }" & vbCrLf & vbTab & "        }" & vbCrLf & "        " & vbTab & vbCrLf & vbTab & "        function SetNextPrevButtonStatus()" & vbCrLf & vbTab & "        {" & vbCrLf & vbTab & "            var oParent;" & vbCrLf & vbTab & "            var sMsgID = """";" & vbCrLf & "        " & vbTab & vbTab & vbTab & vbCrLf & vbTab & vbTab & "        ")
        If bAllowNewWindows Or bIsNewWindow Then
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & "        oParent = window.opener;" & vbCrLf & vbTab & vbTab & "        ")
        Else
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & "        oParent = window.parent;" & vbCrLf & vbTab & vbTab & "        ")
        End If
        ' Asks the parent's GetNextMsgID about the current ID. The current ID is written again
        ' after the following resource block.
        __w.Write(vbCrLf & "        " & vbTab & vbTab & vbCrLf & vbTab & vbTab & "        // can we get the next message ID??" & vbCrLf & vbTab & vbTab & "        if (oParent.GetNextMsgID)" & vbCrLf & vbTab & vbTab & "        {" & vbCrLf & vbTab & vbTab & "            sMsgID = oParent.GetNextMsgID('")
        __w.Write(Me.EscapeJS(MessageID))
        Me.WriteUTF8ResourceString(__w, 38634, 601, True)
        __w.Write(Me.EscapeJS(MessageID))
        Me.WriteUTF8ResourceString(__w, 39235, 2173, True)
        ' Controls(4), uscAccess, then Controls(5), PreviewForm, close the body, so the toolbar
        ' and header markup come after the script.
        parameterContainer.Controls(4).RenderControl(__w)
        __w.Write(vbCrLf & vbTab & "    " & vbCrLf & vbTab & vbTab)
        parameterContainer.Controls(5).RenderControl(__w)
        __w.Write(vbCrLf & vbTab & "</body>" & vbCrLf & "</html>" & vbCrLf)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' Points this instance at the shared string resource before the tree is built, so every
        ' WriteUTF8ResourceString call in the render methods has a source.
        Me.SetStringResourcePointer(mondo_lang_sys_forms_mai_read_aspx.__stringResource, 0)
        Me.__BuildControlTree(Me)
        Me.AddWrappedFileDependencies(mondo_lang_sys_forms_mai_read_aspx.__fileDependencies)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Overrides Function GetTypeHashCode() As Integer
        ' Fixed constant, reported as the type hash by every instance of this page.
        Return -1634369772
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        ' Request processing is passed straight to the base page.
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
