Namespace ASP
Partial Class mondo_lang_sys_forms_mai_getcontent_aspx
        Inherits CylaTia.Clients.WebMail.Mondo.GetContent
        Implements System.Web.SessionState.IRequiresSessionState

        ''' <summary>
        ''' Set once the shared string resource and file dependencies have been built, so later
        ''' instances reuse them instead of reading them again.
        ''' </summary>
        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/Mondo/lang/sys/Forms/MAI/GetContent.aspx"
            ' Only an instance constructed while the flag is still False fills the shared fields;
            ' the flag is set last, after both are stored.
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                Dim dependencies(0) As String
                dependencies(0) = "~/Mondo/lang/sys/Forms/MAI/GetContent.aspx"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                ' Returning False turns off automatic wiring of page event handlers by name.
                Return False
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal ctrl As mondo_lang_sys_forms_mai_getcontent_aspx)
            ' Event validation is disabled for this page, so posted-back values are not checked
            ' against the rendered controls.
            ctrl.EnableEventValidation = False
            Me.InitializeCulture()
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' The base initialization runs first, then the page points at the shared string
            ' resource from offset 0 before building its controls and registering its dependency.
            Me.SetStringResourcePointer(__stringResource, 0)
            __BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 5381
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            ' Request handling is left entirely to the base class.
            MyBase.ProcessRequest(context)
        End Sub

    End Class
End Namespace
