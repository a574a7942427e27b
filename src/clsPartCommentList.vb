''' <summary>
''' Groups clsComment objects under a startVpos; commentList starts as an empty list.
''' </summary>
Public Class clsPartCommentList
    Public startVpos As Long
    Public commentList As New List(Of clsComment)
End Class
