''' <summary>Why an automatic Office-identity sign-in is, or is not, attempted.</summary>
Public Enum AutoSsoReason
    Attempt
    AlreadyAuthenticated
    PolicyDisabled
    SignedOutByUser
    FailedThisSession
    IdentityUnresolved
    AuthServerMismatch
    SamlNotAvailable
End Enum

''' <summary>
''' The decision rules of the automatic Office-identity sign-in, free of any I/O.
''' </summary>
Public Module AutoSsoDecision

    ''' <summary>The gates checked before the server is asked; the identity is checked last.</summary>
    Public Function Preflight(isAuthenticated As Boolean, policyEnabled As Boolean, signedOutByUser As Boolean,
                              failedThisSession As Boolean, identity As OfficeIdentity) As AutoSsoReason
        If isAuthenticated Then Return AutoSsoReason.AlreadyAuthenticated
        If Not policyEnabled Then Return AutoSsoReason.PolicyDisabled
        If signedOutByUser Then Return AutoSsoReason.SignedOutByUser
        If failedThisSession Then Return AutoSsoReason.FailedThisSession
        If identity Is Nothing OrElse Not identity.IsResolved Then Return AutoSsoReason.IdentityUnresolved
        Return AutoSsoReason.Attempt
    End Function

    ''' <summary>The server's answer for the address: no company means this auth server does not
    ''' know it; a company without SAML cannot sign in through the identity provider.</summary>
    Public Function AfterOptions(companyId As Integer?, hasSaml As Boolean) As AutoSsoReason
        If Not companyId.HasValue Then Return AutoSsoReason.AuthServerMismatch
        If Not hasSaml Then Return AutoSsoReason.SamlNotAvailable
        Return AutoSsoReason.Attempt
    End Function

    Public Function ShouldAttempt(reason As AutoSsoReason) As Boolean
        Return reason = AutoSsoReason.Attempt
    End Function

End Module
