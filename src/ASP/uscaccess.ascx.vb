Namespace ASP
''' <summary>
''' No markup is built for this control; everything it does comes from the inherited OnInit.
''' </summary>
Public Class mondo_lang_controls_uscaccess_ascx
    Inherits CylaTia.Clients.WebMail.Mondo.uscAccess

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/Mondo/lang/Controls/uscaccess.ascx"
    End Sub
End Class
End Namespace
