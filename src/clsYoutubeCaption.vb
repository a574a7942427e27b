''' <summary>
''' Holds one caption track's id, language code, name and original-language value.
''' </summary>
Public Class clsYoutubeCaption
    Public id As String
    Public lang_code As String
    Public name As String
    Public lang_original As String
End Class
