Imports System.Web.UI

Namespace ASP
Public Class mondo_lang_sys_forms_mai_uploaderror_aspx
    Inherits CylaTia.Clients.WebMail.Mondo.UploadError
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Shared by all instances: only the first one constructed fills these fields, and later ones
    ''' reuse them.
    ''' </summary>
    Private Shared __initialized As Boolean
    Private Shared __stringResource As Object
    Private Shared __fileDependencies As Object

    <DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/Mondo/lang/sys/Forms/MAI/UploadError.aspx"
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            ' dependencies(2) has three slots, indexes 0 to 2: this page and its two user
            ' controls.
            Dim dependencies(2) As String
            dependencies(0) = "~/Mondo/lang/sys/Forms/MAI/UploadError.aspx"
            dependencies(1) = "~/Mondo/lang/Controls/uscstyleheader.ascx"
            dependencies(2) = "~/Mondo/lang/Controls/usclanguagetoken.ascx"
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
            ' False disables name-based binding of Page_Load-style methods to lifecycle events.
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
        ' The field must be set because the page's render delegate uses uscToken.GetText for the
        ' size-limit message and the Back label.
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
    Private Sub __BuildControlTree(ByVal __ctrl As mondo_lang_sys_forms_mai_uploaderror_aspx)
        ' Event validation is off, and culture is set before the two child controls are created.
        __ctrl.EnableEventValidation = False
        Me.InitializeCulture()
        Dim tokenCtrl As mondo_lang_controls_usclanguagetoken_ascx = Me.__BuildControluscToken()
        Dim headerCtrl As mondo_lang_controls_uscstyleheader_ascx
        Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        ' The page builds no server form: __Render__control1 renders these two children as
        ' Controls(0) and (1) and writes everything else as fixed markup.
        parser.AddParsedSubObject(tokenCtrl)
        headerCtrl = Me.__BuildControlUscStyleHeader1()
        parser.AddParsedSubObject(headerCtrl)
        __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__Render__control1))
    End Sub

    Private Sub __Render__control1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        ' The token control renders before the DOCTYPE line, so its output comes first.
        parameterContainer.Controls(0).RenderControl(__w)
        ' The title element is written empty.
        __w.Write(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf & vbTab & "<head>" & vbCrLf & "        <title></title>" & vbCrLf & "        ")
        parameterContainer.Controls(1).RenderControl(__w)
        ' A slice of the shared string resource supplies the markup that comes before the
        ' translated size-limit message.
        Me.WriteUTF8ResourceString(__w, 146448, 339, True)
        __w.Write(uscToken.GetText("[ME_TXT-TheFileExceedsYourUploadSizeLimit...]", True))
        ' The Back button is plain div markup whose onclick calls a client-side Back(), with the
        ' translated label written inside.
        __w.Write(vbCrLf & "        <br />" & vbCrLf & "        <div class=""bttn_float_left"" onclick=""Back()"">" & vbCrLf & "            <div class=""bttn_left"" onselectstart=""return false;"">" & vbCrLf & "                <div class=""compose_bttn_okCancel"">")
        __w.Write(uscToken.GetText("[ME_TXT-Back]", True))
        __w.Write("</div>" & vbCrLf & "            </div>" & vbCrLf & "            <div class=""bttn_right""></div>" & vbCrLf & "        </div>" & vbCrLf & "    </body>" & vbCrLf & "</html>" & vbCrLf)
    End Sub

    <DebuggerNonUserCode()> _
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' The resource pointer is set first, because the render delegate attached while building
        ' reads slices from it.
        Me.SetStringResourcePointer(__stringResource, 0)
        Me.__BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
    End Sub

    <DebuggerNonUserCode()> _
    Public Overrides Function GetTypeHashCode() As Integer
        ' Returns a fixed constant, the same for every instance.
        Return -471531483
    End Function

    <DebuggerNonUserCode()> _
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
