Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
Public Class mondo_lang_sys_forms_mai_addrecipients_aspx
    Inherits CylaTia.Clients.WebMail.Mondo.AddRecipients
    Implements System.Web.SessionState.IRequiresSessionState

    Private Shared __initialized As Boolean
    Private Shared __stringResource As Object
    Private Shared __fileDependencies As Object

    <DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/Mondo/lang/sys/Forms/MAI/AddRecipients.aspx"
        ' These fields are shared by every instance of this page type, so only the first
        ' construction reads the string resource and builds the dependency list; later instances
        ' skip this block and FrameworkInitialize reuses what was stored.
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            ' VB array bounds are upper indexes, so dependencies(3) holds four paths at indexes 0
            ' through 3: the page itself and the three user controls it places.
            Dim dependencies(3) As String
            dependencies(0) = "~/Mondo/lang/sys/Forms/MAI/AddRecipients.aspx"
            dependencies(1) = "~/Mondo/lang/Controls/uscstyleheader.ascx"
            dependencies(2) = "~/Mondo/lang/Controls/ScriptsInclude.ascx"
            dependencies(3) = "~/Mondo/lang/Controls/usclanguagetoken.ascx"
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
            ' CType on this reference throws InvalidCastException if the context's profile is some
            ' other type, while a Nothing profile comes back as Nothing.
            Return CType(Me.Context.Profile, Global.System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            ' Returning False stops ASP.NET from binding Page_Load-style methods to lifecycle
            ' events by their names, so any such handlers must be attached explicitly.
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
            ' The running application object must be a global_asax, or this getter throws on the
            ' cast.
            Return CType(MyBase.ApplicationInstance, global_asax)
        End Get
    End Property

    <DebuggerNonUserCode()> _
    Private Function __BuildControluscToken() As mondo_lang_controls_usclanguagetoken_ascx
        Dim ctrl As New mondo_lang_controls_usclanguagetoken_ascx()
        ' The inherited field is set before anything renders because every render delegate in this
        ' class calls uscToken.GetText; the control is attached to the page before its ID is
        ' assigned.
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
        ctrl.Flags = "EXPIRE"
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control5() As HtmlTableCell
        Dim cell As New HtmlTableCell("td")
        CType(cell, IAttributeAccessor).SetAttribute("class", "addToContacts_tickbox")
        Dim parser As IParserAccessor = CType(cell, IParserAccessor)
        ' The select-all checkbox is plain HTML inside a LiteralControl, not a server control, so
        ' the server never sees it as a control; clicking it only runs the client-side
        ' SelectAllClick().
        parser.AddParsedSubObject(New LiteralControl("<input id=""chkSelectAll"" type=""checkbox"" onclick=""SelectAllClick()""/>"))
        Return cell
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control6() As HtmlTableCell
        Dim cell As New HtmlTableCell("td")
        CType(cell, IAttributeAccessor).SetAttribute("class", "addToContacts_noWidth")
        ' The cell's content comes from __Render__control6 at render time rather than from parsed
        ' children, so the label text is looked up only when the page renders.
        cell.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__Render__control6))
        Return cell
    End Function

    ''' <summary>
    ''' Writes the bold, italic select/deselect label into the second cell of the first row, relying
    ''' on uscToken having been set by __BuildControluscToken.
    ''' </summary>
    Private Sub __Render__control6(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        __w.Write("<b><i>")
        __w.Write(uscToken.GetText("[ME_TXT-Select/DeselectAll]", True))
        __w.Write("</i></b>")
    End Sub

    <DebuggerNonUserCode()> _
    Private Sub __BuildControl__control4(ByVal __ctrl As HtmlTableCellCollection)
        ' The tick-box cell is added first and the label cell second, giving the first row the two
        ' columns that the head cell below spans.
        Dim tickCell As HtmlTableCell = Me.__BuildControl__control5()
        __ctrl.Add(tickCell)
        Dim textCell As HtmlTableCell = Me.__BuildControl__control6()
        __ctrl.Add(textCell)
    End Sub

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control3() As HtmlTableRow
        Dim row As New HtmlTableRow()
        Me.__BuildControl__control4(row.Cells)
        Return row
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control9() As HtmlTableCell
        Dim cell As New HtmlTableCell("td")
        CType(cell, IAttributeAccessor).SetAttribute("class", "addToContacts_head")
        ' ColSpan 2 stretches this single cell across both cells of the row above (tick box and
        ' label), so every row of the table covers two columns.
        cell.ColSpan = 2
        Return cell
    End Function

    <DebuggerNonUserCode()> _
    Private Sub __BuildControl__control8(ByVal __ctrl As HtmlTableCellCollection)
        Dim headCell As HtmlTableCell = Me.__BuildControl__control9()
        __ctrl.Add(headCell)
    End Sub

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control7() As HtmlTableRow
        Dim row As New HtmlTableRow()
        Me.__BuildControl__control8(row.Cells)
        Return row
    End Function

    <DebuggerNonUserCode()> _
    Private Sub __BuildControl__control2(ByVal __ctrl As HtmlTableRowCollection)
        ' The select-all row is added before the head row, and the table renders its rows in that
        ' order.
        Dim selectRow As HtmlTableRow = Me.__BuildControl__control3()
        __ctrl.Add(selectRow)
        Dim headRow As HtmlTableRow = Me.__BuildControl__control7()
        __ctrl.Add(headRow)
    End Sub

    <DebuggerNonUserCode()> _
    Private Function __BuildControltblSelectAll() As HtmlTable
        Dim table As New HtmlTable()
        ' Assigning the inherited field lets the page's base code reach the table by reference as
        ' well as by the ID "tblSelectAll".
        tblSelectAll = table
        CType(table, IAttributeAccessor).SetAttribute("class", "addToContacts_table")
        table.ID = "tblSelectAll"
        table.Border = 0
        table.CellSpacing = 0
        table.CellPadding = 0
        Me.__BuildControl__control2(table.Rows)
        Return table
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlphEntries() As PlaceHolder
        Dim ctrl As New PlaceHolder()
        ' The placeholder has no children here; anything put into phEntries at run time renders as
        ' the form's Controls(1), between the select-all table and the Add/Cancel markup.
        phEntries = ctrl
        ctrl.ID = "phEntries"
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlLinkBtn() As LinkButton
        Dim ctrl As New LinkButton()
        LinkBtn = ctrl
        ' Applies the page theme's stylesheet skin, if one is set, before the ID and inline style
        ' are assigned.
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LinkBtn"
        ' The button is still rendered with its postback link, but display:none keeps it out of
        ' view.
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "display:none")
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlfrmMain() As HtmlForm
        Dim form As New HtmlForm()
        frmMain = form
        form.ID = "frmMain"
        ' Children go in as table, placeholder, link button; __RenderfrmMain reads them back as
        ' Controls(0), (1) and (2), so this order and that method must change together.
        Dim table As HtmlTable = Me.__BuildControltblSelectAll()
        Dim entries As PlaceHolder
        Dim link As LinkButton
        Dim parser As IParserAccessor = CType(form, IParserAccessor)
        parser.AddParsedSubObject(table)
        entries = Me.__BuildControlphEntries()
        parser.AddParsedSubObject(entries)
        link = Me.__BuildControlLinkBtn()
        parser.AddParsedSubObject(link)
        ' The form renders through __RenderfrmMain, which interleaves its child controls with
        ' static markup instead of rendering the children one after another.
        form.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__RenderfrmMain))
        Return form
    End Function

    Private Sub __RenderfrmMain(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        WriteFormValidationField()
        ' Each WriteUTF8ResourceString call copies one offset-and-length slice of the shared
        ' string resource straight to the writer; the slices alternate with translated labels such
        ' as Add and Cancel.
        Me.WriteUTF8ResourceString(__w, 1458, 307, True)
        __w.Write(uscToken.GetText("[ME_TXT-TheFollowingEmailsDon'tExistAddThemNow?]", True))
        __w.Write(vbCrLf & "                 </div>" & vbCrLf & "                 ")
        parameterContainer.Controls(0).RenderControl(__w)
        __w.Write(vbCrLf & "                 ")
        parameterContainer.Controls(1).RenderControl(__w)
        Me.WriteUTF8ResourceString(__w, 1765, 431, True)
        __w.Write(uscToken.GetText("[ME_TXT-Add]", True))
        Me.WriteUTF8ResourceString(__w, 2196, 288, True)
        __w.Write(uscToken.GetText("[ME_TXT-Cancel]", True))
        Me.WriteUTF8ResourceString(__w, 2484, 328, True)
        ' The hidden LinkBtn is rendered last, after the markup that follows the Cancel label.
        parameterContainer.Controls(2).RenderControl(__w)
        __w.Write(vbCrLf & "        ")
    End Sub

    <DebuggerNonUserCode()> _
    Private Sub __BuildControlTree(ByVal __ctrl As mondo_lang_sys_forms_mai_addrecipients_aspx)
        ' With event validation off, posted event arguments are not checked against values the
        ' server rendered.
        __ctrl.EnableEventValidation = False
        ' Culture is set up before any child control is created, so the controls are built under
        ' the request's culture.
        Me.InitializeCulture()
        Dim tokenCtrl As mondo_lang_controls_usclanguagetoken_ascx = Me.__BuildControluscToken()
        Dim headerCtrl As mondo_lang_controls_uscstyleheader_ascx
        Dim scriptsCtrl As mondo_lang_controls_scriptsinclude_ascx
        Dim form As HtmlForm
        Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        ' Children are added as token control, style header, scripts include, then form;
        ' __Render__control1 depends on these being at positions 0 to 3.
        parser.AddParsedSubObject(tokenCtrl)
        headerCtrl = Me.__BuildControlUscStyleHeader1()
        parser.AddParsedSubObject(headerCtrl)
        scriptsCtrl = Me.__BuildControlScriptsInclude()
        parser.AddParsedSubObject(scriptsCtrl)
        form = Me.__BuildControlfrmMain()
        parser.AddParsedSubObject(form)
        __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__Render__control1))
    End Sub

    Private Sub __Render__control1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        ' The token control renders first, ahead of the DOCTYPE, so anything it writes lands
        ' before the document type line.
        parameterContainer.Controls(0).RenderControl(__w)
        __w.Write(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf & "    <head>" & vbCrLf & "        <title>")
        __w.Write(uscToken.GetText("[ME_TXT-AddToContacts]", True))
        __w.Write("</title>" & vbCrLf & "        <meta http-equiv=""Content-Type"" content=""text/html; charset=utf-8"" />" & vbCrLf & "        ")
        parameterContainer.Controls(1).RenderControl(__w)
        __w.Write(vbCrLf & "        ")
        parameterContainer.Controls(2).RenderControl(__w)
        ' One large resource slice holds the markup between the scripts include and the form; the
        ' form follows as Controls(3), and the body and html tags are closed here by hand.
        Me.WriteUTF8ResourceString(__w, 2812, 5829, True)
        parameterContainer.Controls(3).RenderControl(__w)
        __w.Write(vbCrLf & "    </body>" & vbCrLf & "</html>" & vbCrLf)
    End Sub

    <DebuggerNonUserCode()> _
    Protected Overrides Sub FrameworkInitialize()
        ' The string resource pointer must be set before the tree is built, because the render
        ' delegates attached during building read from it; the file dependencies are registered
        ' last.
        MyBase.FrameworkInitialize()
        Me.SetStringResourcePointer(__stringResource, 0)
        Me.__BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
    End Sub

    <DebuggerNonUserCode()> _
    Public Overrides Function GetTypeHashCode() As Integer
        ' Returns a fixed constant, so every instance of this page type reports the same hash.
        Return -1865547592
    End Function

    <DebuggerNonUserCode()> _
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
