''' <summary>
''' Load fills every control from the shared settings (clsCommon) and takes the prev* snapshots
''' OK compares against; the handlers here edit the controls, and OK (frmConfig.save.vb) copies them
''' back.
''' </summary>
Partial Public Class frmConfig
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The playlist font picked with btnFont; OK stores it in clsCommon.PLAYLIST_FONT.
    ''' </summary>
    Private playListFont As Font

    Private Sub frmConfig_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.DialogResult = Windows.Forms.DialogResult.None

        prevVsync = clsCommon.VSYNC
        prevUseDwmFlush = clsCommon.USE_DWM_FLUSH
        prevUseAeroGlass = clsCommon.USE_AERO_GLASS
        prevRenderer = clsCommon.renderer
        prevLoginType = clsCommon.LOGIN_TYPE
        prevLoginMailAddr = clsCommon.LOGIN_MAIL_ADDR
        prevLoginPassword = clsCommon.LOGIN_PASSWORD
        prevLoginCookieFolder = clsCommon.LOGIN_COOKIE_FOLDER
        prevChromeCookieFile = clsCommon.CHROME_COOKIE_FILE
        prevControlZoom = clsCommon.controlZoom
        prevWindowFrameRemove = clsCommon.bWindowFramRemove
        prevCaptionHeight = clsCommon.CAPTION_HEIGHT
        prevSpeedChangeList = clsCommon.SPEED_CHANGE_LIST
        prevWindowResizeBorder = clsCommon.bWindowResizeBorder
        prevMultiExec = clsCommon.MULTI_EXEC
        prevControlOpacity = clsCommon.controlOpacity

        ' 空のコンボを埋める (フォント名、太さ、画質)
        For Each ff As System.Drawing.FontFamily In System.Drawing.FontFamily.Families
            cbFont.Items.Add(ff.Name)
            cbAAFont.Items.Add(ff.Name)
        Next
        ' The names the comment drawing compares COMMENT_FONT_WEIGHT with.
        For Each fw As System.Windows.FontWeight In {System.Windows.FontWeights.Thin, System.Windows.FontWeights.ExtraLight, System.Windows.FontWeights.Light,
                System.Windows.FontWeights.Normal, System.Windows.FontWeights.Medium, System.Windows.FontWeights.DemiBold, System.Windows.FontWeights.Bold,
                System.Windows.FontWeights.ExtraBold, System.Windows.FontWeights.Black, System.Windows.FontWeights.ExtraBlack}
            cbFontWeights.Items.Add(fw.ToString)
            cbAAFontWeights.Items.Add(fw.ToString)
        Next
        cbNiconicoVideoQuolity.Items.AddRange(New Object() {"1080p", "720p", "480p", "360p", "144p"})

        txtSpeed.Text = clsCommon.SPEED
        cbSpeedReset.Checked = clsCommon.SPEED_RESET
        cbCommentSpeed1x.Checked = clsCommon.COMMENT_SPEED_1X
        txtSkipSecondsPrev.Text = clsCommon.skipSecondsPrev
        txtSkipSecondsNext.Text = clsCommon.skipSecondsNext
        txtWheelSkipPrev.Text = clsCommon.WHEEL_SKIP_PREV
        txtWheelSkipNext.Text = clsCommon.WHEEL_SKIP_NEXT
        txtCommentShiftTimePrev.Text = clsCommon.COMMENT_SHIT_TIME_PREV
        txtCommentShiftTimeNext.Text = clsCommon.COMMENT_SHIT_TIME_NEXT
        cbMouseWheelSkipSwitch.Checked = clsCommon.MOUSE_WHEEL_SKIP_SWITCH
        cbMouseClickPause.Checked = clsCommon.MOUSE_CLICK_PAUSE
        cbCommentShiftKeepFlag.Checked = clsCommon.COMMENT_SHIFT_KEEP_FLAG
        cbCommentShiftRestoreFlag.Checked = clsCommon.COMMENT_SHIFT_RESTORE_FLAG
        cbHistoryPlayingTimeRestore.Checked = clsCommon.HISTORY_PLAYING_TIME_RESTORE
        cbWatchUrlStreaming.Checked = clsCommon.WATCH_URL_STREAMING
        cbAppEndNickNameClear.Checked = clsCommon.APP_END_NICK_NAME_CLEAR
        cbWindowRound.Checked = clsCommon.WINDOW_ROUND
        cbNico184AutoOff.Checked = clsCommon.NICO_184_AUTO_OFF
        cbComment184.Checked = clsCommon.COMMENT_184
        txtPlaylistExtenstions.Text = clsCommon.PLAYLIST_EXTENSTIONS
        txtSpeedChangeList.Text = clsCommon.SPEED_CHANGE_LIST
        cbReadDeletedComment.Checked = clsCommon.READ_DELETED_COMMENT
        cbOwnerDeletedCommentEffect.Checked = clsCommon.OWNER_DELETED_COMMENT_EFFECT
        cbNicoruCommentEffect.Checked = clsCommon.NICORU_COMMENT_EFFECT
        cbNicoruCommentMultiLineNoEffect.Checked = clsCommon.NICORU_COMMENT_MULTI_LINE_NO_EFFECT
        cbNicoruTextDraw.Checked = clsCommon.NICORU_TEXT_DRAW
        cbNicoruTextDrawNoDisplay.Checked = clsCommon.NICORU_TEXT_DRAW_NO_DISPLAY
        cbPlayStartFullScreen.Checked = clsCommon.PLAY_START_FULL_SCREEN
        cbPlayStartCommentPlayerActive.Checked = clsCommon.PLAY_START_COMMENT_PLAYER_ACTIVATE
        cbTrackInfoView.Checked = clsCommon.TRACK_INFO_VIEW
        cbCreatePlayListSortType.SelectedIndex = clsCommon.CREATE_PLAY_LIST_SORT_TYPE
        cbPlayListSubFolder.Checked = clsCommon.PLAYLIST_SUB_FOLDER
        txtControlZoom.Text = clsCommon.controlZoom
        txtVideoEndMargin.Text = clsCommon.videoEndMargin
        txtMsgShowTime.Text = clsCommon.COMMENT_DISPLAY_TIME
        txtFixCommentDisplayTime.Text = clsCommon.FIX_COMMENT_DISPLAY_TIME
        txtCommentRows.Text = clsCommon.COMMENT_ROWS
        txtTopMargin.Text = clsCommon.TOP_MARGIN
        txtBottomMargin.Text = clsCommon.BOTTOM_MARGIN
        txtCommentDisplayMax.Text = clsCommon.COMMENT_DISPLAY_MAX
        txtCommentDisplayLimitPerMin.Text = clsCommon.COMMENT_DISPLAY_LIMIT_PER_MIN
        txtPartCommentCount.Text = clsCommon.PART_COMMENT_COUNT
        txtCommentFuchi.Text = clsCommon.COMMENT_FUCHI
        cbCommentFuchiBokashi.Checked = clsCommon.COMMENT_FUCHI_BOKASHI
        cbEdgingStyle.Checked = clsCommon.COMMENT_EDGING_STYLE
        txtCommentKageKyori.Text = clsCommon.COMMENT_KAGE_KYORI
        txtFPS.Text = clsCommon.FPS
        cbFPSDisplay.Checked = clsCommon.FPS_DISPLAY
        cbCommeDisplay.Checked = clsCommon.COMME_DISPLAY
        cbVideoDisplaySize.Checked = clsCommon.VIDEO_DISPLAY_SIZE
        cbItalic.Checked = clsCommon.COMMENT_FONT_ITALIC
        cbAAItalic.Checked = clsCommon.COMMENT_AA_FONT_ITALIC
        txtFontSizeRate.Text = clsCommon.COMMENT_FONT_SIZE_RATE
        txtBigSmallFactor.Text = clsCommon.BIG_SMALL_FACTOR
        lblDefaultCommentColor.BackColor = clsCommon.defaultColor
        cbDefaultColorRandom.Checked = clsCommon.defaultColorRandom
        cbUeShitaMSPGothic.Checked = clsCommon.ueShitaMSPGothic
        cbCommentArtPriority.Checked = clsCommon.COMMENT_ART_PRIORITY
        cbApplyNicoDefaultColor.Checked = clsCommon.applyNicoDefaultColor
        cbApplyNicoReplace.Checked = clsCommon.applyNicoReplace
        cbCtrlVStreaming.Checked = clsCommon.ctrlVStreaming
        cbSaveCommentPostHistory.Checked = clsCommon.saveCommentPostHistory
        lblOutlineColor.BackColor = clsCommon.outlineColor
        cbUserIconDisplay.Checked = clsCommon.USER_ICON_DISPLAY
        lblUserNameColor.BackColor = clsCommon.userNameColor
        lblMemberNameColor.BackColor = clsCommon.memberNameColor
        cbColorEmoji.Checked = clsCommon.DRAW_COLOR_EMOJI
        cbCustomEmoji.Checked = clsCommon.DRAW_CUSTOM_EMOJI
        cbThrowCommentNG.Checked = clsCommon.THROW_COMMENT_NG
        cbThrowBottomNGWord.Checked = clsCommon.THROW_BOTTOM_NG_WORD
        cbControlPanelOutside.Checked = clsCommon.CONTROL_PANEL_OUTSIDE
        cbWindowFrameRemove.Checked = clsCommon.bWindowFramRemove
        cbWindowResizeBorder.Checked = clsCommon.bWindowResizeBorder
        cbWindowSnap.Checked = clsCommon.bWindowSnap
        cbNextFileBtnDisplay.Checked = clsCommon.NEXT_FILE_BTN_DISPLAY
        txtPlayListDisplayRows.Text = clsCommon.PLAY_LIST_DISPLAY_ROWS
        cbCommentAreaDisplay.Checked = clsCommon.COMMENT_AREA_DISPLAY
        cbUseSeekBarPreview.Checked = clsCommon.USE_SEEK_BAR_PREVIEW
        txtSeekPreviewWindowSize.Text = clsCommon.SEEK_PREVIEW_WINDOW_SIZE
        cbSeekPreviewTopMost.Checked = clsCommon.SEEK_PREVIEW_TOP_MOST
        cbSeekPreviewMovie.Checked = clsCommon.SEEK_PREVIEW_MOVIE
        cbOfflineMode.Checked = clsCommon.OFFLINE_MODE
        cbDmcHighSpeedDownload.Checked = clsCommon.dmc_high_speed_download
        cbHlsPriority.Checked = clsCommon.hls_priority
        cbDmcSmileAutoSwitch.Checked = clsCommon.dmc_smile_auto_switch
        cbDownloadDmcServer.Checked = clsCommon.download_dmc_server
        cbGetHimaComment.Checked = clsCommon.GET_HIMA_COMMENT
        cbGetYoutubeThumbInfo.Checked = clsCommon.GET_YOUTUBE_THUMB_INFO
        cbHimaFileNameConvert.Checked = clsCommon.HIMA_FILE_NAME_CONVERT
        cbHimaOfficialComment.Checked = clsCommon.HIMA_OFFICIAL_COMMENT
        cbGetNicoComment.Checked = clsCommon.GET_NICO_COMMENT
        cbGetYoutubeComment.Checked = clsCommon.GET_YOUTUBE_COMMENT
        txtYoutubeApiKey.Text = clsCommon.YOUTUBE_API_KEY
        cbGetNicoCommentAdjust.Checked = clsCommon.GET_NICO_COMMENT_ADJUST
        cbGetNicoExtraComment.Checked = clsCommon.GET_NICO_EXTRA_COMMENT
        cbGetNicoEasyComment.Checked = clsCommon.GET_NICO_EASY_COMMENT
        txtGetNicoCommentCount.Text = clsCommon.GET_NICO_COMMENT_COUNT
        cbGetNicoThumbInfo.Checked = clsCommon.GET_NICO_THUMB_INFO
        cbGetHimaThumbInfo.Checked = clsCommon.GET_HIMA_THUMB_INFO
        cbMultiExec.Checked = clsCommon.MULTI_EXEC
        cbWindowSizeMovieSize.Checked = clsCommon.WINDOW_SIZE_MOVIE_SIZE
        txtBootVideoRate.Text = clsCommon.BOOT_VIDEO_RATE
        cbRestraintScreenSaver.Checked = clsCommon.bRestraintScreenSaver
        cbHistorySaveLimit.Checked = clsCommon.bHistorySaveLimit
        txtHistorySaveLimitCount.Text = clsCommon.historySaveLimitCount
        cbCommentFileAllLoad.Checked = clsCommon.bCommentFileAllLoad
        cbCommentFileExistsNoAutoGet.Checked = clsCommon.bCommentFileExistsNoAutoGet
        cbPlayStatusRestore.Checked = clsCommon.bPlayStatusRestore
        cbBackPanel.Checked = clsCommon.BACK_PANEL
        txtOpacity.Text = clsCommon.OPACITY
        cbOpacityUp.Checked = clsCommon.OPACITY_UP
        cbOpacityScreen.Checked = clsCommon.OPACITY_SCREEN
        cbNiconicoOpacityCancel.Checked = clsCommon.NICONICO_OPACITY_CANCEL
        cbNiconicoVideoQuolity.Text = niconico_video_quolity
        txtLoginMailAddr.Text = LOGIN_MAIL_ADDR
        txtLoginPassword.Text = LOGIN_PASSWORD
        txtLoginCookieFolder.Text = LOGIN_COOKIE_FOLDER
        cbSearchSubFolder.Checked = SEARCH_SUB_FOLDER
        txtChromeCookieFile.Text = CHROME_COOKIE_FILE
        txtBouyomiChanFolder.Text = BOUYOMICHAN_FOLDER
        txtBouyomichanWaitTime.Text = BOUYOMICHAN_WAIT_TIME
        txtWebBrowserPath.Text = WEB_BROWSER_PATH
        txtWebBrowserPathForYoutube.Text = WEB_BROWSER_PATH_FOR_YOUTUBE
        cbCommentSearchSite.SelectedIndex = COMMENT_SEARCH_SITE
        cbSaveCommentFileNameOption.SelectedIndex = clsCommon.saveCommentFileNameOption
        txtCaptionHeight.Text = CAPTION_HEIGHT
        txtTitleBarFontSize.Text = TITLE_BAR_FONT_SIZE
        cbSeekToKeyFrame.Checked = SEEK_TO_KEYFRAME
        cbMouseWheelVolumeChange.Checked = clsCommon.mouse_wheel_volume_change
        cbThumbnailDisplayLeftTop.Checked = clsCommon.thumbnail_display_left_top
        cbKeyFramePreview.Checked = clsCommon.KEYFRAME_PREVIEW
        cbCommentGraphAlwaysDisplay.Checked = clsCommon.COMMENT_GRAPH_ALWAYS_DISPLAY
        cbUserNameDisplay.Checked = clsCommon.USER_NAME_DISPLAY
        cbBadgeImageDisplay.Checked = clsCommon.BADGE_IMAGE_DISPLAY
        cbNickNameAutoGet.Checked = clsCommon.NICKNAME_AUTO_GET

        prevCommentRows = txtCommentRows.Text
        cbFont.SelectedIndex = cbFont.Items.IndexOf(clsCommon.COMMENT_FONT)
        cbAAFont.SelectedIndex = cbAAFont.Items.IndexOf(clsCommon.COMMENT_AA_FONT)
        cbFontWeights.SelectedIndex = cbFontWeights.Items.IndexOf(clsCommon.COMMENT_FONT_WEIGHT)
        cbAAFontWeights.SelectedIndex = cbAAFontWeights.Items.IndexOf(clsCommon.COMMENT_AA_FONT_WEIGHT)
        If clsCommon.VSYNC = False Then
            rbFixedFPS.Checked = True
        ElseIf clsCommon.USE_DWM_FLUSH Then
            rbUseDwmFlush.Checked = True
        Else
            rbWPFDefault.Checked = True
        End If
        If clsCommon.DRAW_TYPE = 0 Then
            rbFuchidori.Checked = True
        ElseIf clsCommon.DRAW_TYPE = 1 Then
            rbKage.Checked = True
        End If
        setDrawTypeControls()
        If clsCommon.USE_AERO_GLASS Then
            rbAeroGlass.Checked = True
        Else
            rbLayeredWindow.Checked = True
        End If
        If clsCommon.renderer = 1 Then
            rbEVR.Checked = True
        Else
            rbDefault.Checked = True
        End If
        Select Case clsCommon.LOGIN_TYPE
            Case "ie" : rbIECookie.Checked = True
            Case "webview2" : rbWebView2Cookie.Checked = True
            Case "folder" : rbCookieFolder.Checked = True
            Case "chrome" : rbChrome.Checked = True
            Case "tool" : rbToolLogin.Checked = True
            Case "nologin" : rbNoLoginNicoNico.Checked = True
        End Select
        nudSearchHistorySaveCount.Value = clsCommon.search_history_save_count
        txtStreamingBufferSize.Text = clsCommon.streaming_buffer_size / 1000 / 1000
        setOfflineModeControls()

        tbControlOpacity.Value = CInt(clsCommon.controlOpacity)
        lblControlOpacity.Text = tbControlOpacity.Value & "%"

        playListFont = clsCommon.PLAYLIST_FONT
        lblFontName.Text = playListFont.FontFamily.Name & " " & playListFont.Size

        ' フィルタ: OK reads the form's own lists, so they are copies of the shared ones; the seek
        ' preview filters are copied one by one, since its dialog's OK sets their checked.
        addFilterList = New List(Of clsAddFilter)(clsCommon.addFilterList)
        allFilterList = New List(Of clsAddFilter)
        seekPreviewFilterList = clsCommon.seekPreviewFilterList.Select(Function(af) New clsAddFilter With {.clsid = af.clsid, .filterName = af.filterName, .checked = af.checked}).ToList()
        seekPreviewRenderer = clsCommon.SEEK_PREVIEW_EVR_RENDERING
        enumDevice()
        ' Sorted before lvAllFilter is filled, so a row's index is its index in allFilterList.
        Dim afa() As clsAddFilter = allFilterList.ToArray
        Array.Sort(afa, New clsAddFilterSorter)
        allFilterList = New List(Of clsAddFilter)(afa)
        For Each af As clsAddFilter In allFilterList
            lvAllFilter.Items.Add(af.filterName)
        Next
        For Each af As clsAddFilter In addFilterList
            Dim lvi As New ListViewItem
            lvi.Text = af.filterName
            lvi.Checked = af.checked
            lvUseFilter.Items.Add(lvi)
        Next

        lblAppName.Text = My.Application.Info.AssemblyName & " Ver." & My.Application.Info.Version.ToString
        tcMain.SelectedIndex = clsCommon.commentPlayerConfigTabIndex
    End Sub

    ''' <summary>
    ''' The check marks of lvUseFilter go into the form's filters, which then become
    ''' clsCommon.addFilterList. Rows and addFilterList are kept in the same order.
    ''' </summary>
    Private Sub applyFilter()
        For i As Integer = 0 To lvUseFilter.Items.Count - 1
            addFilterList(i).checked = lvUseFilter.Items(i).Checked
        Next
        clsCommon.addFilterList = New List(Of clsAddFilter)(addFilterList)
    End Sub

#Region "色・フォント"
    Private Sub pickColor(lbl As Label)
        Dim cd As New ColorDialog
        cd.Color = lbl.BackColor
        If cd.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            lbl.BackColor = cd.Color
        End If
        cd.Dispose()
    End Sub

    Private Sub btnDefaultColor_Click(sender As Object, e As EventArgs) Handles btnDefaultColor.Click
        pickColor(lblDefaultCommentColor)
    End Sub

    Private Sub btnOutlineColor_Click(sender As Object, e As EventArgs) Handles btnOutlineColor.Click
        pickColor(lblOutlineColor)
    End Sub

    Private Sub btnUserNameColor_Click(sender As Object, e As EventArgs) Handles btnUserNameColor.Click
        pickColor(lblUserNameColor)
    End Sub

    Private Sub btnMemberNameColor_Click(sender As Object, e As EventArgs) Handles btnMemberNameColor.Click
        pickColor(lblMemberNameColor)
    End Sub

    Private Sub btnFont_Click(sender As Object, e As EventArgs) Handles btnFont.Click
        Try
            Dim FontDlg As New FontDialog
            FontDlg.Font = playListFont
            FontDlg.ShowColor = False
            FontDlg.MaxSize = 64
            FontDlg.MinSize = 9
            FontDlg.FontMustExist = True
            FontDlg.AllowVerticalFonts = False
            FontDlg.ShowEffects = False
            If FontDlg.ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
                playListFont = FontDlg.Font
                lblFontName.Text = playListFont.FontFamily.Name & " " & playListFont.Size
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "エラー")
        End Try
    End Sub

    ''' <summary>
    ''' 縁取り uses the blur of the outline, 影付き the shadow distance and the edging style.
    ''' </summary>
    Private Sub setDrawTypeControls()
        cbCommentFuchiBokashi.Enabled = rbFuchidori.Checked
        Label61.Enabled = rbKage.Checked
        txtCommentKageKyori.Enabled = rbKage.Checked
        cbEdgingStyle.Enabled = rbKage.Checked
    End Sub

    Private Sub rbFuchidori_CheckedChanged(sender As Object, e As EventArgs) Handles rbFuchidori.CheckedChanged
        setDrawTypeControls()
    End Sub

    Private Sub rbKage_CheckedChanged(sender As Object, e As EventArgs) Handles rbKage.CheckedChanged
        setDrawTypeControls()
    End Sub

    ''' <summary>
    ''' Previews the opacity on the comment player; FormClosing puts prevControlOpacity back
    ''' unless OK took the new value.
    ''' </summary>
    Private Sub tbControlOpacity_Scroll(sender As Object, e As EventArgs) Handles tbControlOpacity.Scroll
        clsCommon.controlOpacity = tbControlOpacity.Value
        lblControlOpacity.Text = tbControlOpacity.Value & "%"
        commentPlayer.setControlOpacity()
    End Sub
#End Region

#Region "フィルタ"
    Private Sub btnAddFilter_Click(sender As Object, e As EventArgs) Handles btnAddFilter.Click
        If lvAllFilter.SelectedItems.Count = 0 Then Return
        Dim af As clsAddFilter = allFilterList(lvAllFilter.SelectedIndices(0))
        ' Filters are matched by CLSID, so one filter is added once.
        For Each added As clsAddFilter In addFilterList
            If added.clsid = af.clsid Then Return
        Next
        addFilterList.Add(af)
        lvUseFilter.Items.Add(af.filterName)
    End Sub

    Private Sub btnRemoveFilter_Click(sender As Object, e As EventArgs) Handles btnRemoveFilter.Click
        If lvUseFilter.SelectedItems.Count = 0 Then Return
        addFilterList.RemoveAt(lvUseFilter.SelectedIndices(0))
        lvUseFilter.SelectedItems(0).Remove()
    End Sub

    ''' <summary>
    ''' The filter's property pages in a modal frame; the page array is freed after it closes.
    ''' </summary>
    Private Sub showFilterProperty(af As clsAddFilter)
        Dim filter As Object = Nothing
        Try
            filter = Activator.CreateInstance(Type.GetTypeFromCLSID(System.Guid.Parse(af.clsid)))
            Dim cauuid As DirectShowLib.DsCAUUID
            Dim hr As Integer = CType(filter, DirectShowLib.ISpecifyPropertyPages).GetPages(cauuid)
            If hr = 0 Then
                OleCreatePropertyFrame(Me.Handle, 0, 0, af.filterName, 1, filter, cauuid.cElems, cauuid.pElems, 0, 0, IntPtr.Zero)
                If cauuid.pElems <> IntPtr.Zero Then
                    System.Runtime.InteropServices.Marshal.FreeCoTaskMem(cauuid.pElems)
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly)
        Finally
            If filter IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(filter)
        End Try
    End Sub

    Private Sub tsmiPropAll_Click(sender As Object, e As EventArgs) Handles tsmiPropAll.Click
        If lvAllFilter.SelectedIndices.Count = 0 Then Return
        showFilterProperty(allFilterList(lvAllFilter.SelectedIndices(0)))
    End Sub

    Private Sub tsmiPropUser_Click(sender As Object, e As EventArgs) Handles tsmiPropUser.Click
        If lvUseFilter.SelectedIndices.Count = 0 Then Return
        showFilterProperty(addFilterList(lvUseFilter.SelectedIndices(0)))
    End Sub

    ''' <summary>
    ''' The seek preview's renderer and filters; the dialog refills seekPreviewFilterList on OK.
    ''' </summary>
    Private Sub btnSeekPreviewFilter_Click(sender As Object, e As EventArgs) Handles btnSeekPreviewFilter.Click
        Dim f As New frmConfigSeekPreviewFilter
        f.renderer = If(seekPreviewRenderer, 1, 0)
        f.commonAddFilterList = seekPreviewFilterList
        If f.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            seekPreviewRenderer = (f.renderer = 1)
        End If
    End Sub
#End Region

#Region "ネットワーク"
    ''' <summary>
    ''' オフラインモード connects to nothing, so the other network options are off while it is on.
    ''' </summary>
    Private Sub setOfflineModeControls()
        For Each c As Control In tpNetwork.Controls
            If c IsNot cbOfflineMode Then c.Enabled = Not cbOfflineMode.Checked
        Next
    End Sub

    Private Sub cbOfflineMode_CheckedChanged(sender As Object, e As EventArgs) Handles cbOfflineMode.CheckedChanged
        setOfflineModeControls()
    End Sub

    Private Sub btnIeLogin_Click(sender As Object, e As EventArgs) Handles btnIeLogin.Click
        Dim f As New frmIeCompoLogin
        f.ShowDialog(Me)
    End Sub

    Private Sub btnWebView2Login_Click(sender As Object, e As EventArgs) Handles btnWebView2Login.Click
        Dim f As New frmWebView2LoginNico
        f.ShowDialog(Me)
    End Sub

    Private Sub btnWebView2LoginYoutube_Click(sender As Object, e As EventArgs) Handles btnWebView2LoginYoutube.Click
        Dim f As New frmWebView2LoginYoutube
        f.ShowDialog(Me)
    End Sub
#End Region

#Region "参照"
    Private Sub browseFolder(txt As TextBox)
        Dim fbd As New FolderBrowserDialog
        fbd.SelectedPath = txt.Text
        If fbd.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            txt.Text = fbd.SelectedPath
        End If
    End Sub

    Private Sub browseFile(txt As TextBox, title As String, filter As String)
        Dim ofd As New OpenFileDialog
        ofd.Title = title
        ofd.Filter = filter
        ofd.FileName = txt.Text
        If ofd.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            txt.Text = ofd.FileName
        End If
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        browseFolder(txtLoginCookieFolder)
    End Sub

    Private Sub btnBrowseFile_Click(sender As Object, e As EventArgs) Handles btnBrowseFile.Click
        browseFile(txtChromeCookieFile, "Chromeのクッキーファイルを選択してください", "すべてのファイル (*.*)|*.*")
    End Sub

    Private Sub btnBouyomichan_Click(sender As Object, e As EventArgs) Handles btnBouyomichan.Click
        browseFolder(txtBouyomiChanFolder)
    End Sub

    Private Sub btnWebBrowser_Click(sender As Object, e As EventArgs) Handles btnWebBrowser.Click
        browseFile(txtWebBrowserPath, "ウェブブラウザを選択してください", "実行ファイル (*.exe)|*.exe")
    End Sub

    Private Sub btnWebBrowserForYoutube_Click(sender As Object, e As EventArgs) Handles btnWebBrowserForYoutube.Click
        browseFile(txtWebBrowserPathForYoutube, "ウェブブラウザを選択してください", "実行ファイル (*.exe)|*.exe")
    End Sub
#End Region

#Region "その他"
    Private Sub btnKeyBind_Click(sender As Object, e As EventArgs) Handles btnKeyBind.Click
        Dim f As New frmKeyBindConfig
        f.ShowDialog(Me)
    End Sub

    Private Sub btnUserMaintenance_Click(sender As Object, e As EventArgs) Handles btnUserMaintenance.Click
        Dim f As New frmMaintenance
        f.fMain = Me
        f.ShowDialog(Me)
    End Sub

    Private Sub btnCommentPostHistory_Click(sender As Object, e As EventArgs) Handles btnCommentPostHistory.Click
        commentPlayer.openCommentPostHistory()
    End Sub

    Private Sub llHomePage_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llHomePage.LinkClicked
        clsCommon.openWebBrowser(llHomePage.Text)
    End Sub

    Private Sub llOpenConfigFolder_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llOpenConfigFolder.LinkClicked
        Try
            Process.Start("explorer.exe", """" & clsCommon.CONFIG_FOLDER & """")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
#End Region

End Class
