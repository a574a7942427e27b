' Data classes for the path from a replay chat response down to liveChatContinuation, which holds
' its continuations and actions lists.
Namespace YoutubeLiveReplayChatJson
Public Class ReplayLiveChatMessage
    Public response As response
End Class
Public Class response
    Public continuationContents As continuationContents
End Class
Public Class continuationContents
    Public liveChatContinuation As liveChatContinuation
End Class

Public Class liveChatContinuation
    Public continuations As List(Of continuations)
    Public actions As List(Of actions)
End Class
End Namespace
