' Stand-in for the licence server: it grants no licence, so what a licence unlocks stays hidden.
Namespace CylaTia.Administration
    Public Class Licensing
        ''' <summary>0: the feature is not licensed.</summary>
        Public Shared Function GrantedLicense(ByVal feature As Integer) As Integer
            Return 0
        End Function
    End Class
End Namespace
