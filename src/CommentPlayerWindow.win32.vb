Imports System.Runtime.InteropServices

Partial Public Class CommentPlayerWindow
    Inherits System.Windows.Window

#Region "windows api"

    Private Declare Function GetForegroundWindow Lib "user32.dll" () As IntPtr

    Private Declare Function GetWindowThreadProcessId Lib "user32.dll" (
        ByVal hWnd As IntPtr,
        ByVal ProcessId As IntPtr) As Integer

    Private Declare Function GetCurrentThreadId Lib "kernel32.dll" () As Integer

    Private Declare Function AttachThreadInput Lib "user32.dll" (
        ByVal idAttach As Integer,
        ByVal idAttachTo As Integer,
        ByVal fAttach As Boolean) As Boolean

    Private Declare Auto Function PostMessage Lib "user32.dll" Alias "PostMessage" (
        ByVal hWnd As IntPtr,
        ByVal Msg As UInt32,
        ByVal wParam As IntPtr,
        ByVal lParam As IntPtr) As Boolean

    <DllImport("dwmapi.dll", PreserveSig:=False)>
    Private Shared Sub DwmEnableBlurBehindWindow(ByVal hWnd As IntPtr, ByRef pBlurBehind As DWM_BLURBEHIND)
    End Sub

    <DllImport("dwmapi.dll", PreserveSig:=False)>
    Private Shared Sub DwmIsCompositionEnabled(<MarshalAs(UnmanagedType.Bool)> ByRef pfEnabled As Boolean)
    End Sub

    ''' <summary>
    ''' Waits for the next DWM composition pass (one display refresh); gameLoopForDwmFlush paces
    ''' its frames with it.
    ''' </summary>
    <DllImport("dwmapi.dll")>
    Private Shared Function DwmFlush() As Integer
    End Function

    <DllImport("gdi32.dll")>
    Private Shared Function CreateEllipticRgn(ByVal nLeftRect As Integer, ByVal nTopRect As Integer, ByVal nRightRect As Integer, ByVal nBottomRect As Integer) As IntPtr
    End Function

    <DllImport("gdi32.dll")>
    Private Shared Function DeleteObject(ByVal hObject As IntPtr) As Boolean
    End Function

#End Region

End Class
