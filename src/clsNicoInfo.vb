''' <summary>
''' The niconico video the comments belong to. id, threadId and ticket start empty (callers read
''' their Length); connectUrl and the other strings stay Nothing until known.
''' </summary>
Public Class clsNicoInfo
    Public id As String = ""
    Public connectUrl As String = Nothing
    Public threadId As String = ""
    Public ticket As String = ""
    ''' <summary>
    ''' 動画投稿日 as the watch page gives it (registeredAt); Nothing when unknown.
    ''' </summary>
    Public firstRetrieve As String = Nothing
    Public title As String = Nothing
    Public description As String = Nothing
    Public viewCounter As String = Nothing
    Public likeLink As Boolean = False
    Public tagList As New List(Of tagListItem)
    Public linkList As New List(Of String)
    Public maxNo As Long = 0
    ''' <summary>
    ''' The local file whose title is searched for an id (getNicoIdFromFileTitle).
    ''' </summary>
    Public nicoFilePath As String = ""
    Public isCommentGetFromSite As Boolean = False
    ''' <summary>
    ''' Comments to page back for after the first download (GET_NICO_COMMENT_ADJUST); 0 = none.
    ''' </summary>
    Public initialCommentDownloadCnt As Integer = 0
    Public BoonSutazioDataNode As Xml.XmlNode = Nothing
    Public BoonSutazioFilterNode As Xml.XmlNode = Nothing
    Public threadNode As Xml.XmlNode = Nothing
    Public viewCounterNode As Xml.XmlNode = Nothing
End Class
