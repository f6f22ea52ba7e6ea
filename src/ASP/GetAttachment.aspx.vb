Option Explicit On


Namespace ASP
''' <summary>
''' Implementing IRequiresSessionState makes ASP.NET load read-write session state before the
''' request reaches the base class's own handling.
''' </summary>
Public Class mondo_lang_sys_forms_mai_getattachment_aspx
    Inherits CylaTia.Clients.WebMail.Mondo.GetAttachment
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Shared by every instance: False until the first constructor has built the dependency list,
    ''' so later instances skip that work.
    ''' </summary>
    Private Shared __initialized As Boolean

    ''' <summary>
    ''' Wrapped dependency list holding only this page's virtual path; FrameworkInitialize attaches
    ''' it to each instance.
    ''' </summary>
    Private Shared __fileDependencies As Object

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/Mondo/lang/sys/Forms/MAI/GetAttachment.aspx"
        If (mondo_lang_sys_forms_mai_getattachment_aspx.__initialized = False) Then
            Dim dependencies(0) As String
            dependencies(0) = "~/Mondo/lang/sys/Forms/MAI/GetAttachment.aspx"
            mondo_lang_sys_forms_mai_getattachment_aspx.__fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            mondo_lang_sys_forms_mai_getattachment_aspx.__initialized = True
        End If
    End Sub

    '''<summary>
    '''SupportAutoEvents property.
    '''</summary>
    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            ' Returning False turns off binding of Page_Load-style methods by name, so page events
            ' reach only handlers that are attached explicitly.
            Return False
        End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControlForm1() As System.Web.UI.HtmlControls.HtmlForm
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlForm = New System.Web.UI.HtmlControls.HtmlForm()
        Me.Form1 = __ctrl
        __ctrl.ID = "Form1"
        __ctrl.Method = "post"
        Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
        ' The render delegate replaces default child rendering, so the form's inner markup is only
        ' what WriteFormValidationField produces; __RenderForm1 never writes to __w itself.
        __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf Me.__RenderForm1))
        Return __ctrl
    End Function

    Private Sub __RenderForm1(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
        WriteFormValidationField()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub __BuildControlTree(ByVal __ctrl As mondo_lang_sys_forms_mai_getattachment_aspx)
        ' Postback and callback arguments for this page are not checked against values registered
        ' during rendering.
        __ctrl.EnableEventValidation = False
        ' Culture setup runs before the form is created, so it is already in place when the child
        ' tree is built.
        Me.InitializeCulture()
        Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
        __parser.AddParsedSubObject(Me.__BuildControlForm1())
        __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf Me.__Render__control1))
    End Sub

    Private Sub __Render__control1(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
        __w.Write("<html>" & vbCrLf & "  <head>" & vbCrLf & "    <title>GetAttachment</title>" & vbCrLf & "  </head>" & vbCrLf & "  <body>" & vbCrLf)
        ' Controls(0) is the form added in __BuildControlTree, placed between the fixed body tags.
        parameterContainer.Controls(0).RenderControl(__w)
        __w.Write(vbCrLf & vbCrLf & "  </body>" & vbCrLf & "</html>" & vbCrLf)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' The tree is built only after the base initialization, and then the shared list from the
        ' constructor is attached to this instance.
        Me.__BuildControlTree(Me)
        Me.AddWrappedFileDependencies(mondo_lang_sys_forms_mai_getattachment_aspx.__fileDependencies)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Overrides Function GetTypeHashCode() As Integer
        Return 2030036977
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
