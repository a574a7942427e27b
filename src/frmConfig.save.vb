' Applies the settings dialog's values when the user confirms it. btnOK_Click first checks a few
' fields and shows a specific message for each problem. It then copies every control's value into
' the shared clsCommon settings inside one Try block, so any failed conversion shows a generic
' error and keeps the dialog open. It then compares the new values with the prev* snapshot fields
' to clear the cached login session and to warn which changes need a restart. btnCancel_Click only
' closes the form. frmConfig_FormClosing runs on both paths: it stores the selected tab, writes
' prevControlOpacity back into controlOpacity and drops two cached bitmaps.
Imports commeon.clsCommon
Imports System.IO
Imports System.IO.Compression
Imports commeon.clsUtility
Imports commeon.clsComment
Imports commeon.clsStream
Imports commeon.My.Resources
Imports SharpDX.Direct2D1
Imports SharpDX.DirectWrite
Imports System.Web
Imports System.Xml.XPath
Imports commeon.clsComment.clsFixedComment

Partial Public Class frmConfig
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' All checks that can reject the input run before the first assignment to clsCommon, so a
    ''' rejected value leaves every setting unchanged. Only values that fail CDbl/CInt later reach
    ''' the generic catch at the end.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        ' These two options cannot be on together. The message states that the OS-standard window
        ' frame cannot be used with the layered-window transparency mode, so the save is refused
        ' instead of storing an invalid pair.
        If rbLayeredWindow.Checked = True AndAlso cbWindowResizeBorder.Checked = True Then
            MsgBox("透過方式にレイヤードウィンドウを選択している場合は、「OS標準のウィンドウフレームを使用する」はONにできません。", MsgBoxStyle.Critical, "エラー")
            Return
        End If

        ' An empty folder skips both checks and is saved as empty. A non-empty folder must contain
        ' BouyomiChan.exe at its root and RemoteTalk.exe in its RemoteTalk subfolder, or nothing
        ' is saved.
        If txtBouyomiChanFolder.Text.Length > 0 Then
            If File.Exists(txtBouyomiChanFolder.Text & "\" & "BouyomiChan.exe") = False Then
                MsgBox("指定のフォルダにBouyomiChan.exeが見つかりませんでした。", MsgBoxStyle.Critical, "エラー")
                Return
            End If
            If File.Exists(txtBouyomiChanFolder.Text & "\" & "RemoteTalk\RemoteTalk.exe") = False Then
                MsgBox("指定のフォルダにRemoteTalk.exeが見つかりませんでした。", MsgBoxStyle.Critical, "エラー")
                Return
            End If
        End If

        Dim controlZoom As Double
        Try
            ' CDbl parses with the current culture and throws on non-numeric text, which the Catch
            ' below turns into the "enter a number" message. The range check only runs on text
            ' that parsed.
            controlZoom = CDbl(txtControlZoom.Text)
            If controlZoom < 1.0 Or controlZoom > 10.0 Then
                MsgBox("ボタンのサイズは1.0から10.0くらいで入力してください。", MsgBoxStyle.Critical, "エラー")
                Return
            End If
        Catch ex As Exception
            MsgBox("ボタンのサイズは数値で入力してください。", MsgBoxStyle.Critical, "エラー")
            Return
        End Try

        Dim getNicoCommentCount As Integer
        Try
            ' CInt accepts decimal text and rounds it, with ties going to the even number. For
            ' example, "0.4" becomes 0 and is rejected as below 1, and "200.5" becomes 200 and is
            ' accepted.
            getNicoCommentCount = CInt(txtGetNicoCommentCount.Text)
            If getNicoCommentCount < 1 Or getNicoCommentCount > 200 Then
                MsgBox("1分間のコメント取得数は1から200の間で入力してください。", MsgBoxStyle.Critical, "エラー")
                Return
            End If
        Catch ex As Exception
            MsgBox("1分間のコメント取得数は数値で入力してください。", MsgBoxStyle.Critical, "エラー")
            Return
        End Try

        Dim seekPreviewWindowSize As Double
        Try
            seekPreviewWindowSize = CDbl(txtSeekPreviewWindowSize.Text)
            If seekPreviewWindowSize < 50 Or seekPreviewWindowSize > 500 Then
                MsgBox("シークプレビューウィンドウサイズは50から500の間くらいで入力してください。", MsgBoxStyle.Critical, "エラー")
                Return
            End If
        Catch ex As Exception
            MsgBox("シークプレビューウィンドウサイズのサイズは数値で入力してください。", MsgBoxStyle.Critical, "エラー")
            Return
        End Try

        Dim captionHeight As Double
        Try
            captionHeight = CDbl(txtCaptionHeight.Text)
            If captionHeight < 20 Or captionHeight > 100 Then
                MsgBox("タイトルバーの高さは20から100の間くらいで入力してください。", MsgBoxStyle.Critical, "エラー")
                Return
            End If
        Catch ex As Exception
            MsgBox("タイトルバーの高さは数値で入力してください。", MsgBoxStyle.Critical, "エラー")
            Return
        End Try

        ' Assignments run in order. If a conversion further down throws, the fields already
        ' written keep their new values, the generic error is shown and the dialog stays open.
        Try
            ' speedChange is only called when the typed speed differs from the current
            ' clsCommon.SPEED, so confirming without editing this field does not trigger a speed
            ' change.
            If CDbl(txtSpeed.Text) <> clsCommon.SPEED Then commentPlayer.speedChange(CDbl(txtSpeed.Text))
            clsCommon.SPEED_RESET = cbSpeedReset.Checked
            clsCommon.COMMENT_SPEED_1X = cbCommentSpeed1x.Checked
            clsCommon.skipSecondsPrev = CDbl(txtSkipSecondsPrev.Text)
            clsCommon.skipSecondsNext = CDbl(txtSkipSecondsNext.Text)
            clsCommon.WHEEL_SKIP_PREV = CDbl(txtWheelSkipPrev.Text)
            clsCommon.WHEEL_SKIP_NEXT = CDbl(txtWheelSkipNext.Text)
            clsCommon.COMMENT_SHIT_TIME_PREV = CDbl(txtCommentShiftTimePrev.Text)
            clsCommon.COMMENT_SHIT_TIME_NEXT = CDbl(txtCommentShiftTimeNext.Text)
            clsCommon.MOUSE_WHEEL_SKIP_SWITCH = cbMouseWheelSkipSwitch.Checked
            clsCommon.MOUSE_CLICK_PAUSE = cbMouseClickPause.Checked
            clsCommon.COMMENT_SHIFT_KEEP_FLAG = cbCommentShiftKeepFlag.Checked
            clsCommon.COMMENT_SHIFT_RESTORE_FLAG = cbCommentShiftRestoreFlag.Checked
            clsCommon.HISTORY_PLAYING_TIME_RESTORE = cbHistoryPlayingTimeRestore.Checked
            clsCommon.WATCH_URL_STREAMING = cbWatchUrlStreaming.Checked
            clsCommon.APP_END_NICK_NAME_CLEAR = cbAppEndNickNameClear.Checked
            clsCommon.WINDOW_ROUND = cbWindowRound.Checked
            clsCommon.NICO_184_AUTO_OFF = cbNico184AutoOff.Checked
            clsCommon.COMMENT_184 = cbComment184.Checked
            clsCommon.PLAYLIST_EXTENSTIONS = txtPlaylistExtenstions.Text
            clsCommon.SPEED_CHANGE_LIST = txtSpeedChangeList.Text
            clsCommon.READ_DELETED_COMMENT = cbReadDeletedComment.Checked
            clsCommon.OWNER_DELETED_COMMENT_EFFECT = cbOwnerDeletedCommentEffect.Checked
            clsCommon.NICORU_COMMENT_EFFECT = cbNicoruCommentEffect.Checked
            clsCommon.NICORU_COMMENT_MULTI_LINE_NO_EFFECT = cbNicoruCommentMultiLineNoEffect.Checked
            clsCommon.NICORU_TEXT_DRAW = cbNicoruTextDraw.Checked
            clsCommon.NICORU_TEXT_DRAW_NO_DISPLAY = cbNicoruTextDrawNoDisplay.Checked
            clsCommon.PLAY_START_FULL_SCREEN = cbPlayStartFullScreen.Checked
            clsCommon.PLAY_START_COMMENT_PLAYER_ACTIVATE = cbPlayStartCommentPlayerActive.Checked
            clsCommon.TRACK_INFO_VIEW = cbTrackInfoView.Checked
            clsCommon.CREATE_PLAY_LIST_SORT_TYPE = cbCreatePlayListSortType.SelectedIndex
            clsCommon.PLAYLIST_SUB_FOLDER = cbPlayListSubFolder.Checked

            clsCommon.controlZoom = CDbl(txtControlZoom.Text)
            clsCommon.videoEndMargin = CInt(txtVideoEndMargin.Text)
            clsCommon.COMMENT_DISPLAY_TIME = CDbl(txtMsgShowTime.Text)
            clsCommon.FIX_COMMENT_DISPLAY_TIME = CDbl(txtFixCommentDisplayTime.Text)
            clsCommon.COMMENT_ROWS = CInt(txtCommentRows.Text)
            clsCommon.TOP_MARGIN = CDbl(txtTopMargin.Text)
            clsCommon.BOTTOM_MARGIN = CDbl(txtBottomMargin.Text)
            clsCommon.COMMENT_DISPLAY_MAX = CInt(txtCommentDisplayMax.Text)
            clsCommon.COMMENT_DISPLAY_LIMIT_PER_MIN = CInt(txtCommentDisplayLimitPerMin.Text)
            clsCommon.PART_COMMENT_COUNT = CInt(txtPartCommentCount.Text)

            clsCommon.COMMENT_FUCHI = CDbl(txtCommentFuchi.Text)
            clsCommon.COMMENT_FUCHI_BOKASHI = cbCommentFuchiBokashi.Checked
            clsCommon.COMMENT_EDGING_STYLE = cbEdgingStyle.Checked
            clsCommon.COMMENT_KAGE_KYORI = CDbl(txtCommentKageKyori.Text)

            clsCommon.FPS = CInt(txtFPS.Text)
            clsCommon.FPS_DISPLAY = cbFPSDisplay.Checked
            clsCommon.COMME_DISPLAY = cbCommeDisplay.Checked
            clsCommon.VIDEO_DISPLAY_SIZE = cbVideoDisplaySize.Checked
            ' Three radio options map to two flags. rbWPFDefault gives VSYNC=True and
            ' USE_DWM_FLUSH=False, rbUseDwmFlush sets both to True, and any other choice sets both
            ' to False.
            If rbWPFDefault.Checked = True OrElse rbUseDwmFlush.Checked = True Then
                clsCommon.VSYNC = True
                If rbUseDwmFlush.Checked = True Then
                    clsCommon.USE_DWM_FLUSH = True
                Else
                    clsCommon.USE_DWM_FLUSH = False
                End If
            Else
                clsCommon.VSYNC = False
                clsCommon.USE_DWM_FLUSH = False
            End If
            ' A SelectedIndex of -1 means nothing is selected. In that case each font and weight
            ' setting keeps its previous value rather than being cleared.
            If cbFont.SelectedIndex >= 0 Then
                clsCommon.COMMENT_FONT = cbFont.Items(cbFont.SelectedIndex).ToString
            End If
            If cbAAFont.SelectedIndex >= 0 Then
                clsCommon.COMMENT_AA_FONT = cbAAFont.Items(cbAAFont.SelectedIndex).ToString
            End If
            If cbFontWeights.SelectedIndex >= 0 Then
                clsCommon.COMMENT_FONT_WEIGHT = cbFontWeights.Items(cbFontWeights.SelectedIndex).ToString
            End If
            If cbAAFontWeights.SelectedIndex >= 0 Then
                clsCommon.COMMENT_AA_FONT_WEIGHT = cbAAFontWeights.Items(cbAAFontWeights.SelectedIndex).ToString
            End If
            clsCommon.COMMENT_FONT_ITALIC = cbItalic.Checked
            clsCommon.COMMENT_AA_FONT_ITALIC = cbAAItalic.Checked
            clsCommon.COMMENT_FONT_SIZE_RATE = CInt(txtFontSizeRate.Text)
            clsCommon.BIG_SMALL_FACTOR = CDbl(txtBigSmallFactor.Text)
            clsCommon.PLAYLIST_FONT = playListFont

            clsCommon.defaultColor = lblDefaultCommentColor.BackColor
            clsCommon.defaultColorRandom = cbDefaultColorRandom.Checked
            clsCommon.ueShitaMSPGothic = cbUeShitaMSPGothic.Checked
            clsCommon.COMMENT_ART_PRIORITY = cbCommentArtPriority.Checked
            clsCommon.applyNicoDefaultColor = cbApplyNicoDefaultColor.Checked
            clsCommon.applyNicoReplace = cbApplyNicoReplace.Checked
            clsCommon.ctrlVStreaming = cbCtrlVStreaming.Checked
            clsCommon.saveCommentPostHistory = cbSaveCommentPostHistory.Checked

            clsCommon.outlineColor = lblOutlineColor.BackColor

            clsCommon.USER_ICON_DISPLAY = cbUserIconDisplay.Checked
            clsCommon.userNameColor = lblUserNameColor.BackColor
            clsCommon.memberNameColor = lblMemberNameColor.BackColor

            ' If neither drawing radio button is checked, DRAW_TYPE keeps its old value. 0 is
            ' stored for rbFuchidori and 1 for rbKage.
            If rbFuchidori.Checked = True Then
                clsCommon.DRAW_TYPE = 0
            ElseIf rbKage.Checked = True Then
                clsCommon.DRAW_TYPE = 1
            End If

            clsCommon.DRAW_COLOR_EMOJI = cbColorEmoji.Checked
            clsCommon.DRAW_CUSTOM_EMOJI = cbCustomEmoji.Checked
            clsCommon.THROW_COMMENT_NG = cbThrowCommentNG.Checked
            clsCommon.THROW_BOTTOM_NG_WORD = cbThrowBottomNGWord.Checked

            clsCommon.CONTROL_PANEL_OUTSIDE = cbControlPanelOutside.Checked
            clsCommon.bWindowFramRemove = cbWindowFrameRemove.Checked
            clsCommon.bWindowResizeBorder = cbWindowResizeBorder.Checked
            clsCommon.bWindowSnap = cbWindowSnap.Checked
            clsCommon.NEXT_FILE_BTN_DISPLAY = cbNextFileBtnDisplay.Checked

            clsCommon.PLAY_LIST_DISPLAY_ROWS = CInt(txtPlayListDisplayRows.Text)
            clsCommon.COMMENT_AREA_DISPLAY = cbCommentAreaDisplay.Checked
            clsCommon.USE_SEEK_BAR_PREVIEW = cbUseSeekBarPreview.Checked
            clsCommon.SEEK_PREVIEW_WINDOW_SIZE = CInt(txtSeekPreviewWindowSize.Text)
            clsCommon.SEEK_PREVIEW_TOP_MOST = cbSeekPreviewTopMost.Checked
            clsCommon.SEEK_PREVIEW_EVR_RENDERING = seekPreviewRenderer
            ' Building a new list means later adds and removes on the form's seekPreviewFilterList
            ' do not change the saved list. The clsAddFilter objects themselves are still shared
            ' between the two lists.
            clsCommon.seekPreviewFilterList = New List(Of clsAddFilter)
            For Each filterInfo As clsAddFilter In seekPreviewFilterList
                clsCommon.seekPreviewFilterList.Add(filterInfo)
            Next
            clsCommon.SEEK_PREVIEW_MOVIE = cbSeekPreviewMovie.Checked

            clsCommon.OFFLINE_MODE = cbOfflineMode.Checked
            clsCommon.dmc_high_speed_download = cbDmcHighSpeedDownload.Checked
            clsCommon.hls_priority = cbHlsPriority.Checked
            clsCommon.dmc_smile_auto_switch = cbDmcSmileAutoSwitch.Checked
            clsCommon.download_dmc_server = cbDownloadDmcServer.Checked
            clsCommon.GET_HIMA_COMMENT = cbGetHimaComment.Checked
            clsCommon.GET_YOUTUBE_THUMB_INFO = cbGetYoutubeThumbInfo.Checked
            clsCommon.HIMA_FILE_NAME_CONVERT = cbHimaFileNameConvert.Checked
            clsCommon.HIMA_OFFICIAL_COMMENT = cbHimaOfficialComment.Checked
            clsCommon.GET_NICO_COMMENT = cbGetNicoComment.Checked
            clsCommon.GET_YOUTUBE_COMMENT = cbGetYoutubeComment.Checked
            clsCommon.YOUTUBE_API_KEY = txtYoutubeApiKey.Text
            clsCommon.GET_NICO_COMMENT_ADJUST = cbGetNicoCommentAdjust.Checked
            clsCommon.GET_NICO_EXTRA_COMMENT = cbGetNicoExtraComment.Checked
            clsCommon.GET_NICO_EASY_COMMENT = cbGetNicoEasyComment.Checked
            clsCommon.GET_NICO_COMMENT_COUNT = CInt(txtGetNicoCommentCount.Text)
            clsCommon.GET_NICO_THUMB_INFO = cbGetNicoThumbInfo.Checked
            clsCommon.GET_HIMA_THUMB_INFO = cbGetHimaThumbInfo.Checked

            clsCommon.MULTI_EXEC = cbMultiExec.Checked
            clsCommon.WINDOW_SIZE_MOVIE_SIZE = cbWindowSizeMovieSize.Checked
            clsCommon.BOOT_VIDEO_RATE = CInt(txtBootVideoRate.Text)
            ' A negative startup rate is replaced with 100. Zero and positive values are stored as
            ' typed.
            If clsCommon.BOOT_VIDEO_RATE < 0 Then
                clsCommon.BOOT_VIDEO_RATE = 100
            End If
            ' NumericUpDown.Value is a Decimal. Convert.ToInt32 rounds it to the nearest integer,
            ' with ties going to the even number.
            clsCommon.search_history_save_count = Convert.ToInt32(nudSearchHistorySaveCount.Value)


            clsCommon.bRestraintScreenSaver = cbRestraintScreenSaver.Checked
            clsCommon.bHistorySaveLimit = cbHistorySaveLimit.Checked
            clsCommon.historySaveLimitCount = CInt(txtHistorySaveLimitCount.Text)
            clsCommon.bCommentFileAllLoad = cbCommentFileAllLoad.Checked
            clsCommon.bCommentFileExistsNoAutoGet = cbCommentFileExistsNoAutoGet.Checked
            clsCommon.bPlayStatusRestore = cbPlayStatusRestore.Checked

            clsCommon.BACK_PANEL = cbBackPanel.Checked
            clsCommon.OPACITY = CInt(txtOpacity.Text)
            clsCommon.OPACITY_UP = cbOpacityUp.Checked
            clsCommon.OPACITY_SCREEN = cbOpacityScreen.Checked
            clsCommon.NICONICO_OPACITY_CANCEL = cbNiconicoOpacityCancel.Checked

            If rbAeroGlass.Checked = True Then
                clsCommon.USE_AERO_GLASS = True
            Else
                clsCommon.USE_AERO_GLASS = False
            End If
            ' renderer changes only when rbDefault (0) or rbEVR (1) is checked; otherwise the
            ' previous value remains. The unqualified names in this block are the same shared
            ' settings that the later checks read through clsCommon.
            If rbDefault.Checked = True Then
                renderer = 0
            End If
            If rbEVR.Checked = True Then
                renderer = 1
            End If
            applyFilter()
            ' The field is read in megabytes and stored in bytes. "2.5" becomes 2,500,000. "0"
            ' gives 0, which is raised to the minimum of 1. Values above about 2147.48 overflow
            ' CInt, and the OverflowException lands in the generic error catch.
            streaming_buffer_size = CInt(CDbl(txtStreamingBufferSize.Text) * 1000 * 1000)
            If streaming_buffer_size < 1 Then
                streaming_buffer_size = 1
            End If
            niconico_video_quolity = cbNiconicoVideoQuolity.Text
            LOGIN_MAIL_ADDR = txtLoginMailAddr.Text
            LOGIN_PASSWORD = txtLoginPassword.Text
            ' The selected login method is stored as a fixed string key. If none of the radio
            ' buttons is checked, LOGIN_TYPE keeps its previous value.
            If rbIECookie.Checked = True Then
                LOGIN_TYPE = "ie"
            ElseIf rbWebView2Cookie.Checked = True Then
                LOGIN_TYPE = "webview2"
            ElseIf rbCookieFolder.Checked = True Then
                LOGIN_TYPE = "folder"
            ElseIf rbChrome.Checked = True Then
                LOGIN_TYPE = "chrome"
            ElseIf rbToolLogin.Checked = True Then
                LOGIN_TYPE = "tool"
            ElseIf rbNoLoginNicoNico.Checked = True Then
                LOGIN_TYPE = "nologin"
            End If
            LOGIN_COOKIE_FOLDER = txtLoginCookieFolder.Text
            SEARCH_SUB_FOLDER = cbSearchSubFolder.Checked
            CHROME_COOKIE_FILE = txtChromeCookieFile.Text
            BOUYOMICHAN_FOLDER = txtBouyomiChanFolder.Text
            BOUYOMICHAN_WAIT_TIME = CDbl(txtBouyomichanWaitTime.Text)
            WEB_BROWSER_PATH = txtWebBrowserPath.Text
            WEB_BROWSER_PATH_FOR_YOUTUBE = txtWebBrowserPathForYoutube.Text
            ' SelectedIndex is stored as is, so -1 is saved when nothing is selected in these
            ' combo boxes.
            COMMENT_SEARCH_SITE = cbCommentSearchSite.SelectedIndex
            clsCommon.saveCommentFileNameOption = cbSaveCommentFileNameOption.SelectedIndex
            CAPTION_HEIGHT = CInt(txtCaptionHeight.Text)
            TITLE_BAR_FONT_SIZE = CDbl(txtTitleBarFontSize.Text)
            SEEK_TO_KEYFRAME = cbSeekToKeyFrame.Checked
            clsCommon.mouse_wheel_volume_change = cbMouseWheelVolumeChange.Checked
            clsCommon.thumbnail_display_left_top = cbThumbnailDisplayLeftTop.Checked
            clsCommon.KEYFRAME_PREVIEW = cbKeyFramePreview.Checked
            clsCommon.COMMENT_GRAPH_ALWAYS_DISPLAY = cbCommentGraphAlwaysDisplay.Checked

            clsCommon.USER_NAME_DISPLAY = cbUserNameDisplay.Checked
            clsCommon.BADGE_IMAGE_DISPLAY = cbBadgeImageDisplay.Checked
            clsCommon.NICKNAME_AUTO_GET = cbNickNameAutoGet.Checked

            ' The comparison is between strings, not numbers. "20" against a snapshot of "020"
            ' counts as a change. VB array bounds are inclusive, so New clsComment(COMMENT_ROWS)
            ' {} gives COMMENT_ROWS+1 empty slots; for example, 10 rows gives indices 0 to 10.
            If txtCommentRows.Text <> prevCommentRows Then
                clsCommon.commentHash = New clsComment(COMMENT_ROWS) {}
            End If

            ' frmConfig_FormClosing writes prevControlOpacity back into clsCommon.controlOpacity.
            ' Copying the current value here makes the opacity chosen in the dialog survive the
            ' close on the OK path. On other close paths, whatever prevControlOpacity held before
            ' is restored.
            prevControlOpacity = clsCommon.controlOpacity

            ' If any login setting differs from its snapshot, the cached session cookie and
            ' session ID are cleared, so the session obtained under the old settings is not
            ' reused. Or evaluates every comparison, which has no side effects here.
            If prevLoginType <> clsCommon.LOGIN_TYPE Or prevLoginMailAddr <> clsCommon.LOGIN_MAIL_ADDR Or prevLoginPassword <> clsCommon.LOGIN_PASSWORD _
        Or prevLoginCookieFolder <> clsCommon.LOGIN_COOKIE_FOLDER Or prevChromeCookieFile <> clsCommon.CHROME_COOKIE_FILE Then
                clsCommon.userSessionCookie = Nothing
                clsCommon.NICO_USER_SESSION_ID = ""
            End If


            ' Each restart notice compares a snapshot taken before editing with the newly stored
            ' value and is shown on its own. Several changes in one save therefore produce several
            ' message boxes in a row.
            If prevControlZoom <> clsCommon.controlZoom Then
                MsgBox("「ボタンのサイズ」の変更は、アプリケーション再起動後に有効になります。",
                       MsgBoxStyle.Information, "確認")
            End If

            ' This notice covers only the vsync/DWM choice. A change to FPS alone does not trigger
            ' it.
            If prevVsync <> clsCommon.VSYNC OrElse prevUseDwmFlush <> clsCommon.USE_DWM_FLUSH Then
                MsgBox("「フレームレート」の変更は、アプリケーション再起動後に有効になります。",
                       MsgBoxStyle.Information, "確認")
            End If

            If prevUseAeroGlass <> clsCommon.USE_AERO_GLASS Then
                MsgBox("「透過方式」の変更は、アプリケーション再起動後に有効になります。",
                       MsgBoxStyle.Information, "確認")
            End If

            If prevRenderer <> clsCommon.renderer Then
                MsgBox("「レンダラ」の変更は、アプリケーション再起動後に有効になります。",
                       MsgBoxStyle.Information, "確認")
            End If

            If prevMultiExec <> clsCommon.MULTI_EXEC Then
                MsgBox("「多重起動の許可」の変更は、アプリケーション再起動後に有効になります。",
                       MsgBoxStyle.Information, "確認")
            End If
            If prevWindowFrameRemove <> clsCommon.bWindowFramRemove Then
                MsgBox("「独自のウィンドウフレームを使用する」の変更は、アプリケーション再起動後に有効になります。",
                       MsgBoxStyle.Information, "確認")
            End If
            If prevCaptionHeight <> clsCommon.CAPTION_HEIGHT Then
                MsgBox("「タイトルバーの高さ」の変更は、アプリケーション再起動後に有効になります。",
                       MsgBoxStyle.Information, "確認")
            End If
            ' The speed list is compared as text, so any edit to the string triggers the notice,
            ' even spacing changes.
            If prevSpeedChangeList <> clsCommon.SPEED_CHANGE_LIST Then
                MsgBox("「再生速度倍率リスト」の変更は、アプリケーション再起動後に有効になります。",
                       MsgBoxStyle.Information, "確認")
            End If
            If prevWindowResizeBorder <> clsCommon.bWindowResizeBorder Then
                MsgBox("「OS標準のウィンドウフレームを使用する」の変更は、アプリケーション再起動後に有効になります。",
                       MsgBoxStyle.Information, "確認")
            End If
            ' Setting DialogResult to OK tells the caller that settings were saved. Close still
            ' raises FormClosing, which runs the opacity restore and cleanup below.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ' Any exception from the assignments above ends up here, so the user gets no hint
            ' about which field failed. The form stays open for correction.
            MsgBox("入力値に誤りがあります。", MsgBoxStyle.Critical, "エラー")
            Return
        End Try
    End Sub

    ''' <summary>
    ''' Nothing was written to clsCommon unless a failed OK attempt partly assigned values, so
    ''' cancelling only sets the result and closes. The FormClosing handler still runs afterwards.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' This handler runs on every close path, including the window's own close button. It remembers
    ''' the active tab for the next time the dialog opens, and it writes prevControlOpacity back and
    ''' applies it through setControlOpacity. It also sets the two cached bitmaps to Nothing.
    ''' </summary>
    Private Sub frmConfig_FormClosing(sender As Object, e As FormClosingEventArgs) _
    Handles Me.FormClosing
        clsCommon.commentPlayerConfigTabIndex = tcMain.SelectedIndex
        clsCommon.controlOpacity = prevControlOpacity
        commentPlayer.setControlOpacity()
        clsCommon.playingMovieInfo.fileNameBmp = Nothing
        clsCommon.speedBtnTextBmp = Nothing
    End Sub

End Class
