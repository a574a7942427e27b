' Shapes for JSON exchanged with a video service: jsInitialWatchData is the root of the watch data
' and branches into video, media and comment data among others. Several shapes appear twice under
' different key styles, such as session (camelCase, under media.delivery.movie) and session_api
' (snake_case, under video.dmcInfo). A reply fills only the keys it carries. nicoruRequest is
' built for sending, with its key names and order fixed by DataContract attributes.
' nicoruKeyResponse, accessRightResponse and likeResponse reuse the same meta and data classes.
Imports System.Runtime.Serialization
Namespace NicoJson
Public Class clsNicoJson

End Class

''' <summary>
''' Root of the watch data; a section absent from the reply leaves its field Nothing, so check each
''' one before descending into it.
''' </summary>
Public Class jsInitialWatchData
    Public client As client

    Public video As video

    Public thread As thread

    Public commentComposite As commentComposite

    Public viewer As viewer

    Public media As media

    Public comment As comment

    Public tag As tag

    Public channel As channel

    Public owner As owner
End Class
Public Class client
    Public watchTrackId As String
End Class
Public Class channel
    Public id As String
    Public name As String
    Public thumbnail As thumbnail
End Class
Public Class owner
    Public id As String
    Public nickname As String
    Public iconUrl As String
End Class
''' <summary>
''' comment offers two routes to thread data: the server/threads pair, and nvComment, whose
''' threadKey and params.targets match the params and threadKey of NvComment.GetComment.
''' </summary>
Public Class comment
    Public server As server
    Public threads As List(Of threads)
    Public nvComment As nvComment
End Class
Public Class server
    Public url As String
End Class
Public Class nvComment
    Public threadKey As String
    Public server As String
    Public params As [params]
End Class
Public Class [params]
    Public targets As List(Of targets)
    Public language As String
End Class
Public Class targets
    Public id As String
    Public [fork] As String
End Class
''' <summary>
''' media has two delivery descriptions: domand lists video and audio ids with availability flags
''' and an accessRightKey, while delivery holds encryption and a movie session.
''' </summary>
Public Class media
    Public domand As domand
    Public delivery As delivery
End Class
Public Class domand
    Public videos As List(Of videos)
    Public audios As List(Of audios)
    Public accessRightKey As String
End Class
Public Class videos
    Public id As String
    Public isAvailable As Boolean
End Class
Public Class audios
    Public id As String
    Public isAvailable As Boolean
End Class
''' <summary>
''' accessRightResponse, nicoruKeyResponse and likeResponse share one data class, so each reply
''' fills only the fields it sends (nicorukey, thanksMessage or contentUrl) and leaves the rest
''' Nothing.
''' </summary>
Public Class accessRightResponse
    Public data As data
End Class
Public Class delivery
    Public encryption As encryption
    Public movie As movie
    Public trackingId As String
End Class
Public Class movie
    Public session As session
End Class
''' <summary>
''' Camel-case counterpart of session_api, reached through delivery.movie; it adds transferPresets,
''' and like session_api it keeps token as raw text.
''' </summary>
Public Class session
    Public urls As List(Of urls)
    Public recipeId As String
    Public playerId As String
    Public videos As List(Of String)
    Public audios As List(Of String)
    Public movies As List(Of String)
    Public protocols As List(Of String)
    Public authTypes As List(Of auth_type)
    Public serviceUserId As String
    Public token As String
    Public signature As String
    Public contentId As String
    Public heartbeatLifetime As String
    Public contentKeyTimeout As String
    Public priority As String
    Public transferPresets As List(Of String)
End Class
Public Class video
    Public title As String
    Public description As String
    Public registeredAt As String
    Public postedDateTime As String
    Public dmcInfo As dmcInfo
    Public smileInfo As smileInfo
    Public count As count
    Public thumbnail As thumbnail
End Class
Public Class tag
    Public items As List(Of items)
End Class
Public Class items
    Public name As String
    Public isNicodicArticleExists As Boolean
End Class
Public Class thumbnail
    Public url As String
    Public middleUrl As String
    Public largeUrl As String
End Class
Public Class count
    Public view As Integer
    Public comment As Integer
    Public mylist As Integer
    Public [like] As Integer
End Class
Public Class commentComposite
    Public threads As List(Of threads)
End Class
Public Class threads
    Public id As String
    Public isThreadkeyRequired As Boolean
    Public label As String
    Public isDefaultPostTarget As Boolean
    Public is184Forced As Boolean
End Class
Public Class viewer
    Public id As String
    Public isPremium As Boolean
End Class
Public Class dmcInfo
    Public session_api As session_api
    Public thread As thread
    Public user As user
    Public encryption As encryption
    Public tracking_id As String
End Class
''' <summary>
''' encryption accepts both key styles: encryptedKey/keyUri at this level and encrypted_key/key_uri
''' nested in hls_encryption_v1, and the reply fills whichever style it uses.
''' </summary>
Public Class encryption
    Public encryptedKey As String
    Public keyUri As String
    Public hls_encryption_v1 As hls_encryption_v1
End Class
Public Class hls_encryption_v1
    Public encrypted_key As String
    Public key_uri As String
End Class
''' <summary>
''' thread likewise has both serverUrl and server_url so either key style is caught;
''' thread_key_required is text, not a Boolean.
''' </summary>
Public Class thread
    Public serverUrl As String
    Public server_url As String
    Public thread_id As String
    Public thread_key_required As String
End Class
Public Class user
    Public user_id As String
    Public is_premium As String
End Class
Public Class smileInfo
    Public url As String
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
    Public token As String
    Public signature As String
    Public content_id As String
    Public heartbeat_lifetime As String
    Public content_key_timeout As String
    Public priority As String
End Class
''' <summary>
''' token describes the parsed form of a session token string; unlike session_api, its protocols are
''' objects with a name and auth_type rather than plain strings.
''' </summary>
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

Public Class nicoruKeyResponse
    Public meta As meta
    Public data As data
End Class
Public Class meta
    Public status As Integer
End Class
Public Class data
    Public nicorukey As String
    Public thanksMessage As String
    Public contentUrl As String
End Class

''' <summary>
''' DataMember names map field ping0 to key ping1 through ping3 to ping4. Order 0 to 4 makes the
''' serializer write ping1, ping2, nicoru, ping3, ping4 in that sequence. Each member starts as a
''' new instance, so none is written as null unless a caller clears it.
''' </summary>
<DataContract()>
Public Class nicoruRequest
    <DataMember(Name:="ping1", Order:=0)>
    Public ping0 As New ping
    <DataMember(Name:="ping2", Order:=1)>
    Public ping1 As New ping
    <DataMember(Name:="nicoru", Order:=2)>
    Public nicoru As New nicoru
    <DataMember(Name:="ping3", Order:=3)>
    Public ping2 As New ping
    <DataMember(Name:="ping4", Order:=4)>
    Public ping3 As New ping
End Class
Public Class ping
    Public content As String
End Class
''' <summary>
''' nicoru carries the target comment's thread, id, content and postdate, the viewer's user_id and
''' Integer premium flag, and a nicorukey under the same key name nicoruKeyResponse.data uses.
''' </summary>
Public Class nicoru
    Public thread As String
    Public user_id As String
    Public premium As Integer
    Public fork As Integer
    Public language As Integer
    Public id As String
    Public content As String
    Public postdate As String
    Public nicorukey As String
End Class

Public Class nicoruResponse
    Public ping As ping
    Public nicoru_result As nicoru_result
End Class
Public Class nicoru_result
    Public status As Integer
    Public nicoru_count As Integer
    Public nicoru_date As String
End Class

Public Class nicoruComment
    Public comment As String
End Class
Public Class nicoAdComment
    Public message As String
End Class

Public Class likeResponse
    Public meta As meta
    Public data As data
End Class

End Namespace
