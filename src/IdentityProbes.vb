Imports System.Runtime.InteropServices
Imports System.Text
Imports Microsoft.Win32

''' <summary>One place an Office identity can be read from.</summary>
Public Interface IIdentityProbe
    ReadOnly Property Source As OfficeIdentitySource
    ''' <summary>The address found, or "" / Nothing.</summary>
    Function Probe() As String
End Interface

''' <summary>A probe whose answer comes from a delegate (the host's own provider).</summary>
Public Class DelegateProbe
    Implements IIdentityProbe

    Private ReadOnly _probe As Func(Of String)

    Public Sub New(source As OfficeIdentitySource, probe As Func(Of String))
        Me.Source = source
        _probe = probe
    End Sub

    Public ReadOnly Property Source As OfficeIdentitySource Implements IIdentityProbe.Source

    Public Function Probe() As String Implements IIdentityProbe.Probe
        Return _probe()
    End Function
End Class

''' <summary>The user principal name of the Windows account (user@domain for a directory account).</summary>
Public Class WindowsUpnProbe
    Implements IIdentityProbe

    Private Const NameUserPrincipal As Integer = 8

    <DllImport("secur32.dll", CharSet:=CharSet.Unicode)>
    Private Shared Function GetUserNameEx(nameFormat As Integer, buffer As StringBuilder, ByRef size As Integer) As Boolean
    End Function

    Public ReadOnly Property Source As OfficeIdentitySource Implements IIdentityProbe.Source
        Get
            Return OfficeIdentitySource.WindowsUpn
        End Get
    End Property

    Public Function Probe() As String Implements IIdentityProbe.Probe
        Dim size = 1024
        Dim buffer As New StringBuilder(size)
        Return If(GetUserNameEx(NameUserPrincipal, buffer, size), buffer.ToString(), "")
    End Function
End Class

''' <summary>The address Office itself is signed in with, from the current user's Office identity key.</summary>
Public Class OfficeRegistryIdentityProbe
    Implements IIdentityProbe

    Public Const IdentityKey As String = "Software\Microsoft\Office\16.0\Common\Identity"

    Public ReadOnly Property Source As OfficeIdentitySource Implements IIdentityProbe.Source
        Get
            Return OfficeIdentitySource.OfficeRegistry
        End Get
    End Property

    ''' <summary>ADUserName of the identity key, else the first EmailAddress under its Identities.</summary>
    Public Function Probe() As String Implements IIdentityProbe.Probe
        Using key = Registry.CurrentUser.OpenSubKey(IdentityKey)
            If key Is Nothing Then Return ""
            Dim userName = TryCast(key.GetValue("ADUserName"), String)
            If Not String.IsNullOrWhiteSpace(userName) Then Return userName
            Using identities = key.OpenSubKey("Identities")
                If identities Is Nothing Then Return ""
                For Each name In identities.GetSubKeyNames()
                    Using entry = identities.OpenSubKey(name)
                        Dim email = TryCast(entry?.GetValue("EmailAddress"), String)
                        If Not String.IsNullOrWhiteSpace(email) Then Return email
                    End Using
                Next
            End Using
        End Using
        Return ""
    End Function
End Class

''' <summary>Asks the probes in order; the first that yields an address wins.</summary>
Public Class OfficeIdentityResolver
    Private ReadOnly _probes As List(Of IIdentityProbe)

    Public Sub New(probes As IEnumerable(Of IIdentityProbe))
        _probes = probes.ToList()
    End Sub

    ''' <summary>A failing probe counts as one that found nothing.</summary>
    Public Function Resolve() As OfficeIdentity
        For Each candidate In _probes
            Try
                Dim identity As New OfficeIdentity(candidate.Probe(), candidate.Source)
                If identity.IsResolved Then Return identity
            Catch
            End Try
        Next
        Return OfficeIdentity.Unknown
    End Function
End Class
