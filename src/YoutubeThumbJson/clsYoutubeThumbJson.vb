' Data classes for a video list: videos holds items, and each item has a snippet (publish time,
' channel, title, description, thumbnails, tags), contentDetails with a caption value, and
' statistics. Every thumbnail size, including standard, is typed [default] and holds one url.
Namespace YoutubeThumbJson
Public Class clsYoutubeThumbJson
End Class
Public Class videos
    Public items As List(Of items)
End Class
Public Class items
    Public snippet As snippet
    Public contentDetails As contentDetails
    Public statistics As statistics
End Class
Public Class snippet
    Public publishedAt As String
    Public channelId As String
    Public title As String
    Public description As String
    Public thumbnails As thumbnails
    Public channelTitle As String
    Public tags As List(Of String)
End Class
Public Class contentDetails
    Public caption As String
End Class
Public Class thumbnails
    Public [default] As [default]
    Public medium As [default]
    Public high As [default]
    Public standard As [default]
End Class
Public Class [default]
    Public url As String
End Class
Public Class medium
    Public url As String
End Class
Public Class high
    Public url As String
End Class
Public Class standard
    Public url As String
End Class

Public Class statistics
    ''' <summary>
    ''' Counts are held as strings, so readers must parse them before doing arithmetic.
    ''' </summary>
    Public viewCount As String
    Public likeCount As String
    Public dislikeCount As String
    Public favoriteCount As String
    Public commentCount As String
End Class
End Namespace
