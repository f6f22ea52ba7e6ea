Namespace CylaTia.SessionValidation
    ''' <summary>What a request argument must look like to be taken (see BasePage.ParseRequestArgument).</summary>
    Public Enum ArgumentShape
        None
        Any
        ''' <summary>Letters and digits only.</summary>
        State
    End Enum
End Namespace
