''' <summary>
''' Pairs the clsComment a nicoru post targets with an isCommentPlayer flag that defaults to False.
''' </summary>
Public Class clsNicoruPostArg
    Public comment As clsComment
    Public isCommentPlayer As Boolean = False
End Class
