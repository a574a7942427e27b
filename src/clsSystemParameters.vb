' Returns window frame sizes in pixels from GetSystemMetrics, with the padded-border metric added
' to each frame thickness.
Imports System.Runtime.InteropServices

Public Class clsSystemParameters

    Const CYCAPTION As Integer = 4
    Const CXFRAME As Integer = 32    '&H20
    Const CYFRAME As Integer = 33    '&H21
    Const CXPADDEDBORDER As Integer = 92 '&H5C

    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function GetSystemMetrics(smIndex As Integer) As Integer
    End Function

    ''' <summary>
    ''' Frame thickness plus padding: a frame of 4 and padding of 4 give 8.
    ''' </summary>
    Public Shared Function getBorderWidth() As Integer
        Return GetSystemMetrics(CXFRAME) + GetSystemMetrics(CXPADDEDBORDER)
    End Function
    ''' <summary>
    ''' Adds the same padded-border metric used for the width.
    ''' </summary>
    Public Shared Function getBorderHeight() As Integer
        Return GetSystemMetrics(CYFRAME) + GetSystemMetrics(CXPADDEDBORDER)
    End Function
    Public Shared Function getCaptionHeight() As Integer
        Return GetSystemMetrics(CYCAPTION)
    End Function
End Class
