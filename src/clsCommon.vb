Imports System.Net
Imports System.Xml

''' <summary>
''' Settings and state shared by every window. Application.App.Main fills the settings from
''' clsConfig at start; the windows read and change them while the program runs.
''' </summary>
Public Module clsCommon

#Region "設定"
    Public appFileName As String = "commeon"
    Public CONFIG_FOLDER As String = ""

    Public SPEED As Double
    Public SPEED_RESET As Boolean
    Public COMMENT_SPEED_1X As Boolean
    Public skipSecondsPrev As Double
    Public skipSecondsNext As Double
    Public WHEEL_SKIP_PREV As Double
    Public WHEEL_SKIP_NEXT As Double
    Public COMMENT_SHIT_TIME_PREV As Double
    Public COMMENT_SHIT_TIME_NEXT As Double
    Public MOUSE_WHEEL_SKIP_SWITCH As Boolean
    Public MOUSE_CLICK_PAUSE As Boolean
    Public HISTORY_PLAYING_TIME_RESTORE As Boolean
    Public WATCH_URL_STREAMING As Boolean
    Public APP_END_NICK_NAME_CLEAR As Boolean
    Public WINDOW_ROUND As Boolean
    Public NICO_184_AUTO_OFF As Boolean
    Public COMMENT_184 As Boolean
    Public PLAYLIST_EXTENSTIONS As String
    Public SPEED_CHANGE_LIST As String
    Public READ_DELETED_COMMENT As Boolean
    Public OWNER_DELETED_COMMENT_EFFECT As Boolean
    Public NICORU_COMMENT_EFFECT As Boolean
    Public NICORU_COMMENT_MULTI_LINE_NO_EFFECT As Boolean
    Public NICORU_TEXT_DRAW As Boolean
    Public NICORU_TEXT_DRAW_NO_DISPLAY As Boolean
    Public COMMENT_SHIFT_KEEP_FLAG As Boolean
    Public PLAY_START_FULL_SCREEN As Boolean
    Public PLAY_START_COMMENT_PLAYER_ACTIVATE As Boolean
    Public TRACK_INFO_VIEW As Boolean
    Public CREATE_PLAY_LIST_SORT_TYPE As Integer
    Public PLAYLIST_SUB_FOLDER As Boolean
    Public fullScreenCancel As Boolean
    Public COMMENT_SHIFT_RESTORE_FLAG As Boolean
    Public COMMENT_SHIFT_RESTORE_VALUE As Long
    Public controlZoom As Double
    Public controlOpacity As Double
    Public BIG_SMALL_FACTOR As Double
    Public videoEndMargin As Integer
    Public FPS As Integer
    Public FPS_DISPLAY As Boolean
    Public COMME_DISPLAY As Boolean
    Public VIDEO_DISPLAY_SIZE As Boolean
    Public COMMENT_ROWS As Integer
    Public COMMENT_DISPLAY_TIME As Double
    Public FIX_COMMENT_DISPLAY_TIME As Double
    Public TOP_MARGIN As Double
    Public BOTTOM_MARGIN As Double
    Public COMMENT_FONT_WEIGHT As String
    Public COMMENT_FONT_ITALIC As Boolean
    Public COMMENT_AA_FONT_WEIGHT As String
    Public COMMENT_AA_FONT_ITALIC As Boolean
    Public COMMENT_FONT_SIZE_RATE As Integer
    Public COMMENT_DISPLAY_MAX As Integer
    Public COMMENT_DISPLAY_LIMIT_PER_MIN As Integer
    Public PART_COMMENT_COUNT As Integer
    Public COMMENT_FONT As String
    Public COMMENT_AA_FONT As String
    Public LIST_VIEW_FONT_BOLD As Boolean
    Public LIST_VIEW_FONT_ITALIC As Boolean
    Public LOGIN_MAIL_ADDR As String
    Public LOGIN_TYPE As String
    Public LOGIN_COOKIE_FOLDER As String
    Public SEARCH_SUB_FOLDER As Boolean
    Public CHROME_COOKIE_FILE As String
    Public BOUYOMICHAN_FOLDER As String
    Public BOUYOMICHAN_WAIT_TIME As Double
    Public WEB_BROWSER_PATH As String
    Public WEB_BROWSER_PATH_FOR_YOUTUBE As String
    Public play_list_left As Integer
    Public play_list_top As Integer
    Public play_list_width As Integer
    Public play_list_height As Integer
    Public comment_list_left As Integer
    Public comment_list_top As Integer
    Public comment_list_width As Integer
    Public comment_list_height As Integer
    Public comment_post_history_list_left As Integer
    Public comment_post_history_list_top As Integer
    Public comment_post_history_list_width As Integer
    Public comment_post_history_list_height As Integer
    Public statistics_window_left As Integer
    Public statistics_window_top As Integer
    Public statistics_window_width As Integer
    Public statistics_window_height As Integer
    Public VIDEO_TRANSPARENT As Boolean
    Public COMMENT_PLAYER_TOP_MOST As Boolean
    Public bCommentPostTopMost As Boolean
    Public COMMENT_LIST_TOP_MOST As Boolean
    Public CONTROL_PANEL_DISPLAY As Boolean
    Public CONTROL_PANEL_OUTSIDE As Boolean
    Public bWindowFramRemove As Boolean
    Public bWindowResizeBorder As Boolean
    Public bCommentListWindowRemoveFrame As Boolean
    Public bCommentListActivate As Boolean
    Public COMMENT_LIST_AUTO_OPEN As Boolean
    Public bWindowSnap As Boolean
    Public NEXT_FILE_BTN_DISPLAY As Boolean
    Public COMMENT_FUCHI As Double
    Public COMMENT_FUCHI_BOKASHI As Boolean
    Public DRAW_TYPE_DIRECT2D As Boolean
    Public DRAW_COLOR_EMOJI As Boolean
    Public DRAW_CUSTOM_EMOJI As Boolean
    Public COMMENT_EDGING_STYLE As Boolean
    Public COMMENT_KAGE_KYORI As Double
    Public VSYNC As Boolean
    Public USE_DWM_FLUSH As Boolean
    Public defaultColorRandom As Boolean
    Public ueShitaMSPGothic As Boolean
    Public COMMENT_ART_PRIORITY As Boolean
    Public applyNicoDefaultColor As Boolean
    Public applyNicoReplace As Boolean
    Public ctrlVStreaming As Boolean
    Public saveCommentPostHistory As Boolean
    Public DRAW_TYPE As Integer
    Public THROW_COMMENT_NG As Boolean
    Public THROW_BOTTOM_NG_WORD As Boolean
    Public PLAY_LIST_DISPLAY_ROWS As Integer
    Public SEEK_TO_KEYFRAME As Boolean
    Public mouse_wheel_volume_change As Boolean
    Public thumbnail_display_left_top As Boolean
    Public KEYFRAME_PREVIEW As Boolean
    Public COMMENT_GRAPH_ALWAYS_DISPLAY As Boolean
    Public USER_NAME_DISPLAY As Boolean
    Public BADGE_IMAGE_DISPLAY As Boolean
    Public COMMENT_AREA_DISPLAY As Boolean
    Public USE_SEEK_BAR_PREVIEW As Boolean
    Public SEEK_PREVIEW_WINDOW_SIZE As Integer
    Public SEEK_PREVIEW_TOP_MOST As Boolean
    Public SEEK_PREVIEW_EVR_RENDERING As Boolean
    Public SEEK_PREVIEW_MOVIE As Boolean
    Public CAPTION_HEIGHT As Integer
    Public TITLE_BAR_FONT_SIZE As Double
    Public OFFLINE_MODE As Boolean
    Public dmc_high_speed_download As Boolean
    Public hls_priority As Boolean
    Public dmc_smile_auto_switch As Boolean
    Public download_dmc_server As Boolean
    Public GET_HIMA_COMMENT As Boolean
    Public HIMA_FILE_NAME_CONVERT As Boolean
    Public HIMA_OFFICIAL_COMMENT As Boolean
    Public GET_NICO_COMMENT As Boolean
    Public GET_YOUTUBE_COMMENT As Boolean
    Public GET_NICO_COMMENT_ADJUST As Boolean
    Public GET_NICO_EXTRA_COMMENT As Boolean
    Public GET_NICO_EASY_COMMENT As Boolean
    Public GET_NICO_COMMENT_COUNT As Integer
    Public GET_NICO_THUMB_INFO As Boolean
    Public GET_HIMA_THUMB_INFO As Boolean
    Public GET_YOUTUBE_THUMB_INFO As Boolean
    Public MULTI_EXEC As Boolean
    Public DANMAKU_MODE_NO_DISPLAY As Boolean
    Public COMMENT_CONVERT As Boolean
    Public COMMENT_LIST_COLOR_EMOJI As Boolean
    Public COMMENT_LIST_COLOR_COMMAND As Boolean
    Public COMMENT_LIST_PADDING_COMMENT As Boolean
    Public CURRENT_COMMENT_HIGHTLIGHT As Boolean
    Public WINDOW_SIZE_MOVIE_SIZE As Boolean
    Public ALL_FILE_AUTO_ASPECT As Boolean
    Public TS_FILE_AUTO_ASPECT As Boolean
    Public ZOOM_FIT As Boolean
    Public WINDOW_ASPECT_FIXED As Boolean
    Public BOOT_VIDEO_RATE As Integer
    Public search_history_save_count As Integer
    Public bRestraintScreenSaver As Boolean
    Public bHistorySaveLimit As Boolean
    Public bCommentFileAllLoad As Boolean
    Public bCommentFileExistsNoAutoGet As Boolean
    Public bPlayStatusRestore As Boolean
    Public COMMENT_DRAW_VIDEO_SIZE As Boolean
    Public historySaveLimitCount As Integer
    Public streaming_buffer_size As Integer
    Public niconico_video_quolity As String
    Public BACK_PANEL As Boolean
    Public playListEnd As Integer
    Public COMMENT_SEARCH_SITE As Integer
    Public saveCommentFileNameOption As Integer
    Public OPACITY As Integer
    Public OPACITY_UP As Boolean
    Public OPACITY_SCREEN As Boolean
    Public NICONICO_OPACITY_CANCEL As Boolean
    Public nickNameAutoRegist As Boolean
    Public FIRST_COMMENT As Boolean
    Public PERM_COMMENT As Boolean
    Public PERM_COMMENT_COLOR As Color
    Public USER_ICON_DISPLAY As Boolean
    Public NICKNAME_AUTO_GET As Boolean
    Public RTB_NEW As Boolean
    Public USE_AERO_GLASS As Boolean
    Public volume As Integer
    Public commentListWindowPos As Integer
    Public playListSelectTab As Integer
    Public renderer As Integer
    Public PLAY_LIST_DISPLAY As Boolean
    Public COMMENT_LIST_DISPLAY As Boolean
    Public MOUSE_ENTER_AUTO_SCROLL_OFF As Boolean
    Public NG_ALL_CANCEL As Boolean
    Public NG_COMMENT_AUTO_NG_USER_ADD As Boolean
    Public AUTO_SCROLL As Boolean
    Public bLogDownloadVposRecompute As Boolean
    Public bUseTVRemotePlusAPI As Boolean
    Public logAutoEndDateTime As Boolean
    Public ngUserList As New HashSet(Of String)
    Public priorityUserList As New HashSet(Of String)
    Public ngCommentList As New HashSet(Of String)
    Public ngCommandList As New HashSet(Of String)
    Public commandRemoveList As New HashSet(Of String)
    Public nickNameList As New Dictionary(Of String, String)
    Public userMemoList As New Dictionary(Of String, String)
    Public userColorList As New Dictionary(Of String, Color)
    Public sidBindJkList As New Dictionary(Of Integer, String)
    Public commandReplace As String
    Public ngScore As String
    Public ngLength As String
    Public ngContSeconds As String
    Public ngContCount As String
    Public FFMPEG_PATH As String
    Public GIF_WIDTH As String
    Public GIF_FPS As String
    Public USER_COMMENT_LIST_WIDTH As Integer
    Public USER_COMMENT_LIST_HEIGHT As Integer
    Public COMMENT_SEARCH_WIDTH As Integer
    Public COMMENT_SEARCH_HEIGHT As Integer
    Public COMMENT_EDIT_WIDTH As Integer
    Public COMMENT_EDIT_HEIGHT As Integer
    Public COMMENT_DETAIL_WIDTH As Integer
    Public COMMENT_DETAIL_HEIGHT As Integer
    Public LIST_VIEW_WIDTHS As String
    Public playListHistoryColumnWidths As String
    Public playListBookmarkColumnWidths As String
    Public playingFileListColumnWidths As String
    Public LIST_VIEW_COLUMN_ORDER As String
    Public COMMENT_POST_HISTORY_LIST_VIEW_WIDTHS As String
    Public COMMENT_POST_HISTORY_LIST_VIEW_COLUMN_ORDER As String
    Public playListHistory As New List(Of clsPlayList)
    Public playListBookmark As New List(Of clsPlayList)
    Public searchHistoryHistory As New List(Of String)
    Public searchBookmarkHistory As New List(Of String)
    Public searchMyListHistory As New List(Of String)
    Public COMMENT_LIST_BACK_COLOR As Color
    Public COMMENT_LIST_FORE_COLOR As Color
    Public COMMENT_LIST_CURRENT_COMMENT_HIGHLIGHT_COLOR As Color
    Public COMMENT_LIST_OPACITY As Integer
    Public COMMENT_LIST_NICORU_EFFECT As Boolean
    Public GOTHIC_FONT_NAME As String = "游ゴシック"
    Public MINCHO_FONT_NAME As String = "游明朝"
    Public DEFONT_FONT_NAME As String = "ＭＳ Ｐゴシック"
    Public LIST_VIEW_FONT As Font
    Public PLAYLIST_FONT As Font
    Public defaultColor As Color = Color.White
    Public outlineColor As Color = Color.Black
    Public userNameColor As Color = Color.Gray
    Public memberNameColor As Color = Color.Green
    Public LOGIN_PASSWORD As String = ""
    Public NICO_USER_SESSION_ID As String = ""
    Public NICO_USER_SESSION_ID_WEBVIEW2 As String = ""
    Public YOUTUBE_USER_SESSION_ID_WEBVIEW2 As String = ""
    Public YOUTUBE_API_KEY As String = ""
    Public TRANSLATE_ON_OPEN As Boolean = False
    Public fileNameFormat As Integer = 0
    Public fileNameFreeFormat As String = ""
    Public dmc_mp4_file_download As Boolean = False
    Public commeon_dll As Boolean = False

    Public addFilterList As New List(Of clsAddFilter)
    Public seekPreviewFilterList As New List(Of clsAddFilter)
    Public keyBindList As New List(Of clsKeyBind)
    Public commentPostHistoryList As New List(Of clsCommentPostHistory)
    ''' <summary>
    ''' Comment shift (logElapsedMilliseconds) kept per movie file path.
    ''' </summary>
    Public dicCommentShift As New Dictionary(Of String, Long)
    Public playListTreeDoc As New XmlDocument
    Public playStatus As New clsPlayStatus
    ''' <summary>
    ''' playStatus waits to be applied to its file (the restored session from the start, a .cbm, a
    ''' comment post history entry) until the next file opens; saveConfig keeps it meanwhile.
    ''' </summary>
    Public bPlayStatusWaiting As Boolean = True
#End Region

#Region "状態"
    Public seqPlayFlg As Boolean = False
    Public seqPlayList As New List(Of clsPlayList)

    ' clsComment holds a WPF bitmap, so these lists are created by the start (App.Main), not
    ' here: creating them here would make this module fail to load where WPF is missing.
    Public commentList As List(Of clsComment)
    Public commentHash As clsComment()
    Public bspCommentList As List(Of clsComment)
    Public nicoDefaultColorList As List(Of clsComment)
    Public deletedCommentList As List(Of clsComment)
    Public partCommentList As New List(Of clsPartCommentList)
    ''' <summary>
    ''' The longest display time (ms) a comment was given, at least 30 s: the drawing loop skips a
    ''' part whose last comment started longer ago.
    ''' </summary>
    Public longestDisplayTime As Integer = 30000
    Public replaceCommentList As New List(Of clsReplaceComment)
    Public reverseCommentList As New List(Of clsReverseComment)
    ''' <summary>
    ''' Number of comments per user id.
    ''' </summary>
    Public commentCount As New Dictionary(Of String, Integer)
    Public nickNameErrorList As New List(Of String)
    Public ensureCommentIndex As Integer = -1
    Public newCommentCnt As Integer = 0
    Public minPostDate As Long = 0
    Public selectComment As clsComment = Nothing
    Public bSelectComment As Boolean = False
    Public selectCommentX As Integer
    Public selectCommentY As Integer
    Public bCommentDrawCancel As Boolean = False
    Public COMMENT_DISPLAY_AREA_SETTING_MODE As Boolean = False

    ''' <summary>
    ''' The comment clock: the play position in milliseconds when sw was last restarted.
    ''' </summary>
    Public currentPositionMilliseconds As Long = 0
    Public sw As New Stopwatch
    ''' <summary>
    ''' Shift of the comments against the video in milliseconds.
    ''' </summary>
    Public logElapsedMilliseconds As Long = 0
    Public logElapsedMillisecondsForForceGraph As Long = 0
    Public bMute As Boolean = False
    Public bPostDateDisplay As Boolean = False
    Public bPlayListTabSelect As Boolean = False
    Public bCommentPostExp As Boolean = False
    Public bLiveLogOpenTime As Boolean = False
    Public commentListFormInstanceHandle As IntPtr = IntPtr.Zero
    Public commentPlayerConfigTabIndex As Integer = 0
    ' 速度ボタンの文字画像。WPF の型にするとこのモジュールが WPF の無い所で読めなくなるので Object
    Public speedBtnTextBmp As Object = Nothing

    Public youtubeInfo As New clsYoutubeInfo
    Public nicoLiveInfo As New clsNicoLiveInfo
    Public userSessionCookie As CookieContainer = Nothing
    Public isPremiumAccount As Boolean = False
    Public youtubeDlpId As Process = Nothing

    Public logChannel As Integer = 0
    Public logDateStart As DateTime = DateTime.Now
    Public logTimeStart As DateTime = DateTime.Now
    Public logDateEnd As DateTime = DateTime.Now
    Public logTimeEnd As DateTime = DateTime.Now
    Public prevNicoLogDateTime As DateTime = DateTime.Now
    Public prevNicoLogClear As Boolean = False
    Public prevNicoLogGetCntSelectedIndex As Integer = 0

    Public syncCommentList As New Object
    Public syncLoadVideo As New Object
    Public syncPlayListHistory As New Object
    Public syncPlayNext As New Object
#End Region

    ''' <summary>
    ''' Adds the default binding of every command that has none in keyBindList, so bindings loaded
    ''' from the settings are kept and commands added later still get a key.
    ''' </summary>
    Public Sub initKeyBind()
        Dim defaults As clsKeyBind() = {
            New clsKeyBind("動画をリロードする", False, False, System.Windows.Input.Key.F5),
            New clsKeyBind("プレイリストをシャッフルする", True, False, System.Windows.Input.Key.R),
            New clsKeyBind("設定を保存する", True, False, System.Windows.Input.Key.S),
            New clsKeyBind("動画の先頭に戻る", False, False, System.Windows.Input.Key.Home),
            New clsKeyBind("区間リピート開始点設定", False, False, System.Windows.Input.Key.OemOpenBrackets),
            New clsKeyBind("区間リピート終了点設定", False, False, System.Windows.Input.Key.OemCloseBrackets),
            New clsKeyBind("区間リピート設定クリア", False, False, System.Windows.Input.Key.Oem5),
            New clsKeyBind("ウィンドウを動画のアスペクト比に変更", False, False, System.Windows.Input.Key.W),
            New clsKeyBind("動画の位置・拡大/縮小をリセット", True, False, System.Windows.Input.Key.D0),
            New clsKeyBind("黒縁が無くなるように動画を拡大", False, True, System.Windows.Input.Key.F),
            New clsKeyBind("動画のアスペクト比を切り替える", False, True, System.Windows.Input.Key.W),
            New clsKeyBind(".tsファイルのTOT情報の日時を元にvposを再計算する", True, False, System.Windows.Input.Key.T),
            New clsKeyBind("フルスクリーン解除", False, False, System.Windows.Input.Key.Escape),
            New clsKeyBind("フルスクリーン化/解除", False, False, System.Windows.Input.Key.F11),
            New clsKeyBind("動画を透明化", True, True, System.Windows.Input.Key.T),
            New clsKeyBind("コメント検索ウィンドウ表示", True, False, System.Windows.Input.Key.F),
            New clsKeyBind("コメント投稿ウィンドウ表示", True, False, System.Windows.Input.Key.P),
            New clsKeyBind("コメントリスト表示", True, False, System.Windows.Input.Key.L),
            New clsKeyBind("プレイリスト表示", True, True, System.Windows.Input.Key.P),
            New clsKeyBind("コメントファイルを開く", True, True, System.Windows.Input.Key.O),
            New clsKeyBind("コメントをファイルに保存", True, True, System.Windows.Input.Key.S),
            New clsKeyBind("現在の再生位置をお気に入りへ追加", True, False, System.Windows.Input.Key.B),
            New clsKeyBind("現在の再生位置をブックマークファイルに保存", True, False, System.Windows.Input.Key.K),
            New clsKeyBind("コメント編集ウィンドウ表示", True, False, System.Windows.Input.Key.E),
            New clsKeyBind("90秒戻す", False, False, System.Windows.Input.Key.PageUp),
            New clsKeyBind("90秒進める", False, False, System.Windows.Input.Key.PageDown),
            New clsKeyBind("動画ファイルを開く", True, False, System.Windows.Input.Key.O),
            New clsKeyBind("一時停止/再生", False, False, System.Windows.Input.Key.Space),
            New clsKeyBind("ミュート", False, False, System.Windows.Input.Key.M),
            New clsKeyBind("5秒戻す", False, False, System.Windows.Input.Key.Left),
            New clsKeyBind("5秒進める", False, False, System.Windows.Input.Key.Right),
            New clsKeyBind("音量を上げる", False, False, System.Windows.Input.Key.Up),
            New clsKeyBind("音量を下げる", False, False, System.Windows.Input.Key.Down),
            New clsKeyBind("コメント表示/非表示切り替え", False, False, System.Windows.Input.Key.C),
            New clsKeyBind("次の動画へ移動", False, False, System.Windows.Input.Key.N),
            New clsKeyBind("前の動画へ移動", False, False, System.Windows.Input.Key.P),
            New clsKeyBind("再生中ファイルのフォルダ内のファイルをプレイリスト化", True, False, System.Windows.Input.Key.D),
            New clsKeyBind("プレイリストを解除", True, True, System.Windows.Input.Key.D),
            New clsKeyBind("新しいコメントを取得", True, False, System.Windows.Input.Key.N),
            New clsKeyBind("過去のコメントを1000件取得", True, False, System.Windows.Input.Key.G),
            New clsKeyBind("AまたはＡというコメントにコメントシフト", True, True, System.Windows.Input.Key.A),
            New clsKeyBind("BまたはＢというコメントにコメントシフト", True, True, System.Windows.Input.Key.B),
            New clsKeyBind("CまたはＣというコメントにコメントシフト", True, True, System.Windows.Input.Key.C),
            New clsKeyBind("ｷﾀまたはキタというコメントにコメントシフト", True, True, System.Windows.Input.Key.K),
            New clsKeyBind("再生速度を1倍にリセット", False, False, System.Windows.Input.Key.OemQuestion),
            New clsKeyBind("-1秒コメントシフト", True, False, System.Windows.Input.Key.Left),
            New clsKeyBind("+1秒コメントシフト", True, False, System.Windows.Input.Key.Right),
            New clsKeyBind("-30秒くらいコメントシフト", True, True, System.Windows.Input.Key.Left),
            New clsKeyBind("+30秒くらいコメントシフト", True, True, System.Windows.Input.Key.Right),
            New clsKeyBind("コメントシフトをリセット", True, False, System.Windows.Input.Key.Back),
            New clsKeyBind("再生速度を下げる", False, False, System.Windows.Input.Key.OemComma),
            New clsKeyBind("再生速度を上げる", False, False, System.Windows.Input.Key.OemPeriod),
            New clsKeyBind("時間表示をコメントの投稿時間に切り替え", False, False, System.Windows.Input.Key.T),
            New clsKeyBind("CyberLink TimeStretch Filterのプロパティを開く", True, True, System.Windows.Input.Key.F),
            New clsKeyBind("アプリケーションを終了する", True, False, System.Windows.Input.Key.Q),
            New clsKeyBind("コメント勢いグラフをリセットする", True, True, System.Windows.Input.Key.G),
            New clsKeyBind("動画再生位置からリプレイチャットを取得(YouTube)", True, False, System.Windows.Input.Key.Y),
            New clsKeyBind("ニコニコ実況の過去ログコメントを取得", True, False, System.Windows.Input.Key.J)
        }
        For Each d As clsKeyBind In defaults
            If Not keyBindList.Exists(Function(kb) kb.command = d.command) Then
                keyBindList.Add(d)
            End If
        Next
    End Sub

    ''' <summary>
    ''' True when the key and exactly the Ctrl/Shift state of the event are the ones bound to the
    ''' command. keyCode holds a WPF Key value.
    ''' </summary>
    Public Function isKeyHit(ByVal command As String, ByVal e As System.Windows.Input.KeyEventArgs) As Boolean
        Dim key As System.Windows.Input.Key = e.Key
        ' Alt を押しながらのキーは SystemKey に入る
        If key = System.Windows.Input.Key.System Then key = e.SystemKey
        Dim modifiers As System.Windows.Input.ModifierKeys = e.KeyboardDevice.Modifiers
        Return isKeyHit(command, CInt(key), (modifiers And System.Windows.Input.ModifierKeys.Control) <> 0, (modifiers And System.Windows.Input.ModifierKeys.Shift) <> 0)
    End Function

    Public Function isKeyHit(ByVal command As String, ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean
        Dim key As Integer = CInt(System.Windows.Input.KeyInterop.KeyFromVirtualKey(CInt(e.KeyCode)))
        Return isKeyHit(command, key, e.Control, e.Shift)
    End Function

    Private Function isKeyHit(ByVal command As String, ByVal keyCode As Integer, ByVal bCtrl As Boolean, ByVal bShift As Boolean) As Boolean
        For Each kb As clsKeyBind In keyBindList
            If kb.command = command AndAlso kb.keyCode = keyCode AndAlso kb.bCtrl = bCtrl AndAlso kb.bShift = bShift Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' vpos (1/100 s) as "HH:mm:ss"; hours go past 24 for long logs, negative values get a "-".
    ''' </summary>
    Public Function getFormatTime(ByVal vpos As Long) As String
        Dim sign As String = ""
        If vpos < 0 Then
            sign = "-"
            vpos = -vpos
        End If
        Dim sec As Long = vpos \ 100
        Return sign & (sec \ 3600).ToString("00") & ":" & (sec \ 60 Mod 60).ToString("00") & ":" & (sec Mod 60).ToString("00")
    End Function

    ''' <summary>
    ''' Unix time (seconds) to local time.
    ''' </summary>
    Public Function convertUnixTime(ByVal unixTime As Double) As DateTime
        Return New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc).AddSeconds(unixTime).ToLocalTime()
    End Function

    ''' <summary>
    ''' Local (or UTC) time to unix time in whole seconds.
    ''' </summary>
    Public Function getUnixTime(ByVal dt As DateTime) As Long
        Return CLng(Math.Floor((dt.ToUniversalTime() - New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)).TotalSeconds))
    End Function

    ''' <summary>
    ''' Text for one list view cell: Nothing becomes "", line breaks and other control characters
    ''' become spaces.
    ''' </summary>
    Public Function getValidString(ByVal str As String) As String
        If str Is Nothing Then Return ""
        Dim sb As New System.Text.StringBuilder(str.Length)
        For Each c As Char In str
            If Char.IsControl(c) Then
                sb.Append(" "c)
            Else
                sb.Append(c)
            End If
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' The main window (MainWindow sets it when created), read by getCurrentPosition from any
    ''' thread. Object, so that this module loads where WPF is missing.
    ''' </summary>
    Public mainWindowObject As Object = Nothing

    ''' <summary>
    ''' The main window's current play position in DirectShow units (100 ns); with no media
    ''' seeking interface (comment-only play) the comment clock.
    ''' </summary>
    Public Sub getCurrentPosition(ByRef currentPosition As Long)
        Dim ms As DirectShowLib.IMediaSeeking = Nothing
        ' COM のインターフェイスとして呼ぶ (遅延バインディングでは IDispatch になり呼べない)
        If mainWindowObject IsNot Nothing Then ms = mainWindowObject.ms
        If ms Is Nothing Then
            currentPosition = CLng((currentPositionMilliseconds + sw.ElapsedMilliseconds * SPEED) * 10000)
            Return
        End If
        Dim pos As Long
        If ms.GetCurrentPosition(pos) = 0 Then currentPosition = pos
    End Sub

    ''' <summary>
    ''' Opens the URL in the browser set for it (WEB_BROWSER_PATH_FOR_YOUTUBE for YouTube,
    ''' WEB_BROWSER_PATH otherwise), or in the default browser when none is set.
    ''' </summary>
    Public Sub openWebBrowser(ByVal url As String)
        Try
            Dim browser As String = WEB_BROWSER_PATH
            If url.Contains("youtube.com") OrElse url.Contains("youtu.be") Then
                browser = WEB_BROWSER_PATH_FOR_YOUTUBE
            End If
            If browser IsNot Nothing AndAlso browser.Length > 0 Then
                Process.Start(browser, """" & url & """")
            Else
                Process.Start(url)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' "loaded N comments." for the main window's loading message.
    ''' </summary>
    Public Function getLoadedMessage() As String
        Return "loaded " & commentList.Count & " comments."
    End Function

    ''' <summary>
    ''' Replaces the characters Windows does not allow in a file name with full-width ones.
    ''' </summary>
    Public Function fileNameSanitize(ByVal fileName As String) As String
        Dim ret As String = fileName
        ret = ret.Replace("\", "￥").Replace("/", "／").Replace(":", "：").Replace("*", "＊")
        ret = ret.Replace("?", "？").Replace("""", ChrW(&HFF02)).Replace("<", "＜").Replace(">", "＞").Replace("|", "｜")
        For Each c As Char In IO.Path.GetInvalidFileNameChars()
            ret = ret.Replace(c, "")
        Next
        Return ret
    End Function


    ''' <summary>
    ''' The file now playing; the main window creates it for each file it loads.
    ''' </summary>
    Public playingMovieInfo As clsPlayingMovieInfo = Nothing

    ''' <summary>
    ''' Keeps a seek position (100-ns units) inside the playing file: not before 0 or the A-B
    ''' repeat start, not past the end or the A-B repeat end. The end is known only once
    ''' movieTimeMax is set.
    ''' </summary>
    Public Sub limitCurrentPostion(ByRef position As Long)
        Dim minPos As Long = 0
        Dim maxPos As Long = Long.MaxValue
        If playingMovieInfo IsNot Nothing Then
            If playingMovieInfo.movieTimeMax > 0 Then maxPos = CLng(playingMovieInfo.movieTimeMax * 10000000)
            If playingMovieInfo.bABRepeatStart Then minPos = CLng(playingMovieInfo.ABRepeatStartTime * 10000000)
            If playingMovieInfo.bABRepeatEnd Then maxPos = Math.Min(maxPos, CLng(playingMovieInfo.ABRepeatEndTime * 10000000))
        End If
        If position > maxPos Then position = maxPos
        If position < minPos Then position = minPos
    End Sub

    ''' <summary>
    ''' With COMMENT_SHIFT_KEEP_FLAG the playing file's comment shift is kept for the next time it
    ''' is played (saved with the settings as the comment-shift side file).
    ''' </summary>
    Public Sub saveCommentShiftValue()
        If COMMENT_SHIFT_KEEP_FLAG AndAlso playingMovieInfo IsNot Nothing AndAlso playingMovieInfo.playingMovieFilePath IsNot Nothing Then
            dicCommentShift(playingMovieInfo.playingMovieFilePath) = logElapsedMilliseconds
        End If
    End Sub

    ''' <summary>
    ''' The comment shift a file opens with: with COMMENT_SHIFT_KEEP_FLAG the one kept for it, else 0
    ''' unless COMMENT_SHIFT_RESTORE_FLAG leaves the shift as it is.
    ''' </summary>
    Public Sub restoreCommentShiftValue(movieFilePath As String)
        If COMMENT_SHIFT_KEEP_FLAG AndAlso movieFilePath IsNot Nothing AndAlso dicCommentShift.ContainsKey(movieFilePath) Then
            logElapsedMilliseconds = dicCommentShift(movieFilePath)
        ElseIf Not COMMENT_SHIFT_RESTORE_FLAG Then
            logElapsedMilliseconds = 0
        End If
    End Sub

    ''' <summary>
    ''' The saved play status (position, A-B repeat) for a file being opened: playStatus when it
    ''' waits and was saved for that file, else Nothing. The wait ends either way.
    ''' </summary>
    Public Function takePlayStatus(movieFilePath As String) As clsPlayStatus
        Dim bWaiting As Boolean = bPlayStatusWaiting
        bPlayStatusWaiting = False
        If bWaiting AndAlso playStatus.playingMovieFilePath = movieFilePath Then Return playStatus
        Return Nothing
    End Function

    ''' <summary>
    ''' saveConfig's playing state: the live one, unless playStatus still waits to be applied.
    ''' </summary>
    Public Sub savePlayStatus(livePlayStatus As clsPlayStatus)
        If Not bPlayStatusWaiting Then playStatus = livePlayStatus
    End Sub

    ''' <summary>
    ''' The receiving end of the single-copy hand-over (Application.App.Main's IpcClient); the main
    ''' window creates it and hands its fileList to CommentPlayerWindow.ipcVideoLoad.
    ''' </summary>
    Public ipcServer As IpcServer = Nothing

    ''' <summary>
    ''' 動画ファイルを開く: the chosen files replace the playlist and go to the main window as a
    ''' play-start request. False when the dialog is cancelled.
    ''' </summary>
    Public Function openVideoFile(mainWindow As MainWindow) As Boolean
        Dim ofd As New System.Windows.Forms.OpenFileDialog()
        ofd.Title = "動画ファイルを開く"
        ofd.Filter = "すべてのファイル(*.*)|*.*"
        ofd.Multiselect = True
        If ofd.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Return False
        bookmarkHistoryAdd(mainWindow)
        SyncLock syncPlayNext
            seqPlayFlg = False
            seqPlayList.Clear()
        End SyncLock
        If frmPlayList.isInstance Then frmPlayList.Instance.bDrawPlayingFileList = True
        mainWindow.bStreamingStopFlag = True
        mainWindow.playStartFiles = New List(Of String)(ofd.FileNames)
        mainWindow.bPlayStart = True
        Return True
    End Function

    ''' <summary>
    ''' Before another file is opened: with HISTORY_PLAYING_TIME_RESTORE (最近使ったファイルを
    ''' ブックマーク形式で保存する) the playing state is written as a .cbm in the history folder and
    ''' that file goes into the history, so the history reopens it at the same place.
    ''' </summary>
    Public Sub bookmarkHistoryAdd(mainWindow As MainWindow)
        If Not HISTORY_PLAYING_TIME_RESTORE OrElse mainWindow Is Nothing Then Return
        If playingMovieInfo Is Nothing OrElse playingMovieInfo.playingMovieFilePath Is Nothing Then Return
        Try
            Dim ps As clsPlayStatus = mainWindow.createPlayStatus()
            Dim folder As String = CONFIG_FOLDER & "\" & appFileName & "_history"
            IO.Directory.CreateDirectory(folder)
            Dim cbmPath As String = folder & "\" & fileNameSanitize(ps.playingMovieFilePath.Split("\"c, "/"c).Last()) & ".cbm"
            Dim sz As New System.Xml.Serialization.XmlSerializer(GetType(clsPlayStatus))
            Using fs As New IO.FileStream(cbmPath, IO.FileMode.Create)
                sz.Serialize(fs, ps)
            End Using
            If frmPlayList.isInstance Then
                frmPlayList.Instance.bookmarkToHistoryFilePath = cbmPath
            Else
                SyncLock syncPlayListHistory
                    If playListHistory.Count = 0 OrElse playListHistory(playListHistory.Count - 1).movieFilePath <> cbmPath Then
                        Dim pl As New clsPlayList
                        pl.movieFilePath = cbmPath
                        playListHistory.Add(pl)
                    End If
                End SyncLock
            End If
        Catch ex As Exception
        End Try
    End Sub

#Region "コメント描画の補助"
    ''' <summary>
    ''' Threads that download comments (hima, youtube...); kept so they can be waited for or
    ''' stopped when the movie changes.
    ''' </summary>
    Public getCommentThreadList As New List(Of System.Threading.Thread)

    ''' <summary>
    ''' Rates of the currencies against the euro, filled from the exchange rates API. Nothing until
    ''' then, and getAmountJpy leaves foreign amounts at 0.
    ''' </summary>
    Public exchangeRates As ExcangeRatesJson.exchageRates = Nothing

    ''' <summary>
    ''' Splits comment.mail into comment.cmds (half- or full-width spaces) and sets the position,
    ''' size, font and display time flags the commands name. commandRemoveList drops commands,
    ''' ngCommandList makes the comment NG. With bReanalyse the flags are cleared first, so a
    ''' comment whose mail changed is read again from scratch.
    ''' </summary>
    Public Sub analyseCommentCommand(ByVal comment As clsComment, ByVal bReanalyse As Boolean)
        If bReanalyse Then
            comment.cmds.Clear()
            comment.isUe = False : comment.isShita = False : comment.isNaka = False
            comment.isBig = False : comment.isSmall = False : comment.isMedium = False
            comment.isFull = False : comment.isEnder = False : comment.IsInvisible = False
            comment.isGothic = False : comment.isMincho = False : comment.isDefont = False
            comment.isLeft = False : comment.isRight = False
        End If
        If comment.mail Is Nothing Then Exit Sub
        For Each c As String In comment.mail.Replace("　", " ").Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            Dim cmd As String = c.ToLower()
            If commandRemoveList.Contains(cmd) Then Continue For
            If ngCommandList.Contains(cmd) Then comment.isNg = True
            comment.cmds.Add(cmd)
            Select Case cmd
                Case "ue" : comment.isUe = True
                Case "shita" : comment.isShita = True
                Case "naka" : comment.isNaka = True
                Case "big" : comment.isBig = True
                Case "small" : comment.isSmall = True
                Case "medium" : comment.isMedium = True
                Case "full" : comment.isFull = True
                Case "ender" : comment.isEnder = True
                Case "invisible" : comment.IsInvisible = True
                Case "gothic" : comment.isGothic = True
                Case "mincho" : comment.isMincho = True
                Case "defont" : comment.isDefont = True
                Case "left" : comment.isLeft = True
                Case "right" : comment.isRight = True
                Case Else
                    ' @5 or ＠5: the comment stays that many seconds.
                    If (cmd.StartsWith("@") OrElse cmd.StartsWith("＠")) AndAlso IsNumeric(cmd.Substring(1)) Then
                        comment.displayTime = CInt(CDbl(cmd.Substring(1)) * 1000)
                        longestDisplayTime = Math.Max(longestDisplayTime, comment.displayTime)
                    End If
            End Select
        Next
        ' Top wins over bottom and both over scrolling, as on niconico.
        If comment.isUe Then comment.isShita = False
    End Sub

    ''' <summary>
    ''' How long the comment stays: permanent and BSP comments keep the time they were given,
    ''' an @ command keeps its own, top and bottom comments get FIX_COMMENT_DISPLAY_TIME and the
    ''' rest COMMENT_DISPLAY_TIME (seconds).
    ''' </summary>
    Public Sub setCommentDisplayTime(ByVal comment As clsComment)
        If comment.isPerm OrElse comment.isBSP Then Exit Sub
        For Each cmd As String In comment.cmds
            If (cmd.StartsWith("@") OrElse cmd.StartsWith("＠")) AndAlso IsNumeric(cmd.Substring(1)) Then Exit Sub
        Next
        If comment.isUe OrElse comment.isShita Then
            comment.displayTime = CInt(FIX_COMMENT_DISPLAY_TIME * 1000)
        Else
            comment.displayTime = CInt(COMMENT_DISPLAY_TIME * 1000)
        End If
        longestDisplayTime = Math.Max(longestDisplayTime, comment.displayTime)
    End Sub

    ''' <summary>
    ''' Colour of a paid message by its yen amount, in YouTube's tiers (blue under 200 yen up to
    ''' red from 10,000). New members are green; other comments keep their own colour.
    ''' </summary>
    Public Function getSuperChatColor(ByVal comment As clsComment) As Color
        If comment.isNewSponsor Then Return Color.FromArgb(255, 15, 157, 88)
        If Not comment.isSuperChat Then Return comment.colorRGB
        ' The amount is worked out here, so the lists need not wait for the statistics window.
        callExchangeRatesApi()
        getAmountJpy(comment)
        Dim jpy As Double = comment.amount
        If jpy >= 10000 Then Return Color.FromArgb(255, 230, 33, 23)
        If jpy >= 5000 Then Return Color.FromArgb(255, 233, 30, 99)
        If jpy >= 2000 Then Return Color.FromArgb(255, 245, 124, 0)
        If jpy >= 1000 Then Return Color.FromArgb(255, 255, 202, 40)
        If jpy >= 500 Then Return Color.FromArgb(255, 29, 233, 182)
        If jpy >= 200 Then Return Color.FromArgb(255, 0, 229, 255)
        Return Color.FromArgb(255, 30, 136, 229)
    End Function

    ''' <summary>
    ''' Alpha of the nicoru highlight: 32 for one nicoru and 32 more for each further one, so the
    ''' colour deepens with the count. Callers clamp it to 255.
    ''' </summary>
    Public Function getNicoruColorAlpha(ByVal nicoru As Integer) As Integer
        If nicoru <= 0 Then Return 0
        Return nicoru * 32
    End Function

    ''' <summary>
    ''' Lays col2 over col1 with alpha (0-255) and returns the opaque mix, e.g. white over black
    ''' at 128 gives (128, 128, 128).
    ''' </summary>
    Public Function colorBrend(ByVal col1 As Color, ByVal col2 As Color, ByVal alpha As Integer) As Color
        If alpha < 0 Then alpha = 0
        If alpha > 255 Then alpha = 255
        Dim r As Integer = (col1.R * (255 - alpha) + col2.R * alpha) \ 255
        Dim g As Integer = (col1.G * (255 - alpha) + col2.G * alpha) \ 255
        Dim b As Integer = (col1.B * (255 - alpha) + col2.B * alpha) \ 255
        Return Color.FromArgb(255, r, g, b)
    End Function

    ''' <summary>
    ''' Removes the control characters XML 1.0 does not allow (all below U+0020 except tab, LF and
    ''' CR), so a comment log holding them still loads.
    ''' </summary>
    Public Function removeControlMoji(ByVal text As String) As String
        If text Is Nothing Then Return Nothing
        Dim sb As New System.Text.StringBuilder(text.Length)
        For Each c As Char In text
            If AscW(c) < &H20 AndAlso c <> vbTab AndAlso c <> vbLf AndAlso c <> vbCr Then Continue For
            sb.Append(c)
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Sets comment.amount to the paid amount in yen, read from amountText ("￥1,000", "$5.00",
    ''' "CA$2.00", "SGD 5.00"...). Foreign currencies go through exchangeRates (euro based);
    ''' without rates, or for an unknown currency or one the reply gives no rate for, amount stays 0.
    ''' </summary>
    Public Sub getAmountJpy(ByVal comment As clsComment)
        comment.amount = 0
        If comment.amountText Is Nothing Then Exit Sub
        Dim text As String = comment.amountText.Trim()
        Dim m = System.Text.RegularExpressions.Regex.Match(text, "[0-9][0-9,]*(\.[0-9]+)?")
        If Not m.Success Then Exit Sub
        Dim value As Double = CDbl(m.Value.Replace(",", ""))
        Dim symbol As String = (text.Substring(0, m.Index) & text.Substring(m.Index + m.Length)).Trim()
        Dim code As String
        Select Case symbol
            Case "￥", "¥", "JPY", "円" : comment.amount = value : Exit Sub
            Case "$" : code = "USD"
            Case "CA$" : code = "CAD"
            Case "A$" : code = "AUD"
            Case "HK$" : code = "HKD"
            Case "NZ$" : code = "NZD"
            Case "MX$" : code = "MXN"
            Case "R$" : code = "BRL"
            Case "€" : code = "EUR"
            Case "£" : code = "GBP"
            Case "₩" : code = "KRW"
            Case "₹" : code = "INR"
            Case "₱" : code = "PHP"
            Case "₪" : code = "ILS"
            Case Else : code = symbol.ToUpper()
        End Select
        If exchangeRates Is Nothing OrElse exchangeRates.rates Is Nothing Then Exit Sub
        Dim rate As Double = 1
        If code <> "EUR" Then
            Dim f = GetType(ExcangeRatesJson.rates).GetField(code)
            If f Is Nothing Then Exit Sub
            rate = CDbl(f.GetValue(exchangeRates.rates))
        End If
        If rate > 0 Then comment.amount = value / rate * exchangeRates.rates.JPY
    End Sub
#End Region

    ' network
#Region "通信"
    ''' <summary>
    ''' The niconico / himawari video whose comments are shown; replaced for every new video.
    ''' </summary>
    Public nicoInfo As New clsNicoInfo
    Public himaInfo As New clsHimaInfo
    ''' <summary>
    ''' Jikkyo channels in the order of frmLogDownload's channel combo box.
    ''' </summary>
    Public channelNameList As New List(Of clsChannel)

    ''' <summary>
    ''' The session id the current userSessionCookie was made from, so a new id makes a new cookie.
    ''' </summary>
    Private loginSessionId As String = Nothing

    ''' <summary>
    ''' Takes the niconico id out of a URL or file name into nicoInfo (id and watch URL). False
    ''' when there is none; nicoInfo is then left as it was.
    ''' </summary>
    Public Function getNicoIdFromString(ByVal uri As String) As Boolean
        Dim id As String = clsDownloadUtil.getNicoIdFromString(uri)
        If id Is Nothing OrElse id.Length = 0 Then Return False
        nicoInfo.id = id
        nicoInfo.connectUrl = "https://www.nicovideo.jp/watch/" & id
        Return True
    End Function

    Public Function getNicoNicoUserAgent() As String
        Return appFileName & "/" & GetType(clsCommon).Assembly.GetName().Version.ToString()
    End Function

    ''' <summary>
    ''' YouTube answers the watch page and the chat API only to a browser.
    ''' </summary>
    Public Function getYoutubeUserAgent() As String
        Return "Mozilla/5.0 (Windows NT 10.0; Win64; x64) AppleWebKit/537.36 (KHTML, like Gecko) Chrome/120.0.0.0 Safari/537.36"
    End Function

    ''' <summary>
    ''' The YouTube cookies taken from the WebView2 login ("A=1;B=2;"); empty when not logged in.
    ''' </summary>
    Public Function getYoutubeSessionCookieContainer() As CookieContainer
        Dim cc As New CookieContainer
        If YOUTUBE_USER_SESSION_ID_WEBVIEW2 Is Nothing Then Return cc
        For Each pair As String In YOUTUBE_USER_SESSION_ID_WEBVIEW2.Split(";"c)
            Dim idx As Integer = pair.IndexOf("="c)
            If idx <= 0 Then Continue For
            Try
                cc.Add(New Cookie(pair.Substring(0, idx).Trim(), pair.Substring(idx + 1).Trim(), "/", ".youtube.com"))
            Catch ex As Exception
                ' a value the Cookie class refuses is left out
            End Try
        Next
        Return cc
    End Function

    ''' <summary>
    ''' The YouTube cookies written by frmWebView2LoginYoutube, one per line.
    ''' </summary>
    Public Function getYoutubeCookieFilePath() As String
        Return CONFIG_FOLDER & "\" & appFileName & "_youtube_cookie.txt"
    End Function

    ''' <summary>
    ''' Makes userSessionCookie by LOGIN_TYPE: "webview2" uses the session taken by the WebView2
    ''' login, "tool" logs in with LOGIN_MAIL_ADDR / LOGIN_PASSWORD (the session is kept in
    ''' NICO_USER_SESSION_ID and logged in again when it has expired), anything else does not log
    ''' in. userSessionCookie stays Nothing when there is no session; isPremiumAccount follows the
    ''' account.
    ''' </summary>
    Public Sub login()
        If OFFLINE_MODE Then Return
        Try
            Dim sessionId As String = Nothing
            Select Case LOGIN_TYPE
                Case "webview2"
                    sessionId = NICO_USER_SESSION_ID_WEBVIEW2
                Case "tool"
                    sessionId = NICO_USER_SESSION_ID
                Case Else
                    userSessionCookie = Nothing
                    loginSessionId = Nothing
                    isPremiumAccount = False
                    Return
            End Select
            If userSessionCookie IsNot Nothing AndAlso sessionId IsNot Nothing AndAlso sessionId = loginSessionId Then Return

            Dim authFlag As Integer = 0
            If sessionId IsNot Nothing AndAlso sessionId.Length > 0 Then
                authFlag = getNicoAuthFlag(createNicoSessionCookie(sessionId))
            End If
            If authFlag = 0 AndAlso LOGIN_TYPE = "tool" AndAlso LOGIN_MAIL_ADDR IsNot Nothing AndAlso LOGIN_MAIL_ADDR.Length > 0 Then
                sessionId = nicoMailLogin(LOGIN_MAIL_ADDR, LOGIN_PASSWORD)
                NICO_USER_SESSION_ID = If(sessionId, "")
                If sessionId IsNot Nothing Then authFlag = getNicoAuthFlag(createNicoSessionCookie(sessionId))
            End If
            If authFlag = 0 Then
                userSessionCookie = Nothing
                loginSessionId = Nothing
                isPremiumAccount = False
                Return
            End If
            userSessionCookie = createNicoSessionCookie(sessionId)
            loginSessionId = sessionId
            ' x-niconico-authflag: 1 一般会員, 3 プレミアム会員
            isPremiumAccount = (authFlag = 3)
        Catch ex As Exception
            userSessionCookie = Nothing
            loginSessionId = Nothing
        End Try
    End Sub

    Private Function createNicoSessionCookie(ByVal sessionId As String) As CookieContainer
        Dim cc As New CookieContainer
        cc.Add(New Cookie("user_session", sessionId, "/", ".nicovideo.jp"))
        Return cc
    End Function

    ''' <summary>
    ''' The site's x-niconico-authflag for this session: 0 when it is not logged in.
    ''' </summary>
    Private Function getNicoAuthFlag(ByVal cc As CookieContainer) As Integer
        Dim req As HttpWebRequest = CType(WebRequest.Create("https://www.nicovideo.jp/"), HttpWebRequest)
        req.UserAgent = getNicoNicoUserAgent()
        req.CookieContainer = cc
        req.Timeout = 20000
        Using res As HttpWebResponse = CType(req.GetResponse(), HttpWebResponse)
            Dim flag As Integer = 0
            Integer.TryParse(res.Headers("x-niconico-authflag"), flag)
            Return flag
        End Using
    End Function

    ''' <summary>
    ''' Logs in with mail address and password; the user_session cookie's value, or Nothing.
    ''' </summary>
    Private Function nicoMailLogin(ByVal mail As String, ByVal password As String) As String
        Dim cc As New CookieContainer
        Dim body As Byte() = System.Text.Encoding.ASCII.GetBytes("mail_tel=" & Uri.EscapeDataString(mail) & "&password=" & Uri.EscapeDataString(If(password, "")))
        Dim req As HttpWebRequest = CType(WebRequest.Create("https://account.nicovideo.jp/login/redirector?site=niconico"), HttpWebRequest)
        req.Method = "POST"
        req.ContentType = "application/x-www-form-urlencoded"
        req.UserAgent = getNicoNicoUserAgent()
        req.CookieContainer = cc
        req.ContentLength = body.Length
        req.Timeout = 20000
        Using st As IO.Stream = req.GetRequestStream()
            st.Write(body, 0, body.Length)
        End Using
        req.GetResponse().Close()
        For Each c As Cookie In cc.GetCookies(New Uri("https://www.nicovideo.jp/"))
            If c.Name = "user_session" AndAlso c.Value.StartsWith("user_session_") Then Return c.Value
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' niconico API request with the session cookie; the JSON answer, also for an error status
    ''' (the API puts meta.status into the body).
    ''' </summary>
    Private Function nvApiRequest(ByVal method As String, ByVal url As String, ByVal json As String) As String
        Dim req As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
        req.Method = method
        req.UserAgent = getNicoNicoUserAgent()
        req.CookieContainer = userSessionCookie
        req.Headers.Add("x-frontend-id", "6")
        req.Headers.Add("X-Frontend-Version", "0")
        If json IsNot Nothing Then
            Dim body As Byte() = System.Text.Encoding.UTF8.GetBytes(json)
            req.ContentType = "application/json"
            req.ContentLength = body.Length
            Using st As IO.Stream = req.GetRequestStream()
                st.Write(body, 0, body.Length)
            End Using
        End If
        Dim res As WebResponse
        Try
            res = req.GetResponse()
        Catch ex As WebException When ex.Response IsNot Nothing
            res = ex.Response
        End Try
        Using sr As New IO.StreamReader(res.GetResponseStream(), System.Text.Encoding.UTF8)
            Dim ret As String = sr.ReadToEnd()
            res.Close()
            Return ret
        End Using
    End Function

    Private Function toJson(ByVal o As Object) As String
        Using ms As New IO.MemoryStream()
            Dim ser As New System.Runtime.Serialization.Json.DataContractJsonSerializer(o.GetType())
            ser.WriteObject(ms, o)
            Return System.Text.Encoding.UTF8.GetString(ms.ToArray())
        End Using
    End Function

    Private Function fromJson(Of T)(ByVal json As String) As T
        Using ms As New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(json))
            Return CType(New System.Runtime.Serialization.Json.DataContractJsonSerializer(GetType(T)).ReadObject(ms), T)
        End Using
    End Function

    ''' <summary>
    ''' ニコる: takes a nicoru key for the comment's thread and fork, posts the nicoru and puts the
    ''' new count on the comment (its image is made again so the nicoru colour shows, the open
    ''' comment list reloads). Runs on its own thread (ParameterizedThreadStart with a
    ''' clsNicoruPostArg).
    ''' </summary>
    Public Sub nicoruPost(ByVal o As Object)
        Dim arg As clsNicoruPostArg = CType(o, clsNicoruPostArg)
        If arg Is Nothing OrElse arg.comment Is Nothing Then Return
        Try
            login()
            If userSessionCookie Is Nothing Then
                MsgBox("ログインできません。", MsgBoxStyle.Critical, "エラー")
                Return
            End If
            Dim df As New clsDownloadFile
            df.id = nicoInfo.id
            clsDownloadUtil.pageAccess(df, False)
            If df.nvCommentData.server Is Nothing Then
                MsgBox("コメントサーバーの情報を取得できません。", MsgBoxStyle.Critical, "エラー")
                Return
            End If
            Dim fork As String = "main"
            If arg.comment.fork = "1" Then fork = "owner"
            If arg.comment.fork = "2" Then fork = "easy"

            Dim key As Nicoru1.nicoruKey = fromJson(Of Nicoru1.nicoruKey)(nvApiRequest("GET", "https://nvapi.nicovideo.jp/v1/comment/keys/nicoru?threadId=" & arg.comment.thread & "&fork=" & fork, Nothing))
            If key.data Is Nothing Then
                MsgBox("ニコれませんでした。(" & key.meta.status & ")", MsgBoxStyle.Critical, "エラー")
                Return
            End If
            Dim post As New Nicoru2.PostNicoru
            post.videoId = nicoInfo.id
            post.fork = fork
            post.no = CInt(arg.comment.no)
            post.content = arg.comment.rawComment
            post.nicoruKey = key.data.nicoruKey
            Dim res As Nicoru3.NicoruResponse = fromJson(Of Nicoru3.NicoruResponse)(nvApiRequest("POST", df.nvCommentData.server & "/v1/threads/" & arg.comment.thread & "/nicorus", toJson(post)))
            If res.data Is Nothing Then
                MsgBox("ニコれませんでした。(" & res.meta.status & ")", MsgBoxStyle.Critical, "エラー")
                Return
            End If
            arg.comment.nicoru = res.data.nicoruCount
            arg.comment.imgSrc = Nothing
            If frmCommentList.isInstance Then frmCommentList.Instance.bCommentReload = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "エラー")
        End Try
    End Sub

    ''' <summary>
    ''' Fills exchangeRates (euro based, the ECB rates) for getAmountJpy, once per run; on a
    ''' failure it holds no rates, foreign amounts count as 0 and frmStatistics says so.
    ''' </summary>
    Public Sub callExchangeRatesApi()
        If exchangeRates IsNot Nothing OrElse OFFLINE_MODE Then Return
        Try
            Dim req As HttpWebRequest = CType(WebRequest.Create("https://api.frankfurter.app/latest"), HttpWebRequest)
            req.UserAgent = getNicoNicoUserAgent()
            req.Timeout = 10000
            Using res As WebResponse = req.GetResponse()
                Using sr As New IO.StreamReader(res.GetResponseStream(), System.Text.Encoding.UTF8)
                    exchangeRates = fromJson(Of ExcangeRatesJson.exchageRates)(sr.ReadToEnd())
                End Using
            End Using
        Catch ex As Exception
            exchangeRates = New ExcangeRatesJson.exchageRates
        End Try
    End Sub

    ''' <summary>
    ''' niconico channel id of a Jikkyo channel (jk1 → ch2646436); an unknown code is returned as
    ''' it is.
    ''' </summary>
    Public Function getChIdFromJkId(ByVal jkId As String) As String
        Select Case jkId
            Case "jk1" : Return "ch2646436"
            Case "jk2" : Return "ch2646437"
            Case "jk4" : Return "ch2646438"
            Case "jk5" : Return "ch2646439"
            Case "jk6" : Return "ch2646440"
            Case "jk7" : Return "ch2646441"
            Case "jk8" : Return "ch2646442"
            Case "jk9" : Return "ch2646485"
            Case "jk211" : Return "ch2646846"
            Case "jk101" : Return "ch2647992"
        End Select
        Return jkId
    End Function

    ''' <summary>
    ''' Reads a Jikkyo log URL (…/log/jk1/20240706213000-20240706220000, minutes-only times too):
    ''' the channel's index in channelList and the start and end. False, with all three reset,
    ''' when the URL has no such part or names a channel not in the list.
    ''' </summary>
    Public Function getNicoJikkyoInfo(ByVal url As String, ByRef sTime As DateTime, ByRef eTime As DateTime, ByRef chNo As Integer, ByVal channelList As List(Of clsChannel)) As Boolean
        sTime = Nothing
        eTime = Nothing
        chNo = -1
        If url Is Nothing Then Return False
        Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(url, "/(jk[0-9]+)/([0-9]{14}|[0-9]{12})-([0-9]{14}|[0-9]{12})")
        If Not m.Success Then Return False
        For i As Integer = 0 To channelList.Count - 1
            If channelList(i).video = m.Groups(1).Value Then
                chNo = i
                Exit For
            End If
        Next
        If chNo < 0 Then Return False
        For Each g As Integer In {2, 3}
            Dim s As String = m.Groups(g).Value
            Dim d As DateTime = DateTime.ParseExact(s, If(s.Length = 14, "yyyyMMddHHmmss", "yyyyMMddHHmm"), System.Globalization.DateTimeFormatInfo.InvariantInfo)
            If g = 2 Then sTime = d Else eTime = d
        Next
        Return True
    End Function

    ''' <summary>
    ''' Unix time of the start of a .ts recording: its first TOT/TDT (broadcast clock, JST) less
    ''' the PCR time from the first packet to it.
    ''' </summary>
    Public Function getTOT(ByVal filePath As String, ByRef unixTOT As Long) As Boolean
        Dim sid As Integer
        Dim tot As DateTime
        Dim offset As Double
        If Not scanTsClock(filePath, False, sid, tot, offset) Then Return False
        unixTOT = New DateTimeOffset(tot, TimeSpan.FromHours(9)).AddSeconds(-offset).ToUnixTimeSeconds()
        Return True
    End Function

    ''' <summary>
    ''' Start of a .ts recording as local time, and its service id (the first program of the PAT;
    ''' 0 when none is found).
    ''' </summary>
    Public Function getTOTStart(ByVal filePath As String, ByRef sid As Integer, ByRef st As DateTime) As Boolean
        Dim tot As DateTime
        Dim offset As Double
        If Not scanTsClock(filePath, False, sid, tot, offset) Then Return False
        st = New DateTimeOffset(tot, TimeSpan.FromHours(9)).AddSeconds(-offset).LocalDateTime
        Return True
    End Function

    ''' <summary>
    ''' End of a .ts recording as local time: its last TOT/TDT plus the PCR time after it.
    ''' </summary>
    Public Function getTOTEnd(ByVal filePath As String, ByRef et As DateTime) As Boolean
        Dim sid As Integer
        Dim tot As DateTime
        Dim offset As Double
        If Not scanTsClock(filePath, True, sid, tot, offset) Then Return False
        et = New DateTimeOffset(tot, TimeSpan.FromHours(9)).AddSeconds(offset).LocalDateTime
        Return True
    End Function

    ''' <summary>
    ''' Reads the first (or, with fromEnd, the last) 64 MB of a 188-byte-packet transport stream
    ''' for the TOT/TDT on PID 0x14. offset is the PCR time in seconds from the first packet to
    ''' that TOT, or with fromEnd from that TOT to the last packet; 0 without PCR.
    ''' </summary>
    Private Function scanTsClock(ByVal filePath As String, ByVal fromEnd As Boolean, ByRef sid As Integer, ByRef tot As DateTime, ByRef offset As Double) As Boolean
        Const PACKET_SIZE As Integer = 188
        Const SCAN_SIZE As Long = 64L * 1024 * 1024
        Dim buf As Byte()
        Try
            Using fs As New IO.FileStream(filePath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                Dim start As Long = 0
                If fromEnd Then start = Math.Max(0, fs.Length - SCAN_SIZE)
                fs.Position = start
                ReDim buf(CInt(Math.Min(SCAN_SIZE, fs.Length - start)) - 1)
                Dim read As Integer = 0
                While read < buf.Length
                    Dim n As Integer = fs.Read(buf, read, buf.Length - read)
                    If n <= 0 Then Exit While
                    read += n
                End While
            End Using
        Catch ex As Exception
            Return False
        End Try

        Dim sync As Integer = 0
        While sync + PACKET_SIZE * 2 < buf.Length AndAlso Not (buf(sync) = &H47 AndAlso buf(sync + PACKET_SIZE) = &H47 AndAlso buf(sync + PACKET_SIZE * 2) = &H47)
            sync += 1
        End While
        Dim pcrPid As Integer = -1
        Dim firstPcr As Long = -1
        Dim lastPcr As Long = -1
        Dim totPcr As Long = -1
        Dim found As Boolean = False
        sid = 0
        For p As Integer = sync To buf.Length - PACKET_SIZE Step PACKET_SIZE
            If buf(p) <> &H47 Then Continue For
            Dim pid As Integer = ((CInt(buf(p + 1)) And &H1F) << 8) Or buf(p + 2)
            Dim unitStart As Boolean = (buf(p + 1) And &H40) <> 0
            Dim afc As Integer = (buf(p + 3) >> 4) And 3
            Dim payload As Integer = p + 4
            If afc = 2 OrElse afc = 3 Then
                Dim afLength As Integer = buf(p + 4)
                If afLength > 0 AndAlso (buf(p + 5) And &H10) <> 0 AndAlso (pcrPid = -1 OrElse pcrPid = pid) Then
                    pcrPid = pid
                    ' PCR base, 90 kHz
                    lastPcr = (CLng(buf(p + 6)) << 25) Or (CLng(buf(p + 7)) << 17) Or (CLng(buf(p + 8)) << 9) Or (CLng(buf(p + 9)) << 1) Or (CLng(buf(p + 10)) >> 7)
                    If firstPcr < 0 Then firstPcr = lastPcr
                End If
                payload = p + 5 + afLength
            End If
            If afc = 2 OrElse Not unitStart OrElse payload >= p + PACKET_SIZE Then Continue For
            Dim sec As Integer = payload + 1 + buf(payload)
            If sec + 8 > p + PACKET_SIZE Then Continue For
            If pid = 0 AndAlso sid = 0 AndAlso buf(sec) = 0 Then
                Dim sectionEnd As Integer = Math.Min(sec + 3 + (((CInt(buf(sec + 1)) And &HF) << 8) Or buf(sec + 2)) - 4, p + PACKET_SIZE)
                For q As Integer = sec + 8 To sectionEnd - 4 Step 4
                    Dim programNumber As Integer = (CInt(buf(q)) << 8) Or buf(q + 1)
                    If programNumber <> 0 Then
                        sid = programNumber
                        Exit For
                    End If
                Next
            End If
            If pid = &H14 AndAlso (buf(sec) = &H70 OrElse buf(sec) = &H73) Then
                Dim mjd As Integer = (CInt(buf(sec + 3)) << 8) Or buf(sec + 4)
                tot = New DateTime(1858, 11, 17).AddDays(mjd).AddHours(fromBcd(buf(sec + 5))).AddMinutes(fromBcd(buf(sec + 6))).AddSeconds(fromBcd(buf(sec + 7)))
                totPcr = lastPcr
                found = True
                If Not fromEnd Then Exit For
            End If
        Next
        If Not found Then Return False
        Dim diff As Long = 0
        If fromEnd Then
            If totPcr >= 0 Then diff = lastPcr - totPcr
        ElseIf totPcr >= 0 Then
            diff = totPcr - firstPcr
        End If
        ' the 33-bit PCR base wraps after about 26.5 hours
        If diff < 0 Then diff += (1L << 33)
        offset = diff / 90000.0
        Return True
    End Function

    Private Function fromBcd(ByVal b As Byte) As Integer
        Return (b >> 4) * 10 + (b And &HF)
    End Function
    ''' <summary>
    ''' Posts txtComment's text with txtCommand's commands to the niconico video's default thread,
    ''' at txtVpos (milliseconds) when given, else at the play position. With COMMENT_184 it posts
    ''' as 184 and, with NICO_184_AUTO_OFF, again without 184 when that is refused. A posted
    ''' comment is shown at once, goes into the post history (saveCommentPostHistory) and the
    ''' text boxes are emptied.
    ''' </summary>
    Public Sub nicoCommentPost(ByVal mainWindow As MainWindow, ByVal player As CommentPlayerWindow, ByVal txtCommand As System.Windows.Forms.TextBox, ByVal txtComment As System.Windows.Forms.TextBox, ByVal txtVpos As System.Windows.Forms.TextBox, ByVal wpfTextBox As System.Windows.Controls.TextBox)
        login()
        If userSessionCookie Is Nothing Then
            MsgBox("ログインできません。", MsgBoxStyle.Critical, "エラー")
            Return
        End If
        Dim df As New clsDownloadFile
        df.id = nicoInfo.id
        If Not clsDownloadUtil.pageAccess(df, False) OrElse df.comment_thread_id Is Nothing OrElse df.nvCommentData.server Is Nothing Then
            MsgBox("コメントサーバーの情報を取得できません。", MsgBoxStyle.Critical, "エラー")
            Return
        End If

        Dim vposMs As Long
        If txtVpos IsNot Nothing AndAlso IsNumeric(txtVpos.Text) Then
            vposMs = CLng(txtVpos.Text)
        ElseIf playingMovieInfo IsNot Nothing AndAlso playingMovieInfo.playingMovieFilePath IsNot Nothing Then
            Dim pos As Long
            getCurrentPosition(pos)
            vposMs = pos \ 10000
        Else
            vposMs = CLng(currentPositionMilliseconds + sw.ElapsedMilliseconds * SPEED)
        End If
        Dim commands As New List(Of String)
        For Each c As String In txtCommand.Text.Replace("　", " ").Split(" "c)
            If c.Length > 0 Then commands.Add(c)
        Next
        If (COMMENT_184 OrElse df.comment_is_184_forced) AndAlso Not commands.Contains("184") Then commands.Add("184")

        Dim res As String = postNicoComment(df, txtComment.Text, vposMs, commands)
        If getNvStatus(res) <> 201 AndAlso NICO_184_AUTO_OFF AndAlso commands.Contains("184") AndAlso Not df.comment_is_184_forced Then
            commands.Remove("184")
            res = postNicoComment(df, txtComment.Text, vposMs, commands)
        End If
        If getNvStatus(res) <> 201 Then
            MsgBox("コメントを投稿できませんでした。(" & getNvStatus(res) & ")", MsgBoxStyle.Critical, "エラー")
            Return
        End If

        ' 投稿したコメントをすぐに表示する
        Dim no As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(res, """no"":([0-9]+)")
        Dim xml As New XmlDocument
        xml.LoadXml("<?xml version=""1.0"" encoding=""UTF-8"" ?><packet></packet>")
        Dim chat As XmlElement = xml.CreateElement("chat")
        chat.SetAttribute("thread", df.comment_thread_id)
        chat.SetAttribute("no", If(no.Success, no.Groups(1).Value, ""))
        chat.SetAttribute("vpos", vposMs \ 10)
        chat.SetAttribute("date", getUnixTime(DateTime.Now))
        chat.SetAttribute("mail", String.Join(" ", commands))
        chat.SetAttribute("user_id", df.comment_user_id)
        chat.SetAttribute("premium", If(isPremiumAccount, "1", "0"))
        chat.SetAttribute("anonymity", If(commands.Contains("184"), "1", "0"))
        chat.SetAttribute("is_my_post", "True")
        chat.AppendChild(xml.CreateTextNode(txtComment.Text))
        xml.DocumentElement.AppendChild(chat)
        player.loadCommentXml(xml.OuterXml, 0, True, False, False, Long.MaxValue, False, False)
        player.RefreshCommentList()
        player.commentListSort()
        If frmCommentList.isInstance Then frmCommentList.Instance.bCommentReload = True

        If saveCommentPostHistory Then
            Dim h As New clsCommentPostHistory
            h.siteName = "ニコニコ動画"
            If playingMovieInfo IsNot Nothing Then h.filePath = playingMovieInfo.playingMovieFilePath
            h.comment = txtComment.Text
            h.vpos = vposMs \ 10
            h.postDate = getUnixTime(DateTime.Now)
            commentPostHistoryList.Add(h)
            clsConfig.saveCommentPostHistory()
            If frmCommentPostHistory.isInstance Then frmCommentPostHistory.Instance.bCommentReload = True
        End If

        txtComment.Text = ""
        If wpfTextBox IsNot Nothing Then wpfTextBox.Text = ""
    End Sub

    ''' <summary>
    ''' A post key for the thread, then the comment; the API's JSON answer.
    ''' </summary>
    Private Function postNicoComment(ByVal df As clsDownloadFile, ByVal text As String, ByVal vposMs As Long, ByVal commands As List(Of String)) As String
        Dim key As NvComment2.PostKey = fromJson(Of NvComment2.PostKey)(nvApiRequest("GET", "https://nvapi.nicovideo.jp/v1/comment/keys/post?threadId=" & df.comment_thread_id, Nothing))
        If key.data Is Nothing Then Return "{""meta"":{""status"":" & key.meta.status & "}}"
        Dim post As New NvComment3.PostComment
        post.videoId = df.id
        post.commands.AddRange(commands)
        post.body = text
        post.vposMs = vposMs
        post.postKey = key.data.postKey
        Return nvApiRequest("POST", df.nvCommentData.server & "/v1/threads/" & df.comment_thread_id & "/comments", toJson(post))
    End Function

    Private Function getNvStatus(ByVal json As String) As Integer
        Try
            Return fromJson(Of NvComment2.PostKey)(json).meta.status
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' ひまわり動画: its comment download (getHimaComment) is empty, and no post is made either.
    ''' </summary>
    Public Sub himaCommentPost(ByVal mainWindow As MainWindow, ByVal player As CommentPlayerWindow, ByVal txtCommand As System.Windows.Forms.TextBox, ByVal txtComment As System.Windows.Forms.TextBox, ByVal txtVpos As System.Windows.Forms.TextBox, ByVal wpfTextBox As System.Windows.Controls.TextBox)
    End Sub
#End Region

    ' frmPlayList
    ''' <summary>
    ''' CREATE_PLAY_LIST_SORT_TYPE の値: 設定画面 cbCreatePlayListSortType の並び (0 ソート無し, 1 ファイル名,
    ''' 2 ニコニコ動画ID, 3 シャッフル) のとおり
    ''' </summary>
    Public Enum SORT_TYPE
        SORT_BY_FILE_NAME = 1
        SORT_BY_NICOID = 2
        SORT_BY_RANDOM = 3
    End Enum

End Module
