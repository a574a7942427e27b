' Declares DwmSetWindowAttribute with typed values so callers can set a window's corner-rounding
' preference.
Imports System.Runtime.InteropServices

Public Class clsWindowRoundAPI
    ''' <summary>
    ''' cbAttribute must be the value's size, which is 4 bytes for these Integer enums.
    ''' </summary>
    <DllImport("dwmapi.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True)>
    Friend Shared Sub DwmSetWindowAttribute(hwnd As IntPtr, attribute As DWMWINDOWATTRIBUTE, ByRef pvAttribute As DWM_WINDOW_CORNER_PREFERENCE, cbAttribute As UInteger)
    End Sub

    Public Enum DWMWINDOWATTRIBUTE As Integer
        DWMWA_WINDOW_CORNER_PREFERENCE = 33
    End Enum

    Public Enum DWM_WINDOW_CORNER_PREFERENCE As Integer
        DWMWCP_DEFAULT = 0
        DWMWCP_DONOTROUND = 1
        DWMWCP_ROUND = 2
        DWMWCP_ROUNDSMALL = 3
    End Enum

End Class
