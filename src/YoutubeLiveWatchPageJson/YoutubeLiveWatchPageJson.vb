' Classes mirroring a watch page's initial data and config, plus an outgoing request body for
' fetching live chat. Reading follows contents, twoColumnWatchNextResults, conversationBar and
' liveChatRenderer to reach the replay flag and the sub-menu continuation tokens. ytCfg supplies
' the API key and visitor data, and ytLiveChat is the request object whose nested parts are
' created eagerly with fixed client defaults.
Namespace YoutubeLiveWatchPageJson
    Public Class ytinit

        Public contents As contents
    End Class

    Public Class contents
        Public twoColumnWatchNextResults As twoColumnWatchNextResults
    End Class

    Public Class twoColumnWatchNextResults
        Public conversationBar As conversationBar
    End Class

    Public Class conversationBar
        Public liveChatRenderer As liveChatRenderer
    End Class

    Public Class liveChatRenderer
        Public header As header
        Public isReplay As Boolean
    End Class

    Public Class header
        Public liveChatHeaderRenderer As liveChatHeaderRenderer
    End Class

    Public Class liveChatHeaderRenderer
        Public viewSelector As viewSelector
    End Class

    Public Class viewSelector
        Public sortFilterSubMenuRenderer As sortFilterSubMenuRenderer
    End Class

    Public Class sortFilterSubMenuRenderer
        ''' <summary>
        ''' Each sub-menu entry carries its own reload continuation token.
        ''' </summary>
        Public subMenuItems As List(Of subMenuItems)
    End Class

    Public Class subMenuItems
        Public continuation As continuation
    End Class

    Public Class continuation
        Public reloadContinuationData As reloadContinuationData
    End Class

    Public Class reloadContinuationData
        Public continuation As String
    End Class


    Public Class ytCfg
        Public INNERTUBE_API_KEY As String
        Public VISITOR_DATA As String
    End Class

    Public Class ytLiveChat
        ''' <summary>
        ''' Nested objects are created with New, so a fresh instance serializes a complete
        ''' structure; continuation, userAgent, visitorData, graftUrl and playerOffsetMs stay
        ''' Nothing until the caller sets them.
        ''' </summary>
        Public context As New context
        Public continuation As String
        Public webClientInfo As New webClientInfo
        Public currentPlayerState As New currentPlayerState
    End Class

    Public Class context
        Public client As New client
    End Class

    Public Class client
        Public browserName As String = "Firefox"
        Public browserVersion As String = "84.0"
        Public clientName As String = "WEB"
        Public clientVersion As String = "2.20210109.00.00"
        Public gl As String = "JP"
        Public hl As String = "ja"
        Public mainAppWebInfo As New mainAppWebInfo
        Public osName As String = "Windows"
        Public osVersion As String = "10.0"
        Public screenDensityFloat As Integer = 1
        Public screenHeightPoints As Integer = 561
        Public screenPixelDensity As Integer = 1
        Public screenWidthPoints As Integer = 400
        Public timeZone As String = "Asia/Tokyo"
        Public userAgent As String
        Public userInterfaceTheme As String = "USER_INTERFACE_THEME_LIGHT"
        ''' <summary>
        ''' 540 minutes is +9 hours, matching the Asia/Tokyo timeZone above; changing one without
        ''' the other gives an inconsistent client context.
        ''' </summary>
        Public utcOffsetMinutes As Integer = 540
        Public visitorData As String
    End Class

    Public Class mainAppWebInfo
        Public graftUrl As String
    End Class

    Public Class webClientInfo
        Public isDocumentHidden As Boolean = False
    End Class

    Public Class currentPlayerState
        Public playerOffsetMs As String
    End Class


End Namespace
