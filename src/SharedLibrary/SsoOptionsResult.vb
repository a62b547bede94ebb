' Holds sign-in options deserialized from JSON, and derives flags that read False whenever the
' provider list or SAML block is missing.
Imports SharedLibrary.SharedLibrary
Imports Newtonsoft.Json

Namespace Global.SharedLibrary
Public Class SsoOptionsResult
    <JsonProperty("company_id")>
    Public Property CompanyId As Integer?

    <JsonProperty("providers")>
    Public Property Providers As List(Of String)

    <JsonProperty("saml")>
    Public Property Saml As SamlInfo

    Public ReadOnly Property HasSaml As Boolean
        Get
            ' List.Contains compares strings case-sensitively, so a provider sent as "SAML" would
            ' not count.
            Return Providers IsNot Nothing AndAlso Providers.Contains("saml")
        End Get
    End Property

    Public ReadOnly Property HasPassword As Boolean
        Get
            Return Providers IsNot Nothing AndAlso Providers.Contains("password")
        End Get
    End Property

    Public ReadOnly Property IsSamlEnforced As Boolean
        Get
            ' Reads only the enforce flag, so this is True even when Enabled is False.
            Return Saml IsNot Nothing AndAlso Saml.EnforceSaml
        End Get
    End Property
End Class

Public Class SamlInfo
    <JsonProperty("enabled")>
    Public Property Enabled As Boolean

    <JsonProperty("enforce_saml")>
    Public Property EnforceSaml As Boolean
End Class
End Namespace
