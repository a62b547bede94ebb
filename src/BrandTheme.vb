Imports System.Drawing.Drawing2D
Imports System.Runtime.CompilerServices

''' <summary>
''' Applies the palette to WinForms controls. It builds primary and secondary buttons sized to
''' their captions, and lays out bottom button rows that wrap and grow the container when it is
''' too narrow.
''' </summary>
Public Module BrandTheme
    Public Enum MessageSeverity
        Info = 0
        Warning = 1
        [Error] = 2
    End Enum

    ''' <summary>
    ''' Only Warning and Error have an accent. Info and any undefined enum value return Nothing,
    ''' so callers keep their default colour.
    ''' </summary>
    Public Function SeverityAccent(severity As MessageSeverity) As Color?
        Select Case severity
            Case MessageSeverity.Warning : Return BrandPalette.BrandPrimaryText
            Case MessageSeverity.Error     : Return BrandPalette.BrandError
            Case Else                      : Return Nothing
        End Select
    End Function

    ' Tag sentinel that opts a subtree out of theming: content swatches tagged
    ' "noTheme" keep their baked colors. A button whose primary role the
    ' designer can't express tags itself "primary". A control tagged "noTheme"
    ' is still *recursed into*, so any interactive child retains its normal
    ' styling unless it carries its own explicit tag.
    Private Const NO_THEME_TAG As String = "noTheme"
    ''' <summary>
    ''' Public so that callers can tag a plain Button as primary. Without the tag, only the
    ''' form's AcceptButton is treated as primary.
    ''' </summary>
    Public Const PRIMARY_TAG As String = "primary"

    ''' <summary>
    ''' GapTight separates buttons inside a group and separates wrapped lines. Gap separates the
    ''' two groups and follows the status block.
    ''' </summary>
    Public Const GapTight As Integer = 10
    Public Const Gap As Integer = 16
    ' The inset layout preserves at the window edges so a coordinated control
    ' row never lands flush against the window's raw edge.
    Public Const EdgePad As Integer = 22

    ''' <summary>
    ''' The design line height at which CaptionMinimumWidthDesign applies. The minimum width
    ''' scales by the ratio of the real line height to this one.
    ''' </summary>
    Private Const CaptionBaselineLineHeight As Integer = 17
    Private Const CaptionMinimumWidthDesign As Integer = 104

    ''' <summary>
    ''' AutoSize is off and Size is measured once here, so setting Text later does not resize
    ''' the button.
    ''' </summary>
    Public Function PrimaryButton(text As String) As BrandRoundedButton
        Dim control As New BrandRoundedButton With {
            .Text = text,
            .Font = New Font("Segoe UI", 9.5F),
            .CornerRadius = 8,
            .AutoSize = False,
            .Size = CaptionSize(text),
            .Cursor = Cursors.Hand}

        ' The colours are written into FlatAppearance, which BrandRoundedButton reads when
        ' painting its hover and press tints.
        MakePrimary(control)
        Return control
    End Function

    Public Function SecondaryButton(text As String) As BrandRoundedButton
        Dim control As New BrandRoundedButton With {
            .Text = text,
            .Font = New Font("Segoe UI", 9.5F),
            .CornerRadius = 8,
            .AutoSize = False,
            .Size = CaptionSize(text),
            .Cursor = Cursors.Hand}

        MakeSecondary(control)
        Return control
    End Function

    ' Solid brand-yellow fill seating dark text, the accessible choice, on the
    ' palette's dark BrandOnPrimary ink.
    Public Sub MakePrimary(button As Button)
        If button Is Nothing Then Exit Sub

        button.FlatStyle = FlatStyle.Flat
        button.BackColor = BrandPalette.BrandPrimary
        button.ForeColor = BrandPalette.BrandOnPrimary
        button.UseVisualStyleBackColor = False
        button.FlatAppearance.BorderSize = 0
        button.FlatAppearance.MouseOverBackColor = BrandPalette.BrandPrimaryHover
        button.FlatAppearance.MouseDownBackColor = BrandPalette.BrandPrimaryHover
    End Sub

    ' The canonical height of an 8px rounded brand button at the application font.
    ' A row sizes its vessel from this number and every button centers inside
    ' that vessel, so the two faces can never fit differently and slip out of
    ' alignment by a pixel.
    Public ReadOnly Property BrandButtonHeight As Integer
        Get
            Using font As New Font("Segoe UI", 9.5F)
                ' A zero caption width means the result is the scaled minimum width, and the
                ' height is twice the line height. For example, a line height of 17 gives a
                ' height of 34.
                Return CaptionSizeFrom(0, font.Height).Height
            End Using
        End Get
    End Property

    ' Keeps the height promise of LayoutButtonRow: a row reserves this
    ' unbroken, so a caller's designed window height already leaves an intact row
    ' and the window centers on the height it designed.
    Public ReadOnly Property ButtonRowHeight As Integer
        Get
            ' EdgePad above plus EdgePad below the button.
            Return BrandButtonHeight + EdgePad * 2
        End Get
    End Property

    ' Keeps the width promise of LayoutButtonRow: the right group and the left
    ' group at their natural caption widths, separated by whitespace, at
    ' the two edge pads of inset on either side. A caller sizes its window to at
    ' least this and the row lands intact; a narrower window wraps (LayoutButtonRow)
    ' rather than overlapping.
    Public Function ButtonRowWidth(leftGroup As Button(), rightGroup As Button()) As Integer
        ' Example: a left group of one 104-wide button and a right group of two 104-wide
        ' buttons give 104 + (104 + 10 + 104) + 44 + 16 = 382.
        Return GroupWidth(leftGroup) + GroupWidth(rightGroup) + EdgePad * 2 + Gap
    End Function

    ' The width promise that includes a leading status block. A connection-strip
    ' hint is not an action, but it must not become a hidden reason to relax the
    ' row's intact/wrap decision.
    Public Function ButtonRowWidth(leftGroup As Button(), rightGroup As Button(),
                                   status As Control) As Integer
        ' Without a status block this matches the two-group overload exactly.
        If status Is Nothing Then Return ButtonRowWidth(leftGroup, rightGroup)

        Return ButtonRowWidth(leftGroup, rightGroup) + StatusWidth(status) + Gap
    End Function

    Private Function StatusWidth(status As Control) As Integer
        ' Taking the larger of the current and preferred width counts both an autosized label
        ' that has not been laid out yet and a label set wider than its text.
        Return Math.Max(status.Width, status.PreferredSize.Width)
    End Function

    Private Function StatusHeight(status As Control) As Integer
        Return Math.Max(status.Height, status.PreferredSize.Height)
    End Function

    Private Function GroupWidth(group As Button()) As Integer
        ' A null or empty group reserves no width. Null entries inside a group are skipped.
        If group Is Nothing OrElse group.Length = 0 Then Return 0

        Dim width As Integer = 0
        For Each b As Button In group
            If b IsNot Nothing Then width += b.Width + GapTight
        Next

        ' The last button adds no trailing gap. Max keeps a group made only of null entries at
        ' 0 instead of -10.
        Return Math.Max(0, width - GapTight)
    End Function

    ' The inset row layout. Lays the two groups along the bottom of
    ' container inset from the window's left and right pads: the right group is
    ' laid right-to-left from the right pad and the left group left-to-right from
    ' the left pad. The returned width is that breadth — the right and left group
    ' widths separated by whitespace, never butted — and is what
    ' ButtonRowWidth(left, right) returns for the same groups, so a caller that
    ' sizes its window to ButtonRowWidth(left, right) has its row centered on
    ' what the window shows.
    Public Function LayoutButtonRow(container As Control, leftGroup As Button(),
                                    rightGroup As Button()) As Integer
        Return LayoutButtonRow(container, leftGroup, rightGroup, Nothing)
    End Function

    ' The status block keeps the same top and bottom inset as the actions. When
    ' the row wraps, it takes the first line so small hints cannot drift away
    ' from the dialog's visual frame.
    Public Function LayoutButtonRow(container As Control, leftGroup As Button(),
                                    rightGroup As Button(),
                                    status As Control) As Integer
        ' A null container registers no state and reports zero width.
        If container Is Nothing Then Return 0

        ' GetValue runs WatchRow only on the first call for a container. Later calls replace
        ' the groups but keep the original BaseHeight and add no second SizeChanged handler.
        Dim state As RowState = RowStates.GetValue(container, AddressOf WatchRow)
        state.LeftGroup = leftGroup
        state.RightGroup = rightGroup
        state.Status = status
        PlaceRow(container, state)
        ' Returns the reserved width, not the width actually laid out, so callers can size
        ' their window from it.
        Return ButtonRowWidth(leftGroup, rightGroup, status)
    End Function

    Public Sub Apply(root As Control)
        If root Is Nothing Then Exit Sub
        ApplyToControl(root)
    End Sub

    Private Sub ApplyToControl(ctl As Control)
        ' A noTheme control keeps its own colours, but its children are still themed.
        If TypeOf ctl.Tag Is String AndAlso DirectCast(ctl.Tag, String) = NO_THEME_TAG Then
            For Each child As Control In ctl.Controls
                ApplyToControl(child)
            Next
            Return
        End If

        ' Select Case True takes the first matching case. BrandRoundedButton must stay above
        ' Button, and LinkLabel above Label, because each derives from the type below it.
        Select Case True
            Case TypeOf ctl Is Form
                ctl.BackColor = BrandPalette.BrandSurface
                ctl.ForeColor = BrandPalette.BrandText
            ' Intentionally empty: rounded buttons keep the role colours set when they were
            ' built, and their children are still visited.
            Case TypeOf ctl Is BrandRoundedButton
            Case TypeOf ctl Is Button
                Dim button As Button = DirectCast(ctl, Button)
                If IsPrimaryButton(button) Then
                    MakePrimary(button)
                Else
                    MakeSecondary(button)
                End If
            Case TypeOf ctl Is TextBox, TypeOf ctl Is ComboBox
                ctl.BackColor = BrandPalette.BrandSurface
                ctl.ForeColor = BrandPalette.BrandText
            Case TypeOf ctl Is LinkLabel
                Dim link As LinkLabel = DirectCast(ctl, LinkLabel)
                link.LinkColor = BrandPalette.BrandPrimaryPressed
                link.ActiveLinkColor = BrandPalette.BrandPrimaryHover
                link.VisitedLinkColor = BrandPalette.BrandPrimaryPressed
            Case TypeOf ctl Is Label
                ' Only labels still at a default black are recoloured; an explicitly chosen
                ' colour is kept.
                If ctl.ForeColor = SystemColors.ControlText OrElse ctl.ForeColor = Color.Black Then
                    ctl.ForeColor = BrandPalette.BrandText
                End If
            Case TypeOf ctl Is Panel, TypeOf ctl Is GroupBox,
                 TypeOf ctl Is TableLayoutPanel, TypeOf ctl Is FlowLayoutPanel
                ' Only a container still at the system default background is repainted to the
                ' surface. ForeColor is always set.
                If ctl.BackColor = SystemColors.Control Then
                    ctl.BackColor = BrandPalette.BrandSurface
                End If
                ctl.ForeColor = BrandPalette.BrandText
        End Select

        For Each child As Control In ctl.Controls
            ApplyToControl(child)
        Next
    End Sub

    Private Function IsPrimaryButton(button As Button) As Boolean
        ' An explicit tag wins. Otherwise the button is primary only when it is its form's
        ' AcceptButton.
        If TypeOf button.Tag Is String AndAlso DirectCast(button.Tag, String) = PRIMARY_TAG Then Return True

        ' A button that is not yet on a form has no owner and is styled as secondary.
        Dim owner As Form = button.FindForm
        Return owner IsNot Nothing AndAlso owner.AcceptButton Is button
    End Function

    Public Sub MakeSecondary(button As Button)
        If button Is Nothing Then Exit Sub

        button.FlatStyle = FlatStyle.Flat
        button.BackColor = BrandPalette.BrandSurface
        button.ForeColor = BrandPalette.BrandText
        button.UseVisualStyleBackColor = False
        button.FlatAppearance.BorderSize = 1
        button.FlatAppearance.BorderColor = BrandPalette.BrandBorder
        button.FlatAppearance.MouseOverBackColor = BrandPalette.BrandSurfaceHover
        button.FlatAppearance.MouseDownBackColor = BrandPalette.BrandSurfaceHover
    End Sub

    Private Function CaptionSize(text As String) As Size
        Using font As New Font("Segoe UI", 9.5F)
            ' A null caption is measured as empty, which yields the minimum width.
            Return CaptionSizeFrom(TextRenderer.MeasureText(If(text, ""), font).Width, font.Height)
        End Using
    End Function

    ' A caption needs room for its horizontal inset on both sides; its height
    ' fits one text line plus the same top and bottom inset. The minimum width
    ' scales with the application's actual font line height relative to the
    ' design line height (17px).
    Friend Function CaptionSizeFrom(captionWidth As Integer, lineHeight As Integer) As Size
        ' One inset value supplies both the total horizontal padding and the full height. For
        ' example, at a line height of 17 a 60px caption gives max(104, 94) = 104 by 34, and a
        ' 100px caption gives 134 by 34.
        Dim inset As Integer = lineHeight * 2

        Dim designScale As Double = lineHeight / CaptionBaselineLineHeight
        ' CInt rounds to the nearest integer. For example, a line height of 20 gives 104 × 20
        ' / 17 = 122.35, which becomes 122.
        Dim scaledMinWidth As Integer = CInt(CaptionMinimumWidthDesign * designScale)

        Return New Size(Math.Max(scaledMinWidth, captionWidth + inset), inset)
    End Function

    ' The longer of two captions drives a group's shared width (callers sizing
    ' a dialog to their rows measure with it); if measuring fails, the longer
    ' string wins.
    Public Function WidestCaption(first As String, second As String) As String
        Dim a As String = If(first, String.Empty)
        Dim b As String = If(second, String.Empty)
        Try
            Using font As New Font("Segoe UI", 9.5F)
                ' When the two widths are equal, the first caption is returned.
                If TextRenderer.MeasureText(b, font).Width > TextRenderer.MeasureText(a, font).Width Then
                    Return b
                End If
            End Using
        Catch ex As Exception
            ' Any measuring failure falls back to character count, and ties still return the
            ' first caption.
            If b.Length > a.Length Then Return b
        End Try
        Return a
    End Function

    ' Mixes a palette color toward the brand surface. Controls keep their own
    ' alpha+surface ramps; this is for the few spots outside them that derive a
    ' requested hue numerically.
    Public Function TintTowardSurface(color As Color, towardSurface As Double) As Color
        ' The weight is clamped to 0..1: 0 returns the input colour and 1 returns the surface.
        ' The result is always opaque because the alpha channel is dropped. For example, a
        ' channel of 100 at weight 0.5 moves toward 255 to 177.5, which CInt rounds to 178.
        Dim weight As Double = Math.Max(0.0, Math.Min(1.0, towardSurface))

        Dim surface As Color = BrandPalette.BrandSurface
        Return Color.FromArgb(
            CInt(color.R + (CInt(surface.R) - color.R) * weight),
            CInt(color.G + (CInt(surface.G) - color.G) * weight),
            CInt(color.B + (CInt(surface.B) - color.B) * weight))
    End Function

    ' The one-pixel subtle frame dialogs share around their whole surface.
    Public Sub PaintSurfaceFrame(g As Graphics, bounds As Rectangle)
        If g Is Nothing Then Exit Sub

        Using frame As New Pen(BrandPalette.BrandBorderSubtle)
            ' Drawn at the origin; only the bounds' size is used. The -1 keeps the right and
            ' bottom edges inside the drawable area.
            g.DrawRectangle(frame, 0, 0, bounds.Width - 1, bounds.Height - 1)
        End Using
    End Sub

    ' Layout state of one managed button row.
    Private NotInheritable Class RowState
        ''' <summary>
        ''' The container's height when the row was first managed. It is restored when a wrap is
        ''' undone.
        ''' </summary>
        Public ReadOnly BaseHeight As Integer
        Public LeftGroup As Button()
        Public RightGroup As Button()
        Public Status As Control
        Public Wrapped As Boolean
        ''' <summary>
        ''' Reentrancy guard. Setting Height in PlaceRow or WrapRow raises SizeChanged, which
        ''' would otherwise call PlaceRow again while it is still running.
        ''' </summary>
        Public Busy As Boolean

        ''' <summary>
        ''' -1 and 0 mean that no wrap-driven growth has been recorded for the current width.
        ''' </summary>
        Public LaidOutWidth As Integer = -1
        Public GrewTo As Integer

        Public Sub New(baseHeight As Integer)
            Me.BaseHeight = baseHeight
        End Sub
    End Class

    ' A single ConditionalWeakTable rides every layout-managed row, so there is
    ' no risk that an associated state could keep a closed window alive.
    Private ReadOnly RowStates As New ConditionalWeakTable(Of Control, RowState)
    Private Function WatchRow(container As Control) As RowState
        ' Captures the height before any wrap growth, so it can be restored later.
        Dim state As New RowState(container.Height)
        AddHandler container.SizeChanged, Sub() PlaceRow(container, state)
        Return state
    End Function

    Private Sub PlaceRow(container As Control, state As RowState)
        If state.Busy Then Exit Sub
        state.Busy = True
        Try
            Dim widest As Integer = ButtonRowWidth(state.LeftGroup, state.RightGroup, state.Status)

            ' When the row is wider than its allotted width, it wraps
            ' instead of overflowing the window.
            If container.Width > 0 AndAlso widest > container.Width Then
                WrapRow(container, state)
                Exit Sub
            End If
            ' The window is wide enough to seat the row intact; any wrap a narrower
            ' sizing forced is undone so a wrapped layout can't linger once there's room.
            If state.Wrapped Then
                ' Returns the container to its pre-wrap height before it is laid out on one
                ' line.
                container.Height = state.BaseHeight
                state.Wrapped = False
                state.LaidOutWidth = -1
                state.GrewTo = 0
            End If
            SingleLineRow(container, state)
        Finally
            state.Busy = False
        End Try
    End Sub

    ' One row, inset EdgePad from each edge: the right group is laid
    ' right-to-left from the right pad and the left group left-to-right from the
    ' left pad. Because ButtonRowWidth reserves both pads and the whitespace between,
    ' the groups end up separated by whitespace, never butted together.
    Private Sub SingleLineRow(container As Control, state As RowState)
        Dim rightEdge As Integer = container.Width - EdgePad
        If state.RightGroup IsNot Nothing Then
            ' The array is in visual left-to-right order. It is walked backwards so that the
            ' last button ends at the right pad.
            For i As Integer = state.RightGroup.Length - 1 To 0 Step -1
                Dim b As Button = state.RightGroup(i)
                If b Is Nothing Then Continue For
                rightEdge -= b.Width
                b.Location = New Point(rightEdge, CenterY(container, b))
                b.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                rightEdge -= GapTight
            Next
        End If

        Dim x As Integer = EdgePad
        If state.Status IsNot Nothing Then
            state.Status.Location = New Point(
                EdgePad,
                Math.Max(0, (container.Height - StatusHeight(state.Status)) \ 2))
            x += StatusWidth(state.Status) + Gap
        End If
        If state.LeftGroup IsNot Nothing Then
            For Each b As Button In state.LeftGroup
                If b Is Nothing Then Continue For
                b.Location = New Point(x, CenterY(container, b))
                b.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                x += b.Width + GapTight
            Next
        End If
    End Sub

    ' The row when it can't fit on one line at the window's width. The buttons
    ' wrap onto further lines so they keep their natural width fitted to their
    ' own captions. A window too short for the wrapped rows is resized to the content.
    Private Sub WrapRow(container As Control, state As RowState)
        Dim all As New List(Of Button)
        AppendButtons(all, state.LeftGroup)
        AppendButtons(all, state.RightGroup)
        If all.Count = 0 Then Exit Sub

        ' The wrapped rows flow inside the window's inset pads; a window too narrow
        ' for even one button per row still wraps one button deep.
        Dim breadth As Integer = Math.Max(1, container.Width - EdgePad * 2)
        Dim lines As New List(Of List(Of Button))
        Dim current As New List(Of Button)
        Dim lineWidth As Integer = 0
        For Each b As Button In all
            Dim w As Integer = If(current.Count = 0, b.Width, GapTight + b.Width)
            If current.Count > 0 AndAlso lineWidth + w > breadth Then
                lines.Add(current)
                current = New List(Of Button)
                lineWidth = 0
                w = b.Width
            End If
            current.Add(b)
            lineWidth += w
        Next
        lines.Add(current)

        Dim statusBand As Integer = If(state.Status Is Nothing, 0, StatusHeight(state.Status))
        Dim needed As Integer = EdgePad * 2
        ' The status block takes its own band above the button lines.
        If statusBand > 0 Then needed += statusBand + GapTight
        For i As Integer = 0 To lines.Count - 1
            needed += LineHeight(lines(i))
            If i > 0 Then needed += GapTight
        Next

        ' A window too short to seat the wrapped rows grows to the content height,
        ' once for each content height and width.
        If needed > container.Height AndAlso container.Dock <> DockStyle.Fill Then
            ' Height is set only when the needed height or the width changed, so a repeated
            ' SizeChanged with the same values does not resize again.
            If state.GrewTo <> needed OrElse state.LaidOutWidth <> container.Width Then
                state.LaidOutWidth = container.Width
                state.GrewTo = needed
                container.Height = needed
                state.Wrapped = True
            End If
        End If

        Dim y As Integer = EdgePad
        If state.Status IsNot Nothing Then
            state.Status.Location = New Point(EdgePad, y)
            y += statusBand + GapTight
        End If
        For Each line As List(Of Button) In lines
            Dim lH As Integer = LineHeight(line)
            ' Lay each line inside the inset pads, right-aligned into the right pad,
            ' so the rows end just inside the window's right edge on the same grid
            ' as the single-row band instead of indenting against the window's raw edge.
            Dim x As Integer = Math.Max(EdgePad, container.Width - EdgePad - BrandTheme.LineWidth(line))
            For Each b As Button In line
                ' Centres each button within the tallest button of its line.
                b.Location = New Point(x, y + (lH - b.Height) \ 2)
                b.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                x += b.Width + GapTight
            Next
            y += lH + GapTight
        Next
    End Sub

    Private Sub AppendButtons(into As List(Of Button), group As Button())
        If group Is Nothing Then Exit Sub
        For Each b As Button In group
            If b IsNot Nothing Then into.Add(b)
        Next
    End Sub

    Private Function LineHeight(line As List(Of Button)) As Integer
        Dim h As Integer = 0
        For Each b As Button In line
            h = Math.Max(h, b.Height)
        Next
        Return h
    End Function

    Private Function LineWidth(line As List(Of Button)) As Integer
        Dim w As Integer = 0
        For Each b As Button In line
            w += b.Width + GapTight
        Next
        ' The same trailing-gap removal as GroupWidth.
        Return Math.Max(0, w - GapTight)
    End Function

    ' A fixed row offset can sit on the bottom edge on some machines depending
    ' upon the font sizes, so a single-line button centers inside its row height.
    Private Function CenterY(container As Control, child As Control) As Integer
        ' Clamped to 0 so a child taller than the container stays aligned to its top edge.
        Return Math.Max(0, (container.Height - child.Height) \ 2)
    End Function

End Module
