Namespace Global.SyravioCopilot.AI.Context.SharedContext
    ''' <summary>
    ''' The add-in's settings and host facts, handed in by the Office add-in that loads this library.
    ''' </summary>
    Public Interface ISharedContext
        ''' <summary>The host's descriptor, e.g. "Word", "Excel" or "Outlook".</summary>
        Property RDV As String
        Property INI_LiteLLMTranscriptionModel As String
        Property INI_LiteLLMTextToSpeechModel As String
        Property INI_DictationCadence As String
    End Interface
End Namespace
