' Pauses and restores a control's painting by sending WM_SETREDRAW through user32; calls to
' SuspendDrawing should be paired with a later ResumeDrawing, which refreshes the control by
' default.
Option Strict On

Imports System.Runtime.InteropServices

Namespace Charting
Public Module ControlExtensions

    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" _
    (ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) _
    As Integer

    ''' <summary>
    ''' The redraw-flag message: wParam 0 stops the control from repainting, and 1 lets it repaint
    ''' again.
    ''' </summary>
    Private Const WM_SETREDRAW As Integer = 11

    <System.Runtime.CompilerServices.Extension> Public Sub ResumeDrawing(ByVal target As Control, ByVal redraw As Boolean)
        ' Have to do this before calling redraw, or redraw will refresh partially.
        SendMessage(CInt(target.Handle), WM_SETREDRAW, 1, 0)
        If redraw Then target.Refresh()
    End Sub

    <System.Runtime.CompilerServices.Extension> Public Sub SuspendDrawing(ByVal target As Control)
        SendMessage(CInt(target.Handle), WM_SETREDRAW, 0, 0)
    End Sub

    <System.Runtime.CompilerServices.Extension> Public Sub ResumeDrawing(ByVal target As Control)
        ResumeDrawing(target, True)
    End Sub
End Module
End Namespace
