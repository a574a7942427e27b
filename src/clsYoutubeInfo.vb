''' <summary>
''' A plain holder for one video's metadata, channel details and caption tracks. Whatever fills it
''' decides which fields are set. Strings that default to Nothing are unset, while id and
''' thumbInfoJson start empty, and the lists start empty but non-null.
''' </summary>
Public Class clsYoutubeInfo
    Public id As String = ""
    Public connectUrl As String = Nothing
    Public thumbInfoJson As String = ""
    Public publishedAt As String = Nothing
    Public channelId As String = Nothing
    Public description As String = Nothing
    Public title As String = Nothing
    Public linkList As New List(Of String)
    Public tagList As New List(Of String)
    Public thumbnailFilePath As String = Nothing
    Public thumbnailUrl As String = Nothing
    Public viewCounter As String = Nothing
    Public channelTitle As String = Nothing
    Public channelIconUrl As String = Nothing
    Public channelIconFilePath As String = Nothing
    Public caption As Boolean = False
    Public captionList As New List(Of clsYoutubeCaption)
    Public statistics As String = Nothing
End Class
