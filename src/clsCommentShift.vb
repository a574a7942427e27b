''' <summary>
''' Plain data holder pairing a file path with a Long comment shift value.
''' </summary>
Public Class clsCommentShift
    Public filePath As String
    Public commentShiftValue As Long
End Class
