Imports System.Threading
Imports SyravioCopilot.Text
Imports SharedLibrary.SharedClasses
Imports System.Threading.Tasks

Partial Public Class GeneralChatPaneControl
    Inherits WebPaneHost

    Private Async Function RefreshRuntimeAsync(modelId As String) As Task(Of Boolean)
        Try
            Await AppSession.RefreshRuntimeForModelAsync(modelId, _session.PartitionId)
            Return True
        Catch ex As Exception
            PostJson(New With {.type = "history.error", .message = "Failed to switch model: " & ex.Message})
            Return False
        End Try
    End Function

    Private Async Function AppendPreambleAsync(answer As String, rowId As String, forceManualPersistence As Boolean) As Task
        Dim filteredAnswer As String = If(_permitCommands, LLMEditCommands.StripCommands(answer), answer)
        ' If stripping removes everything, the unstripped answer is kept, so a reply made only
        ' of commands is still shown and saved.
        If String.IsNullOrEmpty(filteredAnswer) Then filteredAnswer = answer
        If String.IsNullOrWhiteSpace(filteredAnswer) Then Return
        _session.AppendAssistantMessage(filteredAnswer)
        ' Save errors are swallowed, so the message stays in the session even when it was not
        ' persisted.
        Try
            Await _session.PersistAssistantMessageAsync(rowId, filteredAnswer, forceManualPersistence)
        Catch
        End Try
    End Function

    ' Partial output may contain unbalanced tool commands; strip before UI/DB.
    Private Async Function AppendUnfinishedTurnAsync(answer As String, notice As String, rowId As String, forceManualPersistence As Boolean) As Task
        Dim filteredAnswer As String = If(_permitCommands, LLMEditCommands.StripCommands(answer), answer)
        ' A blank answer, or one that was only commands, yields the notice alone. Otherwise
        ' trailing whitespace is trimmed and a blank line separates the two, e.g. "Done.  "
        ' becomes "Done." followed by two newlines and the notice.
        Dim combined As String = If(String.IsNullOrWhiteSpace(filteredAnswer),
                                    notice,
                                    filteredAnswer.TrimEnd() & Environment.NewLine & Environment.NewLine & notice)
        _session.AppendAssistantMessage(combined)
        Try
            Await _session.PersistAssistantMessageAsync(rowId, combined, forceManualPersistence)
        Catch
        End Try
    End Function

    ' Saves generated files and returns a formatted list; "" on failure.
    Private Async Function SaveGeneratedFilesAsync(files As IReadOnlyList(Of ChatStreamFile), cancellationToken As CancellationToken) As Task(Of String)
        ' Null or empty input returns "" without calling the saver, the same result as a
        ' failure.
        If files Is Nothing OrElse files.Count = 0 Then Return ""
        Try
            Dim saved = Await GeneratedFileSaver.SaveAllAsync(files, cancellationToken)
            LogGeneratedFiles(saved)
            Return GeneratedFileSaver.FormatList(saved)
        Catch ex As Exception
            ' Only the exception type name is logged.
            LogUnhandledStreamEvents("generated files not saved: " & ex.GetType().Name)
            Return ""
        End Try
    End Function
End Class
