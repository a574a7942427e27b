''' <summary>
''' One comment's author, text and time, plus a replies list that starts empty and holds replies of
''' the same type.
''' </summary>
Public Class clsYoutubeComment
    Public authorDisplayName As String
    Public authorChannelId As String
    Public textDisplay As String
    Public publishedAt As String
    Public replies As New List(Of clsYoutubeComment)
End Class
