''' <summary>
''' Holds a keyword, its replaceComment text, target, condition, an optional forkComment and a
''' srcComment.
''' </summary>
Public Class clsReplaceComment
    Public keyword As String
    Public replaceComment As String
    Public target As String
    Public forkComment As String = Nothing
    Public condition As String
    Public srcComment As clsComment

End Class
