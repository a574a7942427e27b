''' <summary>
''' Plain data holders with public fields and no methods or checks, so keeping their values
''' consistent is up to whatever code fills them. clsDownloadFile owns an NvCommentData, which owns
''' a list of ParamsTargets, plus lists of strings and awsCookieData, all created when the object is
''' built. clsDeleteComment wraps a clsComment with a number, mode and vpos. clsDownloadFileEx pairs
''' a clsDownloadFile with a WPF ListViewItem.
''' </summary>
Public Class clsConnectInfo
    Public ms As String
    Public msPort As String
    Public httpPort As String
    Public threadId As String

    Public ticket As String
    Public id As String
    Public url As String = Nothing

    Public serverTime As String = Nothing
    Public serverTimeDiff As Long = 0

    Public dateTimeStart As Date

    Public maxCommentNo As Integer = 0
    Public maxDate As String = Nothing

    Public log As Boolean = False
    Public logFile As Boolean = False
    Public startDateTime As String = Nothing
    Public startDateTimeSave As String
    Public endDateTime As String
    Public niconamaTimeShiftStartDateTime As String = Nothing
    Public niconamaTimeShiftEndDateTime As String = Nothing
    Public waybackkey As String
    Public userId As String
    Public channelName As String = Nothing

    Public live As Boolean = False

    Public commentNoNothing As Boolean = False
    Public archive As String
    Public maxForce As Integer = 0
    Public maxForceMan As Integer = 0
    Public bDisconnect As Boolean = False

    Public rs As Integer = 0
    Public ps As Integer = 0
    Public base_time As String = Nothing
    Public open_time As String = Nothing
    Public start_time As String = Nothing
    Public end_time As String = Nothing

    Public vposShift As Long = 0
    Public bVposRecompute As Boolean = False
    Public minPostDate As String = Nothing
    Public bLogVposRecomputed As Boolean = False
    Public vposBaseTime As String = Nothing
    Public niconamaTimeShift As Boolean = False
    ''' <summary>
    ''' niconamaTimeShiftFirstGet is the only flag in this class that starts True; every other
    ''' Boolean here starts False.
    ''' </summary>
    Public niconamaTimeShiftFirstGet As Boolean = True

    Public yourPostKey As String
    ''' <summary>
    ''' keepIntervalSec starts at 30, unlike the other Integer counters in this class, which start
    ''' at 0.
    ''' </summary>
    Public keepIntervalSec As Integer = 30

    Public abemaChannelId As String = Nothing
End Class
Public Class clsDeleteComment
    Public no As Integer
    Public mode As String
    ''' <summary>
    ''' comment starts as Nothing, so a new delete record holds no clsComment until one is assigned;
    ''' no and vpos start at 0.
    ''' </summary>
    Public comment As clsComment
    Public vpos As Integer
End Class
Public Class clsDownloadFile
    Public id As String
    Public threadId As String
    Public url As String = Nothing
    Public videoUrl As String
    Public filePath As String = Nothing
    Public title As String
    Public status As String = Nothing
    ''' <summary>
    ''' fileSize, downloadedSize and downloadPercent all start at 0, and nothing in this class keeps
    ''' them in step with each other.
    ''' </summary>
    Public fileSize As Long = 0
    Public downloadedSize As Long = 0
    Public movieType As String
    Public dmcMovieType As String
    Public bCancel As Boolean = False
    Public userNickName As String
    Public downloadPercent As Integer = 0
    Public isRtmp As Boolean = False

    Public fmst As String = Nothing
    Public sizeLow As String
    Public sizeHigh As String
    Public bLow As Boolean = False

    Public isDmc As Boolean = False
    Public content_uri As String = Nothing
    Public heartbeat_uri As String
    Public session_outer_xml As String
    Public session_outer_json As String
    Public isSmile As Boolean = False
    Public downloadInfo As String
    Public streamingType As String

    Public videoSrc As String
    Public audioSrc As String
    Public thumbnailUrl As String
    Public videoLength As String
    Public viewCounter As String '再生数
    Public commentNum As String 'コメント数
    Public mylistCounter As String 'マイリスト数
    Public userIconUrl As String '投稿者アイコンURL
    Public userId As String 'ユーザID
    Public firstRetrieve As String '投稿者時刻

    ''' <summary>
    ''' Assigning Nothing to a Boolean in Visual Basic yields False, so both of these fields start
    ''' False, the same as the explicit False defaults.
    ''' </summary>
    Public thumbnailResult As Boolean = Nothing
    Public thumbnailDownloaded As Boolean = Nothing

    Public isYoutube As Boolean = False
    Public youtubeId As String

    Public postedDateTime As String

    Public comment_thread_id As String = Nothing
    Public extra_comment_thread_id As String = Nothing
    Public extra_thread_key_required As Boolean = False
    Public comment_server_url As String = Nothing
    Public comment_thread_key_required As Boolean = False
    Public comment_user_id As String = Nothing
    Public comment_is_premium As Boolean = False
    Public comment_is_184_forced As Boolean = False
    Public isHttp As Boolean = False
    Public isHls As Boolean = False
    Public isHlsEncrypt As Boolean = False

    Public tracking_id As String = Nothing
    ''' <summary>
    ''' Each clsDownloadFile builds its own NvCommentData, so nvCommentData and its paramsTargets
    ''' list are not Nothing unless they are reassigned.
    ''' </summary>
    Public nvCommentData As NvCommentData = New NvCommentData()
    Public watchTrackId As String


    Public isAws As Boolean = False
    Public awsAccessRightKey As String
    ''' <summary>
    ''' These three lists start empty per instance, so callers can add to them or loop over them
    ''' without a null check unless a field is set to Nothing.
    ''' </summary>
    Public awsVideos As List(Of String) = New List(Of String)()
    Public awsAudios As List(Of String) = New List(Of String)()
    Public awsCookieList As List(Of awsCookieData) = New List(Of awsCookieData)()


End Class
Public Class awsCookieData
    Public domandBid As String

End Class
Public Class clsDownloadFileEx
    Public df As clsDownloadFile = Nothing
    ''' <summary>
    ''' Both fields start as Nothing, so whoever creates a clsDownloadFileEx must set df and lvi
    ''' before reading through them.
    ''' </summary>
    Public lvi As System.Windows.Controls.ListViewItem = Nothing
End Class
Public Class NvCommentData
    Public threadKey As String = Nothing
    Public server As String = Nothing
    Public paramsLanguage As String
    ''' <summary>
    ''' Each NvCommentData creates its own empty list, so two instances never share a target list at
    ''' construction.
    ''' </summary>
    Public paramsTargets As List(Of ParamsTargets) = New List(Of ParamsTargets)()
End Class
Public Class ParamsTargets
    Public id As String = Nothing
    Public fork As String = Nothing
End Class
