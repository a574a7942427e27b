''' <summary>
''' Comment-fetch settings: nicoLogDownloadCnt defaults to 1000 and minDate to 0.
''' </summary>
Public Class clsNicoCommentParam
    Public nicoLogDownloadCnt As Integer = 1000
    Public minDate As Long = 0
End Class
