Imports System.Threading.Tasks
Imports SharedContext = SyravioCopilot.AI.Context.SharedContext

#Region "Read Aloud Service"
''' <summary>
''' App-facing facade for the Read Aloud feature.  Centralises the gates
''' (global enable → authenticated → model selected → text non-empty), so
''' right-click menu items, keyboard shortcuts, and automation scripts can
''' all invoke the same logic.
'''
''' The Read Aloud window itself is invoked with <see cref="ReadAloudManager.Start"/>;
''' this service is only the orchestration layer above that call.
''' </summary>
Public NotInheritable Class ReadAloudService
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Start, or toggle (stop), the Read Aloud window for
    ''' <paramref name="selectedText"/>.  Returns a <see cref="ReadAloudResult"/>
    ''' describing what happened so the caller can surface a toast / status
    ''' message.  GUI concerns are intentionally kept out of this service.
    ''' </summary>
    Public Shared Async Function ToggleReadAloudAsync(
        context As SharedContext.ISharedContext,
        selectedText As String,
        Optional marker As IReadAloudMarker = Nothing) As Task(Of ReadAloudResult)

        ' Either player being active counts as running, and both are stopped. This check comes
        ' before the text and sign-in gates, so a stop still works with an empty selection or
        ' while signed out.
        If ReadAloudManager.IsActive OrElse TextToSpeechPlaybackService.IsActive Then
            ReadAloudManager.Stop()
            TextToSpeechPlaybackService.Stop()
            Return New ReadAloudResult With {
                .Status = ReadAloudStatus.Stopped,
                .Message = Loc.Get("ReadAloud_StatusFinished")
            }
        End If

        ' Whitespace-only text counts as no text. It is checked before authentication, so an
        ' empty selection never starts a sign-in.
        If String.IsNullOrWhiteSpace(selectedText) Then
            Return New ReadAloudResult With {
                .Status = ReadAloudStatus.NoText,
                .Message = Loc.Get("ReadAloud_NoText")
            }
        End If

        Try
            ' A sign-in that was declined or cancelled ends here as a cancellation, and one that
            ' failed with an exception, through the Catch blocks below.
            If Not Await AppSession.EnsureAuthenticatedAsync(True).ConfigureAwait(False) Then Throw New OperationCanceledException()

            Dim model = ResolveTextToSpeechModel(context)
            If String.IsNullOrWhiteSpace(model) Then
                Return New ReadAloudResult With {
                    .Status = ReadAloudStatus.NoModel,
                    .Message = Loc.Get("ReadAloud_NoModel")
                }
            End If

            Dim outcome = ReadAloudManager.Start(context, selectedText.Trim(), model, marker, "")
            Select Case outcome
                ' A window that is already running is reported to the caller the same way as a
                ' fresh start.
                Case ReadAloudStartOutcome.Started, ReadAloudStartOutcome.AlreadyRunning
                    Return New ReadAloudResult With {
                        .Status = ReadAloudStatus.Started,
                        .Message = Loc.Get("ReadAloud_WindowTitle")
                    }
                Case ReadAloudStartOutcome.NoText
                    Return New ReadAloudResult With {
                        .Status = ReadAloudStatus.NoText,
                        .Message = Loc.Get("ReadAloud_NoText")
                    }
                Case ReadAloudStartOutcome.NoModel
                    Return New ReadAloudResult With {
                        .Status = ReadAloudStatus.NoModel,
                        .Message = Loc.Get("ReadAloud_NoModel")
                    }
                Case Else
                    Return New ReadAloudResult With {
                        .Status = ReadAloudStatus.Error,
                        .Message = Loc.Get("ReadAloud_StatusFailed")
                    }
            End Select
        Catch ex As OperationCanceledException
            ' Cancellation is reported as a normal stop, not an error.
            Return New ReadAloudResult With {
                .Status = ReadAloudStatus.Stopped,
                .Message = Loc.Get("ReadAloud_StatusFinished")
            }
        Catch ex As Exception
            ' Any other failure returns the exception's own message rather than a localised
            ' string.
            Return New ReadAloudResult With {
                .Status = ReadAloudStatus.Error,
                .Message = ex.Message
            }
        End Try
    End Function

    ''' <summary>
    ''' Validate the user's stored <c>INI_LiteLLMTextToSpeechModel</c> against
    ''' the TTS models currently reported by the gateway.  Writes the fallback
    ''' back to context if the stored value is missing or no longer exported.
    ''' </summary>
    Private Shared Function ResolveTextToSpeechModel(context As SharedContext.ISharedContext) As String
        Dim available = AppSession.LiteLLMTextToSpeechModels
        ' An empty or missing model list yields "", which the caller reports as NoModel.
        If available Is Nothing OrElse available.Count = 0 Then Return ""

        Dim currentModel = ""
        If context IsNot Nothing Then
            currentModel = If(context.INI_LiteLLMTextToSpeechModel, "")
        End If

        ' The match ignores case, and the stored value is returned with its original casing.
        If Not String.IsNullOrWhiteSpace(currentModel) AndAlso _
           available.Any(Function(m) String.Equals(m, currentModel, StringComparison.OrdinalIgnoreCase)) Then
            Return currentModel
        End If

        ' The first listed model is the fallback. For example, stored "tts-old" with models
        ' {"tts-a", "tts-b"} saves and returns "tts-a". With no context, the fallback is
        ' returned but not saved.
        Dim fallback = available(0)
        If context IsNot Nothing Then
            context.INI_LiteLLMTextToSpeechModel = fallback
        End If
        Return fallback
    End Function
End Class
#End Region
