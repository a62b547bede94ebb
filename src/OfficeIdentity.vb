''' <summary>Where an Office identity was read from.</summary>
Public Enum OfficeIdentitySource
    None
    OfficeHost
    WindowsUpn
    OfficeRegistry
End Enum

''' <summary>
''' The e-mail address the Office host is signed in with, and where it came from.
''' </summary>
Public NotInheritable Class OfficeIdentity
    Public Shared ReadOnly Unknown As New OfficeIdentity("", OfficeIdentitySource.None)

    Public ReadOnly Property Email As String
    Public ReadOnly Property Source As OfficeIdentitySource

    Public Sub New(email As String, source As OfficeIdentitySource)
        Me.Email = If(email, "").Trim()
        Me.Source = source
    End Sub

    ''' <summary>True when the address looks like one (text on both sides of an "@").</summary>
    Public ReadOnly Property IsResolved As Boolean
        Get
            Dim at = Email.IndexOf("@"c)
            Return at > 0 AndAlso at < Email.Length - 1
        End Get
    End Property

    ''' <summary>For traces: the source and the domain only, never the full address.</summary>
    Public Overrides Function ToString() As String
        Return Source.ToString() & If(IsResolved, " @" & Email.Substring(Email.IndexOf("@"c) + 1), "")
    End Function
End Class
