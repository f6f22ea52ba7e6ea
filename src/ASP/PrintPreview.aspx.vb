Imports System.Web.Profile
Imports System.Web.SessionState
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    Public Class mondo_lang_sys_forms_mai_printpreview_aspx
        Inherits CylaTia.Clients.WebMail.Mondo.PrintPreview
        Implements IRequiresSessionState

        ''' <summary>
        ''' Shared across every instance of the page type; set once on the first construction so the
        ''' string resource and file dependency list are loaded once rather than on each request.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Holds the page's string resource read once in the constructor; FrameworkInitialize
        ''' points each instance at it so the WriteUTF8ResourceString calls in the render methods
        ''' can copy stored spans of markup out of it.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Wrapped form of the four dependency paths, built once and added to each instance in
        ''' FrameworkInitialize.
        ''' </summary>
        Private Shared __fileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            ' Set on every instance, before the one-time guard, because the virtual path belongs
            ' to the instance and not to the shared state.
            Me.AppRelativeVirtualPath = "~/Mondo/lang/sys/Forms/MAI/PrintPreview.aspx"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' A VB array bound of 3 gives four slots, indexes 0 through 3, one per path below.
                Dim dependencies(3) As String
                dependencies(0) = "~/Mondo/lang/sys/Forms/MAI/PrintPreview.aspx"
                dependencies(1) = "~/Mondo/lang/Controls/uscstyleheader.ascx"
                dependencies(2) = "~/Mondo/lang/Controls/uscaccess.ascx"
                dependencies(3) = "~/Mondo/lang/Controls/usclanguagetoken.ascx"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
        End Sub

        ''' <summary>
        ''' Casts the request's profile to DefaultProfile; pages relying on this expect the context
        ''' profile to be of that type.
        ''' </summary>
        Protected ReadOnly Property Profile() As DefaultProfile
            Get
                Return CType(Me.Context.Profile, DefaultProfile)
            End Get
        End Property

        ''' <summary>
        ''' Returning False turns off automatic wiring of Page_* handlers by name, so event handlers
        ''' must be hooked up explicitly.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Casts the running application object to global_asax for typed access from the page.
        ''' </summary>
        Protected ReadOnly Property ApplicationInstance() As global_asax
            Get
                Return CType(Me.Context.ApplicationInstance, global_asax)
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function __BuildControluscToken() As mondo_lang_controls_usclanguagetoken_ascx
            Dim tokenControl As New mondo_lang_controls_usclanguagetoken_ascx()
            ' Assigned to the field before initialisation so that __RenderfrmPrint, which calls
            ' uscToken.GetText for every label, reaches this same instance.
            Me.uscToken = tokenControl
            tokenControl.InitializeAsUserControl(Me.Page)
            tokenControl.ID = "uscToken"
            Return tokenControl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlUscStyleHeader1() As mondo_lang_controls_uscstyleheader_ascx
            Dim styleHeaderControl As New mondo_lang_controls_uscstyleheader_ascx()
            Me.UscStyleHeader1 = styleHeaderControl
            styleHeaderControl.InitializeAsUserControl(Me.Page)
            styleHeaderControl.ID = "UscStyleHeader1"
            Return styleHeaderControl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControluscAccess() As mondo_lang_controls_uscaccess_ascx
            Dim accessControl As New mondo_lang_controls_uscaccess_ascx()
            Me.uscAccess = accessControl
            accessControl.InitializeAsUserControl(Me.Page)
            accessControl.ID = "uscAccess"
            ' View state is switched off for this control only; the other user controls keep the
            ' page default.
            accessControl.EnableViewState = False
            Return accessControl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllitImgAttachments() As Literal
            Dim literalControl As New Literal()
            Me.litImgAttachments = literalControl
            literalControl.ID = "litImgAttachments"
            Return literalControl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlfrmPrint() As HtmlForm
            ' The literal is the form's only parsed child, which is why __RenderfrmPrint can reach
            ' it as Controls(0).
            Dim printForm As New HtmlForm()
            Me.frmPrint = printForm
            printForm.ID = "frmPrint"
            Dim literalControl As Literal = Me.__BuildControllitImgAttachments()
            Dim parser As IParserAccessor = printForm
            parser.AddParsedSubObject(literalControl)
            ' With a render delegate set, the form's children are not rendered on their own; the
            ' literal appears only where __RenderfrmPrint explicitly renders it.
            printForm.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__RenderfrmPrint))
            Return printForm
        End Function

        ''' <summary>
        ''' Writes the print toolbar and message header table, then the body and the attachment
        ''' literal, mixing literal markup, localised labels from uscToken and page fields in a
        ''' fixed order that produces one continuous HTML fragment.
        ''' </summary>
        Private Sub __RenderfrmPrint(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            __w.Write(vbCrLf & "      <div class=""print_toolbar"" id=""printheader"">" & vbCrLf & "                " & vbCrLf & "        <div id=""bttn_print"" class=""bttn_toolbar_primary_shell blue priority"" title=""")
            ' Each label is looked up by token through the language control; the Print and Close
            ' labels are each fetched twice, once for the title attribute and once for the visible
            ' text.
            __w.Write(uscToken.GetText("[ME_TXT-Print]", True))
            __w.Write(""" onclick=""ME_Print();"">" & vbCrLf & "            <div class=""bttn_toolbar_primary_left"">" & vbCrLf & "                <div class=""toolbar_icon_print""></div>" & vbCrLf & "                <div class=""bttn_toolbar_primary_text"">")
            __w.Write(uscToken.GetText("[ME_TXT-Print]", True))
            __w.Write("</div>" & vbCrLf & "            </div>" & vbCrLf & "            <div class=""bttn_toolbar_primary_right""></div>" & vbCrLf & "        </div>" & vbCrLf & "        <div class=""bttn_toolbar_primary_divider""></div>" & vbCrLf & "     " & vbCrLf & "        <div id=""bttn_close"" class=""bttn_toolbar_primary_shell grey"" title=""")
            __w.Write(uscToken.GetText("[ME_TXT-Close]", True))
            __w.Write(""" onclick=""ME_Close();"">" & vbCrLf & "            <div class=""bttn_toolbar_primary_left"">" & vbCrLf & "                <div class=""toolbar_icon_close""></div>" & vbCrLf & "                <div class=""bttn_toolbar_primary_text"">")
            __w.Write(uscToken.GetText("[ME_TXT-Close]", True))
            ' Copies a stored span of markup from the shared string resource; the spans are
            ' consecutive, 0 for 414 bytes here and 414 for 288 below, so the next span starts at
            ' 702.
            Me.WriteUTF8ResourceString(__w, 0, 414, True)
            __w.Write(uscToken.GetText("[ME_TXT-From]", True))
            __w.Write(":</div></td>" & vbCrLf & vbTab & "        <td>")
            ' The alias list is tab separated and is shown comma separated, so "a<TAB>b" becomes
            ' "a, b".
            __w.Write(Replace(sFromAlias, vbTab, ", "))
            Me.WriteUTF8ResourceString(__w, 414, 288, True)
            __w.Write(uscToken.GetText("[ME_TXT-Date]", True))
            __w.Write(":</div></td>" & vbCrLf & "                  <td><div style=""white-space:nowrap;"">")
            ' The received date is HTML-encoded before output.
            __w.Write(Me.Server.HtmlEncode(Received))
            __w.Write("</div></td>" & vbCrLf & "                </tr>" & vbCrLf & "              </table>" & vbCrLf & "            </td>" & vbCrLf & vbTab & "      </tr>" & vbTab & "      " & vbCrLf & vbTab & "      <tr>" & vbCrLf & vbTab & "        <td class=""print_msgHeader_table_minWidth""><div class=""print_msgHeader_label"">")
            __w.Write(uscToken.GetText("[ME_TXT-To]", True))
            __w.Write(":</div></td>" & vbCrLf & vbTab & "        <td colspan=""2"">")
            __w.Write(ToRecipients)
            __w.Write("</td>" & vbCrLf & vbTab & "      </tr>" & vbCrLf & vbTab & "      ")
            ' Len returns 0 for both Nothing and an empty string, so the Cc row is left out in
            ' either case.
            If Len(CCRecipients) > 0 Then
                __w.Write(vbCrLf & vbTab & "      <tr>" & vbCrLf & vbTab & "        <td class=""print_msgHeader_table_minWidth""><div class=""print_msgHeader_label"">")
                __w.Write(uscToken.GetText("[ME_TXT-Cc]", True))
                __w.Write(":</div></td>" & vbCrLf & vbTab & "        <td colspan=""2"">")
                __w.Write(CCRecipients)
                __w.Write("</td>" & vbCrLf & vbTab & "      </tr>" & vbCrLf & vbTab & "      ")
            End If
            __w.Write(vbCrLf & "          <tr>" & vbCrLf & vbTab & "        <td class=""print_msgHeader_table_minWidth""><div class=""print_msgHeader_label"">")
            __w.Write(uscToken.GetText("[ME_TXT-Subject]", True))
            __w.Write(":</div></td>" & vbCrLf & vbTab & "        <td colspan=""2"">")
            __w.Write(Subject)
            __w.Write("</td>" & vbCrLf & vbTab & "      </tr>" & vbCrLf & vbTab & "      ")
            ' The attachments row is written only when the Attachments flag is set; its count and
            ' list come from gNumAttachments and gAttachmentsList.
            If Attachments Then
                __w.Write(vbCrLf & "          <tr id=""trPreviewAttachments"">" & vbCrLf & "            <td class=""msgHeader_table_left""><div class=""msgHeader_table_label"">")
                __w.Write(uscToken.GetText("[ME_TXT-Attachments]", True))
                ' This first cell sits inside an HTML comment and is not displayed; the visible
                ' list is the cell written after the comment closes.
                __w.Write(":</div></td>" & vbCrLf & "            <!--<td colspan=""2""><div class=""dataTable_icon_attachments"" style=""float:left""></div><span style=""float:left"">&nbsp;")
                __w.Write(gNumAttachments)
                __w.Write("</span><div class=""clear_div""></div><div class=""dataTable_rightView_subject"">")
                __w.Write(gAttachmentsList)
                __w.Write("</div></td>// -->" & vbCrLf & "            <td class=""msgHeader_table_right"" colspan=""2"" style=""color:#969696;"">")
                __w.Write(gAttachmentsList)
                __w.Write("</td>" & vbCrLf & "          </tr>" & vbCrLf & "          ")
            End If
            __w.Write(vbCrLf & vbTab & "    </table>" & vbCrLf & vbTab & vbTab & vbCrLf & vbTab & vbTab & "<div class=""print_msgHeader_hr""></div>" & vbCrLf & vbCrLf & vbTab & vbTab & "<div class=""ME_Message"">")
            __w.Write(HTMLBody)
            __w.Write("</div>" & vbCrLf & vbTab & vbTab & vbCrLf & vbTab & vbTab)
            ' The image attachments literal is rendered after the message body, inside the closing
            ' part of the print container.
            parameterContainer.Controls(0).RenderControl(__w)
            __w.Write(vbCrLf & vbTab & vbTab & vbCrLf & "      </div>" & vbCrLf & vbTab)
        End Sub

        ''' <summary>
        ''' Adds the four top-level controls in a fixed order: token, style header, access, form.
        ''' __Render__control1 depends on that order, reaching them as Controls(0) through
        ''' Controls(3), so adding, removing or reordering a control here shifts every index there.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As mondo_lang_sys_forms_mai_printpreview_aspx)
            ' Event validation is turned off for this page, so postback values are not checked
            ' against those registered at render time.
            __ctrl.EnableEventValidation = False
            ' Culture is set before any child control is built, so the controls are created under
            ' the request's culture.
            Me.InitializeCulture()
            Dim tokenControl As mondo_lang_controls_usclanguagetoken_ascx = Me.__BuildControluscToken()
            Dim styleHeaderControl As mondo_lang_controls_uscstyleheader_ascx
            Dim accessControl As mondo_lang_controls_uscaccess_ascx
            Dim printForm As HtmlForm
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(tokenControl)
            styleHeaderControl = Me.__BuildControlUscStyleHeader1()
            parser.AddParsedSubObject(styleHeaderControl)
            accessControl = Me.__BuildControluscAccess()
            parser.AddParsedSubObject(accessControl)
            printForm = Me.__BuildControlfrmPrint()
            parser.AddParsedSubObject(printForm)
            ' Replaces the page's default child rendering with __Render__control1, which writes
            ' the surrounding document and places each child itself.
            __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__Render__control1))
        End Sub

        Private Sub __Render__control1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            ' The language token control is rendered first, ahead of the DOCTYPE, so any output it
            ' makes comes before the document markup.
            parameterContainer.Controls(0).RenderControl(__w)
            __w.Write(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">  <head>" & vbCrLf & vbTab & "<title>")
            __w.Write(WindowTitle)
            __w.Write("</title>" & vbCrLf & vbTab & "<META name=""ROBOTS"" content=""NOINDEX,NOFOLLOW"">" & vbCrLf & vbTab)
            ' The style header control is rendered inside the head, after the title and robots
            ' meta tag.
            parameterContainer.Controls(1).RenderControl(__w)
            __w.Write(vbCrLf & vbTab)
            ' A charset meta tag is written only when sCharset is non-empty; otherwise the browser
            ' relies on the response headers.
            If Len(sCharset) > 0 Then
                __w.Write(vbCrLf & vbTab & "<meta http-equiv=""Content-Type"" content=""text/html; charset=")
                __w.Write(sCharset)
                __w.Write(""">" & vbCrLf & vbTab)
            End If
            ' This stored span opens the script block whose body is completed by the branch below;
            ' the write after the If supplies the closing brace, comment end and closing script
            ' tag.
            Me.WriteUTF8ResourceString(__w, 702, 756, True)
            ' With method=window the close step simply closes the window; any other value,
            ' including a missing one read as "", sends the browser back to read.aspx for the same
            ' message.
            If ParseRequestArgument("method", CylaTia.SessionValidation.ArgumentShape.None, "") = "window" Then
                __w.Write(vbCrLf & vbTab & "            window.close();" & vbCrLf & vbTab & "        ")
            Else
                __w.Write(vbCrLf & vbTab & "            window.location = '")
                ' Each request argument is URL-encoded and then escaped for a JavaScript string
                ' literal, since it is placed inside single quotes; BlockImages is written as an
                ' integer and the session id and validation token are copied from session state.
                __w.Write("read.aspx?" & gURI & "ID=" & EscapeJS(Me.Server.UrlEncode(ParseRequestArgument("ID", CylaTia.SessionValidation.ArgumentShape.None, ""))) & "&Folder=" & EscapeJS(Me.Server.UrlEncode(RelativeFolderPath)) & "&Page=" & EscapeJS(Me.Server.UrlEncode(ParseRequestArgument("Page", CylaTia.SessionValidation.ArgumentShape.None, ""))) & "&BlockImages=" & Convert.ToInt32(mbBlockImages) & "&NewWindow=" & EscapeJS(Me.Server.UrlEncode(ParseRequestArgument("NewWindow", CylaTia.SessionValidation.ArgumentShape.None, ""))) & "&ME_SID=" & Me.Session("ME_SID") & "&ME_VALIDATIONTOKEN=" & Me.Session("ME_VALIDATIONTOKEN"))
                __w.Write("';" & vbCrLf & vbTab & "        ")
            End If
            ' The body's onload calls ME_Print, so the print dialog opens as soon as the page
            ' loads.
            __w.Write(vbCrLf & vbTab & "    }" & vbCrLf & vbTab & "// -->" & vbCrLf & vbTab & "</script>" & vbCrLf & vbTab & "<!--[if IE]>" & vbCrLf & vbTab & "<script type=""text/javascript"">" & vbCrLf & vbTab & "    var isIE = true;" & vbCrLf & vbTab & "</script>" & vbCrLf & vbTab & "<![endif]-->" & vbCrLf & vbTab & "</head>" & vbCrLf & "    <body onload=""ME_Print();"" style=""margin:0;padding:0;background:transparent;"">" & vbCrLf & "    " & vbCrLf & vbTab)
            ' Controls(2) is the access control, followed by Controls(3), the print form, which
            ' renders through __RenderfrmPrint.
            parameterContainer.Controls(2).RenderControl(__w)
            __w.Write(vbTab & vbTab & vbTab & vbCrLf & vbCrLf & vbTab)
            parameterContainer.Controls(3).RenderControl(__w)
            __w.Write(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf)
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            ' The order matters: the base set-up runs first, the resource pointer must be set
            ' before the tree is built and rendered, and dependencies are added last.
            MyBase.FrameworkInitialize()
            ' Points this instance at the shared resource at offset 0, which is what the offsets
            ' passed to WriteUTF8ResourceString are measured from.
            Me.SetStringResourcePointer(__stringResource, 0)
            Me.__BuildControlTree(Me)
            ' Registers the four paths from the constructor as dependencies of this page instance.
            Me.AddWrappedFileDependencies(__fileDependencies)
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -1973790897
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
