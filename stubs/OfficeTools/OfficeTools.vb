' Stand-in for the Office task-pane API (Microsoft.Office.Tools / Microsoft.Office.Core) that the
' Office host hands to an add-in. Only the members the library calls. A pane shows its control docked
' at the right of the host's window; floating is a position value only.
Namespace Global.Microsoft.Office.Core
    Public Enum MsoCTPDockPosition
        msoCTPDockPositionRight = 2
        msoCTPDockPositionFloating = 4
    End Enum

    Public Enum MsoCTPDockPositionRestrict
        msoCTPDockPositionRestrictNone = 0
    End Enum
End Namespace

Namespace Global.Microsoft.Office.Tools
    Public Class CustomTaskPane
        Private ReadOnly _host As Control
        Private ReadOnly _frame As New Panel With {.Dock = DockStyle.Right, .Visible = False}
        Private _dock As Microsoft.Office.Core.MsoCTPDockPosition = Microsoft.Office.Core.MsoCTPDockPosition.msoCTPDockPositionRight

        Private _visible As Boolean

        Public Event DockPositionChanged As EventHandler

        Friend Sub New(control As UserControl, host As Control)
            _host = host
            control.Dock = DockStyle.Fill
            _frame.Width = 300
            _frame.Controls.Add(control)
            If _host IsNot Nothing Then _host.Controls.Add(_frame)
        End Sub

        Public Property DockPositionRestrict As Microsoft.Office.Core.MsoCTPDockPositionRestrict

        ''' <summary>The pane's own setting, also while its window is not shown.</summary>
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                _frame.Visible = value
            End Set
        End Property

        Public Property DockPosition As Microsoft.Office.Core.MsoCTPDockPosition
            Get
                Return _dock
            End Get
            Set(value As Microsoft.Office.Core.MsoCTPDockPosition)
                If _dock = value Then Return
                _dock = value
                RaiseEvent DockPositionChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return _frame.Width
            End Get
            Set(value As Integer)
                _frame.Width = value
            End Set
        End Property

        Public Property Height As Integer
            Get
                Return _frame.Height
            End Get
            Set(value As Integer)
                _frame.Height = value
            End Set
        End Property

        Friend Sub Detach()
            Visible = False
            If _host IsNot Nothing Then _host.Controls.Remove(_frame)
        End Sub
    End Class

    ''' <summary>The panes of one host; a pane goes into the window it is added for, else the host's.</summary>
    Public Class CustomTaskPaneCollection
        Private ReadOnly _host As Control
        Private ReadOnly _panes As New List(Of CustomTaskPane)

        Public Sub New(host As Control)
            _host = host
        End Sub

        Public Function Add(control As UserControl, title As String) As CustomTaskPane
            Return Add(control, title, _host)
        End Function

        Public Function Add(control As UserControl, title As String, window As Object) As CustomTaskPane
            Dim pane As New CustomTaskPane(control, If(TryCast(window, Control), _host))
            _panes.Add(pane)
            Return pane
        End Function

        Public Function Remove(pane As CustomTaskPane) As Boolean
            If pane Is Nothing OrElse Not _panes.Remove(pane) Then Return False
            pane.Detach()
            Return True
        End Function
    End Class
End Namespace
