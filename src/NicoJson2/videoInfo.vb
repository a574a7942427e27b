' videoInfo wraps niconico_response, which holds tag_info entries, a thread id with num_res, and
' video metadata. Every count and date, such as view_counter and first_retrieve, is held as a
' string, so it must be parsed before any arithmetic.
Namespace NicoJson2
Public Class videoInfo
    Public niconico_response As niconico_response
End Class
Public Class niconico_response
    Public tags As tags
    Public thread As thread
    Public video As video
End Class
Public Class tags
    Public tag_info As List(Of tag_info)
End Class
Public Class tag_info
    Public tag As String
End Class
Public Class thread
    Public id As String
    Public num_res As String
End Class
Public Class video
    Public id As String
    Public user_id As String
    Public title As String
    Public description As String
    Public thumbnail_url As String
    Public first_retrieve As String
    Public view_counter As String
    Public mylist_counter As String
End Class
End Namespace
