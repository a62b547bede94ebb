' A fixed-size dialog that lists writing styles from WritingStyleStore and lets the user edit
' them, create new ones, delete them, copy presets and mark one as the default. ReloadList
' rebuilds the list box and _entries together, so a list index maps directly to an entry; a new
' style that has not been saved lives only in _draft and is appended last. A selection change runs
' ShowSelected, which fills the editor fields and then calls UpdateEnabledState to decide which
' fields and buttons are usable and which status text to show. Store calls are awaited between
' SetBusy(True) and SetBusy(False), and each success reloads the list and reselects the affected
' style.
Imports LogiksCopilot.Localization
Imports SharedLibrary.SharedLibraryBrand.BrandCtrls

Public Class WritingStyleManagerForm
    Inherits Form

    Private Const FORM_W As Integer = 860
    Private Const FORM_H As Integer = 560
    Private Const PAD As Integer = 24
    Private Const LIST_W As Integer = 250

    ' lstStyles mirrors _entries: saved items first, then the in-memory draft
    Private ReadOnly _entries As New List(Of WritingStyleItem)()
    ''' <summary>
    ''' A style created by the New button but not yet stored. It has Id 0 and appears only as the
    ''' last list entry, until Save creates it or Delete discards it.
    ''' </summary>
    Private _draft As WritingStyleItem = Nothing
    ''' <summary>
    ''' True while an awaited store call is running. The handlers return early and
    ''' UpdateEnabledState makes everything read-only.
    ''' </summary>
    Private _busy As Boolean = False
    ''' <summary>
    ''' Fixed at construction. When True, every edit handler returns at once and the status line
    ''' shows the cache-only message.
    ''' </summary>
    Private ReadOnly _cacheOnly As Boolean
    ''' <summary>
    ''' Set while ReloadList clears and refills the list. The SelectedIndexChanged events raised by
    ''' that rebuild then skip ShowSelected, which would otherwise read a half-built _entries.
    ''' </summary>
    Private _suppressSelectionEvents As Boolean = False

    Public Sub New(cacheOnly As Boolean)
        MyBase.New()
        _cacheOnly = cacheOnly
        ' The layout must exist before ReloadList, because ReloadList fills _lstStyles and the
        ' editor boxes.
        InitializeLayout()
        ReloadList(Nothing)
    End Sub


    ''' <summary>
    ''' Places every control at absolute positions derived from PAD, LIST_W and FORM_W, wires the
    ''' handlers, and finally resizes the height to fit the controls.
    ''' </summary>
    Private Sub InitializeLayout()
        Text = Loc.Get("WritingStyle_ManagerTitle")
        ClientSize = New Size(FORM_W, FORM_H)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ShowInTaskbar = False
        BackColor = BrandPalette.BrandSurface
        Font = New Font("Segoe UI", 9.0F)

        ' If loading the logo icon fails, the error is ignored so the dialog still opens with the
        ' default icon.
        Try
            Dim logo As New Bitmap(SharedMethods.GetLogoBitmap(SharedMethods.LogoType.Standard, False))
            Me.Icon = System.Drawing.Icon.FromHandle(logo.GetHicon())
        Catch
        End Try

        ' --- Header ---
        _lblTitle.Text = Loc.Get("WritingStyle_ManagerTitle")
        _lblTitle.Font = New Font("Segoe UI", 14.0F, FontStyle.Regular)
        _lblTitle.ForeColor = BrandPalette.BrandText
        _lblTitle.AutoSize = True
        _lblTitle.Location = New Point(PAD, 18)
        Controls.Add(_lblTitle)

        _lblIntro.Text = String.Format(Loc.Get("WritingStyle_ManagerIntro"), "Logiks AI Assistant")
        _lblIntro.Font = New Font("Segoe UI", 8.5F)
        _lblIntro.ForeColor = BrandPalette.BrandTextMuted
        _lblIntro.AutoSize = False
        _lblIntro.Location = New Point(PAD, 48)
        _lblIntro.Width = FORM_W - PAD * 2
        ' The height is measured at the fixed width, so wrapped intro text fits; headerBottom
        ' below depends on it.
        _lblIntro.Height = _lblIntro.GetPreferredSize(New Size(_lblIntro.Width, 0)).Height
        Controls.Add(_lblIntro)

        ' Everything below is placed relative to headerBottom, so a longer localized intro pushes
        ' the list and the editor down.
        Dim headerBottom As Integer = _lblIntro.Bottom + 10

        ' --- Left list ---
        Dim labelY As Integer = headerBottom
        Dim fieldY As Integer = labelY + 18

        _lblList.Text = Loc.Get("WritingStyle_ListHeader")
        _lblList.Font = New Font("Segoe UI", 8.5F)
        _lblList.ForeColor = BrandPalette.BrandTextMuted
        _lblList.AutoSize = True
        _lblList.Location = New Point(PAD, labelY)
        Controls.Add(_lblList)

        _lstStyles.Location = New Point(PAD, fieldY)
        _lstStyles.Size = New Size(LIST_W, 300)
        _lstStyles.IntegralHeight = False
        AddHandler _lstStyles.SelectedIndexChanged, AddressOf OnSelectionChanged
        Controls.Add(_lstStyles)

        ' --- Editor column ---
        Dim editorX As Integer = PAD + LIST_W + 20
        ' Worked example: editorX = 24 + 250 + 20 = 294, so editorW = 860 - 294 - 24 = 542.
        Dim editorW As Integer = FORM_W - editorX - PAD

        _lblName.Text = Loc.Get("WritingStyle_Lbl_Name")
        _lblName.Font = New Font("Segoe UI", 8.5F)
        _lblName.ForeColor = BrandPalette.BrandTextMuted
        _lblName.AutoSize = True
        _lblName.Location = New Point(editorX, labelY)
        Controls.Add(_lblName)

        _txtName.Location = New Point(editorX, fieldY)
        _txtName.Size = New Size(editorW, 24)
        _txtName.MaxLength = WritingStyleContract.MaxStyleNameLength
        Controls.Add(_txtName)

        _lblDescription.Text = Loc.Get("WritingStyle_Lbl_Description")
        _lblDescription.Font = New Font("Segoe UI", 8.5F)
        _lblDescription.ForeColor = BrandPalette.BrandTextMuted
        _lblDescription.AutoSize = True
        _lblDescription.Location = New Point(editorX, fieldY + 34)
        Controls.Add(_lblDescription)

        _txtDescription.Location = New Point(editorX, fieldY + 52)
        _txtDescription.Size = New Size(editorW, 24)
        _txtDescription.MaxLength = 250
        Controls.Add(_txtDescription)

        _lblText.Text = Loc.Get("WritingStyle_Lbl_Text")
        _lblText.Font = New Font("Segoe UI", 8.5F)
        _lblText.ForeColor = BrandPalette.BrandTextMuted
        _lblText.AutoSize = True
        _lblText.Location = New Point(editorX, fieldY + 86)
        Controls.Add(_lblText)

        _txtText.Location = New Point(editorX, fieldY + 104)
        _txtText.Size = New Size(editorW, 176)
        _txtText.Multiline = True
        _txtText.ScrollBars = ScrollBars.Vertical
        ' The box refuses typing beyond MaxStyleTextLengthAccepted, while UpdateCharCount only
        ' warns at the lower MaxStyleTextLength.
        _txtText.MaxLength = WritingStyleContract.MaxStyleTextLengthAccepted
        AddHandler _txtText.TextChanged, AddressOf OnStyleTextChanged
        Controls.Add(_txtText)

        _lblCharCount.Font = New Font("Segoe UI", 8.0F)
        _lblCharCount.ForeColor = BrandPalette.BrandTextMuted
        _lblCharCount.AutoSize = True
        _lblCharCount.Location = New Point(editorX, fieldY + 284)
        Controls.Add(_lblCharCount)

        ' --- Button row ---
        Dim btnY As Integer = fieldY + 312

        LayoutButton(_btnNew, Loc.Get("WritingStyle_Btn_New"), PAD, btnY, 110)
        AddHandler _btnNew.Click, AddressOf OnNewClick

        ' The x position 144 is PAD + 110 (the width of the New button) + 10 as a gap.
        LayoutButton(_btnDelete, Loc.Get("WritingStyle_Btn_Delete"), 144, btnY, 130)
        AddHandler _btnDelete.Click, AddressOf OnDeleteClick

        LayoutButton(_btnSetDefault, Loc.Get("WritingStyle_Btn_SetDefault"), editorX, btnY, 170)
        AddHandler _btnSetDefault.Click, AddressOf OnSetDefaultClick

        LayoutButton(_btnCopyPreset, Loc.Get("WritingStyle_Btn_CopyPreset"), editorX + 180, btnY, 180)
        AddHandler _btnCopyPreset.Click, AddressOf OnCopyPresetClick

        ' Save and Close are right-aligned: Close ends at 716 + 120 = 836, which equals 860 - PAD.
        LayoutButton(_btnSave, Loc.Get("WritingStyle_Btn_Save"), 586, btnY + 44, 120)
        AddHandler _btnSave.Click, AddressOf OnSaveClick

        LayoutButton(_btnClose, Loc.Get("WritingStyle_Btn_Close"), 716, btnY + 44, 120)
        AddHandler _btnClose.Click, Sub()
                                        Close()
                                    End Sub

        _lblStatus.Font = New Font("Segoe UI", 8.5F)
        _lblStatus.ForeColor = BrandPalette.BrandTextMuted
        _lblStatus.AutoSize = False
        _lblStatus.Location = New Point(PAD, btnY + 46)
        _lblStatus.Size = New Size(566, 34)
        Controls.Add(_lblStatus)

        If _cacheOnly Then _lblStatus.Text = Loc.Get("WritingStyle_CacheOnly")

        ' The final height is the lowest control bottom plus PAD, so FORM_H is only the initial
        ' size.
        Dim maxY As Integer = 0
        For Each ctrl As Control In Controls
            maxY = Math.Max(maxY, ctrl.Bottom)
        Next
        ClientSize = New Size(FORM_W, maxY + PAD)
    End Sub

    ''' <summary>
    ''' Every button gets a height of 32 and is added to the form's Controls.
    ''' </summary>
    Private Sub LayoutButton(button As BrandRoundedButton, caption As String, x As Integer, y As Integer, width As Integer)
        button.Text = caption
        button.Location = New Point(x, y)
        button.Size = New Size(width, 32)
        Controls.Add(button)
    End Sub

    ''' <summary>
    ''' Rebuilds _entries and the list box from WritingStyleStore.Styles, then picks a selection in
    ''' this order: the entry whose Id matches preferredId, else the draft (always last), else the
    ''' first entry, else nothing. Example: after a delete, Nothing is passed; with no draft and
    ''' three stored styles, index 0 is selected.
    ''' </summary>
    Private Sub ReloadList(preferredId As Integer?)
        _suppressSelectionEvents = True
        Try
            _entries.Clear()
            _lstStyles.Items.Clear()
            For Each item In WritingStyleStore.Styles
                ' Null items enter neither list, which keeps the indices aligned.
                If item Is Nothing Then Continue For
                _entries.Add(item)
                _lstStyles.Items.Add(DisplayLabel(item))
            Next
            If _draft IsNot Nothing Then
                _entries.Add(_draft)
                ' The draft is shown with its bare name and gets no preset or default suffix.
                _lstStyles.Items.Add(_draft.Name)
            End If

            Dim index As Integer = -1
            If preferredId.HasValue Then
                index = _entries.FindIndex(Function(s) s.Id = preferredId.Value)
            End If
            If index < 0 AndAlso _draft IsNot Nothing Then index = _entries.Count - 1
            If index < 0 AndAlso _entries.Count > 0 Then index = 0
            ' Setting the index here raises no ShowSelected because the flag is on. ShowSelected
            ' runs once below after the flag is cleared, which also covers an empty list with
            ' nothing selected.
            If index >= 0 Then _lstStyles.SelectedIndex = index
        Finally
            _suppressSelectionEvents = False
        End Try
        ShowSelected()
    End Sub

    ''' <summary>
    ''' Builds the list text as the name, then the preset suffix, then the default suffix. A null
    ''' style or null name yields an empty string or just the suffixes.
    ''' </summary>
    Friend Shared Function DisplayLabel(style As WritingStyleItem) As String
        If style Is Nothing Then Return ""
        Dim label As String = If(style.Name, "")
        If style.IsPreset Then label &= Loc.Get("WritingStyle_PresetSuffix")
        If style.IsDefault Then label &= Loc.Get("WritingStyle_DefaultSuffix")
        Return label
    End Function

    ''' <summary>
    ''' Returns Nothing when nothing is selected or the index falls outside _entries.
    ''' </summary>
    Private Function Selected() As WritingStyleItem
        Dim index As Integer = _lstStyles.SelectedIndex
        If index < 0 OrElse index >= _entries.Count Then Return Nothing
        Return _entries(index)
    End Function


    Private Sub OnSelectionChanged(sender As Object, e As EventArgs)
        If _suppressSelectionEvents Then Return
        ShowSelected()
    End Sub

    Private Sub ShowSelected()
        Dim style As WritingStyleItem = Selected()
        ' When nothing is selected, all three boxes are cleared. Setting _txtText also raises
        ' TextChanged, which runs UpdateCharCount.
        _txtName.Text = If(style?.Name, "")
        _txtDescription.Text = If(style?.Description, "")
        _txtText.Text = If(style?.Text, "")
        UpdateCharCount()
        UpdateEnabledState()
    End Sub

    Private Sub OnStyleTextChanged(sender As Object, e As EventArgs)
        UpdateCharCount()
    End Sub

    Private Sub UpdateCharCount()
        ' MaxStyleTextLength only warns. Past it the label switches to the over-limit text and
        ' error colour, but saving is not blocked. MaxLength (MaxStyleTextLengthAccepted) is the
        ' hard cap in the box.
        Dim overLimit As Boolean = _txtText.TextLength > WritingStyleContract.MaxStyleTextLength
        ' The label is formatted with the current length and MaxStyleTextLength; only the resource
        ' key and the colour change once the length goes past the limit.
        _lblCharCount.Text = String.Format(Loc.Get(If(overLimit, "WritingStyle_CharCountOver", "WritingStyle_CharCount")), _txtText.TextLength, WritingStyleContract.MaxStyleTextLength)
        _lblCharCount.ForeColor = If(overLimit, BrandPalette.BrandError, BrandPalette.BrandTextMuted)
    End Sub

    ''' <summary>
    ''' Derives every button's enabled state, the editor's read-only state and the status message
    ''' from the selection, _draft, _busy, _cacheOnly and the store's limits.
    ''' </summary>
    Private Sub UpdateEnabledState()
        Dim current As WritingStyleItem = Me.Selected()
        Dim editable As Boolean = Not _cacheOnly AndAlso Not _busy
        Dim isDraft As Boolean = current IsNot Nothing AndAlso current Is _draft
        Dim isPreset As Boolean = current IsNot Nothing AndAlso current.IsPreset
        Dim isOwned As Boolean = current IsNot Nothing AndAlso Not isPreset

        ' The editor is read-only in cache-only mode, while busy, for a preset, or with no
        ' selection. Description and text follow the name box.
        _txtName.ReadOnly = Not editable OrElse isPreset OrElse current Is Nothing
        _txtDescription.ReadOnly = _txtName.ReadOnly
        _txtText.ReadOnly = _txtName.ReadOnly

        ' Example: with StyleLimit 10, 9 owned styles and a draft, 9 + 1 = 10 is not greater than
        ' 10, so this is not at the cap. With 10 owned styles plus a draft, 11 > 10 puts it at the
        ' cap.
        Dim atCap As Boolean = Not WritingStyleStore.CanCreateMore OrElse
                               (_draft IsNot Nothing AndAlso WritingStyleStore.OwnedStyleCount() + 1 > WritingStyleStore.StyleLimit)

        _btnNew.Enabled = editable AndAlso _draft Is Nothing AndAlso Not atCap
        _btnSave.Enabled = editable AndAlso current IsNot Nothing AndAlso Not isPreset
        _btnDelete.Enabled = editable AndAlso isOwned AndAlso Not isDraft
        ' isOwned already implies current is not Nothing, so AndAlso never reaches
        ' current.IsDefault on Nothing.
        _btnSetDefault.Enabled = editable AndAlso isOwned AndAlso Not isDraft AndAlso Not current.IsDefault
        _btnCopyPreset.Enabled = editable AndAlso isPreset AndAlso Not atCap

        ' Only the first matching status applies: cache-only, then the limit, then preset
        ' read-only, then empty list, else a blank status.
        If _cacheOnly Then
            _lblStatus.Text = Loc.Get("WritingStyle_CacheOnly")
        ElseIf atCap AndAlso _draft Is Nothing Then
            _lblStatus.Text = String.Format(Loc.Get("WritingStyle_LimitReached"), WritingStyleStore.StyleLimit)
        ElseIf isPreset Then
            _lblStatus.Text = String.Format(Loc.Get("WritingStyle_PresetReadOnly"), Loc.Get("WritingStyle_Btn_CopyPreset"))
        ElseIf _entries.Count = 0 Then
            _lblStatus.Text = String.Format(Loc.Get("WritingStyle_NoneYet"), Loc.Get("WritingStyle_Btn_New"))
        Else
            _lblStatus.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Toggles the wait cursor and refreshes the enabled state at once, so buttons are locked for
    ''' the whole awaited call.
    ''' </summary>
    Private Sub SetBusy(busy As Boolean)
        _busy = busy
        UseWaitCursor = busy
        UpdateEnabledState()
    End Sub

    ''' <summary>
    ''' Creates a draft only in memory; nothing reaches the store until Save. The limit is checked
    ''' again here in addition to the button state.
    ''' </summary>
    Private Sub OnNewClick(sender As Object, e As EventArgs)
        If _busy OrElse _cacheOnly Then Return

        If Not WritingStyleStore.CanCreateMore Then
            SharedMethods.ShowCustomMessageBox(String.Format(Loc.Get("WritingStyle_LimitReached"), WritingStyleStore.StyleLimit),
                                          "Logiks AI Assistant", Nothing,
                                          " - execution continues meanwhile", False, Nothing, Nothing, False, BrandTheme.MessageSeverity.Warning)
            Return
        End If

        _draft = New WritingStyleItem() With {
            .Id = 0,
            .Name = Loc.Get("WritingStyle_NewStyleName"),
            .Description = "",
            .Text = ""
        }
        ' With _draft set, ReloadList(Nothing) selects the draft as the last entry, ready for
        ' renaming.
        ReloadList(Nothing)
        _txtName.Focus()
        _txtName.SelectAll()
    End Sub

    ''' <summary>
    ''' Trims and validates the fields before going busy. A draft is created through CreateAsync; a
    ''' stored style is updated by its Id.
    ''' </summary>
    Private Async Sub OnSaveClick(sender As Object, e As EventArgs)
        If _busy OrElse _cacheOnly Then Return

        Dim current As WritingStyleItem = Me.Selected()
        If current Is Nothing OrElse current.IsPreset Then Return

        Dim styleName As String = _txtName.Text.Trim()
        Dim styleText As String = _txtText.Text.Trim()
        Dim description As String = _txtDescription.Text.Trim()

        If styleName.Length = 0 Then
            SharedMethods.ShowCustomMessageBox(Loc.Get("WritingStyle_NameRequired"),
                                          "Logiks AI Assistant", Nothing,
                                          " - execution continues meanwhile", False, Nothing, Nothing, False, BrandTheme.MessageSeverity.Warning)
            Return
        End If
        If styleText.Length = 0 Then
            SharedMethods.ShowCustomMessageBox(Loc.Get("WritingStyle_TextRequired"),
                                          "Logiks AI Assistant", Nothing,
                                          " - execution continues meanwhile", False, Nothing, Nothing, False, BrandTheme.MessageSeverity.Warning)
            Return
        End If

        SetBusy(True)
        Try
            If current Is _draft Then
                Dim created As WritingStyleItem = Await WritingStyleStore.CreateAsync(styleName, styleText, description, False, Threading.CancellationToken.None)
                ' _draft is cleared only after CreateAsync returns, so a failed create keeps the
                ' draft and the typed fields.
                _draft = Nothing
                ' If CreateAsync returns Nothing, no Id is passed; since the draft is gone, the
                ' first entry is selected.
                ReloadList(If(created Is Nothing, CType(Nothing, Integer?), created.Id))
            Else
                Await WritingStyleStore.UpdateAsync(current.Id, styleName, styleText, description, Threading.CancellationToken.None)
                ReloadList(current.Id)
            End If
        Catch ex As Exception
            SharedMethods.ShowCustomMessageBox(String.Format(Loc.Get("WritingStyle_SaveFailed"), ex.Message),
                                          "Logiks AI Assistant", Nothing,
                                          " - execution continues meanwhile", False, Nothing, Nothing, False, BrandTheme.MessageSeverity.Error)
        Finally
            SetBusy(False)
        End Try
    End Sub

    ''' <summary>
    ''' A draft is discarded locally, with no confirmation and no store call. A stored style is
    ''' deleted only when the yes/no box returns 1.
    ''' </summary>
    Private Async Sub OnDeleteClick(sender As Object, e As EventArgs)
        If _busy OrElse _cacheOnly Then Return

        Dim current As WritingStyleItem = Me.Selected()
        If current Is Nothing OrElse current.IsPreset Then Return

        If current Is _draft Then
            _draft = Nothing
            ReloadList(Nothing)
            Return
        End If

        If SharedMethods.ShowCustomYesNoBox(String.Format(Loc.Get("WritingStyle_ConfirmDelete"), current.Name),
                                        Loc.Get("WritingStyle_Btn_Delete"), Loc.Get("Common_Cancel"),
                                        "Logiks AI Assistant", Nothing, "", Nothing, Nothing, False, False, BrandTheme.MessageSeverity.Info) <> 1 Then Return

        SetBusy(True)
        Try
            Await WritingStyleStore.DeleteAsync(current.Id, Threading.CancellationToken.None)
            ' The deleted Id no longer exists, so Nothing is passed; the draft, if any, or else
            ' the first entry is selected.
            ReloadList(Nothing)
        Catch ex As Exception
            SharedMethods.ShowCustomMessageBox(String.Format(Loc.Get("WritingStyle_DeleteFailed"), ex.Message),
                                          "Logiks AI Assistant", Nothing,
                                          " - execution continues meanwhile", False, Nothing, Nothing, False, BrandTheme.MessageSeverity.Error)
        Finally
            SetBusy(False)
        End Try
    End Sub

    ''' <summary>
    ''' Only stored, owned styles can become the default. Reloading with the same Id keeps the
    ''' selection and refreshes the default suffixes in the list.
    ''' </summary>
    Private Async Sub OnSetDefaultClick(sender As Object, e As EventArgs)
        If _busy OrElse _cacheOnly Then Return

        Dim current As WritingStyleItem = Me.Selected()
        If current Is Nothing OrElse current.IsPreset OrElse current Is _draft Then Return

        SetBusy(True)
        Try
            Await WritingStyleStore.SetDefaultAsync(current.Id, Threading.CancellationToken.None)
            ReloadList(current.Id)
        Catch ex As Exception
            SharedMethods.ShowCustomMessageBox(String.Format(Loc.Get("WritingStyle_SaveFailed"), ex.Message),
                                          "Logiks AI Assistant", Nothing,
                                          " - execution continues meanwhile", False, Nothing, Nothing, False, BrandTheme.MessageSeverity.Error)
        Finally
            SetBusy(False)
        End Try
    End Sub

    ''' <summary>
    ''' Stores an owned copy of the selected preset, using the manager title as the name if the
    ''' preset's name is blank, and selects the copy when CreateAsync returns one.
    ''' </summary>
    Private Async Sub OnCopyPresetClick(sender As Object, e As EventArgs)
        If _busy OrElse _cacheOnly Then Return

        Dim current As WritingStyleItem = Me.Selected()
        If current Is Nothing OrElse Not current.IsPreset Then Return

        SetBusy(True)
        Try
            Dim copy As WritingStyleItem = Await WritingStyleStore.CreateAsync(
                                               If(String.IsNullOrWhiteSpace(current.Name), Loc.Get("WritingStyle_ManagerTitle"), current.Name),
                                               current.Text, current.Description, False, Threading.CancellationToken.None)
            ReloadList(If(copy Is Nothing, CType(Nothing, Integer?), copy.Id))
        Catch ex As Exception
            SharedMethods.ShowCustomMessageBox(String.Format(Loc.Get("WritingStyle_SaveFailed"), ex.Message),
                                          "Logiks AI Assistant", Nothing,
                                          " - execution continues meanwhile", False, Nothing, Nothing, False, BrandTheme.MessageSeverity.Error)
        Finally
            SetBusy(False)
        End Try
    End Sub

End Class
