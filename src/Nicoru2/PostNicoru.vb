' Body for a nicoru post: videoId, fork, comment no, content and nicoruKey.
Namespace Nicoru2
Public Class PostNicoru
    Public videoId As String
    Public fork As String
    Public no As Integer
    Public content As String
    Public nicoruKey As String
End Class

End Namespace
