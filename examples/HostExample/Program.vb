''' <summary>
''' Stands for the Office host: it hands the library a context and its task panes, and has a row of
''' buttons like an add-in's ribbon, one per entry point of the library.
''' </summary>
Public Module Program
    <STAThread>
    Public Sub Main()
        Application.EnableVisualStyles()
        Application.Run(New HostForm())
    End Sub
End Module

Public Class HostContext
    Implements ISharedContext
    Public Property RDV As String = "Word" Implements ISharedContext.RDV
    Public Property INI_LiteLLMTranscriptionModel As String Implements ISharedContext.INI_LiteLLMTranscriptionModel
    Public Property INI_LiteLLMTextToSpeechModel As String Implements ISharedContext.INI_LiteLLMTextToSpeechModel
    Public Property INI_DictationCadence As String Implements ISharedContext.INI_DictationCadence
End Class

Public Class HostForm
    Inherits Form

    Private ReadOnly _context As ISharedContext = New HostContext()
    Private ReadOnly _ribbon As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 40}
    ''' <summary>Stands for the document.</summary>
    Private ReadOnly _document As New TextBox With {.Multiline = True, .Dock = DockStyle.Fill, .ScrollBars = ScrollBars.Vertical}

    Public Sub New()
        Text = "Host example"
        ClientSize = New Size(1000, 650)
        Controls.Add(_document)
        Controls.Add(_ribbon)
        AddHandler Load, Sub(s, e) OnHostLoad()
    End Sub

    Private Sub OnHostLoad()
        UiThread.Initialize()
        LocalPreferences.Apply(_context)
        SharedMethods.TaskPanes = New Microsoft.Office.Tools.CustomTaskPaneCollection(Me)
    End Sub

    Private Sub AddButton(caption As String, onClick As Action)
        Dim button As New Button With {.Text = caption, .AutoSize = True}
        AddHandler button.Click, Sub(s, e) onClick()
        _ribbon.Controls.Add(button)
    End Sub
End Class
