' Main is the program's entry point and turns saved settings into the global state the rest of the
' application reads. It first picks a configuration folder: the executable's directory in portable
' mode, otherwise a folder under the user's AppData. It then loads the configuration while holding
' a system-wide named mutex, and copies each loaded value into an application-wide global,
' adjusting some values for the OS version, value ranges and retired options. Finally, unless
' multiple instances are allowed, a second running copy passes its command-line files to the
' existing instance over IPC and exits. Otherwise it starts the nested WPF App class, which opens
' MainWindow.xaml.
Option Strict Off
Imports System.IO

Friend Class Application

    Inherits System.Windows.Application

    ''' <summary>
    ''' Builds a new AssemblyInfo from the executing assembly on every read, so callers get version
    ''' and title details without any cached state.
    ''' </summary>
    Friend ReadOnly Property Info() As Microsoft.VisualBasic.ApplicationServices.AssemblyInfo
        <System.Diagnostics.DebuggerHidden()>
        Get
            Return New Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(System.Reflection.Assembly.GetExecutingAssembly())
        End Get
    End Property

    ''' <summary>
    ''' App is the WPF application that actually runs. Main creates it by hand, so
    ''' InitializeComponent must be called before Run, or no window would open because StartupUri
    ''' would be unset.
    ''' </summary>
    Public Class App
        Inherits Application

        Public Sub InitializeComponent()
            'XAMLファイルから起動するWindowのURIをセットする
            Me.StartupUri = New System.Uri("MainWindow.xaml", System.UriKind.Relative)
        End Sub

        Public Shared Sub loadCommeonDll()
            Return
        End Sub

        ''' <summary>
        ''' WPF windows and WinForms controls both require the entry thread to be single-threaded
        ''' apartment, which this attribute sets for Main.
        ''' </summary>
        <STAThread()>
        Public Shared Sub Main()
            ' Visual styles have to be enabled before any WinForms control is created, so this
            ' call comes before anything else in startup.
            System.Windows.Forms.Application.EnableVisualStyles()

            ' Default location for settings is a per-user folder under ApplicationData. This value
            ' holds unless the portable-mode check below replaces it.
            clsCommon.CONFIG_FOLDER = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\viewer.example"

            ' Portable mode is chosen when a file named after appFileName with a .config extension
            ' sits beside the executable. For example, an executable in D:\Tools with
            ' D:\Tools\<appFileName>.config present stores its settings in D:\Tools instead of
            ' AppData.
            If IO.File.Exists(IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\" & clsCommon.appFileName & ".config") Then
                'ポータブルモード
                clsCommon.CONFIG_FOLDER = IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
            Else
                ' CreateDirectory does nothing if the folder already exists, so this is harmless
                ' on every launch after the first. The folder is only created when the AppData
                ' location is used.
                IO.Directory.CreateDirectory(clsCommon.CONFIG_FOLDER)
            End If
            loadCommeonDll()

            ' The mutex and the ownership flag are declared outside the Try so the Finally block
            ' can see them. The flag ensures ReleaseMutex is only called when this process
            ' actually holds the mutex, because releasing an unowned mutex throws.
            Dim semaphore As System.Threading.Mutex = Nothing
            Dim semaphoreOwned As Boolean = False
            Try
                ' A named mutex is shared by every process on the machine, so concurrent launches
                ' take turns loading the configuration. It is created without initial ownership,
                ' so the WaitOne below does the acquiring.
                semaphore = New System.Threading.Mutex(False, "commeon ixtara")
                '指定した時間が経過するか、シグナルを受信するまで待つ
                semaphoreOwned = semaphore.WaitOne(10000)
                ' The configuration is loaded even when WaitOne times out after 10000 ms and
                ' returns False. In that case loading runs without exclusive access, and the
                ' Finally block skips the release.
                clsConfig.load()

            Catch ex As System.Threading.AbandonedMutexException
                ' An AbandonedMutexException means another holder exited without releasing, and
                ' this thread now owns the mutex, so the flag is set to make Finally release it.
                ' Because the exception comes from WaitOne, clsConfig.load is not reached on this
                ' path.
                semaphoreOwned = True
                MsgBox(ex.Message)
            Catch ex As System.Exception
                ' Any other failure, including one inside clsConfig.load, is only shown to the
                ' user, and startup continues with whatever values clsConfig holds.
                MsgBox(ex.Message)
            Finally
                If semaphore IsNot Nothing AndAlso semaphoreOwned Then
                    'セマフォを解放する
                    semaphore.ReleaseMutex()
                End If
            End Try

            ' The OS version is read once and reused below for the font choices and the
            ' color-emoji switches.
            Dim os As OperatingSystem = Environment.OSVersion
            ' Windows 8 and later report version 6.2 or higher, including every major version
            ' above 6. Those systems get the first Gothic font name; older ones such as 6.1 fall
            ' back to Gulim.
            If os.Version.Major > 6 Then
                GOTHIC_FONT_NAME = "游ゴシック"
            ElseIf os.Version.Major = 6 AndAlso os.Version.Minor >= 2 Then
                GOTHIC_FONT_NAME = "游ゴシック"
            Else
                GOTHIC_FONT_NAME = "Gulim"
            End If
            ' Same version test as above, this time for the Mincho font name. For example, version
            ' 6.3 gets the first name, while 6.1 gets Simsun.
            If os.Version.Major > 6 Then
                MINCHO_FONT_NAME = "游明朝"
            ElseIf os.Version.Major = 6 AndAlso os.Version.Minor >= 2 Then
                MINCHO_FONT_NAME = "游明朝"
            Else
                MINCHO_FONT_NAME = "Simsun"
            End If

            ' From here on each global is copied from clsConfig. That only gives meaningful values
            ' because clsConfig.load has already run above, so this block must stay after the
            ' mutex section.
            SPEED = clsConfig.speed
            SPEED_RESET = clsConfig.speed_reset

            COMMENT_SPEED_1X = clsConfig.comment_speed_1x
            skipSecondsPrev = clsConfig.skip_seconds_prev
            skipSecondsNext = clsConfig.skip_seconds_next
            WHEEL_SKIP_PREV = clsConfig.wheel_skip_prev
            WHEEL_SKIP_NEXT = clsConfig.wheel_skip_next
            COMMENT_SHIT_TIME_PREV = clsConfig.comment_shift_time_prev
            COMMENT_SHIT_TIME_NEXT = clsConfig.comment_shift_time_next
            MOUSE_WHEEL_SKIP_SWITCH = clsConfig.mouse_wheel_skip_switch
            MOUSE_CLICK_PAUSE = clsConfig.mouse_click_pause
            HISTORY_PLAYING_TIME_RESTORE = clsConfig.HISTORY_PLAYING_TIME_RESTORE
            WATCH_URL_STREAMING = clsConfig.WATCH_UR_STREAMING
            APP_END_NICK_NAME_CLEAR = clsConfig.app_end_nick_name_clear
            WINDOW_ROUND = clsConfig.window_round

            NICO_184_AUTO_OFF = clsConfig.NICO_184_AUTO_OFF
            COMMENT_184 = clsConfig.COMMENT_184

            PLAYLIST_EXTENSTIONS = clsConfig.PLAYLIST_EXTENSTIONS
            SPEED_CHANGE_LIST = clsConfig.SPEED_CHANGE_LIST

            READ_DELETED_COMMENT = clsConfig.READ_DELETED_COMMENT
            OWNER_DELETED_COMMENT_EFFECT = clsConfig.OWNER_DELETED_COMMENT_EFFECT
            NICORU_COMMENT_EFFECT = clsConfig.NICORU_COMMENT_EFFECT
            NICORU_COMMENT_MULTI_LINE_NO_EFFECT = clsConfig.NICORU_COMMENT_MULTI_LINE_NO_EFFECT
            NICORU_TEXT_DRAW = clsConfig.NICORU_TEXT_DRAW
            NICORU_TEXT_DRAW_NO_DISPLAY = clsConfig.NICORU_TEXT_DRAW_NO_DISPLAY
            COMMENT_SHIFT_KEEP_FLAG = clsConfig.comment_shift_keep_flag
            PLAY_START_FULL_SCREEN = clsConfig.PLAY_START_FULL_SCREEN
            PLAY_START_COMMENT_PLAYER_ACTIVATE = clsConfig.PLAY_START_COMMENT_PLAYER_ACTIVE
            TRACK_INFO_VIEW = clsConfig.TRACK_INFO_VIEW
            CREATE_PLAY_LIST_SORT_TYPE = clsConfig.CREATE_PLAY_LIST_SORT_TYPE
            PLAYLIST_SUB_FOLDER = clsConfig.PLAYLIST_SUB_FOLDER
            fullScreenCancel = clsConfig.FULL_SCREEN_CANCEL
            COMMENT_SHIFT_RESTORE_FLAG = clsConfig.COMMENT_SHIFT_RESTORE_FLAG
            COMMENT_SHIFT_RESTORE_VALUE = clsConfig.COMMENT_SHIFT_RESTORE_VALUE
            controlZoom = clsConfig.control_zoom
            controlOpacity = clsConfig.control_opacity

            BIG_SMALL_FACTOR = clsConfig.big_small_factor

            videoEndMargin = clsConfig.video_end_margin
            FPS = clsConfig.fps
            FPS_DISPLAY = clsConfig.fps_display
            COMME_DISPLAY = clsConfig.comme_display

            VIDEO_DISPLAY_SIZE = clsConfig.video_display_size

            COMMENT_ROWS = clsConfig.comment_rows
            COMMENT_DISPLAY_TIME = clsConfig.comment_display_time
            FIX_COMMENT_DISPLAY_TIME = clsConfig.fix_comment_display_time
            TOP_MARGIN = clsConfig.top_margin
            BOTTOM_MARGIN = clsConfig.bottom_margin

            COMMENT_FONT_WEIGHT = clsConfig.comment_font_weight
            COMMENT_FONT_ITALIC = clsConfig.comment_font_italic

            COMMENT_AA_FONT_WEIGHT = clsConfig.comment_aa_font_weight
            COMMENT_AA_FONT_ITALIC = clsConfig.comment_aa_font_italic

            COMMENT_FONT_SIZE_RATE = clsConfig.comment_font_size_rate
            COMMENT_DISPLAY_MAX = clsConfig.comment_display_max
            COMMENT_DISPLAY_LIMIT_PER_MIN = clsConfig.comment_display_limit_per_min
            PART_COMMENT_COUNT = clsConfig.part_comment_count
            COMMENT_FONT = clsConfig.comment_font_name
            COMMENT_AA_FONT = clsConfig.comment_aa_font_name
            LIST_VIEW_FONT_BOLD = clsConfig.list_view_font_bold
            LIST_VIEW_FONT_ITALIC = clsConfig.list_view_font_italic

            ' The font style starts as Regular and the Bold and Italic flags are OR-ed in. With
            ' both options true, the style becomes Bold Or Italic.
            Dim fStyle As System.Drawing.FontStyle = System.Drawing.FontStyle.Regular
            If LIST_VIEW_FONT_BOLD = True Then
                fStyle = fStyle Or System.Drawing.FontStyle.Bold
            End If

            If LIST_VIEW_FONT_ITALIC = True Then
                fStyle = fStyle Or System.Drawing.FontStyle.Italic
            End If

            LIST_VIEW_FONT = New System.Drawing.Font(clsConfig.list_view_font_name, _
                                    clsConfig.list_view_font_size, _
                                    fStyle)

            'プレイリストフォント
            Dim pStyle As System.Drawing.FontStyle = System.Drawing.FontStyle.Regular
            ' The playlist font is always created with the Regular style; only its name and size
            ' come from the configuration.
            PLAYLIST_FONT = New System.Drawing.Font(clsConfig.playlist_font_name, _
                                    clsConfig.playlist_font_size, _
                                    pStyle)

            LOGIN_MAIL_ADDR = clsConfig.login_mail_addr
            Try
                ' If decryption throws, the empty Catch leaves LOGIN_PASSWORD at its previous
                ' value, so a damaged stored password does not stop startup. The same pattern
                ' guards every DecryptString call below.
                LOGIN_PASSWORD = clsEncrypt.DecryptString(clsConfig.login_password, "commeonpelrozapg")
            Catch ex As Exception
            End Try
            LOGIN_TYPE = clsConfig.login_type
            ' These four stored login types are no longer kept as they are: each is rewritten to
            ' "nologin", and any other value passes through unchanged.
            If LOGIN_TYPE = "folder" OrElse LOGIN_TYPE = "chrome" OrElse LOGIN_TYPE = "ie" OrElse LOGIN_TYPE = "iecomponent" Then
                LOGIN_TYPE = "nologin"
            End If

            LOGIN_COOKIE_FOLDER = clsConfig.login_cookie_folder
            SEARCH_SUB_FOLDER = clsConfig.search_sub_folder
            CHROME_COOKIE_FILE = clsConfig.chrome_cookie_file
            Try
                ' The session identifiers use a different key string from the password and API
                ' key, so a value must be decrypted with the key it was encrypted with.
                NICO_USER_SESSION_ID = clsEncrypt.DecryptString(clsConfig.nico_user_session_id, "commeonsessionid")
            Catch ex As Exception
            End Try
            Try
                NICO_USER_SESSION_ID_WEBVIEW2 = clsEncrypt.DecryptString(clsConfig.nico_user_session_id_webview2, "commeonsessionid")
            Catch ex As Exception
            End Try
            Try
                YOUTUBE_USER_SESSION_ID_WEBVIEW2 = clsEncrypt.DecryptString(clsConfig.youtube_user_session_id_webview2, "commeonsessionid")
            Catch ex As Exception
            End Try
            BOUYOMICHAN_FOLDER = clsConfig.bouyomichan_folder
            BOUYOMICHAN_WAIT_TIME = clsConfig.bouyomichan_wait_time
            WEB_BROWSER_PATH = clsConfig.web_browser_path
            WEB_BROWSER_PATH_FOR_YOUTUBE = clsConfig.web_browser_path_for_youtube

            play_list_left = clsConfig.play_list_left
            play_list_top = clsConfig.play_list_top
            play_list_width = clsConfig.play_list_width
            play_list_height = clsConfig.play_list_height

            comment_list_left = clsConfig.comment_list_left
            comment_list_top = clsConfig.comment_list_top
            comment_list_width = clsConfig.comment_list_width
            comment_list_height = clsConfig.comment_list_height

            comment_post_history_list_left = clsConfig.comment_post_history_list_left
            comment_post_history_list_top = clsConfig.comment_post_history_list_top
            comment_post_history_list_width = clsConfig.comment_post_history_list_width
            comment_post_history_list_height = clsConfig.comment_post_history_list_height

            statistics_window_left = clsConfig.statistics_window_left
            statistics_window_top = clsConfig.statistics_window_top
            statistics_window_width = clsConfig.statistics_window_width
            statistics_window_height = clsConfig.statistics_window_height

            VIDEO_TRANSPARENT = clsConfig.VIDEO_TRANSPARENT
            COMMENT_PLAYER_TOP_MOST = clsConfig.comment_player_top_most
            bCommentPostTopMost = clsConfig.comment_post_top_most
            COMMENT_LIST_TOP_MOST = clsConfig.comment_list_top_most
            CONTROL_PANEL_DISPLAY = clsConfig.control_panel_display
            CONTROL_PANEL_OUTSIDE = clsConfig.control_panel_outside
            bWindowFramRemove = clsConfig.window_frame_remove
            bWindowResizeBorder = clsConfig.window_resize_border
            ' This assignment overrides the configured window_frame_remove value read two lines
            ' above, so frame removal ends up True on every start.
            bWindowFramRemove = True
            bCommentListWindowRemoveFrame = clsConfig.comment_list_window_frame_remove
            bCommentListActivate = clsConfig.comment_list_activate
            COMMENT_LIST_AUTO_OPEN = clsConfig.comment_list_auto_open
            bWindowSnap = clsConfig.window_snap
            NEXT_FILE_BTN_DISPLAY = clsConfig.next_file_btn_display
            COMMENT_FUCHI = clsConfig.comment_fuchi
            COMMENT_FUCHI_BOKASHI = clsConfig.comment_fuchi_bokashi

            DRAW_TYPE_DIRECT2D = clsConfig.draw_type_direct2d
            DRAW_COLOR_EMOJI = clsConfig.draw_color_emoji
            ' Color emoji drawing is forced off when the version is 6.x with a minor number below
            ' 3, for example 6.1. Version 6.3 and later keep the configured setting.
            If os.Version.Major = 6 AndAlso os.Version.Minor < 3 Then
                DRAW_COLOR_EMOJI = False
            End If
            DRAW_CUSTOM_EMOJI = clsConfig.draw_custom_emoji
            COMMENT_EDGING_STYLE = clsConfig.comment_edging_style
            COMMENT_KAGE_KYORI = clsConfig.comment_kage_kyori
            VSYNC = clsConfig.vsync
            USE_DWM_FLUSH = clsConfig.use_dwm_flush
            ' The configuration stores colors as packed 32-bit ARGB integers. For example, -1 (all
            ' bits set) becomes opaque white.
            defaultColor = System.Drawing.Color.FromArgb(clsConfig.default_color)
            defaultColorRandom = clsConfig.default_color_random
            ueShitaMSPGothic = clsConfig.ue_shita_mspgothic
            COMMENT_ART_PRIORITY = clsConfig.comment_art_priority
            applyNicoDefaultColor = clsConfig.apply_nico_default_color
            applyNicoReplace = clsConfig.apply_nico_replace
            ctrlVStreaming = clsConfig.ctrlv_streaming
            saveCommentPostHistory = clsConfig.save_comment_post_history
            outlineColor = System.Drawing.Color.FromArgb(clsConfig.outline_color)
            userNameColor = System.Drawing.Color.FromArgb(clsConfig.user_name_color)
            memberNameColor = System.Drawing.Color.FromArgb(clsConfig.member_name_color)
            DRAW_TYPE = clsConfig.draw_type
            THROW_COMMENT_NG = clsConfig.throw_comment_ng
            THROW_BOTTOM_NG_WORD = clsConfig.throw_bottom_ng_word
            PLAY_LIST_DISPLAY_ROWS = clsConfig.play_list_display_rows
            SEEK_TO_KEYFRAME = clsConfig.seek_to_keyframe
            mouse_wheel_volume_change = clsConfig.mouse_wheel_volume_change
            thumbnail_display_left_top = clsConfig.thumbnail_display_left_top
            KEYFRAME_PREVIEW = clsConfig.keyframe_preview
            COMMENT_GRAPH_ALWAYS_DISPLAY = clsConfig.comment_graph_always_display
            USER_NAME_DISPLAY = clsConfig.user_name_display
            BADGE_IMAGE_DISPLAY = clsConfig.badge_image_display
            COMMENT_AREA_DISPLAY = clsConfig.comment_area_display
            USE_SEEK_BAR_PREVIEW = clsConfig.use_seek_bar_preview
            SEEK_PREVIEW_WINDOW_SIZE = clsConfig.seek_preview_window_size
            SEEK_PREVIEW_TOP_MOST = clsConfig.seek_preview_top_most
            SEEK_PREVIEW_EVR_RENDERING = clsConfig.seek_preview_evr_rendering
            SEEK_PREVIEW_MOVIE = clsConfig.seek_preview_movie
            CAPTION_HEIGHT = clsConfig.caption_height
            TITLE_BAR_FONT_SIZE = clsConfig.title_bar_font_size
            OFFLINE_MODE = clsConfig.offline_mode
            dmc_high_speed_download = clsConfig.dmc_high_speed_download
            hls_priority = clsConfig.hls_priority
            dmc_smile_auto_switch = clsConfig.dmc_smile_auto_switch
            download_dmc_server = clsConfig.download_dmc_server

            GET_HIMA_COMMENT = clsConfig.get_hima_comment
            HIMA_FILE_NAME_CONVERT = clsConfig.hima_file_name_convert
            HIMA_OFFICIAL_COMMENT = clsConfig.hima_official_comment
            GET_NICO_COMMENT = clsConfig.get_nico_comment
            GET_YOUTUBE_COMMENT = clsConfig.get_youtube_comment
            Try
                YOUTUBE_API_KEY = clsEncrypt.DecryptString(clsConfig.youtube_api_key, "commeonpelrozapg")
            Catch ex As Exception
            End Try
            GET_NICO_COMMENT_ADJUST = clsConfig.get_nico_comment_adjust
            GET_NICO_EXTRA_COMMENT = clsConfig.get_nico_extra_comment
            GET_NICO_EASY_COMMENT = clsConfig.get_nico_easy_comment
            GET_NICO_COMMENT_COUNT = clsConfig.get_nico_comment_count
            GET_NICO_THUMB_INFO = clsConfig.get_nico_thumb_info
            GET_HIMA_THUMB_INFO = clsConfig.get_hima_thumb_info
            GET_YOUTUBE_THUMB_INFO = clsConfig.get_youtube_thumb_info
            MULTI_EXEC = clsConfig.multi_exec
            DANMAKU_MODE_NO_DISPLAY = clsConfig.danmaku_mode_no_display

            COMMENT_CONVERT = clsConfig.comment_convert
            COMMENT_LIST_COLOR_EMOJI = clsConfig.comment_list_color_emoji
            ' Same version rule as for comment drawing: the comment list's color emoji is turned
            ' off on 6.0 through 6.2.
            If os.Version.Major = 6 AndAlso os.Version.Minor < 3 Then
                COMMENT_LIST_COLOR_EMOJI = False
            End If
            COMMENT_LIST_COLOR_COMMAND = clsConfig.comment_list_color_command
            COMMENT_LIST_PADDING_COMMENT = clsConfig.comment_list_padding_comment
            CURRENT_COMMENT_HIGHTLIGHT = clsConfig.current_comment_hightlight

            WINDOW_SIZE_MOVIE_SIZE = clsConfig.window_size_movie_size
            ALL_FILE_AUTO_ASPECT = clsConfig.all_file_auto_aspect
            TS_FILE_AUTO_ASPECT = clsConfig.ts_file_auto_aspect
            ZOOM_FIT = clsConfig.zoom_fit
            WINDOW_ASPECT_FIXED = clsConfig.window_aspect_fixed
            BOOT_VIDEO_RATE = clsConfig.boot_video_rate
            search_history_save_count = clsConfig.search_history_save_count
            bRestraintScreenSaver = clsConfig.restraing_screen_saver
            bHistorySaveLimit = clsConfig.history_save_limit
            bCommentFileAllLoad = clsConfig.comment_file_all_load
            bCommentFileExistsNoAutoGet = clsConfig.comment_file_exists_no_auto_get
            bPlayStatusRestore = clsConfig.play_status_restore
            COMMENT_DRAW_VIDEO_SIZE = clsConfig.comment_draw_video_size
            historySaveLimitCount = clsConfig.history_save_limit_count
            streaming_buffer_size = clsConfig.streaming_buffer_size
            ' The streaming buffer size is clamped to at least 1, so a stored 0 or a negative
            ' value becomes 1.
            If streaming_buffer_size < 1 Then
                streaming_buffer_size = 1
            End If
            niconico_video_quolity = clsConfig.niconico_video_quolity
            ' A missing or empty quality setting falls back to "1080p", so later code always gets
            ' a non-empty quality string.
            If niconico_video_quolity Is Nothing OrElse niconico_video_quolity = "" Then
                niconico_video_quolity = "1080p"
            End If
            BACK_PANEL = clsConfig.back_panel
            playListEnd = clsConfig.play_list_end
            COMMENT_SEARCH_SITE = clsConfig.comment_search_site
            ' Only values above 1 are reset to 0, so after this the setting is 0 or 1 unless a
            ' negative value was stored.
            If COMMENT_SEARCH_SITE > 1 Then
                COMMENT_SEARCH_SITE = 0
            End If
            saveCommentFileNameOption = clsConfig.save_comment_file_name_option
            OPACITY = clsConfig.opacity
            OPACITY_UP = clsConfig.opacity_up
            OPACITY_SCREEN = clsConfig.opacity_screen
            NICONICO_OPACITY_CANCEL = clsConfig.niconico_opacity_cancel

            nickNameAutoRegist = clsConfig.nickname_auto_regist

            FIRST_COMMENT = clsConfig.first_comment
            PERM_COMMENT = clsConfig.perm_comment
            PERM_COMMENT_COLOR = clsConfig.perm_comment_color

            USER_ICON_DISPLAY = clsConfig.user_icon_display

            NICKNAME_AUTO_GET = clsConfig.nickname_auto_get

            RTB_NEW = clsConfig.rtb_new

            USE_AERO_GLASS = clsConfig.use_aero_glass

            volume = clsConfig.volume
            commentListWindowPos = clsConfig.comment_list_window_pos

            playListSelectTab = clsConfig.playListSelectTab

            renderer = clsConfig.renderer
            PLAY_LIST_DISPLAY = clsConfig.play_list_display
            COMMENT_LIST_DISPLAY = clsConfig.comment_list_display
            MOUSE_ENTER_AUTO_SCROLL_OFF = clsConfig.mouse_enter_auto_scroll_off
            NG_ALL_CANCEL = clsConfig.ng_all_cancel

            NG_COMMENT_AUTO_NG_USER_ADD = clsConfig.ng_comment_auto_ng_user_add

            AUTO_SCROLL = clsConfig.auto_scroll
            bLogDownloadVposRecompute = clsConfig.log_download_vpos_recompute
            bUseTVRemotePlusAPI = clsConfig.use_tv_remote_plus_api
            logAutoEndDateTime = clsConfig.log_auto_end_date_time

            ngUserList = clsConfig.ngUserList
            priorityUserList = clsConfig.priorityUserList
            ngCommentList = clsConfig.ngCommentList
            ngCommandList = clsConfig.ngCommandList
            commandRemoveList = clsConfig.commandRemoveList
            nickNameList = clsConfig.nickNameList
            userMemoList = clsConfig.userMemoList
            userColorList = clsConfig.userColorList
            sidBindJkList = clsConfig.sidBindJkList
            commandReplace = clsConfig.commandReplace
            ngScore = clsConfig.ngScore
            ngLength = clsConfig.ngLength
            ngContSeconds = clsConfig.ngContSeconds
            ngContCount = clsConfig.ngContCount

            FFMPEG_PATH = clsConfig.FFMPEG_PATH

            GIF_WIDTH = clsConfig.GIF_WIDTH
            GIF_FPS = clsConfig.GIF_FPS

            USER_COMMENT_LIST_WIDTH = clsConfig.USER_COMMENT_LIST_WIDTH
            USER_COMMENT_LIST_HEIGHT = clsConfig.USER_COMMENT_LIST_HEIGHT

            COMMENT_SEARCH_WIDTH = clsConfig.COMMENT_SEARCH_WIDTH
            COMMENT_SEARCH_HEIGHT = clsConfig.COMMENT_SEARCH_HEIGHT

            COMMENT_EDIT_WIDTH = clsConfig.COMMENT_EDIT_WIDTH
            COMMENT_EDIT_HEIGHT = clsConfig.COMMENT_EDIT_HEIGHT

            COMMENT_DETAIL_WIDTH = clsConfig.COMMENT_DETAIL_WIDTH
            COMMENT_DETAIL_HEIGHT = clsConfig.COMMENT_DETAIL_HEIGHT

            LIST_VIEW_WIDTHS = clsConfig.list_view_widths
            playListHistoryColumnWidths = clsConfig.play_list_history_colomn_widths
            playListBookmarkColumnWidths = clsConfig.play_list_bookmark_colomn_widths
            playingFileListColumnWidths = clsConfig.playing_file_list_colomn_widths
            LIST_VIEW_COLUMN_ORDER = clsConfig.list_view_column_order

            COMMENT_POST_HISTORY_LIST_VIEW_WIDTHS = clsConfig.COMMENT_POST_HISTORY_LIST_VIEW_WIDTHS
            COMMENT_POST_HISTORY_LIST_VIEW_COLUMN_ORDER = clsConfig.COMMENT_POST_HISTORY_LIST_VIEW_COLUMN_ORDER

            playListHistory = clsConfig.playListHistory
            playListBookmark = clsConfig.playListBookmark

            searchHistoryHistory = clsConfig.searchHistoryHistory
            searchBookmarkHistory = clsConfig.searchBookmarkHistory
            searchMyListHistory = clsConfig.searchMyListHistory

            COMMENT_LIST_BACK_COLOR = clsConfig.comment_list_back_color
            COMMENT_LIST_FORE_COLOR = clsConfig.comment_list_fore_color
            COMMENT_LIST_CURRENT_COMMENT_HIGHLIGHT_COLOR = clsConfig.comment_list_current_comment_highlight_color
            COMMENT_LIST_OPACITY = clsConfig.comment_list_opacity
            COMMENT_LIST_NICORU_EFFECT = clsConfig.comment_list_nicoru_effect

            ' The sequential-play flag and list come from playStatus rather than clsConfig.
            seqPlayFlg = playStatus.seqPlayFlg
            seqPlayList = playStatus.seqPlayList

            ' Draw type 2 is mapped to 1, so the rest of the program never sees 2 at startup.
            If DRAW_TYPE = 2 Then
                DRAW_TYPE = 1
            End If

            ' Direct2D drawing is forced on here, which replaces the draw_type_direct2d value
            ' copied earlier.
            DRAW_TYPE_DIRECT2D = True

            ' The resize border depends on Aero glass: with glass off, the border is disabled
            ' whatever the configuration says.
            If USE_AERO_GLASS = False Then
                bWindowResizeBorder = False
            End If
            ' Key bindings are initialized only after all configuration globals above have been
            ' assigned.
            initKeyBind()
            ' clsComment を持つリストは WPF が読み込めるここで作る
            commentList = New List(Of clsComment)
            bspCommentList = New List(Of clsComment)
            nicoDefaultColorList = New List(Of clsComment)
            deletedCommentList = New List(Of clsComment)

            ' The duplicate-launch check only runs when multiple instances are not allowed.
            If MULTI_EXEC = False Then
                '2重起動チェック
                Try
                    ' Counts processes that share this executable's process name, this one
                    ' included, so a count above 1 means another copy is already running.
                    Dim n As Integer = System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName).Length

                    If n > 1 Then
                        Dim autoLogParam = Environment.GetCommandLineArgs()
                        Dim autoLogwarg As String
                        Dim autoLogCount As Integer = 0
                        Dim sendFiles As New List(Of String)
                        ' The first command-line element is the executable path, so the counter
                        ' skips index 0 and collects only the real arguments. Running "viewer
                        ' a.mp4 b.mp4" yields the list a.mp4, b.mp4.
                        For Each autoLogwarg In autoLogParam
                            If autoLogCount > 0 Then
                                sendFiles.Add(autoLogwarg)
                            End If
                            autoLogCount += 1
                        Next

                        ' The collected files are handed to the running instance through the IPC
                        ' remote object, and bNewVideoOpen is set so that instance opens them.
                        ' With no arguments, nothing is sent.
                        If sendFiles.Count > 0 Then
                            Dim client As New IpcClient
                            client.RemoteObject.fileList = sendFiles
                            client.RemoteObject.bNewVideoOpen = True
                        End If

                        ' This second copy exits without creating a window, whether or not it sent
                        ' files.
                        Return
                    End If
                Catch ex As Exception
                End Try

            End If

            ' Only one process reaches this point when multiple instances are disallowed. Run
            ' blocks until the WPF application shuts down.
            Dim mainApp As New commeon.Application.App()
            mainApp.InitializeComponent()
            mainApp.Run()
        End Sub

    End Class
End Class
