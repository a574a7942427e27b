' Data classes for a caption list: captions holds items, and each item has an id and a snippet
' giving the track kind and language.
Namespace YoutubeCaptionJson
Public Class clsYoutubeCaptionJson
End Class
Public Class captions
    Public items As List(Of items)
End Class
Public Class items
    Public id As String
    Public snippet As snippet
End Class
Public Class snippet
    Public trackKind As String
    Public language As String
End Class
End Namespace
