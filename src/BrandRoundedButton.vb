' Owner-drawn button that paints its own rounded body: the mouse overrides keep hover and press
' flags and repaint, and OnPaint reads those flags together with BackColor and the FlatAppearance
' colors and border size (as MakePrimary and MakeSecondary set them) to pick a fill. OnPaint then
' fills and strokes a path from BuildPath, draws centered single-line text, and adds a dotted
' focus cue.
Imports System.Drawing.Drawing2D

''' <summary>
''' An owner-drawn rounded button. A border radius cannot be painted onto a
''' default <see cref="Button"/> region, so the shape, hover and press tints,
''' and keyboard cue are drawn here — with the border color and size of the
''' <see cref="FlatStyle.Flat"/> chrome — behind
''' <see cref="Control.Text"/>’s single-line centering and ellipsis trimming, once,
''' instead of per surface.
''' </summary>
Public Class BrandRoundedButton
    Inherits Button

    Private _radius As Integer = 8
    Private _hover As Boolean
    Private _pressed As Boolean

    Public Property CornerRadius As Integer
        Get
            Return _radius
        End Get
        Set(value As Integer)
            ' Negative radii clamp to 0, which BuildPath draws as a plain rectangle.
            _radius = Math.Max(0, value)
            Invalidate()
        End Set
    End Property

    Public Sub New()
        ' Flat style with no border is the starting chrome; a later BorderSize is read by OnPaint
        ' as the stroke width.
        FlatStyle = FlatStyle.Flat
        FlatAppearance.BorderSize = 0

        ' UserPaint hands all drawing to OnPaint, double buffering hides the clear-then-fill
        ' flicker, and ResizeRedraw keeps the path in step with the size.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or
                 ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.UserPaint Or
                 ControlStyles.ResizeRedraw Or
                 ControlStyles.SupportsTransparentBackColor, True)
    End Sub

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        MyBase.OnMouseEnter(e)
        _hover = True
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        _hover = False
        ' Leaving also drops the press tint, so dragging out while held doesn't leave the button
        ' looking pressed.
        _pressed = False
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseDown(mevent As MouseEventArgs)
        MyBase.OnMouseDown(mevent)
        ' Only the left button shows the press tint.
        If mevent.Button = MouseButtons.Left Then
            _pressed = True
            Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(mevent As MouseEventArgs)
        MyBase.OnMouseUp(mevent)
        _pressed = False
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g As Graphics = e.Graphics

        g.SmoothingMode = SmoothingMode.AntiAlias
        g.PixelOffsetMode = PixelOffsetMode.HighQuality

        ' Corners outside the rounded path show the surface behind the control.
        Dim parentColor As Color = If(Parent IsNot Nothing, Parent.BackColor, BrandPalette.BrandSurface)
        g.Clear(parentColor)

        Dim border As Integer = FlatAppearance.BorderSize
        ' A centered pen needs half its width inside the client area; e.g. Width 100 with border 2
        ' gives inset 1 and a 97-wide rect whose 2px stroke ends at 99. With no border, 0.5 puts
        ' the antialiased edge on pixel centers.
        Dim inset As Single = If(border > 0, border / 2.0F, 0.5F)
        Dim bounds As New RectangleF(inset, inset,
                                     Width - 1 - inset * 2,
                                     Height - 1 - inset * 2)

        Dim fill As Color = BackColor
        If Not Enabled Then
            ' A disabled button flattens its fill to the muted surface, so disabled
            ' buttons carry no yellow anywhere.
            fill = BrandPalette.BrandSurfaceMuted
        ElseIf _pressed AndAlso FlatAppearance.MouseDownBackColor.A > 0 Then
            fill = FlatAppearance.MouseDownBackColor
        ElseIf _hover AndAlso FlatAppearance.MouseOverBackColor.A > 0 Then
            fill = FlatAppearance.MouseOverBackColor
        End If

        Using path As GraphicsPath = BuildPath(bounds, _radius)

            Using brush As New SolidBrush(fill)
                g.FillPath(brush, path)
            End Using

            If border > 0 Then
                Using pen As New Pen(FlatAppearance.BorderColor, border)
                    pen.Alignment = PenAlignment.Center
                    g.DrawPath(pen, path)
                End Using
            End If
        End Using

        Dim textColor As Color = If(Enabled, ForeColor, BrandPalette.BrandDisabled)

        Dim flags As TextFormatFlags =
            TextFormatFlags.EndEllipsis Or
            TextFormatFlags.SingleLine Or
            TextFormatFlags.VerticalCenter Or
            TextFormatFlags.HorizontalCenter

        ' Text is centered in the full client rectangle, not the inset path.
        TextRenderer.DrawText(g, Text, Font, New Rectangle(0, 0, Width, Height), textColor, flags)

        If Focused AndAlso ShowFocusCues Then
            ' The cue sits 2px inside the body, with its radius shrunk to match and clamped at 0.
            Using focusPath As GraphicsPath = BuildPath(RectangleF.Inflate(bounds, -2, -2), Math.Max(0, _radius - 2))
                Using cue As New Pen(Color.FromArgb(80, BrandPalette.BrandText), 1.0F)
                    cue.DashStyle = DashStyle.Dot
                    g.DrawPath(cue, focusPath)
                End Using
            End Using
        End If
    End Sub

    Private Shared Function BuildPath(rect As RectangleF, radius As Integer) As GraphicsPath
        Dim path As New GraphicsPath()
        Dim d As Single = radius * 2.0F

        ' Corner arcs would overlap once the diameter reaches the shorter side; e.g. radius 8 on a
        ' 14px-high rect gives d 16 ≥ 14, so a rectangle is drawn.
        If radius <= 0 OrElse d >= Math.Min(rect.Width, rect.Height) Then
            path.AddRectangle(rect)
            Return path
        End If

        ' The arcs run clockwise from the top-left corner, each a quarter turn, and CloseFigure
        ' joins them with straight edges.
        path.AddArc(rect.X, rect.Y, d, d, 180, 90)
        path.AddArc(rect.Right - d, rect.Y, d, d, 270, 90)
        path.AddArc(rect.Right - d, rect.Bottom - d, d, d, 0, 90)
        path.AddArc(rect.X, rect.Bottom - d, d, d, 90, 90)
        path.CloseFigure()

        Return path
    End Function
End Class
