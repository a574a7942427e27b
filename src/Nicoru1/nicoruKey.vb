' nicoruKey reply shape: meta.status plus a data.nicoruKey string.
Namespace Nicoru1
Public Class nicoruKey
    Public meta As meta
    Public data As data
End Class
Public Class meta
    Public status As Integer
End Class
Public Class data
    Public nicoruKey As String
End Class

End Namespace
