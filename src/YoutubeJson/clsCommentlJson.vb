' Data classes for one page of comment threads: commentThreads holds a nextPageToken and items,
' and each item pairs a top-level comment with optional replies. Top-level comments and replies
' share snippet2, whose author channel id is wrapped in an object with a value field.
Namespace YoutubeJson
Public Class clsYoutubeJson
End Class
Public Class commentThreads
    Public nextPageToken As String
    Public items As List(Of items)
End Class
Public Class items
    Public snippet As snippet
    Public replies As replies
End Class
Public Class snippet
    Public topLevelComment As topLevelComment
End Class
Public Class topLevelComment
    Public snippet As snippet2
End Class
Public Class snippet2
    Public authorDisplayName As String
    Public authorChannelId As authorChannelId
    Public textDisplay As String
    Public publishedAt As String
End Class
Public Class authorChannelId
    Public value As String
End Class
Public Class replies
    Public comments As List(Of comments)
End Class
Public Class comments
    Public snippet As snippet2
End Class
End Namespace
