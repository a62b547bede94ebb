' Declares the user32 calls that read and set the foreground window, and wraps a raw window handle
' as an IWin32Window for WinForms calls that take an owner.
Imports System.Runtime.InteropServices

Public Class NativeMethods
    <DllImport("user32.dll")>
    Public Shared Function SetForegroundWindow(hWnd As IntPtr) As Boolean
    End Function

    <DllImport("user32.dll")>
    Public Shared Function GetForegroundWindow() As IntPtr
    End Function
End Class

Public Class WindowWrapper
    Implements IWin32Window

    Private _hwnd As IntPtr

    Public Sub New(handle As IntPtr)
        _hwnd = handle
    End Sub

    Public ReadOnly Property Handle As IntPtr Implements IWin32Window.Handle
        Get
            Return _hwnd
        End Get
    End Property
End Class
