' Reply to a comment post: meta.status plus the new comment's no and id.
Namespace NvComment4
Public Class PostCommentResponse
    Public meta As meta
    Public data As data
End Class
Public Class meta
    Public status As Integer
End Class
Public Class data
    Public no As Integer
    Public id As String
End Class
End Namespace
