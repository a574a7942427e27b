' PostKey reply: meta.status and data.postKey, which matches the postKey field PostComment sends.
Namespace NvComment2
Public Class PostKey
    Public meta As meta
    Public data As data
End Class
Public Class meta
    Public status As Integer
End Class
Public Class data
    Public postKey As String
End Class
End Namespace
