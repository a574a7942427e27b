' Reads the pixel size and logical dots per inch of a window's device context through GDI into
' four public fields. Call getDpi before reading them.
Imports System.Runtime.InteropServices
Public Class clsScreenDpi
    ''' <summary>
    ''' Index values for GetDeviceCaps: screen width and height in pixels, then logical pixels per
    ''' inch on each axis.
    ''' </summary>
    Private Const HORZRES As Integer = 8
    Private Const VERTRES As Integer = 10
    Private Const LOGPIXELSX As Integer = 88 ' Logical pixels/inch in X
    Private Const LOGPIXELSY As Integer = 90 ' Logical pixels/inch in Y

    Public screenX As Integer
    Public screenY As Integer
    Public dpiX As Integer
    Public dpiY As Integer

    <DllImport("user32.dll")>
    Private Shared Function GetDC(ByVal hwnd As IntPtr) As IntPtr

    End Function

    <DllImport("user32.dll")>
    Private Shared Function ReleaseDC(ByVal hwnd As IntPtr, ByVal hdc As IntPtr) As Boolean
    End Function

    <DllImport("gdi32.dll")>
    Private Shared Function GetDeviceCaps(ByVal hdc As IntPtr, ByVal nIndex As Integer) As Integer
    End Function

    Public Sub getDpi(ByVal hWnd As IntPtr)

        ' Passing IntPtr.Zero gets the whole screen's context. The context must be released
        ' afterwards, as below, or it leaks.
        Dim desktopDC As IntPtr = GetDC(hWnd)
        screenX = GetDeviceCaps(desktopDC, HORZRES)
        screenY = GetDeviceCaps(desktopDC, VERTRES)
        dpiX = GetDeviceCaps(desktopDC, LOGPIXELSX)
        dpiY = GetDeviceCaps(desktopDC, LOGPIXELSY)
        ReleaseDC(hWnd, desktopDC)

    End Sub
End Class
