' Data classes for a channel list: channels holds items, and each item has a snippet (publish time
' and thumbnails) and statistics whose counts are strings. Each thumbnail size is typed [default],
' which holds a single url.
Namespace YoutubeChannelJson
Public Class clsYoutubeChannelJson
End Class
Public Class channels
    Public items As List(Of items)
End Class
Public Class items
    Public snippet As snippet
    Public statistics As statistics
End Class
Public Class snippet
    Public publishedAt As String
    Public thumbnails As thumbnails
End Class
Public Class statistics
    Public viewCount As String
    Public subscriberCount As String
    Public videoCount As String
    Public hiddenSubscriberCount As Boolean
End Class
Public Class thumbnails
    ''' <summary>
    ''' The brackets let the VB keyword Default serve as a name.
    ''' </summary>
    Public [default] As [default]
    Public medium As [default]
    Public high As [default]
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
End Namespace
