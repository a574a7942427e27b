' Reply to a nicoru post: meta.status, plus data with the resulting nicoruCount and nicoruId.
Namespace Nicoru3
Public Class NicoruResponse
    Public meta As meta
    Public data As data
End Class
Public Class meta
    Public status As Integer
End Class
Public Class data
    Public nicoruCount As Integer
    Public nicoruId As String
End Class

End Namespace
