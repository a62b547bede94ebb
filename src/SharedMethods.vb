''' <summary>
''' Helpers shared by the library's forms and panes: the themed message boxes, settings written
''' back into the host's context, the host's task panes and the logo.
''' </summary>
Public Module SharedMethods
    Public Enum LogoType
        Standard
    End Enum

    ''' <summary>The task-pane collection of the Office host; the host sets it at start-up.</summary>
    Public TaskPanes As Microsoft.Office.Tools.CustomTaskPaneCollection

    ''' <summary>Shows a message with one OK button. The arguments between header and severity are
    ''' not used by this plain dialog.</summary>
    Public Sub ShowCustomMessageBox(bodyText As String, header As String, autoCloseSeconds As Object,
                                    autoCloseNote As String, isHtml As Boolean, extraButtonText As String,
                                    extraButtonAction As Action, nonModal As Boolean,
                                    severity As BrandTheme.MessageSeverity)
        ShowDialogBox(bodyText, header, severity, Loc.Get("Common_OK"), Nothing)
    End Sub

    ''' <summary>Asks a question with two buttons; returns 1 for the first button, 2 for the second.</summary>
    Public Function ShowCustomYesNoBox(bodyText As String, firstButton As String, secondButton As String,
                                       header As String, autoCloseSeconds As Object, autoCloseNote As String,
                                       extraButtonText As String, extraButtonAction As Action,
                                       isHtml As Boolean, nonModal As Boolean,
                                       severity As BrandTheme.MessageSeverity) As Integer
        Return ShowDialogBox(bodyText, header, severity, firstButton, secondButton)
    End Function

    Private Function ShowDialogBox(bodyText As String, header As String, severity As BrandTheme.MessageSeverity,
                                   firstButton As String, secondButton As String) As Integer
        Using dialog As New Form With {
                .Text = header, .FormBorderStyle = FormBorderStyle.FixedDialog, .MinimizeBox = False,
                .MaximizeBox = False, .ShowInTaskbar = False, .StartPosition = FormStartPosition.CenterScreen,
                .ClientSize = New Size(420, 160), .Font = New Font("Segoe UI", 9.5F)}
            Dim message As New Label With {.Text = bodyText, .Dock = DockStyle.Fill,
                                           .Padding = New Padding(BrandTheme.EdgePad, BrandTheme.EdgePad, BrandTheme.EdgePad, 0)}
            Dim accent = BrandTheme.SeverityAccent(severity)
            If accent.HasValue Then message.ForeColor = accent.Value
            Dim row As New Panel With {.Dock = DockStyle.Bottom, .Height = BrandTheme.ButtonRowHeight}
            Dim first = BrandTheme.PrimaryButton(firstButton)
            first.DialogResult = DialogResult.Yes
            dialog.AcceptButton = first
            Dim buttons As New List(Of Button) From {first}
            If secondButton IsNot Nothing Then
                Dim second = BrandTheme.SecondaryButton(secondButton)
                second.DialogResult = DialogResult.No
                dialog.CancelButton = second
                buttons.Add(second)
            End If
            row.Controls.AddRange(buttons.ToArray())
            dialog.Controls.Add(message)
            dialog.Controls.Add(row)
            BrandTheme.Apply(dialog)
            BrandTheme.LayoutButtonRow(row, New Button() {}, buttons.ToArray())
            Return If(dialog.ShowDialog() = DialogResult.Yes, 1, 2)
        End Using
    End Function

    ''' <summary>Writes a catalog key's value into the context property of that name (INI_ + key).</summary>
    Public Sub SetSettingValue(key As String, value As String, context As ISharedContext)
        Dim target = GetType(ISharedContext).GetProperty("INI_" & key)
        If target Is Nothing Then Throw New ArgumentException("Unknown setting: " & key, NameOf(key))
        target.SetValue(context, value)
    End Sub

    ''' <summary>The logo; here a blank placeholder in the brand colour.</summary>
    Public Function GetLogoBitmap(kind As LogoType, darkBackground As Boolean) As Bitmap
        Dim logo As New Bitmap(32, 32)
        Using g = Graphics.FromImage(logo)
            g.Clear(If(darkBackground, BrandPalette.BrandSurface, BrandPalette.BrandPrimary))
        End Using
        Return logo
    End Function
End Module
