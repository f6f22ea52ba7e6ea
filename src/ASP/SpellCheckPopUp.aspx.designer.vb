Option Strict On
Option Explicit On


Namespace ASP
Partial Public Class mondo_lang_sys_forms_mai_spellcheckpopup_aspx

    '''<summary>
    '''Profile property.
    '''</summary>
    '''<remarks>
    '''Auto-generated property.
    '''</remarks>
    Protected ReadOnly Property Profile() As Global.System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, Global.System.Web.Profile.DefaultProfile)
        End Get
    End Property

    '''<summary>
    '''The ApplicationInstance property is useful when you must work with an HttpApplication instance inside an event handler such as Application_BeginRequest.
    '''</summary>
    Protected ReadOnly Property ApplicationInstance() As global_asax
        Get
            Return CType(Me.Context.ApplicationInstance, global_asax)
        End Get
    End Property
End Class
End Namespace
