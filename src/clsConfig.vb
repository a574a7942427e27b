Imports System.Xml.Serialization
Imports System.IO
Imports System.Xml

''' <summary>
''' Holds every user setting as a Shared field, so there is one copy per process. load fills the
''' fields from &lt;CONFIG_FOLDER&gt;\&lt;appFileName&gt;.config and a set of side XML files next to
''' it. save writes them all back. Until load succeeds, each field keeps the initial value declared
''' here.
''' </summary>
Public Class clsConfig
#Region "再生設定"
    ''' <summary>
    ''' Read back in load with a fallback of 1 when the attribute is missing or cannot be converted
    ''' to Double, so a malformed value resets the speed instead of stopping the load.
    ''' </summary>
    Public Shared speed As Double = 1
    ''' <summary>
    ''' speed_reset and comment_speed_1x both start as False, and load falls back to False for each
    ''' of them.
    ''' </summary>
    Public Shared speed_reset As Boolean = False
    Public Shared comment_speed_1x As Boolean = False
    ''' <summary>
    ''' skip_seconds_prev and skip_seconds_next are separate attributes, each starting at 90 and
    ''' falling back to 90, so the two directions can hold different values.
    ''' </summary>
    Public Shared skip_seconds_prev As Double = 90
    Public Shared skip_seconds_next As Double = 90
    ''' <summary>
    ''' wheel_skip_prev and wheel_skip_next start at 5 and fall back to 5, independently of
    ''' skip_seconds_prev and skip_seconds_next.
    ''' </summary>
    Public Shared wheel_skip_prev As Double = 5
    Public Shared wheel_skip_next As Double = 5
    ''' <summary>
    ''' Both comment shift steps start at 30, and load falls back to 30 for each one when the
    ''' attribute is missing or not numeric.
    ''' </summary>
    Public Shared comment_shift_time_prev As Double = 30
    Public Shared comment_shift_time_next As Double = 30
    ''' <summary>
    ''' The three flags from here to comment_shift_keep_flag start as False and fall back to False
    ''' in load.
    ''' </summary>
    Public Shared mouse_wheel_skip_switch As Boolean = False
    Public Shared mouse_click_pause As Boolean = False
    Public Shared comment_shift_keep_flag As Boolean = False
    ''' <summary>
    ''' The upper-case fields are stored under attribute names spelled exactly like the field, case
    ''' included. XML attribute names are case-sensitive, so the name passed to GetAttribute and the
    ''' name passed to SetAttribute must match character for character.
    ''' </summary>
    Public Shared HISTORY_PLAYING_TIME_RESTORE As Boolean = False
    Public Shared WATCH_UR_STREAMING As Boolean = False
    ''' <summary>
    ''' app_end_nick_name_clear and window_round start as False and fall back to False.
    ''' </summary>
    Public Shared app_end_nick_name_clear As Boolean = False
    Public Shared window_round As Boolean = False
    ''' <summary>
    ''' NICO_184_AUTO_OFF falls back to False, while COMMENT_184 on the next line is one of the
    ''' flags that starts as True and also falls back to True.
    ''' </summary>
    Public Shared NICO_184_AUTO_OFF As Boolean = False
    Public Shared COMMENT_184 As Boolean = True
    ''' <summary>
    ''' Comma-separated extensions, each with its leading dot. The attribute name keeps the field's
    ''' spelling, PLAYLIST_EXTENSTIONS, in both load and save.
    ''' </summary>
    Public Shared PLAYLIST_EXTENSTIONS As String = ".flv,.mp3,.mp4"
    ''' <summary>
    ''' Comma-separated rates in descending order, from 2 down to 0.1. This class stores and reads
    ''' the list only as plain text, so the separators in the saved text are whatever was assigned
    ''' to the field.
    ''' </summary>
    Public Shared SPEED_CHANGE_LIST As String = "2,1.5,1.4,1.3,1.2,1.1,1,0.8,0.5,0.3,0.1"
    ''' <summary>
    ''' READ_DELETED_COMMENT and OWNER_DELETED_COMMENT_EFFECT both start as True and fall back to
    ''' True.
    ''' </summary>
    Public Shared READ_DELETED_COMMENT As Boolean = True
    Public Shared OWNER_DELETED_COMMENT_EFFECT As Boolean = True
    ''' <summary>
    ''' NICORU_COMMENT_EFFECT starts as True and falls back to True. The multi-line and text-draw
    ''' flags that follow start as False and fall back to False.
    ''' </summary>
    Public Shared NICORU_COMMENT_EFFECT As Boolean = True
    Public Shared NICORU_COMMENT_MULTI_LINE_NO_EFFECT As Boolean = False
    Public Shared NICORU_TEXT_DRAW As Boolean = False
    Public Shared NICORU_TEXT_DRAW_NO_DISPLAY As Boolean = False
    ''' <summary>
    ''' COMMENT_SHIFT_RESTORE_FLAG and COMMENT_SHIFT_RESTORE_VALUE are written on every save,
    ''' whatever the flag holds, so the stored value is kept while the flag is off.
    ''' </summary>
    Public Shared COMMENT_SHIFT_RESTORE_FLAG As Boolean = False
    ''' <summary>
    ''' A Long, unlike the Double comment_shift. load converts the attribute text to Long and falls
    ''' back to 0.
    ''' </summary>
    Public Shared COMMENT_SHIFT_RESTORE_VALUE As Long = 0
    ''' <summary>
    ''' PLAY_START_FULL_SCREEN falls back to False. PLAY_START_COMMENT_PLAYER_ACTIVE and
    ''' TRACK_INFO_VIEW start as True and fall back to True.
    ''' </summary>
    Public Shared PLAY_START_FULL_SCREEN As Boolean = False
    Public Shared PLAY_START_COMMENT_PLAYER_ACTIVE As Boolean = True
    Public Shared TRACK_INFO_VIEW As Boolean = True
    ''' <summary>
    ''' An Integer code that is saved and loaded unchanged, with a fallback of 0. This class
    ''' enforces no range on it.
    ''' </summary>
    Public Shared CREATE_PLAY_LIST_SORT_TYPE As Integer = 0
    ''' <summary>
    ''' PLAYLIST_SUB_FOLDER and FULL_SCREEN_CANCEL start as False and fall back to False.
    ''' </summary>
    Public Shared PLAYLIST_SUB_FOLDER As Boolean = False
    Public Shared FULL_SCREEN_CANCEL As Boolean = False
    ''' <summary>
    ''' The load fallback is also 1.25, so a missing attribute and a first run with no file give the
    ''' same value.
    ''' </summary>
    Public Shared control_zoom As Double = 1.25
    ''' <summary>
    ''' Declared as Double even though the initial value 50 is a whole number. load falls back to
    ''' 50.0, which is the same value.
    ''' </summary>
    Public Shared control_opacity As Double = 50
    ''' <summary>
    ''' Starts at 1.5, and load falls back to 1.5.
    ''' </summary>
    Public Shared big_small_factor As Double = 1.5
    ''' <summary>
    ''' An Integer that starts at 0, with 0 as the load fallback as well.
    ''' </summary>
    Public Shared video_end_margin As Integer = 0
    ''' <summary>
    ''' load reads fps without a Try. The initial 60 therefore survives only when no config file
    ''' exists; any existing file must carry a numeric fps attribute for the load to finish.
    ''' </summary>
    Public Shared fps As Integer = 60
    ''' <summary>
    ''' Also read without a Try, so a value that does not convert to Boolean makes load raise.
    ''' </summary>
    Public Shared fps_display As Boolean = False
    ''' <summary>
    ''' comme_display and video_display_size start as False and fall back to False.
    ''' </summary>
    Public Shared comme_display As Boolean = False
    Public Shared video_display_size As Boolean = False
#End Region
#Region "コメント"
    ''' <summary>
    ''' load reads comment_rows without a Try, so this initial 12 is kept only when no config file
    ''' exists at all.
    ''' </summary>
    Public Shared comment_rows As Integer = 12

    ''' <summary>
    ''' Like comment_rows, load gives this no fallback, so the initial 5 applies only when there is
    ''' no config file.
    ''' </summary>
    Public Shared comment_display_time As Double = 5
    ''' <summary>
    ''' load falls back to 3 when the attribute is missing or not numeric.
    ''' </summary>
    Public Shared fix_comment_display_time As Double = 3
    ''' <summary>
    ''' top_margin and bottom_margin are Doubles that start at 5, and each falls back to 5 on its
    ''' own.
    ''' </summary>
    Public Shared top_margin As Double = 5
    Public Shared bottom_margin As Double = 5

    ''' <summary>
    ''' load applies no empty check to this field. After loading a file that lacks the attribute, it
    ''' holds an empty string rather than this initial font name.
    ''' </summary>
    Public Shared comment_font_name As String = "ＭＳ Ｐゴシック"
    ''' <summary>
    ''' Unlike comment_font_name, load puts this initial name back when the attribute is missing or
    ''' empty.
    ''' </summary>
    Public Shared comment_aa_font_name As String = "ＭＳ Ｐゴシック"
    ''' <summary>
    ''' Kept as text, starting as Normal. load copies the attribute unchecked, so any string,
    ''' including an empty one, can arrive here.
    ''' </summary>
    Public Shared comment_font_weight As String = "Normal"
    ''' <summary>
    ''' comment_font_italic and comment_aa_font_italic fall back to False. The two weight strings
    ''' beside them have no fallback.
    ''' </summary>
    Public Shared comment_font_italic As Boolean = False
    Public Shared comment_aa_font_weight As String = "Normal"
    Public Shared comment_aa_font_italic As Boolean = False
    ''' <summary>
    ''' An Integer that starts at 70, with 70 as the load fallback.
    ''' </summary>
    Public Shared comment_font_size_rate As Integer = 70

    ''' <summary>
    ''' Starts with the same name as playlist_font_name. load restores each of the two independently
    ''' when it reads back empty.
    ''' </summary>
    Public Shared list_view_font_name As String = "MS UI Gothic"
    ''' <summary>
    ''' An Integer that starts at 9, with a fallback of 9. list_view_font_bold and
    ''' list_view_font_italic fall back to False.
    ''' </summary>
    Public Shared list_view_font_size As Integer = 9
    Public Shared list_view_font_bold As Boolean = False
    Public Shared list_view_font_italic As Boolean = False

    Public Shared playlist_font_name As String = "MS UI Gothic"
    ''' <summary>
    ''' An Integer that starts at 9 and falls back to 9, kept separate from list_view_font_size.
    ''' </summary>
    Public Shared playlist_font_size As Integer = 9

    ''' <summary>
    ''' A Double read without a Try. A file that lacks the attribute makes load raise, so 0.0 is the
    ''' value only when no file exists.
    ''' </summary>
    Public Shared comment_shift As Double = 0.0
    ''' <summary>
    ''' An Integer read without a Try, so this 0 is kept only when there is no config file.
    ''' </summary>
    Public Shared comment_display_max As Integer = 0
    ''' <summary>
    ''' load falls back to 0 when the attribute is missing or not numeric.
    ''' </summary>
    Public Shared comment_display_limit_per_min As Integer = 0

    ''' <summary>
    ''' Starts at 5000, which is also the load fallback.
    ''' </summary>
    Public Shared part_comment_count As Integer = 5000
#End Region
#Region "メインウィンドウ設定"
    ''' <summary>
    ''' load reads this field twice: first without a Try, then inside one with a fallback of 0. If
    ''' the attribute is missing, the first read raises before the fallback is ever reached.
    ''' </summary>
    Public Shared main_window_left As Integer = 0
    Public Shared main_window_top As Integer = 0
    ''' <summary>
    ''' 640 by 480 is both the initial size and the load fallback for main_window_width and
    ''' main_window_height.
    ''' </summary>
    Public Shared main_window_width As Integer = 640
    Public Shared main_window_height As Integer = 480

    ''' <summary>
    ''' The load fallbacks match these initial values: 0, 0, 250 and 400.
    ''' </summary>
    Public Shared comment_list_left As Integer = 0
    Public Shared comment_list_top As Integer = 0
    Public Shared comment_list_width As Integer = 250
    Public Shared comment_list_height As Integer = 400

    ''' <summary>
    ''' The load fallbacks match these initial values: 0, 0, 620 and 430.
    ''' </summary>
    Public Shared comment_post_history_list_left As Integer = 0
    Public Shared comment_post_history_list_top As Integer = 0
    Public Shared comment_post_history_list_width As Integer = 620
    Public Shared comment_post_history_list_height As Integer = 430
    ''' <summary>
    ''' Declared top before left, while load and save handle left first. The order has no effect
    ''' because attributes are read by name. The fallbacks are 0, 0, 456 and 490.
    ''' </summary>
    Public Shared statistics_window_top As Integer = 0
    Public Shared statistics_window_left As Integer = 0
    Public Shared statistics_window_width As Integer = 456
    Public Shared statistics_window_height As Integer = 490

    ''' <summary>
    ''' load falls back to 0 for play_list_left and play_list_top. For the size it falls back to 640
    ''' and 480, whereas the initial size declared here is 320 by 300. A missing attribute and a
    ''' first run with no file therefore give different sizes.
    ''' </summary>
    Public Shared play_list_left As Integer = 0
    Public Shared play_list_top As Integer = 0
    Public Shared play_list_width As Integer = 320
    Public Shared play_list_height As Integer = 300

    ''' <summary>
    ''' Comma-separated Integer widths, one entry per column. The default has 12 entries, the first
    ''' of them 2.
    ''' </summary>
    Public Shared list_view_widths As String = "2,50,250,70,200,30,50,50,120,50,50,50"
    ''' <summary>
    ''' One comma-separated width per column. The initial text lists a single width, 280. The
    ''' bookmark and playing file list fields below start the same way.
    ''' </summary>
    Public Shared play_list_history_colomn_widths As String = "280"
    Public Shared play_list_bookmark_colomn_widths As String = "280"
    Public Shared playing_file_list_colomn_widths As String = "280"
    ''' <summary>
    ''' The default is the identity order 0,1,...,11, one index for each entry of list_view_widths.
    ''' </summary>
    Public Shared list_view_column_order As String = "0,1,2,3,4,5,6,7,8,9,10,11"
    ''' <summary>
    ''' Five comma-separated widths, stored under an attribute named exactly like the field.
    ''' </summary>
    Public Shared COMMENT_POST_HISTORY_LIST_VIEW_WIDTHS As String = "80,160,140,60,120"
    Public Shared COMMENT_POST_HISTORY_LIST_VIEW_COLUMN_ORDER As String = "0,1,2,3,4"

    ''' <summary>
    ''' The three top-most flags start as False and fall back to False.
    ''' </summary>
    Public Shared comment_player_top_most As Boolean = False
    Public Shared comment_post_top_most As Boolean = False
    Public Shared comment_list_top_most As Boolean = False

    ''' <summary>
    ''' control_panel_display and window_resize_border start as False and fall back to False.
    ''' control_panel_outside and window_frame_remove start as True and fall back to True.
    ''' </summary>
    Public Shared control_panel_display As Boolean = False
    Public Shared control_panel_outside As Boolean = True
    Public Shared window_frame_remove As Boolean = True
    Public Shared window_resize_border As Boolean = False
    ''' <summary>
    ''' comment_list_window_frame_remove falls back to True. comment_list_activate and
    ''' comment_list_auto_open fall back to False.
    ''' </summary>
    Public Shared comment_list_window_frame_remove As Boolean = True
    Public Shared comment_list_activate As Boolean = False
    Public Shared comment_list_auto_open As Boolean = False
    ''' <summary>
    ''' window_snap, next_file_btn_display and comment_input_display all start as True and fall back
    ''' to True.
    ''' </summary>
    Public Shared window_snap As Boolean = True
    Public Shared next_file_btn_display As Boolean = True
    Public Shared comment_input_display As Boolean = True
#End Region
#Region "字幕・アイコン"
    ''' <summary>
    ''' A Double that starts at 7, with 7 as the load fallback. comment_fuchi_bokashi falls back to
    ''' False.
    ''' </summary>
    Public Shared comment_fuchi As Double = 7
    Public Shared comment_fuchi_bokashi As Boolean = False

    ''' <summary>
    ''' A Boolean held apart from the Integer draw_type further down. Both are saved as separate
    ''' attributes and read independently.
    ''' </summary>
    Public Shared draw_type_direct2d As Boolean = False

    ''' <summary>
    ''' draw_color_emoji and draw_custom_emoji both start as True and fall back to True.
    ''' </summary>
    Public Shared draw_color_emoji As Boolean = True
    Public Shared draw_custom_emoji As Boolean = True

    ''' <summary>
    ''' comment_edging_style falls back to False.
    ''' </summary>
    Public Shared comment_edging_style As Boolean = False
    ''' <summary>
    ''' A Double that starts at 1 and falls back to 1.
    ''' </summary>
    Public Shared comment_kage_kyori As Double = 1
    Public Shared channel_name_display As Boolean = False
    ''' <summary>
    ''' vsync starts as True and falls back to True. use_dwm_flush on the next line starts as False
    ''' and falls back to False.
    ''' </summary>
    Public Shared vsync As Boolean = True
    Public Shared use_dwm_flush As Boolean = False

    ''' <summary>
    ''' These three are Color fields. The colour settings from default_color on are Integer ARGB
    ''' values instead, so the two groups need different conversions when saved and loaded.
    ''' </summary>
    Public Shared comment_list_back_color As Color = SystemColors.Window
    Public Shared comment_list_fore_color As Color = SystemColors.WindowText
    Public Shared comment_list_current_comment_highlight_color As Color = SystemColors.ControlLight

    ''' <summary>
    ''' An Integer that starts at 100, with 100 as the fallback. load makes no range check.
    ''' </summary>
    Public Shared comment_list_opacity As Integer = 100
    ''' <summary>
    ''' comment_list_nicoru_effect starts as True and falls back to True.
    ''' </summary>
    Public Shared comment_list_nicoru_effect As Boolean = True

    ''' <summary>
    ''' Initialised by calling ToArgb, so the field holds a plain Integer from the start. save
    ''' writes it directly, with no ToArgb call.
    ''' </summary>
    Public Shared default_color As Integer = Color.White.ToArgb
    Public Shared outline_color As Integer = Color.Black.ToArgb
    ''' <summary>
    ''' Color.Gray.ToArgb gives -8355712, which is also what load falls back to.
    ''' </summary>
    Public Shared user_name_color As Integer = Color.Gray.ToArgb
    ''' <summary>
    ''' Color.Green.ToArgb gives -16744448, that is, alpha 255 with green component 128.
    ''' </summary>
    Public Shared member_name_color As Integer = Color.Green.ToArgb
    ''' <summary>
    ''' default_color_random falls back to False.
    ''' </summary>
    Public Shared default_color_random As Boolean = False
    ''' <summary>
    ''' ue_shita_mspgothic starts as True and falls back to True, as does comment_art_priority
    ''' below.
    ''' </summary>
    Public Shared ue_shita_mspgothic As Boolean = True

    Public Shared comment_art_priority As Boolean = True

    ''' <summary>
    ''' apply_nico_default_color and apply_nico_replace both start as True and fall back to True.
    ''' </summary>
    Public Shared apply_nico_default_color As Boolean = True
    Public Shared apply_nico_replace As Boolean = True

    ''' <summary>
    ''' ctrlv_streaming and save_comment_post_history start as False and fall back to False.
    ''' </summary>
    Public Shared ctrlv_streaming As Boolean = False
    Public Shared save_comment_post_history As Boolean = False

    ''' <summary>
    ''' A plain path string, written and read with no validation in this class.
    ''' </summary>
    Public Shared bouyomichan_folder As String = ""
    ''' <summary>
    ''' A Double that starts at 0 and falls back to 0.
    ''' </summary>
    Public Shared bouyomichan_wait_time As Double = 0

    ''' <summary>
    ''' Read outside any Try in load, while web_browser_path_for_youtube is read inside one. Both
    ''' end up empty when their attribute is missing.
    ''' </summary>
    Public Shared web_browser_path As String = ""
    Public Shared web_browser_path_for_youtube As String = ""

    ''' <summary>
    ''' An Integer code that is read and saved unchanged. This class does not check its range.
    ''' </summary>
    Public Shared draw_type As Integer = 1
    ''' <summary>
    ''' throw_comment_ng falls back to True. throw_bottom_ng_word falls back to False.
    ''' </summary>
    Public Shared throw_comment_ng As Boolean = True
    Public Shared throw_bottom_ng_word As Boolean = False
    ''' <summary>
    ''' An Integer that starts at 3 and falls back to 3.
    ''' </summary>
    Public Shared play_list_display_rows As Integer = 3
    ''' <summary>
    ''' seek_to_keyframe falls back to False. mouse_wheel_volume_change falls back to True.
    ''' </summary>
    Public Shared seek_to_keyframe As Boolean = False
    Public Shared mouse_wheel_volume_change As Boolean = True

    ''' <summary>
    ''' The display flags from here to use_seek_bar_preview all start as False and fall back to
    ''' False.
    ''' </summary>
    Public Shared thumbnail_display_left_top As Boolean = False
    Public Shared keyframe_preview As Boolean = False
    Public Shared comment_graph_always_display As Boolean = False
    Public Shared user_name_display As Boolean = False
    Public Shared badge_image_display As Boolean = False
    Public Shared comment_area_display As Boolean = False
    Public Shared use_seek_bar_preview As Boolean = False
    ''' <summary>
    ''' An Integer that starts at 100, with 100 as the fallback.
    ''' </summary>
    Public Shared seek_preview_window_size As Integer = 100
    ''' <summary>
    ''' seek_preview_top_most and seek_preview_evr_rendering fall back to False. seek_preview_movie
    ''' falls back to True.
    ''' </summary>
    Public Shared seek_preview_top_most As Boolean = False
    Public Shared seek_preview_evr_rendering As Boolean = False
    Public Shared seek_preview_movie As Boolean = True

    ''' <summary>
    ''' An Integer that starts at 25 and falls back to 25.
    ''' </summary>
    Public Shared caption_height As Integer = 25
    ''' <summary>
    ''' A Double that starts at 14 and falls back to 14.
    ''' </summary>
    Public Shared title_bar_font_size As Double = 14
#End Region

#Region "一般"
    ''' <summary>
    ''' offline_mode and the dmc and hls flags after it fall back to False, except
    ''' download_dmc_server, which starts as True and falls back to True.
    ''' </summary>
    Public Shared offline_mode As Boolean = False
    Public Shared dmc_high_speed_download As Boolean = False
    Public Shared hls_priority As Boolean = False
    Public Shared dmc_smile_auto_switch As Boolean = False
    Public Shared download_dmc_server As Boolean = True
    ''' <summary>
    ''' get_hima_comment, hima_official_comment and get_hima_thumb_info fall back to True.
    ''' hima_file_name_convert and get_youtube_thumb_info fall back to False.
    ''' </summary>
    Public Shared get_hima_comment As Boolean = True
    Public Shared hima_file_name_convert As Boolean = False
    Public Shared hima_official_comment As Boolean = True
    Public Shared get_hima_thumb_info As Boolean = True
    Public Shared get_youtube_thumb_info As Boolean = False
    ''' <summary>
    ''' get_nico_comment falls back to True. get_youtube_comment falls back to False.
    ''' </summary>
    Public Shared get_nico_comment As Boolean = True
    Public Shared get_youtube_comment As Boolean = False
    ''' <summary>
    ''' Saved and loaded as plain text under the attribute youtube_api_key. load checks nothing
    ''' about its content.
    ''' </summary>
    Public Shared youtube_api_key As String = ""
    ''' <summary>
    ''' get_nico_comment_adjust, get_nico_extra_comment and get_nico_easy_comment fall back to
    ''' False.
    ''' </summary>
    Public Shared get_nico_comment_adjust As Boolean = False
    Public Shared get_nico_extra_comment As Boolean = False
    Public Shared get_nico_easy_comment As Boolean = False
    ''' <summary>
    ''' An Integer that starts at 100 and falls back to 100.
    ''' </summary>
    Public Shared get_nico_comment_count As Integer = 100
    ''' <summary>
    ''' get_nico_thumb_info falls back to True.
    ''' </summary>
    Public Shared get_nico_thumb_info As Boolean = True
    ''' <summary>
    ''' multi_exec falls back to False. comment_convert and comment_list_color_emoji fall back to
    ''' True.
    ''' </summary>
    Public Shared multi_exec As Boolean = False
    Public Shared comment_convert As Boolean = True
    Public Shared comment_list_color_emoji As Boolean = True
    Public Shared comment_list_color_command As Boolean = False
    Public Shared comment_list_padding_comment As Boolean = False
    ''' <summary>
    ''' The attribute keeps the field's spelling, current_comment_hightlight, in both load and save.
    ''' </summary>
    Public Shared current_comment_hightlight As Boolean = False
    Public Shared danmaku_mode_no_display As Boolean = False

    ''' <summary>
    ''' window_size_movie_size and the four aspect and zoom flags below fall back to False.
    ''' </summary>
    Public Shared window_size_movie_size As Boolean = False

    Public Shared all_file_auto_aspect As Boolean = False
    Public Shared ts_file_auto_aspect As Boolean = False
    Public Shared zoom_fit As Boolean = False
    Public Shared window_aspect_fixed As Boolean = False

    ''' <summary>
    ''' An Integer that starts at 100 and falls back to 100.
    ''' </summary>
    Public Shared boot_video_rate As Integer = 100
#End Region
#Region "検索"
    ''' <summary>
    ''' Caps how many entries save writes from each of the three search lists, taking them from the
    ''' start of each list. With 20 and a 35-entry list, entries 0 to 19 are written and the other
    ''' 15 are left out of the file.
    ''' </summary>
    Public Shared search_history_save_count As Integer = 20
    ''' <summary>
    ''' restraing_screen_saver falls back to False. The attribute keeps this spelling.
    ''' </summary>
    Public Shared restraing_screen_saver As Boolean = False
    ''' <summary>
    ''' When True, save writes only the last history_save_limit_count play history entries. When
    ''' False, it writes the whole list.
    ''' </summary>
    Public Shared history_save_limit As Boolean = True
    ''' <summary>
    ''' With 150 history entries and this value at 100, save skips 50 and writes the last 100. With
    ''' 30 entries the skip count is negative, Skip treats it as zero, and all 30 are written.
    ''' </summary>
    Public Shared history_save_limit_count As Integer = 100
    ''' <summary>
    ''' An Integer that starts at 5000000 and falls back to 5000000.
    ''' </summary>
    Public Shared streaming_buffer_size As Integer = 5000000
    ''' <summary>
    ''' Text such as 1080p. Because it is a String read inside a Try, a missing attribute leaves an
    ''' empty string, and this default comes back only when the setting element is missing.
    ''' </summary>
    Public Shared niconico_video_quolity As String = "1080p"
    ''' <summary>
    ''' The four flags from comment_file_all_load to comment_draw_video_size fall back to False.
    ''' </summary>
    Public Shared comment_file_all_load As Boolean = False
    Public Shared comment_file_exists_no_auto_get As Boolean = False
    Public Shared play_status_restore As Boolean = False
    Public Shared comment_draw_video_size As Boolean = False

    ''' <summary>
    ''' back_panel falls back to False.
    ''' </summary>
    Public Shared back_panel As Boolean = False
    ''' <summary>
    ''' play_list_end, comment_search_site and save_comment_file_name_option are Integer codes that
    ''' start at 0 and fall back to 0.
    ''' </summary>
    Public Shared play_list_end As Integer = 0
    Public Shared comment_search_site As Integer = 0

    Public Shared save_comment_file_name_option As Integer = 0

    ''' <summary>
    ''' An Integer that starts at 100 and falls back to 100. load makes no range check.
    ''' </summary>
    Public Shared opacity As Integer = 100
    ''' <summary>
    ''' opacity_up, opacity_screen and niconico_opacity_cancel fall back to False.
    ''' </summary>
    Public Shared opacity_up As Boolean = False
    Public Shared opacity_screen As Boolean = False
    Public Shared niconico_opacity_cancel As Boolean = False

    ''' <summary>
    ''' comment_player_type and renderer both start at 1 and fall back to 1. channel_list_tab starts
    ''' at 0 and falls back to 0.
    ''' </summary>
    Public Shared comment_player_type As Integer = 1
    Public Shared renderer As Integer = 1
    Public Shared channel_list_tab As Integer = 0

    ''' <summary>
    ''' nickname_auto_regist and first_comment fall back to False.
    ''' </summary>
    Public Shared nickname_auto_regist As Boolean = False
    Public Shared first_comment As Boolean = False
    ''' <summary>
    ''' A Color field saved through ToArgb. LimeGreen is written as -13447886, and load rebuilds it
    ''' with Color.FromArgb.
    ''' </summary>
    Public Shared first_comment_color As Color = Color.LimeGreen
    ''' <summary>
    ''' perm_comment starts as True and falls back to True.
    ''' </summary>
    Public Shared perm_comment As Boolean = True
    ''' <summary>
    ''' Also saved through ToArgb. Blue is written as -16776961.
    ''' </summary>
    Public Shared perm_comment_color As Color = Color.Blue
    ''' <summary>
    ''' user_icon_display, nickname_auto_get and rtb_new fall back to False.
    ''' </summary>
    Public Shared user_icon_display As Boolean = False
    Public Shared nickname_auto_get As Boolean = False

    Public Shared rtb_new As Boolean = False

    ''' <summary>
    ''' use_aero_glass falls back to True. VIDEO_TRANSPARENT falls back to False.
    ''' </summary>
    Public Shared use_aero_glass As Boolean = True
    Public Shared VIDEO_TRANSPARENT As Boolean = False

    ''' <summary>
    ''' An Integer that starts at 0 and falls back to 0.
    ''' </summary>
    Public Shared volume As Integer = 0
    ''' <summary>
    ''' comment_list_window_pos falls back to 0. The display and scroll flags that follow fall back
    ''' to False.
    ''' </summary>
    Public Shared comment_list_window_pos As Integer = 0
    Public Shared repeat_play As Boolean = False
    Public Shared auto_scroll As Boolean = False
    Public Shared play_list_display As Boolean = False
    Public Shared comment_list_display As Boolean = False
    Public Shared mouse_enter_auto_scroll_off As Boolean = False
    ''' <summary>
    ''' ng_all_cancel and ng_comment_auto_ng_user_add fall back to False.
    ''' </summary>
    Public Shared ng_all_cancel As Boolean = False
    Public Shared ng_comment_auto_ng_user_add As Boolean = False

#End Region
    ''' <summary>
    ''' A HashSet, so duplicates collapse and the order in the file is not preserved. load adds to
    ''' the existing set, and save writes one ng_user element per entry.
    ''' </summary>
    Public Shared ngUserList As New HashSet(Of String)

    ''' <summary>
    ''' Handled like ngUserList, stored under priority_user_list as priority_user elements.
    ''' </summary>
    Public Shared priorityUserList As New HashSet(Of String)
    ''' <summary>
    ''' save writes each entry as the text of an ng_comment element. An empty string entry produces
    ''' an element with no text child.
    ''' </summary>
    Public Shared ngCommentList As New HashSet(Of String)
    ''' <summary>
    ''' Saved as ng_command elements carrying a command attribute. An empty command is written, read
    ''' back and added again.
    ''' </summary>
    Public Shared ngCommandList As New HashSet(Of String)
    ''' <summary>
    ''' Saved under command_remove_list as command_remove elements, each with a command attribute,
    ''' the same layout as ngCommandList.
    ''' </summary>
    Public Shared commandRemoveList As New HashSet(Of String)
    ''' <summary>
    ''' No initial value, so it is Nothing until load assigns it. After load, it holds at least an
    ''' empty string whenever the setting element exists.
    ''' </summary>
    Public Shared commandReplace As String
    ''' <summary>
    ''' ngScore, ngLength and ngContCount also start as Nothing. The NG threshold strings are stored
    ''' under the attribute names ng_score, ng_length, ng_cont_seconds and ng_cont_count.
    ''' </summary>
    Public Shared ngScore As String
    Public Shared ngLength As String
    ''' <summary>
    ''' The only one of the NG threshold strings with an empty-string initial value.
    ''' </summary>
    Public Shared ngContSeconds As String = ""
    Public Shared ngContCount As String
    ''' <summary>
    ''' Keyed by user id. load keeps the first value seen for a key, and save writes one nickname
    ''' element per key.
    ''' </summary>
    Public Shared nickNameList As New Dictionary(Of String, String)
    ''' <summary>
    ''' Same layout as nickNameList, with usermemo elements holding a usermemo attribute.
    ''' </summary>
    Public Shared userMemoList As New Dictionary(Of String, String)
    ''' <summary>
    ''' Values are Colors. save writes each one with ToArgb, and load rebuilds it with
    ''' Color.FromArgb outside any Try.
    ''' </summary>
    Public Shared userColorList As New Dictionary(Of String, Color)
    ''' <summary>
    ''' Integer keys mapped to text. The key is written as decimal text and converted back to
    ''' Integer when loaded.
    ''' </summary>
    Public Shared sidBindJkList As New Dictionary(Of Integer, String)
    ''' <summary>
    ''' Only movieFilePath of each clsPlayList is persisted. Every other member comes back with the
    ''' value a newly constructed clsPlayList holds.
    ''' </summary>
    Public Shared playListHistory As New List(Of clsPlayList)
    ''' <summary>
    ''' Saved in full, with no count limit, unlike playListHistory.
    ''' </summary>
    Public Shared playListBookmark As New List(Of clsPlayList)
    ''' <summary>
    ''' Saved under the attribute name playListSelectTab, with a fallback of 0.
    ''' </summary>
    Public Shared playListSelectTab As Integer = 0
    ''' <summary>
    ''' Trimmed on save to its first search_history_save_count entries. load appends the saved
    ''' entries in file order.
    ''' </summary>
    Public Shared searchHistoryHistory As New List(Of String)
    ''' <summary>
    ''' searchBookmarkHistory and searchMyListHistory are trimmed on save by the same count.
    ''' </summary>
    Public Shared searchBookmarkHistory As New List(Of String)
    Public Shared searchMyListHistory As New List(Of String)
    Public Shared login_mail_addr As String = ""
    Public Shared login_password As String = ""
    Public Shared login_type As String = "nologin"
    ''' <summary>
    ''' login_cookie_folder and chrome_cookie_file are plain strings, read in load with no fallback.
    ''' </summary>
    Public Shared login_cookie_folder As String = ""
    ''' <summary>
    ''' search_sub_folder falls back to False.
    ''' </summary>
    Public Shared search_sub_folder As Boolean = False
    Public Shared chrome_cookie_file As String = ""
    Public Shared nico_user_session_id As String = ""
    Public Shared nico_user_session_id_webview2 As String = ""
    Public Shared youtube_user_session_id_webview2 As String = ""

    ''' <summary>
    ''' log_download_vpos_recompute starts as True and falls back to True. The two flags below fall
    ''' back to False.
    ''' </summary>
    Public Shared log_download_vpos_recompute As Boolean = True
    Public Shared use_tv_remote_plus_api As Boolean = False
    Public Shared log_auto_end_date_time As Boolean = False

    ''' <summary>
    ''' A plain path string, empty at the start, read in load with no check.
    ''' </summary>
    Public Shared FFMPEG_PATH As String = ""
    ''' <summary>
    ''' GIF_WIDTH and GIF_FPS have no initial value, so they are Nothing until load sets them to the
    ''' attribute text, or to an empty string if the attribute is absent.
    ''' </summary>
    Public Shared GIF_WIDTH As String
    Public Shared GIF_FPS As String

    ''' <summary>
    ''' Each of these dialog sizes falls back in load to the value it is declared with here: 500,
    ''' 500, 500, 500, 920, 600, 437 and 551.
    ''' </summary>
    Public Shared USER_COMMENT_LIST_WIDTH As Integer = 500
    Public Shared USER_COMMENT_LIST_HEIGHT As Integer = 500
    Public Shared COMMENT_SEARCH_WIDTH As Integer = 500
    Public Shared COMMENT_SEARCH_HEIGHT As Integer = 500
    Public Shared COMMENT_EDIT_WIDTH As Integer = 920
    Public Shared COMMENT_EDIT_HEIGHT As Integer = 600
    Public Shared COMMENT_DETAIL_WIDTH As Integer = 437
    Public Shared COMMENT_DETAIL_HEIGHT As Integer = 551

    ''' <summary>
    ''' Empty until load runs. save and saveCommentPostHistory derive every path from it, including
    ''' the side files in the same folder.
    ''' </summary>
    Private Shared configFilePath As String = ""

    ''' <summary>
    ''' Returns False only when the config file does not exist; all fields then keep their initial
    ''' values. A malformed file raises out of this method. The sets, dictionaries and lists below
    ''' are added to rather than replaced, so entries from a second call are merged into what is
    ''' already held.
    ''' </summary>
    Public Shared Function load() As Boolean
        ' The path is assigned before the existence check so that save and saveCommentPostHistory
        ' still have a target after a first run with no file. Both build every side file name from
        ' this path.
        configFilePath = clsCommon.CONFIG_FOLDER + "\" + clsCommon.appFileName + ".config"
        ' Returning here also leaves clsCommon's lists and playStatus untouched, because the side
        ' files are read only after the main file has been parsed.
        If Not System.IO.File.Exists(configFilePath) Then
            Return False
        End If
        ' Throws XmlException if the file is not well-formed; nothing here catches it.
        Dim doc As New Xml.XmlDocument
        ' The whole document is parsed before any field changes, so a parse failure leaves every
        ' field as it was.
        doc.Load(clsConfig.configFilePath)

        Dim node As Xml.XmlElement
        ' The setting element must be a direct child of the root, which save creates under
        ' "config". The root's own name is never checked. If the element is absent, node is
        ' Nothing and every guarded read below falls to its Catch default.
        node = doc.DocumentElement.SelectSingleNode("setting")

        '再生設定
        Try
            ' Reading pattern used throughout: GetAttribute returns an empty string for a missing
            ' attribute. The implicit conversion of "" to Double, Integer or Boolean throws
            ' InvalidCastException, so a missing or unparsable value ends in the Catch default.
            ' Numbers are read with the current culture, the same one save writes with. For
            ' example, 1.25 is written as "1,25" under a comma-decimal culture and reads back only
            ' under such a culture.
            speed = node.GetAttribute("speed")
        Catch ex As Exception
            ' Reached both for a missing or non-numeric attribute and for a missing setting
            ' element, when node is Nothing.
            speed = 1
        End Try
        Try
            speed_reset = node.GetAttribute("speed_reset")
        Catch ex As Exception
            speed_reset = False
        End Try
        Try
            comment_speed_1x = node.GetAttribute("comment_speed_1x")
        Catch ex As Exception
            comment_speed_1x = False
        End Try
        Try
            ' Text such as 90 or 90.5 converts to Double. Text that is not a number falls to the
            ' Catch and gives 90.
            skip_seconds_prev = node.GetAttribute("skip_seconds_prev")
        Catch ex As Exception
            skip_seconds_prev = 90
        End Try
        Try
            skip_seconds_next = node.GetAttribute("skip_seconds_next")
        Catch ex As Exception
            skip_seconds_next = 90
        End Try
        Try
            wheel_skip_prev = node.GetAttribute("wheel_skip_prev")
        Catch ex As Exception
            wheel_skip_prev = 5
        End Try
        Try
            wheel_skip_next = node.GetAttribute("wheel_skip_next")
        Catch ex As Exception
            wheel_skip_next = 5
        End Try
        Try
            comment_shift_time_prev = node.GetAttribute("comment_shift_time_prev")
        Catch ex As Exception
            comment_shift_time_prev = 30
        End Try
        Try
            comment_shift_time_next = node.GetAttribute("comment_shift_time_next")
        Catch ex As Exception
            comment_shift_time_next = 30
        End Try
        Try
            mouse_wheel_skip_switch = node.GetAttribute("mouse_wheel_skip_switch")
        Catch ex As Exception
            mouse_wheel_skip_switch = False
        End Try
        Try
            mouse_click_pause = node.GetAttribute("mouse_click_pause")
        Catch ex As Exception
            mouse_click_pause = False
        End Try
        Try
            comment_shift_keep_flag = node.GetAttribute("comment_shift_keep_flag")
        Catch ex As Exception
            comment_shift_keep_flag = False
        End Try
        Try
            PLAY_START_FULL_SCREEN = node.GetAttribute("PLAY_START_FULL_SCREEN")
        Catch ex As Exception
            PLAY_START_FULL_SCREEN = False
        End Try
        Try
            PLAY_START_COMMENT_PLAYER_ACTIVE = node.GetAttribute("PLAY_START_COMMENT_PLAYER_ACTIVE")
        Catch ex As Exception
            PLAY_START_COMMENT_PLAYER_ACTIVE = True
        End Try
        Try
            TRACK_INFO_VIEW = node.GetAttribute("TRACK_INFO_VIEW")
        Catch ex As Exception
            TRACK_INFO_VIEW = True
        End Try
        Try
            ' An Integer read. Text that is not a number falls back to 0.
            CREATE_PLAY_LIST_SORT_TYPE = node.GetAttribute("CREATE_PLAY_LIST_SORT_TYPE")
        Catch ex As Exception
            CREATE_PLAY_LIST_SORT_TYPE = 0
        End Try
        Try
            PLAYLIST_SUB_FOLDER = node.GetAttribute("PLAYLIST_SUB_FOLDER")
        Catch ex As Exception
            PLAYLIST_SUB_FOLDER = False
        End Try
        Try
            FULL_SCREEN_CANCEL = node.GetAttribute("FULL_SCREEN_CANCEL")
        Catch ex As Exception
            FULL_SCREEN_CANCEL = False
        End Try
        Try
            HISTORY_PLAYING_TIME_RESTORE = node.GetAttribute("HISTORY_PLAYING_TIME_RESTORE")
        Catch ex As Exception
            HISTORY_PLAYING_TIME_RESTORE = False
        End Try
        Try
            WATCH_UR_STREAMING = node.GetAttribute("WATCH_UR_STREAMING")
        Catch ex As Exception
            WATCH_UR_STREAMING = False
        End Try
        Try
            app_end_nick_name_clear = node.GetAttribute("app_end_nick_name_clear")
        Catch ex As Exception
            app_end_nick_name_clear = False
        End Try
        Try
            window_round = node.GetAttribute("window_round")
        Catch ex As Exception
            window_round = False
        End Try
        Try
            NICO_184_AUTO_OFF = node.GetAttribute("NICO_184_AUTO_OFF")
        Catch ex As Exception
            NICO_184_AUTO_OFF = False
        End Try
        Try
            COMMENT_184 = node.GetAttribute("COMMENT_184")
        Catch ex As Exception
            COMMENT_184 = True
        End Try
        Try
            ' For String fields the conversion cannot fail, so this Catch is reached only when
            ' node is Nothing. A missing attribute leaves an empty string, not the default.
            PLAYLIST_EXTENSTIONS = node.GetAttribute("PLAYLIST_EXTENSTIONS")
        Catch ex As Exception
            PLAYLIST_EXTENSTIONS = ".flv,.mp3,.mp4"
        End Try
        Try
            ' A String read, so this Catch is reached only without a setting element. The blank
            ' check after the Try covers the empty attribute case.
            SPEED_CHANGE_LIST = node.GetAttribute("SPEED_CHANGE_LIST")
        Catch ex As Exception
            SPEED_CHANGE_LIST = "2,1.5,1.4,1.3,1.2,1.1,1,0.8,0.5,0.3,0.1"
        End Try
        ' Covers both the empty string from a missing attribute and a value of only spaces. The
        ' default holds 11 rates, including 1.
        If SPEED_CHANGE_LIST Is Nothing OrElse SPEED_CHANGE_LIST.Trim = "" Then
            SPEED_CHANGE_LIST = "2,1.5,1.4,1.3,1.2,1.1,1,0.8,0.5,0.3,0.1"
        End If
        Try
            READ_DELETED_COMMENT = node.GetAttribute("READ_DELETED_COMMENT")
        Catch ex As Exception
            READ_DELETED_COMMENT = True
        End Try
        Try
            OWNER_DELETED_COMMENT_EFFECT = node.GetAttribute("OWNER_DELETED_COMMENT_EFFECT")
        Catch ex As Exception
            OWNER_DELETED_COMMENT_EFFECT = True
        End Try
        Try
            NICORU_COMMENT_EFFECT = node.GetAttribute("NICORU_COMMENT_EFFECT")
        Catch ex As Exception
            NICORU_COMMENT_EFFECT = True
        End Try
        Try
            NICORU_COMMENT_MULTI_LINE_NO_EFFECT = node.GetAttribute("NICORU_COMMENT_MULTI_LINE_NO_EFFECT")
        Catch ex As Exception
            NICORU_COMMENT_MULTI_LINE_NO_EFFECT = False
        End Try
        Try
            NICORU_TEXT_DRAW = node.GetAttribute("NICORU_TEXT_DRAW")
        Catch ex As Exception
            NICORU_TEXT_DRAW = False
        End Try
        Try
            NICORU_TEXT_DRAW_NO_DISPLAY = node.GetAttribute("NICORU_TEXT_DRAW_NO_DISPLAY")
        Catch ex As Exception
            NICORU_TEXT_DRAW_NO_DISPLAY = False
        End Try
        Try
            COMMENT_SHIFT_RESTORE_FLAG = node.GetAttribute("COMMENT_SHIFT_RESTORE_FLAG")
        Catch ex As Exception
            COMMENT_SHIFT_RESTORE_FLAG = False
        End Try
        Try
            ' Converted to Long. A missing or non-numeric value gives 0.
            COMMENT_SHIFT_RESTORE_VALUE = node.GetAttribute("COMMENT_SHIFT_RESTORE_VALUE")
        Catch ex As Exception
            COMMENT_SHIFT_RESTORE_VALUE = 0
        End Try
        Try
            control_zoom = node.GetAttribute("control_zoom")
        Catch ex As Exception
            control_zoom = 1.25
        End Try
        Try
            control_opacity = node.GetAttribute("control_opacity")
        Catch ex As Exception
            ' The fallback is written as 50.0, the same value as the initial 50.
            control_opacity = 50.0
        End Try
        Try
            big_small_factor = node.GetAttribute("big_small_factor")
        Catch ex As Exception
            big_small_factor = 1.5
        End Try
        Try
            video_end_margin = node.GetAttribute("video_end_margin")
        Catch ex As Exception
            video_end_margin = 0
        End Try
        ' Unlike the reads around them, fps and fps_display have no fallback. An empty or
        ' non-numeric attribute, or a missing setting element, raises out of load here.
        fps = node.GetAttribute("fps")
        ' Raises InvalidCastException for an empty attribute, ending load before any later field
        ' is read.
        fps_display = node.GetAttribute("fps_display")
        Try
            comme_display = node.GetAttribute("comme_display")
        Catch ex As Exception
            comme_display = False
        End Try
        Try
            video_display_size = node.GetAttribute("video_display_size")
        Catch ex As Exception
            video_display_size = False
        End Try
        ' comment_rows and comment_display_time are also read without a fallback; a missing
        ' attribute raises out of load.
        comment_rows = node.GetAttribute("comment_rows")
        ' Like comment_rows, a failure here leaves every later field, list and side file unread.
        comment_display_time = node.GetAttribute("comment_display_time") '字幕の表示時間
        Try
            fix_comment_display_time = node.GetAttribute("fix_comment_display_time")
        Catch ex As Exception
            ' Only fix_comment_display_time, not comment_display_time, has this fallback.
            fix_comment_display_time = 3
        End Try
        Try
            top_margin = node.GetAttribute("top_margin")
        Catch ex As Exception
            top_margin = 5
        End Try
        Try
            bottom_margin = node.GetAttribute("bottom_margin")
        Catch ex As Exception
            bottom_margin = 5
        End Try
        ' There is no empty check for comment_font_name. A missing attribute leaves it as an empty
        ' string, while the AA font name on the next lines is restored to its default.
        comment_font_name = node.GetAttribute("comment_font_name") '字幕のフォント
        comment_aa_font_name = node.GetAttribute("comment_aa_font_name") '字幕のフォント
        ' Checks Length rather than Trim, so a name made only of spaces is kept as it is.
        If comment_aa_font_name Is Nothing OrElse comment_aa_font_name.Length = 0 Then comment_aa_font_name = "ＭＳ Ｐゴシック"
        ' comment_font_weight and comment_aa_font_weight keep an empty string when the attribute
        ' is missing.
        comment_font_weight = node.GetAttribute("comment_font_weight")
        ' Italic flags fall back to False, while the weight strings around them keep whatever text
        ' the attribute holds.
        Try
            comment_font_italic = node.GetAttribute("comment_font_italic")
        Catch ex As Exception
            comment_font_italic = False
        End Try
        comment_aa_font_weight = node.GetAttribute("comment_aa_font_weight")
        Try
            comment_aa_font_italic = node.GetAttribute("comment_aa_font_italic")
        Catch ex As Exception
            comment_aa_font_italic = False
        End Try
        Try
            comment_font_size_rate = node.GetAttribute("comment_font_size_rate")
        Catch ex As Exception
            comment_font_size_rate = 70
        End Try
        ' comment_shift and comment_display_max have no fallback; a missing attribute raises out
        ' of load.
        comment_shift = node.GetAttribute("comment_shift")
        ' An empty or non-numeric attribute raises here, so both comment_shift and
        ' comment_display_max must be present in any saved file.
        comment_display_max = node.GetAttribute("comment_display_max")
        Try
            comment_display_limit_per_min = node.GetAttribute("comment_display_limit_per_min")
        Catch ex As Exception
            comment_display_limit_per_min = 0
        End Try
        Try
            part_comment_count = node.GetAttribute("part_comment_count")
        Catch ex As Exception
            part_comment_count = 5000
        End Try
        ' Read outside any Try. A missing setting element raises NullReferenceException here if it
        ' has not already raised earlier.
        list_view_font_name = node.GetAttribute("list_view_font_name")
        ' An empty font name is replaced by the default, so the field never holds an empty string
        ' after load.
        If list_view_font_name Is Nothing OrElse list_view_font_name.Length = 0 Then list_view_font_name = "MS UI Gothic"
        Try
            list_view_font_size = node.GetAttribute("list_view_font_size")
        Catch ex As Exception
            list_view_font_size = 9
        End Try
        Try
            list_view_font_bold = node.GetAttribute("list_view_font_bold")
        Catch ex As Exception
            list_view_font_bold = False
        End Try
        Try
            list_view_font_italic = node.GetAttribute("list_view_font_italic")
        Catch ex As Exception
            list_view_font_italic = False
        End Try
        playlist_font_name = node.GetAttribute("playlist_font_name")
        ' The same Length check as for the AA font name, so spaces alone count as a name.
        If playlist_font_name Is Nothing OrElse playlist_font_name.Length = 0 Then playlist_font_name = "MS UI Gothic"
        Try
            playlist_font_size = node.GetAttribute("playlist_font_size")
        Catch ex As Exception
            playlist_font_size = 9
        End Try

        ' These string reads replace the initial values even when the attribute is missing. For
        ' example, login_type becomes an empty string rather than "nologin".
        login_mail_addr = node.GetAttribute("login_mail_addr")
        login_password = node.GetAttribute("login_password")
        ' main_window_left and main_window_top are read again further down inside Try blocks; the
        ' values from that later read are the ones kept. This read has no fallback.
        main_window_left = node.GetAttribute("main_window_left")
        main_window_top = node.GetAttribute("main_window_top")
        login_type = node.GetAttribute("login_type")
        login_cookie_folder = node.GetAttribute("login_cookie_folder")
        chrome_cookie_file = node.GetAttribute("chrome_cookie_file")
        nico_user_session_id = node.GetAttribute("nico_user_session_id")
        nico_user_session_id_webview2 = node.GetAttribute("nico_user_session_id_webview2")
        ' The session id strings end as empty strings when their attribute is missing.
        youtube_user_session_id_webview2 = node.GetAttribute("youtube_user_session_id_webview2")
        Try
            search_sub_folder = node.GetAttribute("search_sub_folder")
        Catch ex As Exception
            search_sub_folder = False
        End Try
        Try
            log_download_vpos_recompute = node.GetAttribute("log_download_vpos_recompute")
        Catch ex As Exception
            log_download_vpos_recompute = True
        End Try
        Try
            use_tv_remote_plus_api = node.GetAttribute("use_tv_remote_plus_api")
        Catch ex As Exception
            use_tv_remote_plus_api = False
        End Try
        Try
            log_auto_end_date_time = node.GetAttribute("log_auto_end_date_time")
        Catch ex As Exception
            log_auto_end_date_time = False
        End Try
        Try
            ' This value replaces the one from the earlier unguarded read of the same attribute.
            main_window_left = node.GetAttribute("main_window_left")
        Catch ex As Exception
            main_window_left = 0
        End Try
        Try
            main_window_top = node.GetAttribute("main_window_top")
        Catch ex As Exception
            main_window_top = 0
        End Try
        Try
            main_window_width = node.GetAttribute("main_window_width")
        Catch ex As Exception
            main_window_width = 640
        End Try
        Try
            main_window_height = node.GetAttribute("main_window_height")
        Catch ex As Exception
            main_window_height = 480
        End Try
        Try
            comment_list_left = node.GetAttribute("comment_list_left")
        Catch ex As Exception
            comment_list_left = 0
        End Try
        Try
            comment_list_top = node.GetAttribute("comment_list_top")
        Catch ex As Exception
            comment_list_top = 0
        End Try
        Try
            comment_list_width = node.GetAttribute("comment_list_width")
        Catch ex As Exception
            comment_list_width = 250
        End Try
        Try
            comment_post_history_list_width = node.GetAttribute("comment_post_history_list_width")
        Catch ex As Exception
            comment_post_history_list_width = 620
        End Try
        Try
            comment_post_history_list_left = node.GetAttribute("comment_post_history_list_left")
        Catch ex As Exception
            comment_post_history_list_left = 0
        End Try
        Try
            comment_post_history_list_top = node.GetAttribute("comment_post_history_list_top")
        Catch ex As Exception
            comment_post_history_list_top = 0
        End Try

        Try
            comment_list_height = node.GetAttribute("comment_list_height")
        Catch ex As Exception
            comment_list_height = 400
        End Try
        Try
            comment_post_history_list_height = node.GetAttribute("comment_post_history_list_height")
        Catch ex As Exception
            comment_post_history_list_height = 430
        End Try
        Try
            statistics_window_left = node.GetAttribute("statistics_window_left")
        Catch ex As Exception
            statistics_window_left = 0
        End Try
        Try
            statistics_window_top = node.GetAttribute("statistics_window_top")
        Catch ex As Exception
            statistics_window_top = 0
        End Try
        Try
            statistics_window_width = node.GetAttribute("statistics_window_width")
        Catch ex As Exception
            statistics_window_width = 456
        End Try
        Try
            statistics_window_height = node.GetAttribute("statistics_window_height")
        Catch ex As Exception
            statistics_window_height = 490
        End Try
        Try
            play_list_left = node.GetAttribute("play_list_left")
        Catch ex As Exception
            play_list_left = 0
        End Try
        Try
            play_list_top = node.GetAttribute("play_list_top")
        Catch ex As Exception
            play_list_top = 0
        End Try
        Try
            play_list_width = node.GetAttribute("play_list_width")
        Catch ex As Exception
            ' The fallbacks for play_list_width and play_list_height are 640 and 480, not the
            ' declared 320 and 300.
            play_list_width = 640
        End Try
        Try
            play_list_height = node.GetAttribute("play_list_height")
        Catch ex As Exception
            play_list_height = 480
        End Try
        Try
            ' Stored under the attribute name list_view_widths_new, not the field name. save
            ' writes the same name, and a change must be made in both places.
            list_view_widths = node.GetAttribute("list_view_widths_new")
            ' A missing attribute gives an empty string rather than an exception, so the default
            ' is applied here. The Catch covers only a missing setting element.
            If list_view_widths.Length = 0 Then
                ' 12 widths, one per index in the default list_view_column_order; the two lists
                ' are expected to have the same length.
                list_view_widths = "2,50,250,70,200,30,50,50,120,50,50,50"
            End If
        Catch ex As Exception
            list_view_widths = "2,50,250,70,200,30,50,50,120,50,50,50"
        End Try
        Try
            COMMENT_POST_HISTORY_LIST_VIEW_WIDTHS = node.GetAttribute("COMMENT_POST_HISTORY_LIST_VIEW_WIDTHS")
            If COMMENT_POST_HISTORY_LIST_VIEW_WIDTHS.Length = 0 Then
                ' 5 widths, matching the 5 indices in the default
                ' COMMENT_POST_HISTORY_LIST_VIEW_COLUMN_ORDER.
                COMMENT_POST_HISTORY_LIST_VIEW_WIDTHS = "80,160,140,60,120"
            End If
        Catch ex As Exception
            COMMENT_POST_HISTORY_LIST_VIEW_WIDTHS = "80,160,140,60,120"
        End Try
        Try
            play_list_history_colomn_widths = node.GetAttribute("play_list_history_colomn_widths")
            If play_list_history_colomn_widths.Length = 0 Then
                ' An empty attribute becomes two widths, 220 and 320, instead of the single 280
                ' declared on the field.
                play_list_history_colomn_widths = "220,320"
            End If
        Catch ex As Exception
            play_list_history_colomn_widths = "220,320"
        End Try
        Try
            play_list_bookmark_colomn_widths = node.GetAttribute("play_list_bookmark_colomn_widths")
            If play_list_bookmark_colomn_widths.Length = 0 Then
                ' Same two-width fallback as the history list widths.
                play_list_bookmark_colomn_widths = "220,320"
            End If
        Catch ex As Exception
            play_list_bookmark_colomn_widths = "220,320"
        End Try
        Try
            playing_file_list_colomn_widths = node.GetAttribute("playing_file_list_colomn_widths")
            If playing_file_list_colomn_widths.Length = 0 Then
                ' Same two-width fallback as the history and bookmark list widths.
                playing_file_list_colomn_widths = "220,320"
            End If
        Catch ex As Exception
            playing_file_list_colomn_widths = "220,320"
        End Try
        Try
            ' Read from list_view_column_order_new, the name save writes.
            list_view_column_order = node.GetAttribute("list_view_column_order_new")
            ' Indices 0 to 11, matching the 12 entries of the default list_view_widths.
            If list_view_column_order.Length = 0 Then
                list_view_column_order = "0,1,2,3,4,5,6,7,8,9,10,11"
            End If
        Catch ex As Exception
            list_view_column_order = "0,1,2,3,4,5,6,7,8,9,10,11"
        End Try
        Try
            COMMENT_POST_HISTORY_LIST_VIEW_COLUMN_ORDER = node.GetAttribute("COMMENT_POST_HISTORY_LIST_VIEW_COLUMN_ORDER")
            ' Indices 0 to 4, matching the 5 default widths of the comment post history list.
            If COMMENT_POST_HISTORY_LIST_VIEW_COLUMN_ORDER.Length = 0 Then
                COMMENT_POST_HISTORY_LIST_VIEW_COLUMN_ORDER = "0,1,2,3,4"
            End If
        Catch ex As Exception
            COMMENT_POST_HISTORY_LIST_VIEW_COLUMN_ORDER = "0,1,2,3,4"
        End Try
        Try
            VIDEO_TRANSPARENT = node.GetAttribute("VIDEO_TRANSPARENT")
        Catch ex As Exception
            VIDEO_TRANSPARENT = False
        End Try
        Try
            comment_player_top_most = node.GetAttribute("comment_player_top_most")
        Catch ex As Exception
            comment_player_top_most = False
        End Try
        Try
            comment_post_top_most = node.GetAttribute("comment_post_top_most")
        Catch ex As Exception
            comment_post_top_most = False
        End Try
        Try
            comment_list_top_most = node.GetAttribute("comment_list_top_most")
        Catch ex As Exception
            comment_list_top_most = False
        End Try
        Try
            control_panel_display = node.GetAttribute("control_panel_display")
        Catch ex As Exception
            control_panel_display = False
        End Try
        Try
            control_panel_outside = node.GetAttribute("control_panel_outside")
        Catch ex As Exception
            control_panel_outside = True
        End Try
        Try
            window_frame_remove = node.GetAttribute("window_frame_remove")
        Catch ex As Exception
            window_frame_remove = True
        End Try
        Try
            window_resize_border = node.GetAttribute("window_resize_border")
        Catch ex As Exception
            window_resize_border = False
        End Try

        Try
            comment_list_window_frame_remove = node.GetAttribute("comment_list_window_frame_remove")
        Catch ex As Exception
            comment_list_window_frame_remove = True
        End Try
        Try
            comment_list_activate = node.GetAttribute("comment_list_activate")
        Catch ex As Exception
            comment_list_activate = False
        End Try
        Try
            comment_list_auto_open = node.GetAttribute("comment_list_auto_open")
        Catch ex As Exception
            comment_list_auto_open = False
        End Try
        Try
            window_snap = node.GetAttribute("window_snap")
        Catch ex As Exception
            window_snap = True
        End Try
        Try
            next_file_btn_display = node.GetAttribute("next_file_btn_display")
        Catch ex As Exception
            next_file_btn_display = True
        End Try
        Try
            comment_input_display = node.GetAttribute("comment_input_display")
        Catch ex As Exception
            comment_input_display = True
        End Try
        Try
            comment_fuchi = node.GetAttribute("comment_fuchi")
        Catch ex As Exception
            comment_fuchi = 7
        End Try
        Try
            comment_fuchi_bokashi = node.GetAttribute("comment_fuchi_bokashi")
        Catch ex As Exception
            comment_fuchi_bokashi = False
        End Try
        Try
            draw_type_direct2d = node.GetAttribute("draw_type_direct2d")
        Catch ex As Exception
            draw_type_direct2d = False
        End Try
        Try
            draw_color_emoji = node.GetAttribute("draw_color_emoji")
        Catch ex As Exception
            draw_color_emoji = True
        End Try
        Try
            draw_custom_emoji = node.GetAttribute("draw_custom_emoji")
        Catch ex As Exception
            draw_custom_emoji = True
        End Try

        Try
            comment_edging_style = node.GetAttribute("comment_edging_style")
        Catch ex As Exception
            comment_edging_style = False
        End Try
        Try
            comment_kage_kyori = node.GetAttribute("comment_kage_kyori")
        Catch ex As Exception
            comment_kage_kyori = 1
        End Try
        Try
            channel_name_display = node.GetAttribute("channel_name_display")
        Catch ex As Exception
            channel_name_display = False
        End Try
        Try
            vsync = node.GetAttribute("vsync")
        Catch ex As Exception
            vsync = True
        End Try
        Try
            use_dwm_flush = node.GetAttribute("use_dwm_flush")
        Catch ex As Exception
            use_dwm_flush = False
        End Try
        Try
            ' Colours are stored as a signed ARGB integer string and rebuilt with Color.FromArgb.
            ' A SystemColors default is therefore saved as its current ARGB value and reloads as a
            ' fixed colour that no longer follows the system scheme.
            comment_list_back_color = Color.FromArgb(node.GetAttribute("comment_list_back_color"))
        Catch ex As Exception
            comment_list_back_color = SystemColors.Window
        End Try
        Try
            ' Parsed the same way as the back colour. A value outside the Integer range falls to
            ' the Catch.
            comment_list_fore_color = Color.FromArgb(node.GetAttribute("comment_list_fore_color"))
        Catch ex As Exception
            comment_list_fore_color = SystemColors.WindowText
        End Try
        Try
            comment_list_current_comment_highlight_color = Color.FromArgb(node.GetAttribute("comment_list_current_comment_highlight_color"))
        Catch ex As Exception
            comment_list_current_comment_highlight_color = SystemColors.ControlLight
        End Try
        Try
            comment_list_opacity = node.GetAttribute("comment_list_opacity")
        Catch ex As Exception
            comment_list_opacity = 100
        End Try
        Try
            comment_list_nicoru_effect = node.GetAttribute("comment_list_nicoru_effect")
        Catch ex As Exception
            comment_list_nicoru_effect = True
        End Try
        Try
            ' Kept as an ARGB Integer, not a Color. Opaque colours are negative: White is -1 and
            ' Black is -16777216.
            default_color = node.GetAttribute("default_color")
        Catch ex As Exception
            default_color = Color.White.ToArgb
        End Try
        Try
            ' Converted straight from text to Integer. A value outside the Integer range falls to
            ' the Catch and becomes Black's ARGB value.
            outline_color = node.GetAttribute("outline_color")
        Catch ex As Exception
            outline_color = Color.Black.ToArgb
        End Try
        Try
            user_name_color = node.GetAttribute("user_name_color")
        Catch ex As Exception
            ' An absent attribute gives -8355712, the ARGB value of Gray.
            user_name_color = Color.Gray.ToArgb
        End Try
        Try
            member_name_color = node.GetAttribute("member_name_color")
        Catch ex As Exception
            member_name_color = Color.Green.ToArgb
        End Try
        Try
            default_color_random = node.GetAttribute("default_color_random")
        Catch ex As Exception
            default_color_random = False
        End Try
        Try
            ue_shita_mspgothic = node.GetAttribute("ue_shita_mspgothic")
        Catch ex As Exception
            ue_shita_mspgothic = True
        End Try
        Try
            comment_art_priority = node.GetAttribute("comment_art_priority")
        Catch ex As Exception
            comment_art_priority = True
        End Try
        Try
            apply_nico_default_color = node.GetAttribute("apply_nico_default_color")
        Catch ex As Exception
            apply_nico_default_color = True
        End Try
        Try
            apply_nico_replace = node.GetAttribute("apply_nico_replace")
        Catch ex As Exception
            apply_nico_replace = True
        End Try
        Try
            ctrlv_streaming = node.GetAttribute("ctrlv_streaming")
        Catch ex As Exception
            ctrlv_streaming = False
        End Try
        Try
            save_comment_post_history = node.GetAttribute("save_comment_post_history")
        Catch ex As Exception
            save_comment_post_history = False
        End Try
        ' No fallback for these two paths; a missing attribute leaves an empty string.
        bouyomichan_folder = node.GetAttribute("bouyomichan_folder")
        web_browser_path = node.GetAttribute("web_browser_path")
        Try
            web_browser_path_for_youtube = node.GetAttribute("web_browser_path_for_youtube")
        Catch ex As Exception
            ' A String in a Try, so this Catch runs only when the setting element is missing.
            web_browser_path_for_youtube = ""
        End Try
        Try
            draw_type = node.GetAttribute("draw_type")
        Catch ex As Exception
            ' The fallback here is 0, while the initial value declared on the field is 1.
            draw_type = 0
        End Try
        Try
            bouyomichan_wait_time = node.GetAttribute("bouyomichan_wait_time")
        Catch ex As Exception
            bouyomichan_wait_time = 0
        End Try
        Try
            throw_comment_ng = node.GetAttribute("throw_comment_ng")
        Catch ex As Exception
            throw_comment_ng = True
        End Try
        Try
            throw_bottom_ng_word = node.GetAttribute("throw_bottom_ng_word")
        Catch ex As Exception
            throw_bottom_ng_word = False
        End Try
        Try
            seek_to_keyframe = node.GetAttribute("seek_to_keyframe")
        Catch ex As Exception
            seek_to_keyframe = False
        End Try
        Try
            mouse_wheel_volume_change = node.GetAttribute("mouse_wheel_volume_change")
        Catch ex As Exception
            mouse_wheel_volume_change = True
        End Try
        Try
            thumbnail_display_left_top = node.GetAttribute("thumbnail_display_left_top")
        Catch ex As Exception
            thumbnail_display_left_top = False
        End Try
        Try
            keyframe_preview = node.GetAttribute("keyframe_preview")
        Catch ex As Exception
            keyframe_preview = False
        End Try
        Try
            comment_graph_always_display = node.GetAttribute("comment_graph_always_display")
        Catch ex As Exception
            comment_graph_always_display = False
        End Try
        Try
            user_name_display = node.GetAttribute("user_name_display")
        Catch ex As Exception
            user_name_display = False
        End Try
        Try
            badge_image_display = node.GetAttribute("badge_image_display")
        Catch ex As Exception
            badge_image_display = False
        End Try
        Try
            comment_area_display = node.GetAttribute("comment_area_display")
        Catch ex As Exception
            comment_area_display = False
        End Try
        Try
            use_seek_bar_preview = node.GetAttribute("use_seek_bar_preview")
        Catch ex As Exception
            use_seek_bar_preview = False
        End Try
        Try
            play_list_display_rows = node.GetAttribute("play_list_display_rows")
        Catch ex As Exception
            play_list_display_rows = 3
        End Try
        Try
            seek_preview_top_most = node.GetAttribute("seek_preview_top_most")
        Catch ex As Exception
            seek_preview_top_most = False
        End Try
        Try
            seek_preview_evr_rendering = node.GetAttribute("seek_preview_evr_rendering")
        Catch ex As Exception
            seek_preview_evr_rendering = False
        End Try
        Try
            seek_preview_movie = node.GetAttribute("seek_preview_movie")
        Catch ex As Exception
            seek_preview_movie = True
        End Try
        Try
            seek_preview_window_size = node.GetAttribute("seek_preview_window_size")
        Catch ex As Exception
            seek_preview_window_size = 100
        End Try
        Try
            caption_height = node.GetAttribute("caption_height")
        Catch ex As Exception
            caption_height = 25
        End Try
        Try
            title_bar_font_size = node.GetAttribute("title_bar_font_size")
        Catch ex As Exception
            title_bar_font_size = 14
        End Try
        Try
            offline_mode = node.GetAttribute("offline_mode")
        Catch ex As Exception
            offline_mode = False
        End Try
        Try
            dmc_high_speed_download = node.GetAttribute("dmc_high_speed_download")
        Catch ex As Exception
            dmc_high_speed_download = False
        End Try
        Try
            hls_priority = node.GetAttribute("hls_priority")
        Catch ex As Exception
            hls_priority = False
        End Try
        Try
            dmc_smile_auto_switch = node.GetAttribute("dmc_smile_auto_switch")
        Catch ex As Exception
            dmc_smile_auto_switch = False
        End Try
        Try
            download_dmc_server = node.GetAttribute("download_dmc_server")
        Catch ex As Exception
            download_dmc_server = True
        End Try
        Try
            get_hima_comment = node.GetAttribute("get_hima_comment")
        Catch ex As Exception
            get_hima_comment = True
        End Try
        Try
            hima_file_name_convert = node.GetAttribute("hima_file_name_convert")
        Catch ex As Exception
            hima_file_name_convert = False
        End Try
        Try
            hima_official_comment = node.GetAttribute("hima_official_comment")
        Catch ex As Exception
            hima_official_comment = True
        End Try
        Try
            get_nico_comment = node.GetAttribute("get_nico_comment")
        Catch ex As Exception
            get_nico_comment = True
        End Try
        Try
            get_youtube_comment = node.GetAttribute("get_youtube_comment")
        Catch ex As Exception
            get_youtube_comment = False
        End Try
        Try
            ' A String read, so a missing attribute gives an empty key, the same as this fallback.
            youtube_api_key = node.GetAttribute("youtube_api_key")
        Catch ex As Exception
            youtube_api_key = ""
        End Try
        Try
            get_nico_comment_adjust = node.GetAttribute("get_nico_comment_adjust")
        Catch ex As Exception
            get_nico_comment_adjust = False
        End Try
        Try
            get_nico_extra_comment = node.GetAttribute("get_nico_extra_comment")
        Catch ex As Exception
            get_nico_extra_comment = False
        End Try
        Try
            get_nico_easy_comment = node.GetAttribute("get_nico_easy_comment")
        Catch ex As Exception
            get_nico_easy_comment = False
        End Try
        Try
            ' Text that is not a number falls back to 100.
            get_nico_comment_count = node.GetAttribute("get_nico_comment_count")
        Catch ex As Exception
            get_nico_comment_count = 100
        End Try
        Try
            get_nico_thumb_info = node.GetAttribute("get_nico_thumb_info")
        Catch ex As Exception
            get_nico_thumb_info = True
        End Try
        Try
            get_hima_thumb_info = node.GetAttribute("get_hima_thumb_info")
        Catch ex As Exception
            get_hima_thumb_info = True
        End Try
        Try
            get_youtube_thumb_info = node.GetAttribute("get_youtube_thumb_info")
        Catch ex As Exception
            get_youtube_thumb_info = False
        End Try
        Try
            multi_exec = node.GetAttribute("multi_exec")
        Catch ex As Exception
            multi_exec = False
        End Try
        Try
            comment_convert = node.GetAttribute("comment_convert")
        Catch ex As Exception
            comment_convert = True
        End Try
        Try
            comment_list_color_emoji = node.GetAttribute("comment_list_color_emoji")
        Catch ex As Exception
            comment_list_color_emoji = True
        End Try
        Try
            comment_list_color_command = node.GetAttribute("comment_list_color_command")
        Catch ex As Exception
            comment_list_color_command = False
        End Try
        Try
            comment_list_padding_comment = node.GetAttribute("comment_list_padding_comment")
        Catch ex As Exception
            comment_list_padding_comment = False
        End Try
        Try
            current_comment_hightlight = node.GetAttribute("current_comment_hightlight")
        Catch ex As Exception
            current_comment_hightlight = False
        End Try
        Try
            danmaku_mode_no_display = node.GetAttribute("danmaku_mode_no_display")
        Catch ex As Exception
            danmaku_mode_no_display = False
        End Try
        Try
            window_size_movie_size = node.GetAttribute("window_size_movie_size")
        Catch ex As Exception
            window_size_movie_size = False
        End Try
        Try
            all_file_auto_aspect = node.GetAttribute("all_file_auto_aspect")
        Catch ex As Exception
            all_file_auto_aspect = False
        End Try
        Try
            ts_file_auto_aspect = node.GetAttribute("ts_file_auto_aspect")
        Catch ex As Exception
            ts_file_auto_aspect = False
        End Try
        Try
            zoom_fit = node.GetAttribute("zoom_fit")
        Catch ex As Exception
            zoom_fit = False
        End Try
        Try
            window_aspect_fixed = node.GetAttribute("window_aspect_fixed")
        Catch ex As Exception
            window_aspect_fixed = False
        End Try
        Try
            boot_video_rate = node.GetAttribute("boot_video_rate")
        Catch ex As Exception
            boot_video_rate = 100
        End Try
        Try
            search_history_save_count = node.GetAttribute("search_history_save_count")
        Catch ex As Exception
            search_history_save_count = 20
        End Try
        Try
            restraing_screen_saver = node.GetAttribute("restraing_screen_saver")
        Catch ex As Exception
            restraing_screen_saver = False
        End Try
        Try
            history_save_limit = node.GetAttribute("history_save_limit")
        Catch ex As Exception
            history_save_limit = True
        End Try
        Try
            comment_file_all_load = node.GetAttribute("comment_file_all_load")
        Catch ex As Exception
            comment_file_all_load = False
        End Try
        Try
            comment_file_exists_no_auto_get = node.GetAttribute("comment_file_exists_no_auto_get")
        Catch ex As Exception
            comment_file_exists_no_auto_get = False
        End Try
        Try
            play_status_restore = node.GetAttribute("play_status_restore")
        Catch ex As Exception
            play_status_restore = False
        End Try
        Try
            comment_draw_video_size = node.GetAttribute("comment_draw_video_size")
        Catch ex As Exception
            comment_draw_video_size = False
        End Try
        Try
            history_save_limit_count = node.GetAttribute("history_save_limit_count")
        Catch ex As Exception
            history_save_limit_count = 100
        End Try
        Try
            ' Text that is not a number, or that lies beyond the Integer range, falls back to
            ' 5000000.
            streaming_buffer_size = node.GetAttribute("streaming_buffer_size")
        Catch ex As Exception
            streaming_buffer_size = 5000000
        End Try
        Try
            ' A String read, so the 1080p fallback applies only when the setting element is
            ' missing.
            niconico_video_quolity = node.GetAttribute("niconico_video_quolity")
        Catch ex As Exception
            niconico_video_quolity = "1080p"
        End Try
        Try
            back_panel = node.GetAttribute("back_panel")
        Catch ex As Exception
            back_panel = False
        End Try
        Try
            play_list_end = node.GetAttribute("play_list_end")
        Catch ex As Exception
            play_list_end = 0
        End Try
        Try
            comment_search_site = node.GetAttribute("comment_search_site")
        Catch ex As Exception
            comment_search_site = 0
        End Try
        Try
            save_comment_file_name_option = node.GetAttribute("save_comment_file_name_option")
        Catch ex As Exception
            save_comment_file_name_option = 0
        End Try
        Try
            opacity = node.GetAttribute("opacity")
        Catch ex As Exception
            opacity = 100
        End Try
        Try
            opacity_up = node.GetAttribute("opacity_up")
        Catch ex As Exception
            opacity_up = False
        End Try
        Try
            opacity_screen = node.GetAttribute("opacity_screen")
        Catch ex As Exception
            opacity_screen = False
        End Try
        Try
            niconico_opacity_cancel = node.GetAttribute("niconico_opacity_cancel")
        Catch ex As Exception
            niconico_opacity_cancel = False
        End Try
        Try
            comment_player_type = node.GetAttribute("comment_player_type")
        Catch ex As Exception
            comment_player_type = 1
        End Try
        Try
            renderer = node.GetAttribute("renderer")
        Catch ex As Exception
            renderer = 1
        End Try
        Try
            channel_list_tab = node.GetAttribute("channel_list_tab")
        Catch ex As Exception
            channel_list_tab = 0
        End Try
        Try
            nickname_auto_regist = node.GetAttribute("nickname_auto_regist")
        Catch ex As Exception
            nickname_auto_regist = False
        End Try
        Try
            first_comment = node.GetAttribute("first_comment")
        Catch ex As Exception
            first_comment = False
        End Try
        Try
            ' Same ARGB encoding as the comment list colours; save writes
            ' first_comment_color.ToArgb.
            first_comment_color = Color.FromArgb(node.GetAttribute("first_comment_color"))
        Catch ex As Exception
            first_comment_color = Color.LimeGreen
        End Try
        Try
            perm_comment = node.GetAttribute("perm_comment")
        Catch ex As Exception
            perm_comment = True
        End Try
        Try
            perm_comment_color = Color.FromArgb(node.GetAttribute("perm_comment_color"))
        Catch ex As Exception
            perm_comment_color = Color.Blue
        End Try
        Try
            user_icon_display = node.GetAttribute("user_icon_display")
        Catch ex As Exception
            user_icon_display = False
        End Try
        Try
            nickname_auto_get = node.GetAttribute("nickname_auto_get")
        Catch ex As Exception
            nickname_auto_get = False
        End Try
        Try
            rtb_new = node.GetAttribute("rtb_new")
        Catch ex As Exception
            rtb_new = False
        End Try
        Try
            use_aero_glass = node.GetAttribute("use_aero_glass")
        Catch ex As Exception
            use_aero_glass = True
        End Try
        Try
            repeat_play = node.GetAttribute("repeat_play")
        Catch ex As Exception
            repeat_play = False
        End Try
        Try
            auto_scroll = node.GetAttribute("auto_scroll")
        Catch ex As Exception
            auto_scroll = False
        End Try
        Try
            play_list_display = node.GetAttribute("play_list_display")
        Catch ex As Exception
            play_list_display = False
        End Try
        Try
            comment_list_display = node.GetAttribute("comment_list_display")
        Catch ex As Exception
            comment_list_display = False
        End Try
        Try
            mouse_enter_auto_scroll_off = node.GetAttribute("mouse_enter_auto_scroll_off")
        Catch ex As Exception
            mouse_enter_auto_scroll_off = False
        End Try
        Try
            ng_all_cancel = node.GetAttribute("ng_all_cancel")
        Catch ex As Exception
            ng_all_cancel = False
        End Try
        Try
            ng_comment_auto_ng_user_add = node.GetAttribute("ng_comment_auto_ng_user_add")
        Catch ex As Exception
            ng_comment_auto_ng_user_add = False
        End Try
        Try
            volume = node.GetAttribute("volume")
        Catch ex As Exception
            volume = 0
        End Try
        Try
            comment_list_window_pos = node.GetAttribute("comment_list_window_pos")
        Catch ex As Exception
            comment_list_window_pos = 0
        End Try
        Try
            ' The attribute name matches the field name exactly, camel case included.
            playListSelectTab = node.GetAttribute("playListSelectTab")
        Catch ex As Exception
            playListSelectTab = 0
        End Try

        ' Kept as strings; no numeric check is made when loading, and a missing attribute gives an
        ' empty string.
        FFMPEG_PATH = node.GetAttribute("FFMPEG_PATH")
        GIF_WIDTH = node.GetAttribute("GIF_WIDTH")
        GIF_FPS = node.GetAttribute("GIF_FPS")

        Try
            USER_COMMENT_LIST_WIDTH = node.GetAttribute("USER_COMMENT_LIST_WIDTH")
        Catch ex As Exception
            USER_COMMENT_LIST_WIDTH = 500
        End Try

        Try
            USER_COMMENT_LIST_HEIGHT = node.GetAttribute("USER_COMMENT_LIST_HEIGHT")
        Catch ex As Exception
            USER_COMMENT_LIST_HEIGHT = 500
        End Try
        Try
            COMMENT_SEARCH_WIDTH = node.GetAttribute("COMMENT_SEARCH_WIDTH")
        Catch ex As Exception
            COMMENT_SEARCH_WIDTH = 500
        End Try

        Try
            COMMENT_SEARCH_HEIGHT = node.GetAttribute("COMMENT_SEARCH_HEIGHT")
        Catch ex As Exception
            COMMENT_SEARCH_HEIGHT = 500
        End Try
        Try
            COMMENT_EDIT_WIDTH = node.GetAttribute("COMMENT_EDIT_WIDTH")
        Catch ex As Exception
            COMMENT_EDIT_WIDTH = 920
        End Try
        Try
            COMMENT_EDIT_HEIGHT = node.GetAttribute("COMMENT_EDIT_HEIGHT")
        Catch ex As Exception
            COMMENT_EDIT_HEIGHT = 600
        End Try
        Try
            COMMENT_DETAIL_WIDTH = node.GetAttribute("COMMENT_DETAIL_WIDTH")
        Catch ex As Exception
            COMMENT_DETAIL_WIDTH = 437
        End Try
        Try
            COMMENT_DETAIL_HEIGHT = node.GetAttribute("COMMENT_DETAIL_HEIGHT")
        Catch ex As Exception
            COMMENT_DETAIL_HEIGHT = 551
        End Try

        ' The lists below are sibling elements of setting under the root, each with one child
        ' element per entry.
        Dim ngUserListNode As Xml.XmlElement
        ' SelectSingleNode takes an XPath expression. A plain name matches a direct child of the
        ' root, and if there are several such elements, the first one is used.
        ngUserListNode = doc.DocumentElement.SelectSingleNode("ng_user_list")
        If Not ngUserListNode Is Nothing Then
            ' Every child is cast to XmlElement. XmlDocument drops insignificant whitespace by
            ' default, so line breaks between entries do not appear as text nodes.
            For Each user As Xml.XmlElement In ngUserListNode.ChildNodes
                Dim tmpuserid As String = user.GetAttribute("user_id")
                ' Empty user ids are skipped, and an id already in the set is not added twice.
                If Not tmpuserid Is Nothing AndAlso tmpuserid.Length > 0 AndAlso Not ngUserList.Contains(tmpuserid) Then
                    ' HashSet.Add would also ignore a duplicate, so the Contains check only skips
                    ' a call that has no effect.
                    ngUserList.Add(tmpuserid)
                End If
            Next
        End If

        Dim priorityUserListNode As Xml.XmlElement
        ' Handled like ng_user_list. The user_id attribute is read up to three times per child,
        ' and each read gives the same text.
        priorityUserListNode = doc.DocumentElement.SelectSingleNode("priority_user_list")
        If Not priorityUserListNode Is Nothing Then
            For Each user As Xml.XmlElement In priorityUserListNode.ChildNodes
                Dim tmpuserid As String = user.GetAttribute("user_id")
                If Not tmpuserid Is Nothing AndAlso tmpuserid.Length > 0 AndAlso Not priorityUserList.Contains(user.GetAttribute("user_id")) Then
                    priorityUserList.Add(user.GetAttribute("user_id"))
                End If
            Next
        End If


        Dim ngCommentListNode As Xml.XmlElement
        ngCommentListNode = doc.DocumentElement.SelectSingleNode("ng_comment_list")
        If Not ngCommentListNode Is Nothing Then
            For Each comment As Xml.XmlElement In ngCommentListNode.ChildNodes
                ' The entry text is the element's first child node. save writes each NG comment as
                ' a text node, not an attribute.
                If Not ngCommentList.Contains(comment.FirstChild.Value) Then
                    ngCommentList.Add(comment.FirstChild.Value)
                End If
            Next
        End If

        Dim ngCommandListNode As Xml.XmlElement
        ngCommandListNode = doc.DocumentElement.SelectSingleNode("ng_command_list")
        If Not ngCommandListNode Is Nothing Then
            For Each command As Xml.XmlElement In ngCommandListNode.ChildNodes
                ' There is no empty check here. A child without a command attribute adds an empty
                ' string to the set.
                If Not ngCommandList.Contains(command.GetAttribute("command")) Then
                    ngCommandList.Add(command.GetAttribute("command"))
                End If
            Next
        End If

        Dim commandRemoveListNode As Xml.XmlElement
        commandRemoveListNode = doc.DocumentElement.SelectSingleNode("command_remove_list")
        If Not commandRemoveListNode Is Nothing Then
            For Each command As Xml.XmlElement In commandRemoveListNode.ChildNodes
                ' As in the NG command loop, a missing command attribute adds an empty string.
                If Not commandRemoveList.Contains(command.GetAttribute("command")) Then
                    commandRemoveList.Add(command.GetAttribute("command"))
                End If
            Next
        End If

        ' The NG thresholds are kept as raw strings and not parsed here. A missing attribute gives
        ' an empty string.
        commandReplace = node.GetAttribute("commandReplace")
        ngScore = node.GetAttribute("ng_score")
        ngLength = node.GetAttribute("ng_length")
        ngContSeconds = node.GetAttribute("ng_cont_seconds")
        ngContCount = node.GetAttribute("ng_cont_count")

        'ニックネーム
        Dim nickNameListNode As Xml.XmlElement
        nickNameListNode = doc.DocumentElement.SelectSingleNode("nickname_list")
        If Not nickNameListNode Is Nothing Then
            For Each nickname As Xml.XmlElement In nickNameListNode.ChildNodes
                ' When a user id appears more than once in the file, or is already in the
                ' dictionary, the first value wins.
                If Not nickNameList.ContainsKey(nickname.GetAttribute("user_id")) Then
                    ' A child without user_id adds the key empty string once. A missing nickname
                    ' attribute stores an empty nickname.
                    nickNameList.Add(nickname.GetAttribute("user_id"), nickname.GetAttribute("nickname"))
                End If
            Next
        End If

        'ユーザーメモ
        Dim userMemoListNode As Xml.XmlElement
        userMemoListNode = doc.DocumentElement.SelectSingleNode("usermemo_list")
        If Not userMemoListNode Is Nothing Then
            For Each usermemo As Xml.XmlElement In userMemoListNode.ChildNodes
                ' Same first-wins rule as the nickname list. A missing usermemo attribute stores
                ' an empty memo.
                If Not userMemoList.ContainsKey(usermemo.GetAttribute("user_id")) Then
                    userMemoList.Add(usermemo.GetAttribute("user_id"), usermemo.GetAttribute("usermemo"))
                End If
            Next
        End If
        'ユーザーカラー
        Dim userColorListNode As Xml.XmlElement
        userColorListNode = doc.DocumentElement.SelectSingleNode("usercolor_list")
        If Not userColorListNode Is Nothing Then
            For Each usercolor As Xml.XmlElement In userColorListNode.ChildNodes
                ' A missing user_id gives the empty string as the key, and only the first such
                ' entry is kept.
                If Not userColorList.ContainsKey(usercolor.GetAttribute("user_id")) Then
                    ' The colour value is converted without a Try, so a non-numeric usercolor
                    ' raises out of load.
                    userColorList.Add(usercolor.GetAttribute("user_id"), Color.FromArgb(usercolor.GetAttribute("usercolor")))
                End If
            Next
        End If

        'sid紐づけJk
        Dim sidBindJkListNode As Xml.XmlElement
        sidBindJkListNode = doc.DocumentElement.SelectSingleNode("sidbindjk_list")
        If Not sidBindJkListNode Is Nothing Then
            For Each sidbindjk As Xml.XmlElement In sidBindJkListNode.ChildNodes
                ' sidBindJkList has Integer keys, so the sid attribute is converted implicitly. A
                ' non-numeric sid raises InvalidCastException out of load.
                If Not sidBindJkList.ContainsKey(sidbindjk.GetAttribute("sid")) Then
                    ' Both ContainsKey and Add convert the sid text. A value such as 007 becomes
                    ' key 7, so a later entry of 7 in the file is skipped as a duplicate.
                    sidBindJkList.Add(sidbindjk.GetAttribute("sid"), sidbindjk.GetAttribute("jkid"))
                End If
            Next
        End If

        '再生履歴
        Dim play_list_historylistNode As Xml.XmlElement
        play_list_historylistNode = doc.DocumentElement.SelectSingleNode("play_list_history")
        If Not play_list_historylistNode Is Nothing Then
            For Each play_list As Xml.XmlElement In play_list_historylistNode.ChildNodes
                ' A new clsPlayList per entry, so history and bookmark entries never share an
                ' object, even when their paths match.
                Dim p As New clsPlayList
                ' Only the movie file path is stored for each entry. save writes nothing else for
                ' a play list.
                p.movieFilePath = play_list.GetAttribute("movie_file_path")
                ' Appended with no duplicate check, so calling load twice doubles the play
                ' history.
                playListHistory.Add(p)
            Next
        End If

        '検索キーワード履歴
        Dim search_historylistNode As Xml.XmlElement
        search_historylistNode = doc.DocumentElement.SelectSingleNode("search_history_history")
        If Not search_historylistNode Is Nothing Then
            For Each search_history As Xml.XmlElement In search_historylistNode.ChildNodes
                ' Keywords are appended in file order with no duplicate check. A second load
                ' doubles the list.
                searchHistoryHistory.Add(search_history.GetAttribute("keyword"))
            Next
        End If

        'ブックマーク
        Dim search_bookmarklistNode As Xml.XmlElement
        search_bookmarklistNode = doc.DocumentElement.SelectSingleNode("search_bookmark_history")
        If Not search_bookmarklistNode Is Nothing Then
            For Each search_bookmark As Xml.XmlElement In search_bookmarklistNode.ChildNodes
                ' Same append-only handling as the search keyword history.
                searchBookmarkHistory.Add(search_bookmark.GetAttribute("keyword"))
            Next
        End If
        Dim search_mylistlistNode As Xml.XmlElement
        search_mylistlistNode = doc.DocumentElement.SelectSingleNode("search_mylist_history")
        If Not search_mylistlistNode Is Nothing Then
            For Each search_mylist As Xml.XmlElement In search_mylistlistNode.ChildNodes
                ' Appended in file order. A second load doubles this list too.
                searchMyListHistory.Add(search_mylist.GetAttribute("keyword"))
            Next
        End If

        'プレイリストブックマーク
        Dim play_list_bookmarkNode As Xml.XmlElement
        play_list_bookmarkNode = doc.DocumentElement.SelectSingleNode("play_list_bookmark")
        If Not play_list_bookmarkNode Is Nothing Then
            For Each play_list As Xml.XmlElement In play_list_bookmarkNode.ChildNodes
                Dim p As New clsPlayList
                p.movieFilePath = play_list.GetAttribute("movie_file_path")
                ' Bookmarks are appended in file order, with no limit and no duplicate check.
                playListBookmark.Add(p)
            Next
        End If

        Try
            ' Side files are optional. FileMode.Open throws FileNotFoundException when the file is
            ' absent, and the Catch leaves the existing list in clsCommon unchanged.
            Dim serializer1 As New XmlSerializer(GetType(List(Of clsAddFilter)))
            ' The side file sits in the config file's folder and uses appFileName as its prefix.
            ' With a prefix of app, the name is app_addfilterlist.xml.
            Using f1 As New FileStream(Path.GetDirectoryName(configFilePath) + "\" + clsCommon.appFileName + "_addfilterlist.xml", FileMode.Open)
                ' Assigns a new list to clsCommon, replacing the previous instance rather than
                ' adding to it.
                clsCommon.addFilterList = CType(serializer1.Deserialize(f1), List(Of clsAddFilter))
            End Using
        Catch ex As Exception
        End Try

        Try
            Dim serializer1 As New XmlSerializer(GetType(List(Of clsCommentPostHistory)))
            Using f1 As New FileStream(Path.GetDirectoryName(configFilePath) + "\" + clsCommon.appFileName + "_commentposthistorylist.xml", FileMode.Open)
                ' clsCommon.commentPostHistoryList is replaced only when deserialization succeeds.
                ' On any failure, the previous list stays.
                clsCommon.commentPostHistoryList = CType(serializer1.Deserialize(f1), List(Of clsCommentPostHistory))
            End Using
        Catch ex As Exception
        End Try

        Try
            ' This uses the same element type as the add filter list but a separate file, so the
            ' two lists are loaded and saved independently.
            Dim serializer1 As New XmlSerializer(GetType(List(Of clsAddFilter)))
            Using f1 As New FileStream(Path.GetDirectoryName(configFilePath) + "\" + clsCommon.appFileName + "_seekpreviewfilterlist.xml", FileMode.Open)
                ' The same replace-on-success rule as the add filter list, using its own file.
                clsCommon.seekPreviewFilterList = CType(serializer1.Deserialize(f1), List(Of clsAddFilter))
            End Using
        Catch ex As Exception
        End Try
        Try
            Dim serializer1 As New XmlSerializer(GetType(List(Of clsKeyBind)))
            Using f2 As New FileStream(Path.GetDirectoryName(configFilePath) + "\" + clsCommon.appFileName + "_keybindlist.xml", FileMode.Open)
                ' The key binding list is replaced as a whole. Loaded bindings are not merged with
                ' existing ones.
                clsCommon.keyBindList = CType(serializer1.Deserialize(f2), List(Of clsKeyBind))
            End Using
        Catch ex As Exception
        End Try
        Try
            ' A single object, not a list. If the file is absent or cannot be read,
            ' clsCommon.playStatus keeps its current value.
            Dim serializer1 As New XmlSerializer(GetType(clsPlayStatus))
            Using f2 As New FileStream(Path.GetDirectoryName(configFilePath) + "\" + clsCommon.appFileName + "_playstatus.xml", FileMode.Open)
                clsCommon.playStatus = CType(serializer1.Deserialize(f2), clsPlayStatus)
            End Using
        Catch ex As Exception
        End Try
        Try
            ' Any failure, including a missing file, is ignored.
            clsCommon.playListTreeDoc.Load(Path.GetDirectoryName(configFilePath) + "\" + clsCommon.appFileName + "_fileman.xml")
        Catch ex As Exception
        End Try
        Try
            ' Stored as a list of pairs because XmlSerializer cannot serialize a Dictionary. It is
            ' rebuilt into dicCommentShift below.
            Dim serializer1 As New XmlSerializer(GetType(List(Of clsCommentShift)))
            Dim shiftList As List(Of clsCommentShift)
            ' FileMode.Open raises for a missing file before shiftList is assigned, so the loop
            ' below never runs on an unassigned list.
            Using f2 As New FileStream(Path.GetDirectoryName(configFilePath) + "\" + clsCommon.appFileName + "_commentshift.xml", FileMode.Open)
                shiftList = CType(serializer1.Deserialize(f2), List(Of clsCommentShift))
            End Using
            For Each s As clsCommentShift In shiftList
                ' Dictionary.Add throws on a file path that is already present. The Catch then
                ' ends the loop, keeping the entries added before it.
                clsCommon.dicCommentShift.Add(s.filePath, s.commentShiftValue)
            Next
        Catch ex As Exception
        End Try

        ' Reached even if some or all side files failed to load.
        Return True
    End Function

    ''' <summary>
    ''' Requires load to have been called first so that configFilePath is set. With an empty path,
    ''' Path.GetDirectoryName throws and the error message below is shown. Returns False only for
    ''' failures in the main file or its backups; side file write failures are ignored.
    ''' </summary>
    Public Shared Function save() As Boolean
        ' One Try covers the weekday copies, the main file and the lists. Only the side file
        ' writes have their own inner Try blocks.
        Try

            ' Skipped on a first save, when the main file does not exist yet.
            If System.IO.File.Exists(configFilePath) Then
                ' If this copy fails, for example on a locked file, control goes straight to the
                ' outer Catch and nothing is written.
                System.IO.File.Copy(configFilePath, configFilePath & "_" & Now.DayOfWeek, True)
            End If
            ' The side files get the same weekday copy, each made before any new content is
            ' written.
            Dim checkFileName As String = Path.GetDirectoryName(configFilePath) + "\" + clsCommon.appFileName + "_addfilterlist.xml"
            If System.IO.File.Exists(checkFileName) Then
                System.IO.File.Copy(checkFileName, checkFileName & "_" & Now.DayOfWeek, True)
            End If
            checkFileName = Path.GetDirectoryName(configFilePath) + "\" + clsCommon.appFileName + "_commentposthistorylist.xml"
            If System.IO.File.Exists(checkFileName) Then
                System.IO.File.Copy(checkFileName, checkFileName & "_" & Now.DayOfWeek, True)
            End If
            checkFileName = Path.GetDirectoryName(configFilePath) + "\" + clsCommon.appFileName + "_seekpreviewfilterlist.xml"
            If System.IO.File.Exists(checkFileName) Then
                System.IO.File.Copy(checkFileName, checkFileName & "_" & Now.DayOfWeek, True)
            End If
            checkFileName = Path.GetDirectoryName(configFilePath) + "\" + clsCommon.appFileName + "_keybindlist.xml"
            If System.IO.File.Exists(checkFileName) Then
                System.IO.File.Copy(checkFileName, checkFileName & "_" & Now.DayOfWeek, True)
            End If
            ' The _playstatus.xml side file is not part of this sequence and gets no weekday copy.
            checkFileName = Path.GetDirectoryName(configFilePath) + "\" + clsCommon.appFileName + "_fileman.xml"
            If System.IO.File.Exists(checkFileName) Then
                System.IO.File.Copy(checkFileName, checkFileName & "_" & Now.DayOfWeek, True)
            End If
            checkFileName = Path.GetDirectoryName(configFilePath) + "\" + clsCommon.appFileName + "_commentshift.xml"
            If System.IO.File.Exists(checkFileName) Then
                System.IO.File.Copy(checkFileName, checkFileName & "_" & Now.DayOfWeek, True)
            End If

            Dim doc As New Xml.XmlDocument
            ' XmlDocument.Save writes the file in the encoding named in this declaration.
            doc.AppendChild(doc.CreateXmlDeclaration("1.0", "UTF-8", Nothing)) ' 宣言部の追加
            Dim node As Xml.XmlElement

            ' The root name is not checked by load, which works from DocumentElement. The child
            ' element names must match the names load selects.
            node = doc.CreateElement("config")
            ' The root element must be appended right after the declaration, because a document
            ' holds only one document element.
            doc.AppendChild(node)

            Dim settingNode As Xml.XmlElement
            ' Values are converted to strings implicitly, using the current culture for numbers.
            ' Booleans become "True" or "False", which load converts back. Each attribute name
            ' here must equal the name read in load.
            settingNode = doc.CreateElement("setting")
            node.AppendChild(settingNode)

            '再生設定
            settingNode.SetAttribute("speed", speed)
            settingNode.SetAttribute("speed_reset", speed_reset)
            settingNode.SetAttribute("comment_speed_1x", comment_speed_1x)
            settingNode.SetAttribute("skip_seconds_prev", skip_seconds_prev)
            settingNode.SetAttribute("skip_seconds_next", skip_seconds_next)
            settingNode.SetAttribute("wheel_skip_prev", wheel_skip_prev)
            settingNode.SetAttribute("wheel_skip_next", wheel_skip_next)
            settingNode.SetAttribute("comment_shift_time_prev", comment_shift_time_prev)
            settingNode.SetAttribute("comment_shift_time_next", comment_shift_time_next)
            settingNode.SetAttribute("mouse_wheel_skip_switch", mouse_wheel_skip_switch)
            settingNode.SetAttribute("mouse_click_pause", mouse_click_pause)
            settingNode.SetAttribute("comment_shift_keep_flag", comment_shift_keep_flag)
            settingNode.SetAttribute("PLAY_START_FULL_SCREEN", PLAY_START_FULL_SCREEN)
            settingNode.SetAttribute("PLAY_START_COMMENT_PLAYER_ACTIVE", PLAY_START_COMMENT_PLAYER_ACTIVE)
            settingNode.SetAttribute("TRACK_INFO_VIEW", TRACK_INFO_VIEW)
            settingNode.SetAttribute("CREATE_PLAY_LIST_SORT_TYPE", CREATE_PLAY_LIST_SORT_TYPE)
            settingNode.SetAttribute("PLAYLIST_SUB_FOLDER", PLAYLIST_SUB_FOLDER)
            settingNode.SetAttribute("FULL_SCREEN_CANCEL", FULL_SCREEN_CANCEL)
            settingNode.SetAttribute("HISTORY_PLAYING_TIME_RESTORE", HISTORY_PLAYING_TIME_RESTORE)
            settingNode.SetAttribute("WATCH_UR_STREAMING", WATCH_UR_STREAMING)
            settingNode.SetAttribute("app_end_nick_name_clear", app_end_nick_name_clear)
            settingNode.SetAttribute("window_round", window_round)
            settingNode.SetAttribute("NICO_184_AUTO_OFF", NICO_184_AUTO_OFF)
            settingNode.SetAttribute("COMMENT_184", COMMENT_184)
            ' Both strings are written unchanged. load restores SPEED_CHANGE_LIST's default if it
            ' comes back blank.
            settingNode.SetAttribute("PLAYLIST_EXTENSTIONS", PLAYLIST_EXTENSTIONS)
            settingNode.SetAttribute("SPEED_CHANGE_LIST", SPEED_CHANGE_LIST)
            settingNode.SetAttribute("READ_DELETED_COMMENT", READ_DELETED_COMMENT)
            settingNode.SetAttribute("OWNER_DELETED_COMMENT_EFFECT", OWNER_DELETED_COMMENT_EFFECT)
            settingNode.SetAttribute("NICORU_COMMENT_EFFECT", NICORU_COMMENT_EFFECT)
            settingNode.SetAttribute("NICORU_COMMENT_MULTI_LINE_NO_EFFECT", NICORU_COMMENT_MULTI_LINE_NO_EFFECT)
            settingNode.SetAttribute("NICORU_TEXT_DRAW", NICORU_TEXT_DRAW)
            settingNode.SetAttribute("NICORU_TEXT_DRAW_NO_DISPLAY", NICORU_TEXT_DRAW_NO_DISPLAY)
            settingNode.SetAttribute("COMMENT_SHIFT_RESTORE_FLAG", COMMENT_SHIFT_RESTORE_FLAG)
            ' A Long converted to text and read back with the same conversion.
            settingNode.SetAttribute("COMMENT_SHIFT_RESTORE_VALUE", COMMENT_SHIFT_RESTORE_VALUE)
            settingNode.SetAttribute("control_zoom", control_zoom)
            settingNode.SetAttribute("control_opacity", control_opacity)
            settingNode.SetAttribute("big_small_factor", big_small_factor)
            settingNode.SetAttribute("video_end_margin", video_end_margin)
            ' fps, fps_display, comment_rows, comment_display_time, comment_shift and
            ' comment_display_max have to be written here, because load reads them without a
            ' fallback and raises if they are missing.
            settingNode.SetAttribute("fps", fps)
            settingNode.SetAttribute("fps_display", fps_display)
            settingNode.SetAttribute("comme_display", comme_display)
            settingNode.SetAttribute("video_display_size", video_display_size)
            settingNode.SetAttribute("comment_rows", comment_rows)
            settingNode.SetAttribute("comment_display_time", comment_display_time)
            settingNode.SetAttribute("fix_comment_display_time", fix_comment_display_time)
            settingNode.SetAttribute("top_margin", top_margin)
            settingNode.SetAttribute("bottom_margin", bottom_margin)
            ' Written even when empty. On the next load, an empty comment_font_name stays empty,
            ' while the AA font name is restored.
            settingNode.SetAttribute("comment_font_name", comment_font_name)
            settingNode.SetAttribute("comment_aa_font_name", comment_aa_font_name)
            settingNode.SetAttribute("comment_font_weight", comment_font_weight)
            settingNode.SetAttribute("comment_font_italic", comment_font_italic)
            settingNode.SetAttribute("comment_aa_font_weight", comment_aa_font_weight)
            settingNode.SetAttribute("comment_aa_font_italic", comment_aa_font_italic)
            settingNode.SetAttribute("comment_font_size_rate", comment_font_size_rate)
            settingNode.SetAttribute("comment_shift", comment_shift)
            settingNode.SetAttribute("comment_display_max", comment_display_max)
            settingNode.SetAttribute("comment_display_limit_per_min", comment_display_limit_per_min)
            settingNode.SetAttribute("part_comment_count", part_comment_count)
            settingNode.SetAttribute("list_view_font_name", list_view_font_name)
            settingNode.SetAttribute("list_view_font_size", list_view_font_size)
            settingNode.SetAttribute("list_view_font_bold", list_view_font_bold)
            settingNode.SetAttribute("list_view_font_italic", list_view_font_italic)
            settingNode.SetAttribute("playlist_font_name", playlist_font_name)
            settingNode.SetAttribute("playlist_font_size", playlist_font_size)
            settingNode.SetAttribute("main_window_left", main_window_left)
            settingNode.SetAttribute("main_window_top", main_window_top)
            settingNode.SetAttribute("main_window_width", main_window_width)
            settingNode.SetAttribute("main_window_height", main_window_height)
            settingNode.SetAttribute("comment_list_left", comment_list_left)
            settingNode.SetAttribute("comment_list_top", comment_list_top)
            settingNode.SetAttribute("comment_list_width", comment_list_width)
            settingNode.SetAttribute("comment_post_history_list_width", comment_post_history_list_width)
            settingNode.SetAttribute("comment_post_history_list_left", comment_post_history_list_left)
            settingNode.SetAttribute("comment_post_history_list_top", comment_post_history_list_top)
            settingNode.SetAttribute("comment_list_height", comment_list_height)
            settingNode.SetAttribute("comment_post_history_list_height", comment_post_history_list_height)
            settingNode.SetAttribute("statistics_window_left", statistics_window_left)
            settingNode.SetAttribute("statistics_window_top", statistics_window_top)
            settingNode.SetAttribute("statistics_window_width", statistics_window_width)
            settingNode.SetAttribute("statistics_window_height", statistics_window_height)
            settingNode.SetAttribute("play_list_left", play_list_left)
            settingNode.SetAttribute("play_list_top", play_list_top)
            settingNode.SetAttribute("play_list_width", play_list_width)
            settingNode.SetAttribute("play_list_height", play_list_height)
            ' Written as list_view_widths_new, the name load reads; the field name itself is not
            ' used as the key.
            settingNode.SetAttribute("list_view_widths_new", list_view_widths)
            settingNode.SetAttribute("COMMENT_POST_HISTORY_LIST_VIEW_WIDTHS", COMMENT_POST_HISTORY_LIST_VIEW_WIDTHS)
            settingNode.SetAttribute("play_list_history_colomn_widths", play_list_history_colomn_widths)
            settingNode.SetAttribute("play_list_bookmark_colomn_widths", play_list_bookmark_colomn_widths)
            settingNode.SetAttribute("playing_file_list_colomn_widths", playing_file_list_colomn_widths)
            ' Written as list_view_column_order_new to match load.
            settingNode.SetAttribute("list_view_column_order_new", list_view_column_order)
            settingNode.SetAttribute("COMMENT_POST_HISTORY_LIST_VIEW_COLUMN_ORDER", COMMENT_POST_HISTORY_LIST_VIEW_COLUMN_ORDER)
            settingNode.SetAttribute("VIDEO_TRANSPARENT", VIDEO_TRANSPARENT)
            settingNode.SetAttribute("comment_player_top_most", comment_player_top_most)
            settingNode.SetAttribute("comment_post_top_most", comment_post_top_most)
            settingNode.SetAttribute("comment_list_top_most", comment_list_top_most)
            settingNode.SetAttribute("control_panel_display", control_panel_display)
            settingNode.SetAttribute("control_panel_outside", control_panel_outside)
            settingNode.SetAttribute("window_frame_remove", window_frame_remove)
            settingNode.SetAttribute("window_resize_border", window_resize_border)
            settingNode.SetAttribute("comment_list_window_frame_remove", comment_list_window_frame_remove)
            settingNode.SetAttribute("comment_list_activate", comment_list_activate)
            settingNode.SetAttribute("comment_list_auto_open", comment_list_auto_open)
            settingNode.SetAttribute("window_snap", window_snap)
            settingNode.SetAttribute("next_file_btn_display", next_file_btn_display)
            settingNode.SetAttribute("comment_input_display", comment_input_display)
            settingNode.SetAttribute("comment_fuchi", comment_fuchi)
            settingNode.SetAttribute("comment_fuchi_bokashi", comment_fuchi_bokashi)
            settingNode.SetAttribute("draw_type_direct2d", draw_type_direct2d)
            settingNode.SetAttribute("draw_color_emoji", draw_color_emoji)
            settingNode.SetAttribute("draw_custom_emoji", draw_custom_emoji)
            settingNode.SetAttribute("comment_edging_style", comment_edging_style)
            settingNode.SetAttribute("comment_kage_kyori", comment_kage_kyori)
            settingNode.SetAttribute("channel_name_display", channel_name_display)
            settingNode.SetAttribute("vsync", vsync)
            settingNode.SetAttribute("use_dwm_flush", use_dwm_flush)
            ' Saved as a signed ARGB integer; load rebuilds the Color with Color.FromArgb.
            settingNode.SetAttribute("comment_list_back_color", comment_list_back_color.ToArgb)
            settingNode.SetAttribute("comment_list_fore_color", comment_list_fore_color.ToArgb)
            settingNode.SetAttribute("comment_list_current_comment_highlight_color", comment_list_current_comment_highlight_color.ToArgb)
            settingNode.SetAttribute("comment_list_opacity", comment_list_opacity)
            settingNode.SetAttribute("comment_list_nicoru_effect", comment_list_nicoru_effect)
            ' default_color and the three colours after it are already Integers, so they are
            ' written without ToArgb.
            settingNode.SetAttribute("default_color", default_color)
            settingNode.SetAttribute("outline_color", outline_color)
            settingNode.SetAttribute("user_name_color", user_name_color)
            settingNode.SetAttribute("member_name_color", member_name_color)
            settingNode.SetAttribute("default_color_random", default_color_random)
            settingNode.SetAttribute("ue_shita_mspgothic", ue_shita_mspgothic)
            settingNode.SetAttribute("comment_art_priority", comment_art_priority)
            settingNode.SetAttribute("apply_nico_default_color", apply_nico_default_color)
            settingNode.SetAttribute("apply_nico_replace", apply_nico_replace)
            settingNode.SetAttribute("ctrlv_streaming", ctrlv_streaming)
            settingNode.SetAttribute("save_comment_post_history", save_comment_post_history)
            settingNode.SetAttribute("bouyomichan_folder", bouyomichan_folder)
            settingNode.SetAttribute("bouyomichan_wait_time", bouyomichan_wait_time)
            settingNode.SetAttribute("web_browser_path", web_browser_path)
            settingNode.SetAttribute("web_browser_path_for_youtube", web_browser_path_for_youtube)
            settingNode.SetAttribute("draw_type", draw_type)
            settingNode.SetAttribute("throw_comment_ng", throw_comment_ng)
            settingNode.SetAttribute("throw_bottom_ng_word", throw_bottom_ng_word)
            settingNode.SetAttribute("play_list_display_rows", play_list_display_rows)
            settingNode.SetAttribute("seek_to_keyframe", seek_to_keyframe)
            settingNode.SetAttribute("mouse_wheel_volume_change", mouse_wheel_volume_change)
            settingNode.SetAttribute("thumbnail_display_left_top", thumbnail_display_left_top)
            settingNode.SetAttribute("keyframe_preview", keyframe_preview)
            settingNode.SetAttribute("comment_graph_always_display", comment_graph_always_display)
            settingNode.SetAttribute("user_name_display", user_name_display)
            settingNode.SetAttribute("badge_image_display", badge_image_display)
            settingNode.SetAttribute("comment_area_display", comment_area_display)
            settingNode.SetAttribute("use_seek_bar_preview", use_seek_bar_preview)
            settingNode.SetAttribute("seek_preview_top_most", seek_preview_top_most)
            settingNode.SetAttribute("seek_preview_evr_rendering", seek_preview_evr_rendering)
            settingNode.SetAttribute("seek_preview_movie", seek_preview_movie)
            settingNode.SetAttribute("seek_preview_window_size", seek_preview_window_size)
            settingNode.SetAttribute("caption_height", caption_height)
            settingNode.SetAttribute("title_bar_font_size", title_bar_font_size)
            settingNode.SetAttribute("offline_mode", offline_mode)
            settingNode.SetAttribute("dmc_high_speed_download", dmc_high_speed_download)
            settingNode.SetAttribute("hls_priority", hls_priority)
            settingNode.SetAttribute("dmc_smile_auto_switch", dmc_smile_auto_switch)
            settingNode.SetAttribute("download_dmc_server", download_dmc_server)
            settingNode.SetAttribute("get_hima_comment", get_hima_comment)
            settingNode.SetAttribute("hima_file_name_convert", hima_file_name_convert)
            settingNode.SetAttribute("hima_official_comment", hima_official_comment)
            settingNode.SetAttribute("get_nico_comment", get_nico_comment)
            settingNode.SetAttribute("get_youtube_comment", get_youtube_comment)
            settingNode.SetAttribute("youtube_api_key", youtube_api_key)
            settingNode.SetAttribute("get_nico_comment_adjust", get_nico_comment_adjust)
            settingNode.SetAttribute("get_nico_extra_comment", get_nico_extra_comment)
            settingNode.SetAttribute("get_nico_easy_comment", get_nico_easy_comment)
            settingNode.SetAttribute("get_nico_comment_count", get_nico_comment_count)
            settingNode.SetAttribute("get_nico_thumb_info", get_nico_thumb_info)
            settingNode.SetAttribute("get_hima_thumb_info", get_hima_thumb_info)
            settingNode.SetAttribute("get_youtube_thumb_info", get_youtube_thumb_info)
            settingNode.SetAttribute("multi_exec", multi_exec)
            settingNode.SetAttribute("comment_convert", comment_convert)
            settingNode.SetAttribute("comment_list_color_emoji", comment_list_color_emoji)
            settingNode.SetAttribute("comment_list_color_command", comment_list_color_command)
            settingNode.SetAttribute("comment_list_padding_comment", comment_list_padding_comment)
            settingNode.SetAttribute("current_comment_hightlight", current_comment_hightlight)
            settingNode.SetAttribute("danmaku_mode_no_display", danmaku_mode_no_display)
            settingNode.SetAttribute("window_size_movie_size", window_size_movie_size)
            settingNode.SetAttribute("all_file_auto_aspect", all_file_auto_aspect)
            settingNode.SetAttribute("ts_file_auto_aspect", ts_file_auto_aspect)
            settingNode.SetAttribute("zoom_fit", zoom_fit)
            settingNode.SetAttribute("window_aspect_fixed", window_aspect_fixed)
            settingNode.SetAttribute("boot_video_rate", boot_video_rate)
            settingNode.SetAttribute("search_history_save_count", search_history_save_count)
            settingNode.SetAttribute("restraing_screen_saver", restraing_screen_saver)
            settingNode.SetAttribute("history_save_limit", history_save_limit)
            settingNode.SetAttribute("comment_file_all_load", comment_file_all_load)
            settingNode.SetAttribute("comment_file_exists_no_auto_get", comment_file_exists_no_auto_get)
            settingNode.SetAttribute("play_status_restore", play_status_restore)
            settingNode.SetAttribute("comment_draw_video_size", comment_draw_video_size)
            settingNode.SetAttribute("history_save_limit_count", history_save_limit_count)
            settingNode.SetAttribute("streaming_buffer_size", streaming_buffer_size)
            settingNode.SetAttribute("niconico_video_quolity", niconico_video_quolity)
            settingNode.SetAttribute("back_panel", back_panel)
            settingNode.SetAttribute("play_list_end", play_list_end)
            settingNode.SetAttribute("comment_search_site", comment_search_site)
            settingNode.SetAttribute("save_comment_file_name_option", save_comment_file_name_option)
            settingNode.SetAttribute("opacity", opacity)
            settingNode.SetAttribute("opacity_up", opacity_up)
            settingNode.SetAttribute("opacity_screen", opacity_screen)
            settingNode.SetAttribute("niconico_opacity_cancel", niconico_opacity_cancel)
            settingNode.SetAttribute("comment_player_type", comment_player_type)
            settingNode.SetAttribute("renderer", renderer)
            settingNode.SetAttribute("channel_list_tab", channel_list_tab)
            settingNode.SetAttribute("nickname_auto_regist", nickname_auto_regist)
            settingNode.SetAttribute("first_comment", first_comment)
            ' Written with ToArgb so that load can pass the number straight to Color.FromArgb. The
            ' default LimeGreen is written as -13447886.
            settingNode.SetAttribute("first_comment_color", first_comment_color.ToArgb)
            settingNode.SetAttribute("perm_comment", perm_comment)
            ' Blue, the default, is written as -16776961.
            settingNode.SetAttribute("perm_comment_color", perm_comment_color.ToArgb)
            settingNode.SetAttribute("user_icon_display", user_icon_display)
            settingNode.SetAttribute("nickname_auto_get", nickname_auto_get)
            settingNode.SetAttribute("rtb_new", rtb_new)
            settingNode.SetAttribute("use_aero_glass", use_aero_glass)
            settingNode.SetAttribute("repeat_play", repeat_play)
            settingNode.SetAttribute("auto_scroll", auto_scroll)
            settingNode.SetAttribute("play_list_display", play_list_display)
            settingNode.SetAttribute("comment_list_display", comment_list_display)
            settingNode.SetAttribute("mouse_enter_auto_scroll_off", mouse_enter_auto_scroll_off)
            settingNode.SetAttribute("ng_all_cancel", ng_all_cancel)
            settingNode.SetAttribute("ng_comment_auto_ng_user_add", ng_comment_auto_ng_user_add)
            settingNode.SetAttribute("volume", volume)
            settingNode.SetAttribute("comment_list_window_pos", comment_list_window_pos)
            settingNode.SetAttribute("playListSelectTab", playListSelectTab)
            settingNode.SetAttribute("login_mail_addr", login_mail_addr)
            settingNode.SetAttribute("login_password", login_password)
            ' main_window_left and main_window_top were already set above. SetAttribute replaces
            ' the value, so each attribute appears once.
            settingNode.SetAttribute("main_window_left", main_window_left)
            ' With both calls in place, the attribute keeps the position where it was first set,
            ' and only its value is updated.
            settingNode.SetAttribute("main_window_top", main_window_top)
            settingNode.SetAttribute("login_type", login_type)
            settingNode.SetAttribute("login_cookie_folder", login_cookie_folder)
            settingNode.SetAttribute("chrome_cookie_file", chrome_cookie_file)
            settingNode.SetAttribute("nico_user_session_id", nico_user_session_id)
            settingNode.SetAttribute("nico_user_session_id_webview2", nico_user_session_id_webview2)
            settingNode.SetAttribute("youtube_user_session_id_webview2", youtube_user_session_id_webview2)
            settingNode.SetAttribute("search_sub_folder", search_sub_folder)
            settingNode.SetAttribute("log_download_vpos_recompute", log_download_vpos_recompute)
            settingNode.SetAttribute("use_tv_remote_plus_api", use_tv_remote_plus_api)
            settingNode.SetAttribute("log_auto_end_date_time", log_auto_end_date_time)
            settingNode.SetAttribute("FFMPEG_PATH", FFMPEG_PATH)
            settingNode.SetAttribute("GIF_WIDTH", GIF_WIDTH)
            settingNode.SetAttribute("GIF_FPS", GIF_FPS)
            settingNode.SetAttribute("USER_COMMENT_LIST_WIDTH", USER_COMMENT_LIST_WIDTH)
            settingNode.SetAttribute("USER_COMMENT_LIST_HEIGHT", USER_COMMENT_LIST_HEIGHT)
            settingNode.SetAttribute("COMMENT_SEARCH_WIDTH", COMMENT_SEARCH_WIDTH)
            settingNode.SetAttribute("COMMENT_SEARCH_HEIGHT", COMMENT_SEARCH_HEIGHT)
            settingNode.SetAttribute("COMMENT_EDIT_WIDTH", COMMENT_EDIT_WIDTH)
            settingNode.SetAttribute("COMMENT_EDIT_HEIGHT", COMMENT_EDIT_HEIGHT)
            settingNode.SetAttribute("COMMENT_DETAIL_WIDTH", COMMENT_DETAIL_WIDTH)
            settingNode.SetAttribute("COMMENT_DETAIL_HEIGHT", COMMENT_DETAIL_HEIGHT)

            'ng user list,ng comment listもいれる
            Dim ng_user_listNode As Xml.XmlElement
            ' Added under the root next to setting, where load looks for it with SelectSingleNode.
            ng_user_listNode = doc.CreateElement("ng_user_list")
            node.AppendChild(ng_user_listNode)
            ' The order in the file follows HashSet enumeration, which is not guaranteed to be
            ' insertion order.
            For Each userid As String In ngUserList
                Dim newuser As Xml.XmlElement
                newuser = doc.CreateElement("ng_user")
                ' One element per entry, with the id as an attribute. load skips empty ids, so an
                ' empty entry here is not read back.
                newuser.SetAttribute("user_id", userid)
                ng_user_listNode.AppendChild(newuser)
            Next

            Dim priority_user_listNode As Xml.XmlElement
            priority_user_listNode = doc.CreateElement("priority_user_list")
            node.AppendChild(priority_user_listNode)
            ' Same layout as the NG user list, with priority_user elements.
            For Each userid As String In priorityUserList
                Dim newuser As Xml.XmlElement
                newuser = doc.CreateElement("priority_user")
                newuser.SetAttribute("user_id", userid)
                priority_user_listNode.AppendChild(newuser)
            Next

            Dim ng_comment_listNode As Xml.XmlElement
            ng_comment_listNode = doc.CreateElement("ng_comment_list")
            node.AppendChild(ng_comment_listNode)
            For Each ngcomment As String In ngCommentList
                Dim newcomment As Xml.XmlElement
                newcomment = doc.CreateElement("ng_comment")
                ' Written as element text rather than an attribute. load reads it back through
                ' FirstChild.Value.
                Dim newtext As Xml.XmlText = doc.CreateTextNode(ngcomment)
                ' The element is attached to the list before its text node is added. Either order
                ' produces the same document.
                ng_comment_listNode.AppendChild(newcomment)
                newcomment.AppendChild(newtext)
            Next

            Dim ng_command_listNode As Xml.XmlElement
            ng_command_listNode = doc.CreateElement("ng_command_list")
            node.AppendChild(ng_command_listNode)
            For Each ngcommand As String In ngCommandList
                Dim newcommand As Xml.XmlElement
                newcommand = doc.CreateElement("ng_command")
                ' An empty command is written as an empty attribute, which load reads back as an
                ' empty string and adds again.
                newcommand.SetAttribute("command", ngcommand)
                ng_command_listNode.AppendChild(newcommand)
            Next

            Dim command_remove_listNode As Xml.XmlElement
            command_remove_listNode = doc.CreateElement("command_remove_list")
            node.AppendChild(command_remove_listNode)
            For Each comments As String In commandRemoveList
                Dim newNickName As Xml.XmlElement
                newNickName = doc.CreateElement("command_remove")
                ' Each command_remove element carries one command attribute, which is what load
                ' reads.
                newNickName.SetAttribute("command", comments)
                command_remove_listNode.AppendChild(newNickName)
            Next

            ' These attributes go on settingNode after the lists are built. Their position does
            ' not matter because load reads attributes by name.
            settingNode.SetAttribute("commandReplace", commandReplace)
            settingNode.SetAttribute("ng_score", ngScore)
            settingNode.SetAttribute("ng_length", ngLength)
            settingNode.SetAttribute("ng_cont_seconds", ngContSeconds)
            settingNode.SetAttribute("ng_cont_count", ngContCount)

            'ニックネーム
            Dim nickname_listNode As Xml.XmlElement
            nickname_listNode = doc.CreateElement("nickname_list")
            node.AppendChild(nickname_listNode)
            ' Keys are written in the dictionary's enumeration order. load does not depend on that
            ' order.
            For Each key As String In nickNameList.Keys
                Dim newNickName As Xml.XmlElement
                newNickName = doc.CreateElement("nickname")
                newNickName.SetAttribute("user_id", key)
                ' The value is written as text, empty values included. load then stores an empty
                ' nickname for that id.
                newNickName.SetAttribute("nickname", nickNameList(key))
                nickname_listNode.AppendChild(newNickName)
            Next

            'ユーザーメモ
            Dim usermemo_listNode As Xml.XmlElement
            usermemo_listNode = doc.CreateElement("usermemo_list")
            node.AppendChild(usermemo_listNode)
            For Each key As String In userMemoList.Keys
                Dim usermemo As Xml.XmlElement
                usermemo = doc.CreateElement("usermemo")
                usermemo.SetAttribute("user_id", key)
                ' Written as text. A memo with line breaks or quotes is escaped by XmlDocument
                ' when the file is written.
                usermemo.SetAttribute("usermemo", userMemoList(key))
                usermemo_listNode.AppendChild(usermemo)
            Next

            'ユーザーカラー
            Dim usercolor_listNode As Xml.XmlElement
            usercolor_listNode = doc.CreateElement("usercolor_list")
            node.AppendChild(usercolor_listNode)
            For Each key As String In userColorList.Keys
                Dim newusercolor As Xml.XmlElement
                newusercolor = doc.CreateElement("usercolor")
                newusercolor.SetAttribute("user_id", key)
                ' ToArgb gives the signed integer that Color.FromArgb expects when loading.
                newusercolor.SetAttribute("usercolor", userColorList(key).ToArgb)
                usercolor_listNode.AppendChild(newusercolor)
            Next

            'sid紐づけJk
            Dim sidbindjk_listNode As Xml.XmlElement
            sidbindjk_listNode = doc.CreateElement("sidbindjk_list")
            node.AppendChild(sidbindjk_listNode)
            ' The keys are Integers converted to strings for the attribute. sidBindJkList(sid)
            ' converts the string back to an Integer for the lookup.
            For Each sid As String In sidBindJkList.Keys
                Dim newsidbindjk As Xml.XmlElement
                newsidbindjk = doc.CreateElement("sidbindjk")
                newsidbindjk.SetAttribute("sid", sid)
                newsidbindjk.SetAttribute("jkid", sidBindJkList(sid))
                ' One sidbindjk element per key, with the jkid text written unchanged.
                sidbindjk_listNode.AppendChild(newsidbindjk)
            Next

            'プレイリスト履歴
            Dim play_list_historyListNode As Xml.XmlElement
            play_list_historyListNode = doc.CreateElement("play_list_history")
            node.AppendChild(play_list_historyListNode)
            ' 保存件数の制限: the newest entries are at the end of the history.
            For Each play_list As clsPlayList In playListHistory.Skip(If(history_save_limit, playListHistory.Count - history_save_limit_count, 0))
                ' One play_list element for each entry that survives the Skip.
                Dim _play_list As Xml.XmlElement
                _play_list = doc.CreateElement("play_list")
                ' Only the file path is written per entry, the same single attribute load reads.
                _play_list.SetAttribute("movie_file_path", play_list.movieFilePath)
                play_list_historyListNode.AppendChild(_play_list)
            Next

            '検索履歴
            Dim search_history_historyListNode As Xml.XmlElement
            search_history_historyListNode = doc.CreateElement("search_history_history")
            node.AppendChild(search_history_historyListNode)
            ' The newest search terms are at the top; search_history_save_count of them are kept.
            For Each search_history As String In searchHistoryHistory.Take(search_history_save_count)
                Dim _search_history As Xml.XmlElement
                _search_history = doc.CreateElement("search_history")
                _search_history.SetAttribute("keyword", search_history)
                search_history_historyListNode.AppendChild(_search_history)
            Next

            Dim search_bookmark_historyListNode As Xml.XmlElement
            search_bookmark_historyListNode = doc.CreateElement("search_bookmark_history")
            node.AppendChild(search_bookmark_historyListNode)
            ' Bookmark keywords share search_history_save_count with the search history. There is
            ' no separate limit.
            For Each search_bookmark As String In searchBookmarkHistory.Take(search_history_save_count)
                Dim _search_bookmark As Xml.XmlElement
                _search_bookmark = doc.CreateElement("search_bookmark")
                _search_bookmark.SetAttribute("keyword", search_bookmark)
                search_bookmark_historyListNode.AppendChild(_search_bookmark)
            Next

            Dim search_mylist_historyListNode As Xml.XmlElement
            search_mylist_historyListNode = doc.CreateElement("search_mylist_history")
            node.AppendChild(search_mylist_historyListNode)
            ' searchMyListHistory is capped by the same count.
            For Each search_mylist As String In searchMyListHistory.Take(search_history_save_count)
                Dim _search_mylist As Xml.XmlElement
                _search_mylist = doc.CreateElement("search_mylist")
                _search_mylist.SetAttribute("keyword", search_mylist)
                search_mylist_historyListNode.AppendChild(_search_mylist)
            Next

            'プレイリストブックマーク
            Dim play_list_bookmarkListNode As Xml.XmlElement
            play_list_bookmarkListNode = doc.CreateElement("play_list_bookmark")
            node.AppendChild(play_list_bookmarkListNode)
            ' No limit applies to play list bookmarks, so the whole list is written.
            For Each play_list As clsPlayList In playListBookmark
                Dim _play_list As Xml.XmlElement
                _play_list = doc.CreateElement("play_list")
                _play_list.SetAttribute("movie_file_path", play_list.movieFilePath)
                play_list_bookmarkListNode.AppendChild(_play_list)
            Next

            ' The main file is written before the side files, so a later side file failure still
            ' leaves the main settings saved.
            doc.Save(configFilePath)

            ' Each side file write has its own Try, so one failed write does not stop the others.
            Try
                Dim serializer1 As New XmlSerializer(GetType(List(Of clsAddFilter)))
                ' FileMode.Create truncates an existing file. If serialization then fails, the
                ' file is left incomplete, and the weekday copy made above holds the previous
                ' contents.
                Using f1 As New FileStream(Path.GetDirectoryName(configFilePath) + "\" + clsCommon.appFileName + "_addfilterlist.xml", FileMode.Create)
                    serializer1.Serialize(f1, clsCommon.addFilterList)
                End Using
            Catch ex As Exception
            End Try

            ' The comment post history file is written by its own method, which is also callable
            ' without a full save. Its failures are ignored here as well.
            clsConfig.saveCommentPostHistory()

            Try
                Dim serializer1 As New XmlSerializer(GetType(List(Of clsAddFilter)))
                Using f1 As New FileStream(Path.GetDirectoryName(configFilePath) + "\" + clsCommon.appFileName + "_seekpreviewfilterlist.xml", FileMode.Create)
                    serializer1.Serialize(f1, clsCommon.seekPreviewFilterList)
                End Using
            Catch ex As Exception
            End Try
            Try
                Dim serializer1 As New XmlSerializer(GetType(List(Of clsKeyBind)))
                Using f2 As New FileStream(Path.GetDirectoryName(configFilePath) + "\" + clsCommon.appFileName + "_keybindlist.xml", FileMode.Create)
                    serializer1.Serialize(f2, clsCommon.keyBindList)
                End Using
            Catch ex As Exception
            End Try
            ' FileMode.Create below truncates the previous play status before serializing, and no
            ' weekday copy of it exists.
            Try
                Dim serializer1 As New XmlSerializer(GetType(clsPlayStatus))
                Using f3 As New FileStream(Path.GetDirectoryName(configFilePath) + "\" + clsCommon.appFileName + "_playstatus.xml", FileMode.Create)
                    serializer1.Serialize(f3, clsCommon.playStatus)
                End Using
            Catch ex As Exception
            End Try
            Try
                ' Written through playListTreeDoc's own Save. Errors are dropped, as for the other
                ' side files.
                clsCommon.playListTreeDoc.Save(Path.GetDirectoryName(configFilePath) + "\" + clsCommon.appFileName + "_fileman.xml")
            Catch ex As Exception
            End Try
            Try
                ' The dictionary is flattened into a list because XmlSerializer cannot serialize a
                ' Dictionary. load turns it back into dicCommentShift.
                Dim shiftList As New List(Of clsCommentShift)
                ' Each key becomes one clsCommentShift holding the path and its shift value, in
                ' dictionary order.
                For Each key As String In clsCommon.dicCommentShift.Keys
                    Dim shift As New clsCommentShift
                    shift.filePath = key
                    shift.commentShiftValue = clsCommon.dicCommentShift(key)
                    shiftList.Add(shift)
                Next
                Dim serializer1 As New XmlSerializer(GetType(List(Of clsCommentShift)))
                Using f2 As New FileStream(Path.GetDirectoryName(configFilePath) + "\" + clsCommon.appFileName + "_commentshift.xml", FileMode.Create)
                    serializer1.Serialize(f2, shiftList)
                End Using
            Catch ex As Exception
            End Try

            ' Returned even when some side files failed, because their errors never reach the
            ' outer Catch.
            Return True
        Catch ex As Exception
            ' Shows only the exception message. Side files not yet written by this point are left
            ' as they were.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "エラー")
            ' False tells the caller that the main settings may not have been written. Which step
            ' failed appears only in the message box.
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Writes only the comment post history file, using the path set by load. Errors, including an
    ''' empty configFilePath, are swallowed, and no weekday copy is made here.
    ''' </summary>
    Public Shared Function saveCommentPostHistory() As Boolean
        ' No Return statement runs in this function, so it yields the Boolean default, False, both
        ' after a successful write and after a swallowed error.
        Try
            Dim serializer1 As New XmlSerializer(GetType(List(Of clsCommentPostHistory)))
            ' FileMode.Create truncates any existing history file before serializing.
            Using f1 As New FileStream(Path.GetDirectoryName(configFilePath) + "\" + clsCommon.appFileName + "_commentposthistorylist.xml", FileMode.Create)
                serializer1.Serialize(f1, clsCommon.commentPostHistoryList)
            End Using
        Catch ex As Exception
        End Try
    End Function
End Class
