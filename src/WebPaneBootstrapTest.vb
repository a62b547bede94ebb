' Shows one shared window hosting a WebPaneBootstrapTestControl that fills it. The form is kept in
' a static field, so a call made while it is open just brings it forward.
Imports System.Windows.Forms

Public NotInheritable Class WebPaneBootstrapTest

    Private Sub New()
    End Sub

    Private Shared _form As Form

    Public Shared Sub Show()

        If _form IsNot Nothing AndAlso Not _form.IsDisposed Then
            _form.BringToFront()
            _form.Focus()
            Return
        End If

        Dim ctrl As New WebPaneBootstrapTestControl() With {
            .Dock = DockStyle.Fill
        }

        _form = New Form With {
            .Text = "Logiks AI Assistant — WebPane bootstrap test",
            .Width = 720,
            .Height = 560,
            .StartPosition = FormStartPosition.CenterScreen,
            .BackColor = BrandPalette.BrandSurface
        }

        _form.Controls.Add(ctrl)

        ' Clearing the field on close lets the next Show build a new form instead of reusing a
        ' disposed one.
        AddHandler _form.FormClosed, Sub(s, e) _form = Nothing

        _form.Show()

    End Sub

End Class
