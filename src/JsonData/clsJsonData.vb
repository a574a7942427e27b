' Data shapes for JSON replies: each class mirrors one object, each field one key, with nested
' classes for nested objects and List(Of …) for arrays. watchApi leads to flashvars, which keeps
' dmcInfo as raw text. That text fits the dmcInfo class, which leads on to session_api and
' encryption. responseData leads through data, session and content_src_id_sets down to the video
' and audio source id lists in src_id_to_mux. Numeric-looking values such as heartbeat_lifetime
' are held as strings.
Namespace JsonData
Public Class clsJsonData

End Class
Public Class watchApi
    Public flashvars As flashvars
End Class
Public Class flashvars
    Public flvInfo As String
    ''' <summary>
    ''' dmcInfo is a string here, not the dmcInfo class, so reading it as that class takes a second
    ''' deserialization of this text.
    ''' </summary>
    Public isDmc As String
    Public dmcInfo As String
    Public csrfToken As String
End Class
Public Class dmcInfo
    Public session_api As session_api
    Public encryption As encryption
End Class
Public Class encryption
    Public hls_encryption_v1 As hls_encryption_v1
End Class
Public Class hls_encryption_v1

    Public encrypted_key As String
    Public key_uri As String
End Class
Public Class urls
    Public url As String
End Class
Public Class session_api
    Public urls As List(Of urls)
    Public recipe_id As String
    Public player_id As String
    Public videos As List(Of String)
    Public audios As List(Of String)
    Public movies As List(Of String)
    Public protocols As List(Of String)
    Public auth_types As List(Of auth_type)
    Public service_user_id As String
    ''' <summary>
    ''' token is plain text; the token class below describes the shape that text can be parsed into.
    ''' </summary>
    Public token As String
    Public signature As String
    Public content_id As String
    Public heartbeat_lifetime As String
    Public content_key_timeout As String
    Public priority As String
End Class
Public Class token
    Public service_id As String
    Public player_id As String
    Public recipe_id As String
    Public service_user_id As String
    Public protocols As List(Of protocol)
    Public videos As List(Of String)
    Public audios As List(Of String)
    Public movies As List(Of String)
    Public content_ids As List(Of String)
    Public heartbeat_lifetime As String
    Public content_key_timeout As String
    Public priority As String
End Class
Public Class protocol
    Public name As String
    Public auth_type As String
End Class
Public Class auth_type
    Public http As String
End Class
Public Class responseData
    Public data As data
End Class
Public Class data
    Public session As session
End Class
Public Class session
    Public id As String
    Public content_src_id_sets As List(Of content_src_id_sets)
    Public content_uri As String
End Class
Public Class content_src_id_sets
    Public content_src_ids As List(Of content_src_ids)
End Class
Public Class content_src_ids
    Public src_id_to_mux As src_id_to_mux
End Class
Public Class src_id_to_mux
    Public video_src_ids As List(Of String)
    Public audio_src_ids As List(Of String)
End Class
End Namespace
