Imports System.Diagnostics

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shared test set-up: the backend stand-in started once on the port of App.config, and a context
''' that stands for the Office add-in's.
''' </summary>
Public Module TestHost
    ''' <summary>The port of the stand-in: the one App.config's SyravioApiUrl names.</summary>
    Public ReadOnly Port As Integer = New Uri(Configuration.ConfigurationManager.AppSettings("SyravioApiUrl")).Port
    Private _backend As Process

    ''' <summary>Starts the backend stand-in once and waits until it answers.</summary>
    Public Sub EnsureBackend()
        If _backend IsNot Nothing Then Return
        Dim exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Backend.exe")
        _backend = Process.Start(New ProcessStartInfo("mono", $"""{exe}"" {Port}") With {.UseShellExecute = False})
        AddHandler AppDomain.CurrentDomain.DomainUnload, Sub(s, e) If Not _backend.HasExited Then _backend.Kill()
        For attempt = 1 To 100
            Try
                Using client As New Net.Sockets.TcpClient("127.0.0.1", Port)
                    Return
                End Using
            Catch
                Thread.Sleep(100)
            End Try
        Next
        Throw New InvalidOperationException("The backend stand-in did not start.")
    End Sub

    Public Class HostContext
        Implements ISharedContext
        Public Property RDV As String = "Word" Implements ISharedContext.RDV
        Public Property INI_LiteLLMTranscriptionModel As String Implements ISharedContext.INI_LiteLLMTranscriptionModel
        Public Property INI_LiteLLMTextToSpeechModel As String Implements ISharedContext.INI_LiteLLMTextToSpeechModel
        Public Property INI_DictationCadence As String Implements ISharedContext.INI_DictationCadence
    End Class
End Module
