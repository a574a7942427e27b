''' <summary>
''' The himawari video (id) or comment group (groupId) the comments belong to; both start empty.
''' limit and startPos page the comment download (frmHimaCommentLog).
''' </summary>
Public Class clsHimaInfo
    Public id As String = ""
    Public groupId As String = ""
    Public connectUrl As String = Nothing
    Public limit As Integer = 5000
    Public startPos As Integer = 0
    ''' <summary>
    ''' The movie page's XML, cached so the thumbnail info is fetched once per video.
    ''' </summary>
    Public thumbInfoXml As String = ""
    Public title As String = Nothing
    Public description As String = Nothing
    Public viewCounter As String = Nothing
    Public thumbnailUrl As String = Nothing
    Public thumbnailFilePath As String = Nothing
    Public linkList As New List(Of String)
End Class
