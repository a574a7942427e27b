' Comment post body; commands starts as an empty list and postKey carries NvComment2's PostKey
' value.
Namespace NvComment3
Public Class PostComment
    Public Sub New()
    End Sub
    Public videoId As String
    Public commands As New List(Of String)
    Public body As String
    Public vposMs As Long
    Public postKey As String
End Class

End Namespace
