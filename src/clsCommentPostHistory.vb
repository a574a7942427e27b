''' <summary>
''' Plain data holder for one comment post: site, file path, text, vpos, date.
''' </summary>
Public Class clsCommentPostHistory
    Public siteName As String
    Public filePath As String
    Public comment As String
    Public vpos As Long
    Public postDate As Long
End Class
