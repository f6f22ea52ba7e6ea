Option Explicit On


Namespace ASP
''' <summary>
''' IRequiresSessionState makes session state available to this page, and the render code reads
''' Session("skin") and Session("ME_VALIDATIONTOKEN") while writing the head script.
''' </summary>
Public Class mondo_lang_sys_forms_mai_listattachments_aspx
    Inherits CylaTia.Clients.WebMail.Mondo.ListAttachments
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Shared across instances: the first constructor builds the dependency list, and later
    ''' instances reuse it unchanged.
    ''' </summary>
    Private Shared __initialized As Boolean

    ''' <summary>
    ''' Wrapped list covering the page file and the four user-control files it includes; every
    ''' instance attaches it during FrameworkInitialize.
    ''' </summary>
    Private Shared __fileDependencies As Object

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/Mondo/lang/sys/Forms/MAI/ListAttachments.aspx"
        If (mondo_lang_sys_forms_mai_listattachments_aspx.__initialized = False) Then
            ' dependencies(4) declares five slots, indexes 0 to 4: one for the page and one for
            ' each included .ascx.
            Dim dependencies(4) As String
            dependencies(0) = "~/Mondo/lang/sys/Forms/MAI/ListAttachments.aspx"
            dependencies(1) = "~/Mondo/lang/Controls/uscstyleheader.ascx"
            dependencies(2) = "~/Mondo/lang/Controls/ScriptsInclude.ascx"
            dependencies(3) = "~/Mondo/lang/Controls/usclanguagetoken.ascx"
            dependencies(4) = "~/Mondo/lang/Controls/ScriptTranslationsArray.ascx"
            mondo_lang_sys_forms_mai_listattachments_aspx.__fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            mondo_lang_sys_forms_mai_listattachments_aspx.__initialized = True
        End If
    End Sub

    '''<summary>
    '''SupportAutoEvents property.
    '''</summary>
    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            ' Returning False turns off binding of Page_Load-style methods by name, so events
            ' reach only handlers attached explicitly.
            Return False
        End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControluscToken() As mondo_lang_controls_usclanguagetoken_ascx
        Dim __ctrl As mondo_lang_controls_usclanguagetoken_ascx = New mondo_lang_controls_usclanguagetoken_ascx()
        ' Kept in a field because both render methods call uscToken.GetText for every translated
        ' string on the page.
        Me.uscToken = __ctrl
        ' InitializeAsUserControl(Me.Page) ties the new control to this page before its ID is set;
        ' the three user-control builders below follow the same order.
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
    Private Function __BuildControlScriptTranslationsArray() As mondo_lang_controls_scripttranslationsarray_ascx
        Dim __ctrl As mondo_lang_controls_scripttranslationsarray_ascx = New mondo_lang_controls_scripttranslationsarray_ascx()
        ' Stored in a field, but __Render__control1 renders it only when gAllowNewWindows is set.
        Me.ScriptTranslationsArray = __ctrl
        __ctrl.InitializeAsUserControl(Me.Page)
        __ctrl.ID = "ScriptTranslationsArray"
        Return __ctrl
    End Function
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControlScriptsInclude1() As mondo_lang_controls_scriptsinclude_ascx
        Dim __ctrl As mondo_lang_controls_scriptsinclude_ascx = New mondo_lang_controls_scriptsinclude_ascx()
        Me.ScriptsInclude1 = __ctrl
        __ctrl.InitializeAsUserControl(Me.Page)
        __ctrl.ID = "ScriptsInclude1"
        Return __ctrl
    End Function
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControllblMaxSize() As System.Web.UI.WebControls.Label
        Dim __ctrl As System.Web.UI.WebControls.Label = New System.Web.UI.WebControls.Label()
        Me.lblMaxSize = __ctrl
        ' The stylesheet skin is applied first, so the ID and inline style set afterwards take
        ' precedence over any skin values.
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "lblMaxSize"
        ' IAttributeAccessor adds the whole style string as one plain attribute on the rendered
        ' label.
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "color:#333;font-style:italic")
        Return __ctrl
    End Function
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControlLinkButton1() As System.Web.UI.WebControls.LinkButton
        Dim __ctrl As System.Web.UI.WebControls.LinkButton = New System.Web.UI.WebControls.LinkButton()
        Me.LinkButton1 = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "LinkButton1"
        ' Hidden with display:none but still rendered, so the page still emits the client postback
        ' script that the markup comment beside its render call refers to.
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "display:none")
        __ctrl.Text = "LinkButton"
        Return __ctrl
    End Function
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControlfrmListAttachments() As System.Web.UI.HtmlControls.HtmlForm
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlForm = New System.Web.UI.HtmlControls.HtmlForm()
        Me.frmListAttachments = __ctrl
        ' No Method is set here, unlike Form1 in GetAttachment, so HtmlForm keeps its default.
        __ctrl.ID = "frmListAttachments"
        Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
        ' Child order matters: __RenderfrmListAttachments renders lblMaxSize as Controls(0) and
        ' LinkButton1 as Controls(1); adding them in another order swaps what each slot shows.
        __parser.AddParsedSubObject(Me.__BuildControllblMaxSize())
        __parser.AddParsedSubObject(Me.__BuildControlLinkButton1())
        ' The delegate replaces default child rendering, so the form's output is exactly what
        ' __RenderfrmListAttachments writes, and its children appear only where it renders them by
        ' index.
        __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf Me.__RenderfrmListAttachments))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Writes the attachments panel, choosing between two views from the Mode argument. The read
    ''' view has an empty list container, optional Download All and Save To Storage buttons, and a
    ''' Back footer. The compose view has lblMaxSize, a Remove button and a Continue footer.
    ''' LinkButton1 is written in both views.
    ''' </summary>
    Private Sub __RenderfrmListAttachments(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
        __w.Write(vbCrLf & vbTab & "  " & vbTab & vbTab & vbCrLf & vbTab & vbTab & vbTab & "<div class=""attachments_shell"">" & vbTab & vbCrLf & vbTab & vbTab & vbTab & vbCrLf & vbTab & vbTab & "   " & vbTab & vbTab & "<div class=""options_form_title"">")
        ' Every visible label is fetched by key through uscToken.GetText, and every call on this
        ' page passes True as the second argument.
        __w.Write(uscToken.GetText("[ME_TXT-Attachments]", True))
        __w.Write("</div>" & vbCrLf & vbCrLf & vbTab & vbTab & vbTab & vbTab & "<div class=""options_form_shell"">" & vbCrLf & "                        <div class=""options_header""></div>" & vbCrLf & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "    <div class=""options_body"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "        <div class=""options_catbody_shell"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "        " & vbTab & vbCrLf & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "            <div class=""options_form_header"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "            ")
        If ParseRequestArgument("Mode", CylaTia.SessionValidation.ArgumentShape.State, "") = "Read" Then
        Else
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "            ")
        End If
        __w.Write(vbCrLf & "                    " & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "            <div class=""options_form_description"">" & vbCrLf & "                                  ")
        ' Same lookup pattern as the title: the description text comes only from the token key,
        ' with no literal fallback in this markup.
        __w.Write(uscToken.GetText("[ME_TXT-Thefollowingfileshavebeenattachedtothismailmessage]", True))
        __w.Write(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "            </div>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "            </div>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "            " & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "            <div class=""options_form_spacer""></div>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "            <div class=""options_form_body col3"">" & vbCrLf & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "            <div class=""column headers"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "                <div class=""name"">")
        __w.Write(uscToken.GetText("[ME_TXT-Name]", True))
        __w.Write("</div>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "                <div class=""type"">")
        __w.Write(uscToken.GetText("[ME_TXT-Type]", True))
        __w.Write("</div>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "                <div class=""size"">")
        __w.Write(uscToken.GetText("[ME_TXT-Size]", True))
        __w.Write("</div>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "            </div>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "            " & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "                ")
        ' Mode is read afresh at each branch. A value of "Read" selects the read view, and any
        ' other returned value selects the compose view.
        If ParseRequestArgument("Mode", CylaTia.SessionValidation.ArgumentShape.State, "") = "Read" Then
            ' The server writes this read-view list container empty, and no server control is
            ' placed inside it.
            __w.Write(vbCrLf & "                        <div id=""Tr_Attachments_ReadMode"" class=""column content""></div>" & vbCrLf & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "                    ")
            ' Shown only when gDownloadAllEnabled. The link asks GetAttachment.aspx for All=1 on
            ' the current message and folder, and target _top loads the result in the whole window
            ' rather than this frame.
            If gDownloadAllEnabled Then
                __w.Write(vbCrLf & "                                <a href=""GetAttachment.aspx?MessageID=")
                ' In this href the message ID is HTML-encoded, while the folder on the next write
                ' is URL-encoded.
                __w.Write(Me.Server.HtmlEncode(gMessageID))
                __w.Write("&Folder=")
                ' Server.UrlEncode turns a folder named My Mail into My+Mail inside the query
                ' string.
                __w.Write(Me.Server.UrlEncode(gRelativeFolderPath))
                __w.Write("&All=1"" target=""_top"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "            <div class=""button_wide"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "              <div class=""bttn_left""></div>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "              <div class=""bttn_mid"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "              <div class=""bttn_description"">" & vbCrLf & "                                  ")
                ' The Download All caption sits inside the anchor, so the whole button is the
                ' clickable link.
                __w.Write(uscToken.GetText("[ME_TXT-DownloadAll]", True))
                __w.Write("</div>" & vbCrLf & "                                      </div>" & vbCrLf & "                                      <div class=""bttn_right""></div>" & vbCrLf & "                                    </div>" & vbCrLf & "                                </a>" & vbCrLf & "                                ")
            End If
            __w.Write(vbCrLf & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "                    ")
            ' Save To Storage markup is written only when gFileStoreEnabled; this markup attaches
            ' no link or handler to it.
            If gFileStoreEnabled Then
                __w.Write(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "            <div class=""button_wide"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "              <div class=""bttn_left""></div>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "              <div class=""bttn_mid"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "              <div class=""bttn_description"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "                ")
                __w.Write(uscToken.GetText("[ME_TXT-SaveToStorage]", True))
                __w.Write("</div>" & vbCrLf & "                                  </div>" & vbCrLf & "                                  <div class=""bttn_right""></div>" & vbCrLf & "                                </div>" & vbCrLf & "                                ")
            End If
        Else
            ' Compose view begins here; the HTML comment is sent to the client as-is.
            __w.Write(" <!-- Attachments for message being composed -->" & vbCrLf & "                                " & vbCrLf & "                                ")
            ' Controls(0) of the form is lblMaxSize, placed above the Remove button.
            parameterContainer.Controls(0).RenderControl(__w)
            __w.Write(vbCrLf & "                                " & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "            <div class=""button_wide"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "              <div class=""bttn_left""></div>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "              <div class=""bttn_mid"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "              <div class=""bttn_description"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "                ")
            ' The Remove button markup carries no link or handler here.
            __w.Write(uscToken.GetText("[ME_TXT-Remove]", True))
            __w.Write("</div>" & vbCrLf & "                                  </div>" & vbCrLf & "                                  <div class=""bttn_right""></div>" & vbCrLf & "                                </div>" & vbCrLf & "                            ")
        End If
        __w.Write(vbCrLf & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "            </div><!-- options_form_body -->" & vbCrLf & " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "        </div><!-- options_catbody_shell -->" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "    </div><!-- options_body -->" & vbCrLf & vbCrLf & "                        ")
        ' The same Mode test selects the footer: Back for the read view, Continue for the compose
        ' view.
        If ParseRequestArgument("Mode", CylaTia.SessionValidation.ArgumentShape.State, "") = "Read" Then
            __w.Write(vbCrLf & vbCrLf & vbTab & vbTab & vbTab & "            <!-- Return button -->" & vbCrLf & "                        <div class=""options_footer"">" & vbCrLf & "                            <div class=""options_bttn_wide"">" & vbCrLf & "                                <div class=""options_bttn_left""></div>" & vbCrLf & "                                <div class=""bttn_mid"">" & vbCrLf & "                                    <div class=""options_bttn_description"">")
            ' The Back caption goes in the options_footer block that ReturnToMessage pairs with in
            ' the read view.
            __w.Write(uscToken.GetText("[ME_TXT-Back]", True))
            __w.Write("</div>" & vbCrLf & "                        </div>" & vbCrLf & "                        <div class=""bttn_right""></div>" & vbCrLf & "                    </div>" & vbCrLf & "                </div><!-- options_footer -->" & vbCrLf & "                " & vbCrLf & "                ")
        Else
            __w.Write(vbCrLf & vbCrLf & vbTab & vbTab & vbTab & vbTab & "        <div class=""options_footer""><!-- This is just for css. Do not delete.-->" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "        <div class=""options_bttn_wide"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "        <div class=""options_bttn_left""></div>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "        <div class=""bttn_mid"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "        <div class=""options_bttn_description"">")
            ' The compose footer keeps the options_footer wrapper, which the inline HTML comment
            ' marks as needed for styling.
            __w.Write(uscToken.GetText("[ME_TXT-Continue..]", True))
            __w.Write("</div>" & vbCrLf & "                        </div>" & vbCrLf & "                        <div class=""bttn_right""></div>" & vbCrLf & "                    </div>" & vbCrLf & "                </div><!-- options_footer --> " & vbCrLf & "                " & vbCrLf & "                ")
        End If
        __w.Write(vbCrLf & vbTab & vbTab & "    " & vbCrLf & vbTab & vbTab & "        <!-- We need the LinkButton below so that the javascript function '__doPostBack()'" & vbCrLf & vbTab & vbTab & "             is written out on the client page. -->" & vbCrLf & "                ")
        ' Controls(1) is LinkButton1, rendered in both views after the footer.
        parameterContainer.Controls(1).RenderControl(__w)
        __w.Write(vbCrLf & vbTab & vbTab & "    </div><!-- options_form_shell -->" & vbCrLf & vbTab & vbTab)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub __BuildControlTree(ByVal __ctrl As mondo_lang_sys_forms_mai_listattachments_aspx)
        ' Postback arguments, including those sent through the client postback script, are not
        ' checked against registrations made during rendering.
        __ctrl.EnableEventValidation = False
        ' Culture setup runs before any child control is created.
        Me.InitializeCulture()
        Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
        ' Call order fixes the Controls indexes used by __Render__control1: 0 uscToken, 1
        ' UscStyleHeader1, 2 ScriptTranslationsArray, 3 ScriptsInclude1, 4 frmListAttachments.
        ' Reordering these calls renders the wrong control in each slot.
        __parser.AddParsedSubObject(Me.__BuildControluscToken())
        __parser.AddParsedSubObject(Me.__BuildControlUscStyleHeader1())
        __parser.AddParsedSubObject(Me.__BuildControlScriptTranslationsArray())
        __parser.AddParsedSubObject(Me.__BuildControlScriptsInclude1())
        __parser.AddParsedSubObject(Me.__BuildControlfrmListAttachments())
        __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf Me.__Render__control1))
    End Sub

    ''' <summary>
    ''' Writes the full document. The head holds the title, the style and script includes and an
    ''' inline script; the body holds two hidden iframes and the form inside mainScreen.
    ''' </summary>
    Private Sub __Render__control1(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
        __w.Write(vbCrLf & vbCrLf)
        ' uscToken is rendered before the DOCTYPE, so any markup it emits comes ahead of the
        ' document declaration.
        parameterContainer.Controls(0).RenderControl(__w)
        __w.Write(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf & "    <head>" & vbCrLf & vbTab & vbTab & "<title>")
        ' The window title comes from the UploadAttachment token, not from the attachment list
        ' heading.
        __w.Write(uscToken.GetText("[ME_TXT-UploadAttachment]", True))
        __w.Write("</title>" & vbCrLf & vbTab & vbTab)
        ' Controls(1), UscStyleHeader1, goes inside head directly after the title.
        parameterContainer.Controls(1).RenderControl(__w)
        __w.Write(vbCrLf & vbTab & vbTab)
        ' ScriptTranslationsArray is included only when gAllowNewWindows is True; otherwise slot 2
        ' is skipped and nothing is written in its place.
        If gAllowNewWindows Then
            parameterContainer.Controls(2).RenderControl(__w)
            __w.Write(vbCrLf & "        ")
        End If
        ' Controls(3), ScriptsInclude1, is always written, and it comes before the inline script
        ' block.
        parameterContainer.Controls(3).RenderControl(__w)
        __w.Write(vbCrLf & vbTab & vbTab & vbCrLf & vbTab & vbTab & "<script type=""text/javascript"">" & vbCrLf & vbTab & "    <!--" & vbCrLf & vbCrLf & vbTab & vbTab & "var TR_C = 0;" & vbCrLf & vbTab & vbTab & vbCrLf & vbTab & vbTab & "var gPageMode = 'Read';" & vbCrLf & vbTab & vbTab & "var gSource = '';" & vbCrLf & vbTab & vbTab & "var SkinRoot = '")
        __w.Write(Session("skin"))
        __w.Write("';" & vbCrLf & vbCrLf & vbTab & vbTab & "var gFunctionText = {};" & vbCrLf & vbCrLf & vbTab & vbTab & "var gSecString = '")
        __w.Write(Session("ME_VALIDATIONTOKEN"))
        __w.Write("';" & vbCrLf & vbCrLf & vbCrLf & vbTab & vbTab & "function window_OnLoad()" & vbCrLf & vbTab & vbTab & "{" & vbCrLf & vbTab & vbTab & "    gPageMode = '")
        ' JavaScriptStringEncode escapes quotes and control characters, so gPageMode cannot close
        ' the single-quoted script string; window_OnLoad copies it into the client global at load.
        __w.Write(HttpUtility.JavaScriptStringEncode(gPageMode))
        __w.Write("';" & vbCrLf & vbTab & vbTab & "    gSource = '")
        __w.Write(HttpUtility.JavaScriptStringEncode(gSource))
        __w.Write("';" & vbCrLf & vbCrLf & vbTab & vbTab & vbTab & "    strURL = 'ListAttachments.aspx?O=")
        ' The list URL starts from GetJSListAttachmentsURLParams, and its result is inserted
        ' without further encoding here.
        __w.Write(GetJSListAttachmentsURLParams())
        __w.Write("';" & vbCrLf & vbTab & vbTab & vbTab & "    strURL += '&Folder=' + '")
        ' The folder is URL-encoded for the query string; a folder named Inbox/Sent is written as
        ' Inbox%2fSent.
        __w.Write(Me.Server.UrlEncode(gRelativeFolderPath))
        __w.Write("&Message=")
        __w.Write(HttpUtility.JavaScriptStringEncode(gMessageID))
        ' window_OnLoad points the hidden TR_ListAttachment iframe at the assembled
        ' ListAttachments.aspx URL. use_response handles server replies: a REMOVE-ATTACHMENT reply
        ' with status OK makes that frame call UpdateAttachmentList, other commands match no case,
        ' and exceptions are shown in an alert. ReturnToMessage navigates only when gPageMode is
        ' Read.
        __w.Write("';" & vbCrLf & vbCrLf & vbTab & vbTab & vbTab & vbTab & "TR_ListAttachment.location.href = strURL;" & vbCrLf & vbTab & vbTab & "}" & vbCrLf & vbCrLf & "////////////////////////////////////////////////////////////////////////////////" & vbCrLf & "function use_response(response, addinfo)" & vbCrLf & "{" & vbCrLf & vbTab & "var cmd = response[0];" & vbCrLf & vbTab & "var message = response[1];" & vbCrLf & vbTab & "var status = response[2];" & vbCrLf & vbTab & "var addinfo = response[3];" & vbCrLf & vbCrLf & vbTab & "try" & vbCrLf & vbTab & "{" & vbCrLf & vbTab & vbTab & "switch(cmd)" & vbCrLf & vbTab & vbTab & "{" & vbCrLf & vbTab & vbTab & vbTab & "case 'REMOVE-ATTACHMENT':" & vbCrLf & vbCrLf & vbTab & vbTab & vbTab & vbTab & "if(status == ""OK"")" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "{" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "TR_ListAttachment.UpdateAttachmentList();" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "}" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbCrLf & vbTab & vbTab & vbTab & "break;" & vbCrLf & vbTab & vbTab & "}" & vbCrLf & vbTab & "}" & vbCrLf & vbCrLf & vbTab & "catch(e)" & vbCrLf & vbTab & "{" & vbCrLf & vbTab & vbTab & "alert('[' + e.description + '] - [' + e.name + ']');" & vbCrLf & vbTab & "}" & vbCrLf & vbTab & "}" & vbCrLf & vbCrLf & vbTab & vbTab & "function ReturnToMessage()" & vbCrLf & vbTab & vbTab & "{" & vbCrLf & vbTab & vbTab & vbTab & "if(gPageMode == 'Read')" & vbCrLf & vbTab & vbTab & vbTab & "{" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "self.location.href = """)
        ' Nothing here escapes this value, so its result must already be valid inside a
        ' double-quoted script string.
        __w.Write(GetJSReturnToMessageURL())
        __w.Write(""";" & vbCrLf & vbTab & vbTab & vbTab & "}" & vbCrLf & vbTab & vbTab & "}" & vbCrLf & vbTab & vbTab & vbCrLf & vbTab & vbTab & vbCrLf & vbTab & vbTab & vbCrLf & vbTab & vbTab & "// AJAX functions..." & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbCrLf & vbTab & vbTab & vbCrLf & vbTab & vbTab & "function ServerRemoveAttachment(Filename)" & vbCrLf & vbTab & vbTab & "{" & vbCrLf & vbTab & vbTab & vbTab & "var sCommand;" & vbCrLf & vbTab & vbTab & vbTab & "var sData;" & vbCrLf & vbTab & vbTab & vbTab & vbCrLf & vbTab & vbTab & vbTab & "sCommand = ""REMOVE-ATTACHMENT"";" & vbCrLf & vbTab & vbTab & vbTab & "sData = ""MessageID="" + """)
        ' ServerRemoveAttachment builds a REMOVE-ATTACHMENT request. Its Data carries MessageID,
        ' Folder, and the file name passed through ReplaceAmpersand. It sets CmdRequestPending and
        ' the wait state, then sends the request through mestate with use_response as the reply
        ' handler.
        __w.Write(HttpUtility.JavaScriptStringEncode(gMessageID))
        __w.Write(""" + ""&Folder="" + """)
        __w.Write(Me.Server.UrlEncode(gRelativeFolderPath))
        __w.Write(""" + ""&Attachment="" + self.ReplaceAmpersand(Filename); " & vbCrLf & vbCrLf & vbTab & "        // Filecount added for the javascript thumbnail generation" & vbCrLf & vbTab & vbTab & vbTab & "var jo = { Command:sCommand, Filename:Filename, FileCount:1, Data:sData };" & vbCrLf & "            CmdRequestPending = true;" & vbCrLf & "            SetWait(true);" & vbCrLf & vbTab & vbTab & vbTab & "mestate(jo, use_response, '');" & vbCrLf & vbTab & vbTab & "}" & vbCrLf & vbCrLf & vbTab & vbTab & "//--> " & vbCrLf & vbTab & vbTab & "</script>" & vbCrLf & vbTab & "</head>" & vbCrLf & vbTab & "<body onload=""window_OnLoad()"">" & vbCrLf & vbTab & "    <iframe id=""TR_ListAttachmentText"" style=""display: none""></iframe>" & vbCrLf & vbTab & "    <iframe id=""TR_ListAttachment"" name=""TR_ListAttachment"" style=""display: none""></iframe>" & vbCrLf & vbTab & vbTab & vbCrLf & vbTab & "  <div id=""mainScreen"">" & vbCrLf & vbTab & vbCrLf & "                ")
        ' Controls(4) is frmListAttachments, the only server control written inside mainScreen.
        parameterContainer.Controls(4).RenderControl(__w)
        __w.Write(vbCrLf & vbTab & "</body>" & vbCrLf & "</html>" & vbCrLf)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' The tree is built only after the base initialization, and then the shared dependency
        ' list from the constructor is attached to this instance.
        Me.__BuildControlTree(Me)
        Me.AddWrappedFileDependencies(mondo_lang_sys_forms_mai_listattachments_aspx.__fileDependencies)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Overrides Function GetTypeHashCode() As Integer
        Return 1391531513
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        ' Adds nothing beyond the base handling of the request.
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
