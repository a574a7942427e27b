''' <summary>
''' One tag of a niconico video and whether the tag has a Nicopedia article.
''' </summary>
Public Class tagListItem
    Public name As String
    Public isNicodicArticleExists As Boolean
End Class
