Partial Class frmConfig
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfig))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.cbFPSDisplay = New System.Windows.Forms.CheckBox()
        Me.lblFPS = New System.Windows.Forms.Label()
        Me.txtFPS = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtCommentRows = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtMsgShowTime = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtCommentDisplayMax = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtCommentFuchi = New System.Windows.Forms.TextBox()
        Me.lblThickness = New System.Windows.Forms.Label()
        Me.cbItalic = New System.Windows.Forms.CheckBox()
        Me.cbFont = New System.Windows.Forms.ComboBox()
        Me.lblColorCaption = New System.Windows.Forms.Label()
        Me.lblOutlineColor = New System.Windows.Forms.Label()
        Me.btnOutlineColor = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblDefaultCommentColor = New System.Windows.Forms.Label()
        Me.btnDefaultColor = New System.Windows.Forms.Button()
        Me.cbBackPanel = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.rbKage = New System.Windows.Forms.RadioButton()
        Me.txtOpacity = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.rbFuchidori = New System.Windows.Forms.RadioButton()
        Me.cbDefaultColorRandom = New System.Windows.Forms.CheckBox()
        Me.tcMain = New System.Windows.Forms.TabControl()
        Me.tpAll = New System.Windows.Forms.TabPage()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.txtPartCommentCount = New System.Windows.Forms.TextBox()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.gbFrameRate = New System.Windows.Forms.GroupBox()
        Me.rbFixedFPS = New System.Windows.Forms.RadioButton()
        Me.rbUseDwmFlush = New System.Windows.Forms.RadioButton()
        Me.rbWPFDefault = New System.Windows.Forms.RadioButton()
        Me.cbCommentSpeed1x = New System.Windows.Forms.CheckBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.txtBottomMargin = New System.Windows.Forms.TextBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.txtTopMargin = New System.Windows.Forms.TextBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.fbDebug = New System.Windows.Forms.GroupBox()
        Me.cbVideoDisplaySize = New System.Windows.Forms.CheckBox()
        Me.cbCommeDisplay = New System.Windows.Forms.CheckBox()
        Me.cbSpeedReset = New System.Windows.Forms.CheckBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.txtCommentDisplayLimitPerMin = New System.Windows.Forms.TextBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.txtFixCommentDisplayTime = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtVideoEndMargin = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtSpeed = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.cbTransparentType = New System.Windows.Forms.GroupBox()
        Me.rbAeroGlass = New System.Windows.Forms.RadioButton()
        Me.rbLayeredWindow = New System.Windows.Forms.RadioButton()
        Me.tpOperation = New System.Windows.Forms.TabPage()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.txtTitleBarFontSize = New System.Windows.Forms.TextBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.cbWindowSnap = New System.Windows.Forms.CheckBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.txtCaptionHeight = New System.Windows.Forms.TextBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.cbWindowResizeBorder = New System.Windows.Forms.CheckBox()
        Me.cbCommentAreaDisplay = New System.Windows.Forms.CheckBox()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.cbThumbnailDisplayLeftTop = New System.Windows.Forms.CheckBox()
        Me.cbMouseWheelVolumeChange = New System.Windows.Forms.CheckBox()
        Me.txtSkipSecondsNext = New System.Windows.Forms.TextBox()
        Me.txtCommentShiftTimeNext = New System.Windows.Forms.TextBox()
        Me.txtCommentShiftTimePrev = New System.Windows.Forms.TextBox()
        Me.cbKeyFramePreview = New System.Windows.Forms.CheckBox()
        Me.cbSeekToKeyFrame = New System.Windows.Forms.CheckBox()
        Me.cbMouseClickPause = New System.Windows.Forms.CheckBox()
        Me.btnKeyBind = New System.Windows.Forms.Button()
        Me.cbWindowFrameRemove = New System.Windows.Forms.CheckBox()
        Me.btnSeekPreviewFilter = New System.Windows.Forms.Button()
        Me.cbSeekPreviewMovie = New System.Windows.Forms.CheckBox()
        Me.cbMouseWheelSkipSwitch = New System.Windows.Forms.CheckBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.txtPlayListDisplayRows = New System.Windows.Forms.TextBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.cbNextFileBtnDisplay = New System.Windows.Forms.CheckBox()
        Me.cbControlPanelOutside = New System.Windows.Forms.CheckBox()
        Me.cbSeekPreviewTopMost = New System.Windows.Forms.CheckBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.txtSeekPreviewWindowSize = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.cbUseSeekBarPreview = New System.Windows.Forms.CheckBox()
        Me.tbControlOpacity = New System.Windows.Forms.TrackBar()
        Me.lblControlOpacity = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.txtControlZoom = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtWheelSkipNext = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtWheelSkipPrev = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtSkipSecondsPrev = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.tpFont = New System.Windows.Forms.TabPage()
        Me.cbCommentArtPriority = New System.Windows.Forms.CheckBox()
        Me.cbNiconicoOpacityCancel = New System.Windows.Forms.CheckBox()
        Me.cbCustomEmoji = New System.Windows.Forms.CheckBox()
        Me.cbColorEmoji = New System.Windows.Forms.CheckBox()
        Me.cbEdgingStyle = New System.Windows.Forms.CheckBox()
        Me.cbCommentFuchiBokashi = New System.Windows.Forms.CheckBox()
        Me.cbUeShitaMSPGothic = New System.Windows.Forms.CheckBox()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.txtCommentKageKyori = New System.Windows.Forms.TextBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.cbAAFontWeights = New System.Windows.Forms.ComboBox()
        Me.cbAAItalic = New System.Windows.Forms.CheckBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.txtBigSmallFactor = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.cbApplyNicoDefaultColor = New System.Windows.Forms.CheckBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.cbFontWeights = New System.Windows.Forms.ComboBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtFontSizeRate = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.cbOpacityScreen = New System.Windows.Forms.CheckBox()
        Me.cbOpacityUp = New System.Windows.Forms.CheckBox()
        Me.cbAAFont = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.tpNetwork = New System.Windows.Forms.TabPage()
        Me.cbGetNicoEasyComment = New System.Windows.Forms.CheckBox()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.cbNiconicoVideoQuolity = New System.Windows.Forms.ComboBox()
        Me.cbGetNicoExtraComment = New System.Windows.Forms.CheckBox()
        Me.cbHlsPriority = New System.Windows.Forms.CheckBox()
        Me.cbGetYoutubeThumbInfo = New System.Windows.Forms.CheckBox()
        Me.txtYoutubeApiKey = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cbGetYoutubeComment = New System.Windows.Forms.CheckBox()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.txtGetNicoCommentCount = New System.Windows.Forms.TextBox()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.cbGetNicoCommentAdjust = New System.Windows.Forms.CheckBox()
        Me.cbDownloadDmcServer = New System.Windows.Forms.CheckBox()
        Me.cbHimaFileNameConvert = New System.Windows.Forms.CheckBox()
        Me.cbHimaOfficialComment = New System.Windows.Forms.CheckBox()
        Me.cbDmcSmileAutoSwitch = New System.Windows.Forms.CheckBox()
        Me.cbDmcHighSpeedDownload = New System.Windows.Forms.CheckBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.txtStreamingBufferSize = New System.Windows.Forms.TextBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.cbOfflineMode = New System.Windows.Forms.CheckBox()
        Me.txtCommentSearchSite = New System.Windows.Forms.Label()
        Me.cbCommentSearchSite = New System.Windows.Forms.ComboBox()
        Me.cbGetHimaThumbInfo = New System.Windows.Forms.CheckBox()
        Me.cbGetNicoThumbInfo = New System.Windows.Forms.CheckBox()
        Me.cbGetNicoComment = New System.Windows.Forms.CheckBox()
        Me.cbGetHimaComment = New System.Windows.Forms.CheckBox()
        Me.tpOption = New System.Windows.Forms.TabPage()
        Me.cbNicoruTextDrawNoDisplay = New System.Windows.Forms.CheckBox()
        Me.cbBadgeImageDisplay = New System.Windows.Forms.CheckBox()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.lblMemberNameColor = New System.Windows.Forms.Label()
        Me.btnMemberNameColor = New System.Windows.Forms.Button()
        Me.cbNickNameAutoGet = New System.Windows.Forms.CheckBox()
        Me.cbUserIconDisplay = New System.Windows.Forms.CheckBox()
        Me.cbNicoruTextDraw = New System.Windows.Forms.CheckBox()
        Me.cbNicoruCommentMultiLineNoEffect = New System.Windows.Forms.CheckBox()
        Me.cbNicoruCommentEffect = New System.Windows.Forms.CheckBox()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.lblUserNameColor = New System.Windows.Forms.Label()
        Me.btnUserNameColor = New System.Windows.Forms.Button()
        Me.cbUserNameDisplay = New System.Windows.Forms.CheckBox()
        Me.btnCommentPostHistory = New System.Windows.Forms.Button()
        Me.cbSaveCommentPostHistory = New System.Windows.Forms.CheckBox()
        Me.cbCtrlVStreaming = New System.Windows.Forms.CheckBox()
        Me.cbApplyNicoReplace = New System.Windows.Forms.CheckBox()
        Me.cbThrowBottomNGWord = New System.Windows.Forms.CheckBox()
        Me.cbThrowCommentNG = New System.Windows.Forms.CheckBox()
        Me.nudSearchHistorySaveCount = New System.Windows.Forms.NumericUpDown()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.cbCommentFileExistsNoAutoGet = New System.Windows.Forms.CheckBox()
        Me.cbCommentFileAllLoad = New System.Windows.Forms.CheckBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.cbSaveCommentFileNameOption = New System.Windows.Forms.ComboBox()
        Me.cbPlayStatusRestore = New System.Windows.Forms.CheckBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.txtBootVideoRate = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.txtHistorySaveLimitCount = New System.Windows.Forms.TextBox()
        Me.cbHistorySaveLimit = New System.Windows.Forms.CheckBox()
        Me.cbRestraintScreenSaver = New System.Windows.Forms.CheckBox()
        Me.cbWindowSizeMovieSize = New System.Windows.Forms.CheckBox()
        Me.cbMultiExec = New System.Windows.Forms.CheckBox()
        Me.tpOption2 = New System.Windows.Forms.TabPage()
        Me.cbWindowRound = New System.Windows.Forms.CheckBox()
        Me.cbAppEndNickNameClear = New System.Windows.Forms.CheckBox()
        Me.btnUserMaintenance = New System.Windows.Forms.Button()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.txtSpeedChangeList = New System.Windows.Forms.TextBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.cbPlayStartCommentPlayerActive = New System.Windows.Forms.CheckBox()
        Me.cbCreatePlayListSortType = New System.Windows.Forms.ComboBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.cbPlayListSubFolder = New System.Windows.Forms.CheckBox()
        Me.cbTrackInfoView = New System.Windows.Forms.CheckBox()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.txtPlaylistExtenstions = New System.Windows.Forms.TextBox()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.cbComment184 = New System.Windows.Forms.CheckBox()
        Me.cbNico184AutoOff = New System.Windows.Forms.CheckBox()
        Me.cbWatchUrlStreaming = New System.Windows.Forms.CheckBox()
        Me.cbOwnerDeletedCommentEffect = New System.Windows.Forms.CheckBox()
        Me.cbReadDeletedComment = New System.Windows.Forms.CheckBox()
        Me.cbHistoryPlayingTimeRestore = New System.Windows.Forms.CheckBox()
        Me.cbPlayStartFullScreen = New System.Windows.Forms.CheckBox()
        Me.cbCommentShiftRestoreFlag = New System.Windows.Forms.CheckBox()
        Me.cbCommentShiftKeepFlag = New System.Windows.Forms.CheckBox()
        Me.cbCommentGraphAlwaysDisplay = New System.Windows.Forms.CheckBox()
        Me.lblFontName = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.btnFont = New System.Windows.Forms.Button()
        Me.tpRenderer = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rbDefault = New System.Windows.Forms.RadioButton()
        Me.rbEVR = New System.Windows.Forms.RadioButton()
        Me.gbAudio = New System.Windows.Forms.GroupBox()
        Me.lvUseFilter = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmdFilterUser = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiPropUser = New System.Windows.Forms.ToolStripMenuItem()
        Me.lvAllFilter = New System.Windows.Forms.ListView()
        Me.chName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmsFilterAll = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiPropAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnRemoveFilter = New System.Windows.Forms.Button()
        Me.btnAddFilter = New System.Windows.Forms.Button()
        Me.tpNico = New System.Windows.Forms.TabPage()
        Me.btnWebView2Login = New System.Windows.Forms.Button()
        Me.rbWebView2Cookie = New System.Windows.Forms.RadioButton()
        Me.rbNoLoginNicoNico = New System.Windows.Forms.RadioButton()
        Me.btnIeLogin = New System.Windows.Forms.Button()
        Me.btnBrowseFile = New System.Windows.Forms.Button()
        Me.txtChromeCookieFile = New System.Windows.Forms.TextBox()
        Me.rbChrome = New System.Windows.Forms.RadioButton()
        Me.cbSearchSubFolder = New System.Windows.Forms.CheckBox()
        Me.rbIECookie = New System.Windows.Forms.RadioButton()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.txtLoginCookieFolder = New System.Windows.Forms.TextBox()
        Me.rbCookieFolder = New System.Windows.Forms.RadioButton()
        Me.rbToolLogin = New System.Windows.Forms.RadioButton()
        Me.txtLoginPassword = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtLoginMailAddr = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.tpYouTube = New System.Windows.Forms.TabPage()
        Me.btnWebView2LoginYoutube = New System.Windows.Forms.Button()
        Me.tpAppConnect = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.btnWebBrowserForYoutube = New System.Windows.Forms.Button()
        Me.txtWebBrowserPathForYoutube = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.btnWebBrowser = New System.Windows.Forms.Button()
        Me.txtWebBrowserPath = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.txtBouyomichanWaitTime = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.btnBouyomichan = New System.Windows.Forms.Button()
        Me.txtBouyomiChanFolder = New System.Windows.Forms.TextBox()
        Me.tpVersionInfo = New System.Windows.Forms.TabPage()
        Me.llOpenConfigFolder = New System.Windows.Forms.LinkLabel()
        Me.llHomePage = New System.Windows.Forms.LinkLabel()
        Me.lblAppName = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.tcMain.SuspendLayout()
        Me.tpAll.SuspendLayout()
        Me.gbFrameRate.SuspendLayout()
        Me.fbDebug.SuspendLayout()
        Me.cbTransparentType.SuspendLayout()
        Me.tpOperation.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.tbControlOpacity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpFont.SuspendLayout()
        Me.tpNetwork.SuspendLayout()
        Me.tpOption.SuspendLayout()
        CType(Me.nudSearchHistorySaveCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpOption2.SuspendLayout()
        Me.tpRenderer.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.gbAudio.SuspendLayout()
        Me.cmdFilterUser.SuspendLayout()
        Me.cmsFilterAll.SuspendLayout()
        Me.tpNico.SuspendLayout()
        Me.tpYouTube.SuspendLayout()
        Me.tpAppConnect.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.tpVersionInfo.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(472, 545)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 13
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(553, 545)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 14
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'cbFPSDisplay
        '
        Me.cbFPSDisplay.AutoSize = True
        Me.cbFPSDisplay.Location = New System.Drawing.Point(19, 18)
        Me.cbFPSDisplay.Name = "cbFPSDisplay"
        Me.cbFPSDisplay.Size = New System.Drawing.Size(78, 16)
        Me.cbFPSDisplay.TabIndex = 10
        Me.cbFPSDisplay.Text = "FPSを表示"
        Me.cbFPSDisplay.UseVisualStyleBackColor = True
        '
        'lblFPS
        '
        Me.lblFPS.AutoSize = True
        Me.lblFPS.Location = New System.Drawing.Point(128, 68)
        Me.lblFPS.Name = "lblFPS"
        Me.lblFPS.Size = New System.Drawing.Size(35, 12)
        Me.lblFPS.TabIndex = 25
        Me.lblFPS.Text = "回/秒"
        '
        'txtFPS
        '
        Me.txtFPS.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFPS.Location = New System.Drawing.Point(72, 64)
        Me.txtFPS.Name = "txtFPS"
        Me.txtFPS.Size = New System.Drawing.Size(50, 19)
        Me.txtFPS.TabIndex = 3
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(165, 40)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(17, 12)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "行"
        '
        'txtCommentRows
        '
        Me.txtCommentRows.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtCommentRows.Location = New System.Drawing.Point(109, 37)
        Me.txtCommentRows.Name = "txtCommentRows"
        Me.txtCommentRows.Size = New System.Drawing.Size(50, 19)
        Me.txtCommentRows.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(13, 40)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(86, 12)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "コメント表示行数"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(165, 15)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(17, 12)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "秒"
        '
        'txtMsgShowTime
        '
        Me.txtMsgShowTime.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtMsgShowTime.Location = New System.Drawing.Point(109, 12)
        Me.txtMsgShowTime.Name = "txtMsgShowTime"
        Me.txtMsgShowTime.Size = New System.Drawing.Size(50, 19)
        Me.txtMsgShowTime.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(86, 12)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "コメント表示時間"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(165, 65)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(118, 12)
        Me.Label9.TabIndex = 31
        Me.Label9.Text = "個/画面 (0は制限なし)"
        '
        'txtCommentDisplayMax
        '
        Me.txtCommentDisplayMax.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtCommentDisplayMax.Location = New System.Drawing.Point(109, 62)
        Me.txtCommentDisplayMax.Name = "txtCommentDisplayMax"
        Me.txtCommentDisplayMax.Size = New System.Drawing.Size(50, 19)
        Me.txtCommentDisplayMax.TabIndex = 3
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(13, 65)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(74, 12)
        Me.Label10.TabIndex = 30
        Me.Label10.Text = "コメント表示数"
        '
        'txtCommentFuchi
        '
        Me.txtCommentFuchi.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtCommentFuchi.Location = New System.Drawing.Point(105, 232)
        Me.txtCommentFuchi.Name = "txtCommentFuchi"
        Me.txtCommentFuchi.Size = New System.Drawing.Size(50, 19)
        Me.txtCommentFuchi.TabIndex = 17
        '
        'lblThickness
        '
        Me.lblThickness.AutoSize = True
        Me.lblThickness.Location = New System.Drawing.Point(12, 235)
        Me.lblThickness.Name = "lblThickness"
        Me.lblThickness.Size = New System.Drawing.Size(67, 12)
        Me.lblThickness.TabIndex = 33
        Me.lblThickness.Text = "縁取りの太さ"
        '
        'cbItalic
        '
        Me.cbItalic.AutoSize = True
        Me.cbItalic.Location = New System.Drawing.Point(265, 44)
        Me.cbItalic.Name = "cbItalic"
        Me.cbItalic.Size = New System.Drawing.Size(48, 16)
        Me.cbItalic.TabIndex = 2
        Me.cbItalic.Text = "斜体"
        Me.cbItalic.UseVisualStyleBackColor = True
        '
        'cbFont
        '
        Me.cbFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFont.FormattingEnabled = True
        Me.cbFont.Location = New System.Drawing.Point(106, 15)
        Me.cbFont.Name = "cbFont"
        Me.cbFont.Size = New System.Drawing.Size(212, 20)
        Me.cbFont.TabIndex = 0
        '
        'lblColorCaption
        '
        Me.lblColorCaption.AutoSize = True
        Me.lblColorCaption.Location = New System.Drawing.Point(12, 209)
        Me.lblColorCaption.Name = "lblColorCaption"
        Me.lblColorCaption.Size = New System.Drawing.Size(59, 12)
        Me.lblColorCaption.TabIndex = 43
        Me.lblColorCaption.Text = "縁取りの色"
        '
        'lblOutlineColor
        '
        Me.lblOutlineColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOutlineColor.Location = New System.Drawing.Point(105, 206)
        Me.lblOutlineColor.Name = "lblOutlineColor"
        Me.lblOutlineColor.Size = New System.Drawing.Size(51, 18)
        Me.lblOutlineColor.TabIndex = 42
        '
        'btnOutlineColor
        '
        Me.btnOutlineColor.Location = New System.Drawing.Point(162, 204)
        Me.btnOutlineColor.Name = "btnOutlineColor"
        Me.btnOutlineColor.Size = New System.Drawing.Size(26, 23)
        Me.btnOutlineColor.TabIndex = 15
        Me.btnOutlineColor.Text = "..."
        Me.btnOutlineColor.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(13, 17)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(62, 12)
        Me.Label15.TabIndex = 40
        Me.Label15.Text = "通常コメント"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 159)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(61, 12)
        Me.Label7.TabIndex = 39
        Me.Label7.Text = "デフォルト色"
        '
        'lblDefaultCommentColor
        '
        Me.lblDefaultCommentColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDefaultCommentColor.Location = New System.Drawing.Point(105, 156)
        Me.lblDefaultCommentColor.Name = "lblDefaultCommentColor"
        Me.lblDefaultCommentColor.Size = New System.Drawing.Size(51, 18)
        Me.lblDefaultCommentColor.TabIndex = 38
        '
        'btnDefaultColor
        '
        Me.btnDefaultColor.Location = New System.Drawing.Point(162, 154)
        Me.btnDefaultColor.Name = "btnDefaultColor"
        Me.btnDefaultColor.Size = New System.Drawing.Size(26, 23)
        Me.btnDefaultColor.TabIndex = 7
        Me.btnDefaultColor.Text = "..."
        Me.btnDefaultColor.UseVisualStyleBackColor = True
        '
        'cbBackPanel
        '
        Me.cbBackPanel.AutoSize = True
        Me.cbBackPanel.Location = New System.Drawing.Point(398, 158)
        Me.cbBackPanel.Name = "cbBackPanel"
        Me.cbBackPanel.Size = New System.Drawing.Size(78, 16)
        Me.cbBackPanel.TabIndex = 10
        Me.cbBackPanel.Text = "背景色あり"
        Me.cbBackPanel.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(12, 186)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(45, 12)
        Me.Label11.TabIndex = 36
        Me.Label11.Text = "エフェクト"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(160, 261)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(11, 12)
        Me.Label13.TabIndex = 34
        Me.Label13.Text = "%"
        '
        'rbKage
        '
        Me.rbKage.AutoSize = True
        Me.rbKage.Location = New System.Drawing.Point(180, 184)
        Me.rbKage.Name = "rbKage"
        Me.rbKage.Size = New System.Drawing.Size(56, 16)
        Me.rbKage.TabIndex = 12
        Me.rbKage.TabStop = True
        Me.rbKage.Text = "影付き"
        Me.rbKage.UseVisualStyleBackColor = True
        '
        'txtOpacity
        '
        Me.txtOpacity.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtOpacity.Location = New System.Drawing.Point(105, 257)
        Me.txtOpacity.Name = "txtOpacity"
        Me.txtOpacity.Size = New System.Drawing.Size(50, 19)
        Me.txtOpacity.TabIndex = 20
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(12, 260)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(53, 12)
        Me.Label14.TabIndex = 33
        Me.Label14.Text = "不透明度"
        '
        'rbFuchidori
        '
        Me.rbFuchidori.AutoSize = True
        Me.rbFuchidori.Location = New System.Drawing.Point(105, 184)
        Me.rbFuchidori.Name = "rbFuchidori"
        Me.rbFuchidori.Size = New System.Drawing.Size(55, 16)
        Me.rbFuchidori.TabIndex = 11
        Me.rbFuchidori.TabStop = True
        Me.rbFuchidori.Text = "縁取り"
        Me.rbFuchidori.UseVisualStyleBackColor = True
        '
        'cbDefaultColorRandom
        '
        Me.cbDefaultColorRandom.AutoSize = True
        Me.cbDefaultColorRandom.Location = New System.Drawing.Point(202, 159)
        Me.cbDefaultColorRandom.Name = "cbDefaultColorRandom"
        Me.cbDefaultColorRandom.Size = New System.Drawing.Size(60, 16)
        Me.cbDefaultColorRandom.TabIndex = 8
        Me.cbDefaultColorRandom.Text = "ランダム"
        Me.cbDefaultColorRandom.UseVisualStyleBackColor = True
        '
        'tcMain
        '
        Me.tcMain.Controls.Add(Me.tpAll)
        Me.tcMain.Controls.Add(Me.tpOperation)
        Me.tcMain.Controls.Add(Me.tpFont)
        Me.tcMain.Controls.Add(Me.tpNetwork)
        Me.tcMain.Controls.Add(Me.tpOption)
        Me.tcMain.Controls.Add(Me.tpOption2)
        Me.tcMain.Controls.Add(Me.tpRenderer)
        Me.tcMain.Controls.Add(Me.tpNico)
        Me.tcMain.Controls.Add(Me.tpYouTube)
        Me.tcMain.Controls.Add(Me.tpAppConnect)
        Me.tcMain.Controls.Add(Me.tpVersionInfo)
        Me.tcMain.Location = New System.Drawing.Point(5, 6)
        Me.tcMain.Name = "tcMain"
        Me.tcMain.SelectedIndex = 0
        Me.tcMain.Size = New System.Drawing.Size(630, 533)
        Me.tcMain.TabIndex = 0
        '
        'tpAll
        '
        Me.tpAll.Controls.Add(Me.Label73)
        Me.tpAll.Controls.Add(Me.txtPartCommentCount)
        Me.tpAll.Controls.Add(Me.Label74)
        Me.tpAll.Controls.Add(Me.gbFrameRate)
        Me.tpAll.Controls.Add(Me.cbCommentSpeed1x)
        Me.tpAll.Controls.Add(Me.Label59)
        Me.tpAll.Controls.Add(Me.txtBottomMargin)
        Me.tpAll.Controls.Add(Me.Label60)
        Me.tpAll.Controls.Add(Me.Label46)
        Me.tpAll.Controls.Add(Me.txtTopMargin)
        Me.tpAll.Controls.Add(Me.Label58)
        Me.tpAll.Controls.Add(Me.fbDebug)
        Me.tpAll.Controls.Add(Me.cbSpeedReset)
        Me.tpAll.Controls.Add(Me.Label47)
        Me.tpAll.Controls.Add(Me.txtCommentDisplayLimitPerMin)
        Me.tpAll.Controls.Add(Me.Label48)
        Me.tpAll.Controls.Add(Me.Label39)
        Me.tpAll.Controls.Add(Me.txtFixCommentDisplayTime)
        Me.tpAll.Controls.Add(Me.Label40)
        Me.tpAll.Controls.Add(Me.Label24)
        Me.tpAll.Controls.Add(Me.txtVideoEndMargin)
        Me.tpAll.Controls.Add(Me.Label25)
        Me.tpAll.Controls.Add(Me.Label16)
        Me.tpAll.Controls.Add(Me.txtSpeed)
        Me.tpAll.Controls.Add(Me.Label17)
        Me.tpAll.Controls.Add(Me.cbTransparentType)
        Me.tpAll.Controls.Add(Me.Label2)
        Me.tpAll.Controls.Add(Me.txtMsgShowTime)
        Me.tpAll.Controls.Add(Me.Label4)
        Me.tpAll.Controls.Add(Me.Label5)
        Me.tpAll.Controls.Add(Me.txtCommentRows)
        Me.tpAll.Controls.Add(Me.Label6)
        Me.tpAll.Controls.Add(Me.Label9)
        Me.tpAll.Controls.Add(Me.txtCommentDisplayMax)
        Me.tpAll.Controls.Add(Me.Label10)
        Me.tpAll.Location = New System.Drawing.Point(4, 22)
        Me.tpAll.Name = "tpAll"
        Me.tpAll.Padding = New System.Windows.Forms.Padding(3)
        Me.tpAll.Size = New System.Drawing.Size(622, 507)
        Me.tpAll.TabIndex = 0
        Me.tpAll.Text = "再生"
        Me.tpAll.UseVisualStyleBackColor = True
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(165, 115)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(131, 12)
        Me.Label73.TabIndex = 55
        Me.Label73.Text = "個/フレーム (0は制限なし)"
        '
        'txtPartCommentCount
        '
        Me.txtPartCommentCount.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtPartCommentCount.Location = New System.Drawing.Point(109, 112)
        Me.txtPartCommentCount.Name = "txtPartCommentCount"
        Me.txtPartCommentCount.Size = New System.Drawing.Size(50, 19)
        Me.txtPartCommentCount.TabIndex = 7
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Location = New System.Drawing.Point(13, 115)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(74, 12)
        Me.Label74.TabIndex = 54
        Me.Label74.Text = "コメント処理数"
        '
        'gbFrameRate
        '
        Me.gbFrameRate.Controls.Add(Me.rbFixedFPS)
        Me.gbFrameRate.Controls.Add(Me.rbUseDwmFlush)
        Me.gbFrameRate.Controls.Add(Me.rbWPFDefault)
        Me.gbFrameRate.Controls.Add(Me.txtFPS)
        Me.gbFrameRate.Controls.Add(Me.lblFPS)
        Me.gbFrameRate.Location = New System.Drawing.Point(15, 207)
        Me.gbFrameRate.Name = "gbFrameRate"
        Me.gbFrameRate.Size = New System.Drawing.Size(191, 100)
        Me.gbFrameRate.TabIndex = 12
        Me.gbFrameRate.TabStop = False
        Me.gbFrameRate.Text = "フレームレート"
        '
        'rbFixedFPS
        '
        Me.rbFixedFPS.AutoSize = True
        Me.rbFixedFPS.Location = New System.Drawing.Point(19, 65)
        Me.rbFixedFPS.Name = "rbFixedFPS"
        Me.rbFixedFPS.Size = New System.Drawing.Size(47, 16)
        Me.rbFixedFPS.TabIndex = 2
        Me.rbFixedFPS.TabStop = True
        Me.rbFixedFPS.Text = "固定"
        Me.rbFixedFPS.UseVisualStyleBackColor = True
        '
        'rbUseDwmFlush
        '
        Me.rbUseDwmFlush.AutoSize = True
        Me.rbUseDwmFlush.Location = New System.Drawing.Point(19, 43)
        Me.rbUseDwmFlush.Name = "rbUseDwmFlush"
        Me.rbUseDwmFlush.Size = New System.Drawing.Size(76, 16)
        Me.rbUseDwmFlush.TabIndex = 1
        Me.rbUseDwmFlush.TabStop = True
        Me.rbUseDwmFlush.Text = "DwmFlush"
        Me.rbUseDwmFlush.UseVisualStyleBackColor = True
        '
        'rbWPFDefault
        '
        Me.rbWPFDefault.AutoSize = True
        Me.rbWPFDefault.Location = New System.Drawing.Point(19, 21)
        Me.rbWPFDefault.Name = "rbWPFDefault"
        Me.rbWPFDefault.Size = New System.Drawing.Size(70, 16)
        Me.rbWPFDefault.TabIndex = 0
        Me.rbWPFDefault.TabStop = True
        Me.rbWPFDefault.Text = "WPF標準"
        Me.rbWPFDefault.UseVisualStyleBackColor = True
        '
        'cbCommentSpeed1x
        '
        Me.cbCommentSpeed1x.AutoSize = True
        Me.cbCommentSpeed1x.Location = New System.Drawing.Point(386, 139)
        Me.cbCommentSpeed1x.Name = "cbCommentSpeed1x"
        Me.cbCommentSpeed1x.Size = New System.Drawing.Size(130, 16)
        Me.cbCommentSpeed1x.TabIndex = 10
        Me.cbCommentSpeed1x.Text = "コメントは1倍速に固定"
        Me.cbCommentSpeed1x.UseVisualStyleBackColor = True
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(508, 90)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(17, 12)
        Me.Label59.TabIndex = 52
        Me.Label59.Text = "px"
        '
        'txtBottomMargin
        '
        Me.txtBottomMargin.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtBottomMargin.Location = New System.Drawing.Point(452, 86)
        Me.txtBottomMargin.Name = "txtBottomMargin"
        Me.txtBottomMargin.Size = New System.Drawing.Size(50, 19)
        Me.txtBottomMargin.TabIndex = 6
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(324, 90)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(122, 12)
        Me.Label60.TabIndex = 51
        Me.Label60.Text = "コメント表示領域下余白"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(508, 65)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(17, 12)
        Me.Label46.TabIndex = 49
        Me.Label46.Text = "px"
        '
        'txtTopMargin
        '
        Me.txtTopMargin.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTopMargin.Location = New System.Drawing.Point(452, 62)
        Me.txtTopMargin.Name = "txtTopMargin"
        Me.txtTopMargin.Size = New System.Drawing.Size(50, 19)
        Me.txtTopMargin.TabIndex = 4
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(324, 65)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(122, 12)
        Me.Label58.TabIndex = 48
        Me.Label58.Text = "コメント表示領域上余白"
        '
        'fbDebug
        '
        Me.fbDebug.Controls.Add(Me.cbVideoDisplaySize)
        Me.fbDebug.Controls.Add(Me.cbCommeDisplay)
        Me.fbDebug.Controls.Add(Me.cbFPSDisplay)
        Me.fbDebug.Location = New System.Drawing.Point(15, 326)
        Me.fbDebug.Name = "fbDebug"
        Me.fbDebug.Size = New System.Drawing.Size(362, 45)
        Me.fbDebug.TabIndex = 14
        Me.fbDebug.TabStop = False
        Me.fbDebug.Text = "デバッグ用"
        '
        'cbVideoDisplaySize
        '
        Me.cbVideoDisplaySize.AutoSize = True
        Me.cbVideoDisplaySize.Location = New System.Drawing.Point(219, 18)
        Me.cbVideoDisplaySize.Name = "cbVideoDisplaySize"
        Me.cbVideoDisplaySize.Size = New System.Drawing.Size(101, 16)
        Me.cbVideoDisplaySize.TabIndex = 12
        Me.cbVideoDisplaySize.Text = "動画表示サイズ"
        Me.cbVideoDisplaySize.UseVisualStyleBackColor = True
        '
        'cbCommeDisplay
        '
        Me.cbCommeDisplay.AutoSize = True
        Me.cbCommeDisplay.Location = New System.Drawing.Point(117, 18)
        Me.cbCommeDisplay.Name = "cbCommeDisplay"
        Me.cbCommeDisplay.Size = New System.Drawing.Size(85, 16)
        Me.cbCommeDisplay.TabIndex = 11
        Me.cbCommeDisplay.Text = "コメ数を表示"
        Me.cbCommeDisplay.UseVisualStyleBackColor = True
        '
        'cbSpeedReset
        '
        Me.cbSpeedReset.AutoSize = True
        Me.cbSpeedReset.Location = New System.Drawing.Point(201, 139)
        Me.cbSpeedReset.Name = "cbSpeedReset"
        Me.cbSpeedReset.Size = New System.Drawing.Size(164, 16)
        Me.cbSpeedReset.TabIndex = 9
        Me.cbSpeedReset.Text = "再生開始時に1倍速にリセット"
        Me.cbSpeedReset.UseVisualStyleBackColor = True
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(165, 90)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(106, 12)
        Me.Label47.TabIndex = 46
        Me.Label47.Text = "個/分 (0は制限なし)"
        '
        'txtCommentDisplayLimitPerMin
        '
        Me.txtCommentDisplayLimitPerMin.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtCommentDisplayLimitPerMin.Location = New System.Drawing.Point(109, 87)
        Me.txtCommentDisplayLimitPerMin.Name = "txtCommentDisplayLimitPerMin"
        Me.txtCommentDisplayLimitPerMin.Size = New System.Drawing.Size(50, 19)
        Me.txtCommentDisplayLimitPerMin.TabIndex = 5
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(13, 90)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(74, 12)
        Me.Label48.TabIndex = 45
        Me.Label48.Text = "コメント表示数"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(301, 15)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(134, 12)
        Me.Label39.TabIndex = 42
        Me.Label39.Text = "位置固定コメント表示時間"
        '
        'txtFixCommentDisplayTime
        '
        Me.txtFixCommentDisplayTime.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFixCommentDisplayTime.Location = New System.Drawing.Point(452, 12)
        Me.txtFixCommentDisplayTime.Name = "txtFixCommentDisplayTime"
        Me.txtFixCommentDisplayTime.Size = New System.Drawing.Size(50, 19)
        Me.txtFixCommentDisplayTime.TabIndex = 1
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(508, 15)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(17, 12)
        Me.Label40.TabIndex = 43
        Me.Label40.Text = "秒"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(165, 165)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(17, 12)
        Me.Label24.TabIndex = 40
        Me.Label24.Text = "秒"
        '
        'txtVideoEndMargin
        '
        Me.txtVideoEndMargin.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtVideoEndMargin.Location = New System.Drawing.Point(109, 162)
        Me.txtVideoEndMargin.Name = "txtVideoEndMargin"
        Me.txtVideoEndMargin.Size = New System.Drawing.Size(50, 19)
        Me.txtVideoEndMargin.TabIndex = 11
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(13, 165)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(89, 12)
        Me.Label25.TabIndex = 39
        Me.Label25.Text = "動画終了後余韻"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(165, 140)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(17, 12)
        Me.Label16.TabIndex = 34
        Me.Label16.Text = "倍"
        '
        'txtSpeed
        '
        Me.txtSpeed.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSpeed.Location = New System.Drawing.Point(109, 137)
        Me.txtSpeed.Name = "txtSpeed"
        Me.txtSpeed.Size = New System.Drawing.Size(50, 19)
        Me.txtSpeed.TabIndex = 8
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(13, 140)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(53, 12)
        Me.Label17.TabIndex = 33
        Me.Label17.Text = "再生速度"
        '
        'cbTransparentType
        '
        Me.cbTransparentType.Controls.Add(Me.rbAeroGlass)
        Me.cbTransparentType.Controls.Add(Me.rbLayeredWindow)
        Me.cbTransparentType.Location = New System.Drawing.Point(227, 207)
        Me.cbTransparentType.Name = "cbTransparentType"
        Me.cbTransparentType.Size = New System.Drawing.Size(177, 72)
        Me.cbTransparentType.TabIndex = 13
        Me.cbTransparentType.TabStop = False
        Me.cbTransparentType.Text = "透過方式"
        '
        'rbAeroGlass
        '
        Me.rbAeroGlass.AutoSize = True
        Me.rbAeroGlass.Location = New System.Drawing.Point(19, 21)
        Me.rbAeroGlass.Name = "rbAeroGlass"
        Me.rbAeroGlass.Size = New System.Drawing.Size(131, 16)
        Me.rbAeroGlass.TabIndex = 0
        Me.rbAeroGlass.TabStop = True
        Me.rbAeroGlass.Text = "Windows Aero (推奨)"
        Me.rbAeroGlass.UseVisualStyleBackColor = True
        '
        'rbLayeredWindow
        '
        Me.rbLayeredWindow.AutoSize = True
        Me.rbLayeredWindow.Location = New System.Drawing.Point(19, 43)
        Me.rbLayeredWindow.Name = "rbLayeredWindow"
        Me.rbLayeredWindow.Size = New System.Drawing.Size(113, 16)
        Me.rbLayeredWindow.TabIndex = 1
        Me.rbLayeredWindow.TabStop = True
        Me.rbLayeredWindow.Text = "レイヤードウィンドウ"
        Me.rbLayeredWindow.UseVisualStyleBackColor = True
        '
        'tpOperation
        '
        Me.tpOperation.Controls.Add(Me.GroupBox4)
        Me.tpOperation.Controls.Add(Me.cbWindowResizeBorder)
        Me.tpOperation.Controls.Add(Me.cbCommentAreaDisplay)
        Me.tpOperation.Controls.Add(Me.Label70)
        Me.tpOperation.Controls.Add(Me.cbThumbnailDisplayLeftTop)
        Me.tpOperation.Controls.Add(Me.cbMouseWheelVolumeChange)
        Me.tpOperation.Controls.Add(Me.txtSkipSecondsNext)
        Me.tpOperation.Controls.Add(Me.txtCommentShiftTimeNext)
        Me.tpOperation.Controls.Add(Me.txtCommentShiftTimePrev)
        Me.tpOperation.Controls.Add(Me.cbKeyFramePreview)
        Me.tpOperation.Controls.Add(Me.cbSeekToKeyFrame)
        Me.tpOperation.Controls.Add(Me.cbMouseClickPause)
        Me.tpOperation.Controls.Add(Me.btnKeyBind)
        Me.tpOperation.Controls.Add(Me.cbWindowFrameRemove)
        Me.tpOperation.Controls.Add(Me.btnSeekPreviewFilter)
        Me.tpOperation.Controls.Add(Me.cbSeekPreviewMovie)
        Me.tpOperation.Controls.Add(Me.cbMouseWheelSkipSwitch)
        Me.tpOperation.Controls.Add(Me.Label44)
        Me.tpOperation.Controls.Add(Me.txtPlayListDisplayRows)
        Me.tpOperation.Controls.Add(Me.Label45)
        Me.tpOperation.Controls.Add(Me.cbNextFileBtnDisplay)
        Me.tpOperation.Controls.Add(Me.cbControlPanelOutside)
        Me.tpOperation.Controls.Add(Me.cbSeekPreviewTopMost)
        Me.tpOperation.Controls.Add(Me.Label41)
        Me.tpOperation.Controls.Add(Me.txtSeekPreviewWindowSize)
        Me.tpOperation.Controls.Add(Me.Label42)
        Me.tpOperation.Controls.Add(Me.cbUseSeekBarPreview)
        Me.tpOperation.Controls.Add(Me.tbControlOpacity)
        Me.tpOperation.Controls.Add(Me.lblControlOpacity)
        Me.tpOperation.Controls.Add(Me.Label35)
        Me.tpOperation.Controls.Add(Me.Label32)
        Me.tpOperation.Controls.Add(Me.txtControlZoom)
        Me.tpOperation.Controls.Add(Me.Label33)
        Me.tpOperation.Controls.Add(Me.Label26)
        Me.tpOperation.Controls.Add(Me.txtWheelSkipNext)
        Me.tpOperation.Controls.Add(Me.Label27)
        Me.tpOperation.Controls.Add(Me.Label1)
        Me.tpOperation.Controls.Add(Me.txtWheelSkipPrev)
        Me.tpOperation.Controls.Add(Me.Label3)
        Me.tpOperation.Controls.Add(Me.Label18)
        Me.tpOperation.Controls.Add(Me.txtSkipSecondsPrev)
        Me.tpOperation.Controls.Add(Me.Label19)
        Me.tpOperation.Location = New System.Drawing.Point(4, 22)
        Me.tpOperation.Name = "tpOperation"
        Me.tpOperation.Size = New System.Drawing.Size(622, 507)
        Me.tpOperation.TabIndex = 6
        Me.tpOperation.Text = "操作"
        Me.tpOperation.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txtTitleBarFontSize)
        Me.GroupBox4.Controls.Add(Me.Label57)
        Me.GroupBox4.Controls.Add(Me.cbWindowSnap)
        Me.GroupBox4.Controls.Add(Me.Label51)
        Me.GroupBox4.Controls.Add(Me.txtCaptionHeight)
        Me.GroupBox4.Controls.Add(Me.Label50)
        Me.GroupBox4.Location = New System.Drawing.Point(33, 254)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(378, 72)
        Me.GroupBox4.TabIndex = 21
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "独自のウィンドウフレームを使用する場合の設定"
        '
        'txtTitleBarFontSize
        '
        Me.txtTitleBarFontSize.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTitleBarFontSize.Location = New System.Drawing.Point(269, 19)
        Me.txtTitleBarFontSize.Name = "txtTitleBarFontSize"
        Me.txtTitleBarFontSize.Size = New System.Drawing.Size(50, 19)
        Me.txtTitleBarFontSize.TabIndex = 67
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(196, 23)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(67, 12)
        Me.Label57.TabIndex = 71
        Me.Label57.Text = "フォントサイズ"
        '
        'cbWindowSnap
        '
        Me.cbWindowSnap.AutoSize = True
        Me.cbWindowSnap.Location = New System.Drawing.Point(10, 48)
        Me.cbWindowSnap.Name = "cbWindowSnap"
        Me.cbWindowSnap.Size = New System.Drawing.Size(157, 16)
        Me.cbWindowSnap.TabIndex = 68
        Me.cbWindowSnap.Text = "デスクトップの端に吸着させる"
        Me.cbWindowSnap.UseVisualStyleBackColor = True
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(162, 23)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(17, 12)
        Me.Label51.TabIndex = 70
        Me.Label51.Text = "px"
        '
        'txtCaptionHeight
        '
        Me.txtCaptionHeight.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtCaptionHeight.Location = New System.Drawing.Point(107, 19)
        Me.txtCaptionHeight.Name = "txtCaptionHeight"
        Me.txtCaptionHeight.Size = New System.Drawing.Size(50, 19)
        Me.txtCaptionHeight.TabIndex = 66
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(11, 22)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(90, 12)
        Me.Label50.TabIndex = 69
        Me.Label50.Text = "タイトルバーの高さ"
        '
        'cbWindowResizeBorder
        '
        Me.cbWindowResizeBorder.AutoSize = True
        Me.cbWindowResizeBorder.Location = New System.Drawing.Point(16, 232)
        Me.cbWindowResizeBorder.Name = "cbWindowResizeBorder"
        Me.cbWindowResizeBorder.Size = New System.Drawing.Size(415, 16)
        Me.cbWindowResizeBorder.TabIndex = 20
        Me.cbWindowResizeBorder.Text = "OS標準のウィンドウフレームを使用する (スナップ機能を利用したい場合はONにする)"
        Me.cbWindowResizeBorder.UseVisualStyleBackColor = True
        '
        'cbCommentAreaDisplay
        '
        Me.cbCommentAreaDisplay.AutoSize = True
        Me.cbCommentAreaDisplay.Location = New System.Drawing.Point(16, 431)
        Me.cbCommentAreaDisplay.Name = "cbCommentAreaDisplay"
        Me.cbCommentAreaDisplay.Size = New System.Drawing.Size(247, 16)
        Me.cbCommentAreaDisplay.TabIndex = 28
        Me.cbCommentAreaDisplay.Text = "プレイヤー埋め込みのコメント入力欄を表示する"
        Me.cbCommentAreaDisplay.UseVisualStyleBackColor = True
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label70.Location = New System.Drawing.Point(192, 339)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(117, 12)
        Me.Label70.TabIndex = 66
        Me.Label70.Text = "※フィルタの設定を推奨"
        '
        'cbThumbnailDisplayLeftTop
        '
        Me.cbThumbnailDisplayLeftTop.AutoSize = True
        Me.cbThumbnailDisplayLeftTop.Location = New System.Drawing.Point(285, 151)
        Me.cbThumbnailDisplayLeftTop.Name = "cbThumbnailDisplayLeftTop"
        Me.cbThumbnailDisplayLeftTop.Size = New System.Drawing.Size(277, 16)
        Me.cbThumbnailDisplayLeftTop.TabIndex = 16
        Me.cbThumbnailDisplayLeftTop.Text = "マウスポインタが左上に来たときに動画情報を表示する"
        Me.cbThumbnailDisplayLeftTop.UseVisualStyleBackColor = True
        '
        'cbMouseWheelVolumeChange
        '
        Me.cbMouseWheelVolumeChange.AutoSize = True
        Me.cbMouseWheelVolumeChange.Location = New System.Drawing.Point(285, 129)
        Me.cbMouseWheelVolumeChange.Name = "cbMouseWheelVolumeChange"
        Me.cbMouseWheelVolumeChange.Size = New System.Drawing.Size(197, 16)
        Me.cbMouseWheelVolumeChange.TabIndex = 15
        Me.cbMouseWheelVolumeChange.Text = "マウスホイールでボリューム変更をする"
        Me.cbMouseWheelVolumeChange.UseVisualStyleBackColor = True
        '
        'txtSkipSecondsNext
        '
        Me.txtSkipSecondsNext.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSkipSecondsNext.Location = New System.Drawing.Point(192, 11)
        Me.txtSkipSecondsNext.Name = "txtSkipSecondsNext"
        Me.txtSkipSecondsNext.Size = New System.Drawing.Size(36, 19)
        Me.txtSkipSecondsNext.TabIndex = 3
        '
        'txtCommentShiftTimeNext
        '
        Me.txtCommentShiftTimeNext.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtCommentShiftTimeNext.Location = New System.Drawing.Point(192, 61)
        Me.txtCommentShiftTimeNext.Name = "txtCommentShiftTimeNext"
        Me.txtCommentShiftTimeNext.Size = New System.Drawing.Size(36, 19)
        Me.txtCommentShiftTimeNext.TabIndex = 9
        '
        'txtCommentShiftTimePrev
        '
        Me.txtCommentShiftTimePrev.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtCommentShiftTimePrev.Location = New System.Drawing.Point(150, 61)
        Me.txtCommentShiftTimePrev.Name = "txtCommentShiftTimePrev"
        Me.txtCommentShiftTimePrev.Size = New System.Drawing.Size(36, 19)
        Me.txtCommentShiftTimePrev.TabIndex = 8
        '
        'cbKeyFramePreview
        '
        Me.cbKeyFramePreview.AutoSize = True
        Me.cbKeyFramePreview.Location = New System.Drawing.Point(190, 387)
        Me.cbKeyFramePreview.Name = "cbKeyFramePreview"
        Me.cbKeyFramePreview.Size = New System.Drawing.Size(154, 16)
        Me.cbKeyFramePreview.TabIndex = 26
        Me.cbKeyFramePreview.Text = "キーフレームでプレビューする"
        Me.cbKeyFramePreview.UseVisualStyleBackColor = True
        '
        'cbSeekToKeyFrame
        '
        Me.cbSeekToKeyFrame.AutoSize = True
        Me.cbSeekToKeyFrame.Location = New System.Drawing.Point(285, 107)
        Me.cbSeekToKeyFrame.Name = "cbSeekToKeyFrame"
        Me.cbSeekToKeyFrame.Size = New System.Drawing.Size(239, 16)
        Me.cbSeekToKeyFrame.TabIndex = 13
        Me.cbSeekToKeyFrame.Text = "シーク時に一番近いキーフレームにスキップする"
        Me.cbSeekToKeyFrame.UseVisualStyleBackColor = True
        '
        'cbMouseClickPause
        '
        Me.cbMouseClickPause.AutoSize = True
        Me.cbMouseClickPause.Location = New System.Drawing.Point(285, 85)
        Me.cbMouseClickPause.Name = "cbMouseClickPause"
        Me.cbMouseClickPause.Size = New System.Drawing.Size(139, 16)
        Me.cbMouseClickPause.TabIndex = 12
        Me.cbMouseClickPause.Text = "マウスクリックで一時停止"
        Me.cbMouseClickPause.UseVisualStyleBackColor = True
        '
        'btnKeyBind
        '
        Me.btnKeyBind.Location = New System.Drawing.Point(16, 129)
        Me.btnKeyBind.Name = "btnKeyBind"
        Me.btnKeyBind.Size = New System.Drawing.Size(126, 23)
        Me.btnKeyBind.TabIndex = 14
        Me.btnKeyBind.Text = "キーバインド設定"
        Me.btnKeyBind.UseVisualStyleBackColor = True
        '
        'cbWindowFrameRemove
        '
        Me.cbWindowFrameRemove.AutoSize = True
        Me.cbWindowFrameRemove.Location = New System.Drawing.Point(407, 185)
        Me.cbWindowFrameRemove.Name = "cbWindowFrameRemove"
        Me.cbWindowFrameRemove.Size = New System.Drawing.Size(190, 16)
        Me.cbWindowFrameRemove.TabIndex = 18
        Me.cbWindowFrameRemove.Text = "独自のウィンドウフレームを使用する"
        Me.cbWindowFrameRemove.UseVisualStyleBackColor = True
        '
        'btnSeekPreviewFilter
        '
        Me.btnSeekPreviewFilter.Location = New System.Drawing.Point(285, 358)
        Me.btnSeekPreviewFilter.Name = "btnSeekPreviewFilter"
        Me.btnSeekPreviewFilter.Size = New System.Drawing.Size(105, 23)
        Me.btnSeekPreviewFilter.TabIndex = 24
        Me.btnSeekPreviewFilter.Text = "フィルタの設定"
        Me.btnSeekPreviewFilter.UseVisualStyleBackColor = True
        '
        'cbSeekPreviewMovie
        '
        Me.cbSeekPreviewMovie.AutoSize = True
        Me.cbSeekPreviewMovie.Location = New System.Drawing.Point(44, 387)
        Me.cbSeekPreviewMovie.Name = "cbSeekPreviewMovie"
        Me.cbSeekPreviewMovie.Size = New System.Drawing.Size(121, 16)
        Me.cbSeekPreviewMovie.TabIndex = 25
        Me.cbSeekPreviewMovie.Text = "動画でプレビューする"
        Me.cbSeekPreviewMovie.UseVisualStyleBackColor = True
        '
        'cbMouseWheelSkipSwitch
        '
        Me.cbMouseWheelSkipSwitch.AutoSize = True
        Me.cbMouseWheelSkipSwitch.Location = New System.Drawing.Point(285, 60)
        Me.cbMouseWheelSkipSwitch.Name = "cbMouseWheelSkipSwitch"
        Me.cbMouseWheelSkipSwitch.Size = New System.Drawing.Size(208, 16)
        Me.cbMouseWheelSkipSwitch.TabIndex = 10
        Me.cbMouseWheelSkipSwitch.Text = "マウスホイールのスキップ動作を逆にする"
        Me.cbMouseWheelSkipSwitch.UseVisualStyleBackColor = True
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(468, 38)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(17, 12)
        Me.Label44.TabIndex = 61
        Me.Label44.Text = "件"
        '
        'txtPlayListDisplayRows
        '
        Me.txtPlayListDisplayRows.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtPlayListDisplayRows.Location = New System.Drawing.Point(426, 35)
        Me.txtPlayListDisplayRows.Name = "txtPlayListDisplayRows"
        Me.txtPlayListDisplayRows.Size = New System.Drawing.Size(36, 19)
        Me.txtPlayListDisplayRows.TabIndex = 7
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(283, 38)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(128, 12)
        Me.Label45.TabIndex = 60
        Me.Label45.Text = "プレイリスト前後表示件数"
        '
        'cbNextFileBtnDisplay
        '
        Me.cbNextFileBtnDisplay.AutoSize = True
        Me.cbNextFileBtnDisplay.Location = New System.Drawing.Point(285, 13)
        Me.cbNextFileBtnDisplay.Name = "cbNextFileBtnDisplay"
        Me.cbNextFileBtnDisplay.Size = New System.Drawing.Size(196, 16)
        Me.cbNextFileBtnDisplay.TabIndex = 4
        Me.cbNextFileBtnDisplay.Text = "前/次のファイルボタンなどを表示する"
        Me.cbNextFileBtnDisplay.UseVisualStyleBackColor = True
        '
        'cbControlPanelOutside
        '
        Me.cbControlPanelOutside.AutoSize = True
        Me.cbControlPanelOutside.Location = New System.Drawing.Point(16, 210)
        Me.cbControlPanelOutside.Name = "cbControlPanelOutside"
        Me.cbControlPanelOutside.Size = New System.Drawing.Size(205, 16)
        Me.cbControlPanelOutside.TabIndex = 19
        Me.cbControlPanelOutside.Text = "操作パネルが動画に被らないようにする"
        Me.cbControlPanelOutside.UseVisualStyleBackColor = True
        '
        'cbSeekPreviewTopMost
        '
        Me.cbSeekPreviewTopMost.AutoSize = True
        Me.cbSeekPreviewTopMost.Location = New System.Drawing.Point(44, 409)
        Me.cbSeekPreviewTopMost.Name = "cbSeekPreviewTopMost"
        Me.cbSeekPreviewTopMost.Size = New System.Drawing.Size(256, 16)
        Me.cbSeekPreviewTopMost.TabIndex = 27
        Me.cbSeekPreviewTopMost.Text = "プレビューウィンドウを最前面に表示する (非推奨)"
        Me.cbSeekPreviewTopMost.UseVisualStyleBackColor = True
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(246, 363)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(17, 12)
        Me.Label41.TabIndex = 57
        Me.Label41.Text = "px"
        '
        'txtSeekPreviewWindowSize
        '
        Me.txtSeekPreviewWindowSize.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSeekPreviewWindowSize.Location = New System.Drawing.Point(190, 360)
        Me.txtSeekPreviewWindowSize.Name = "txtSeekPreviewWindowSize"
        Me.txtSeekPreviewWindowSize.Size = New System.Drawing.Size(50, 19)
        Me.txtSeekPreviewWindowSize.TabIndex = 23
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(42, 363)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(131, 12)
        Me.Label42.TabIndex = 56
        Me.Label42.Text = "プレビューウィンドウのサイズ"
        '
        'cbUseSeekBarPreview
        '
        Me.cbUseSeekBarPreview.AutoSize = True
        Me.cbUseSeekBarPreview.Location = New System.Drawing.Point(16, 338)
        Me.cbUseSeekBarPreview.Name = "cbUseSeekBarPreview"
        Me.cbUseSeekBarPreview.Size = New System.Drawing.Size(172, 16)
        Me.cbUseSeekBarPreview.TabIndex = 22
        Me.cbUseSeekBarPreview.Text = "シークプレビュー機能を利用する"
        Me.cbUseSeekBarPreview.UseVisualStyleBackColor = True
        '
        'tbControlOpacity
        '
        Me.tbControlOpacity.AutoSize = False
        Me.tbControlOpacity.Location = New System.Drawing.Point(147, 181)
        Me.tbControlOpacity.Maximum = 100
        Me.tbControlOpacity.Name = "tbControlOpacity"
        Me.tbControlOpacity.Size = New System.Drawing.Size(213, 23)
        Me.tbControlOpacity.TabIndex = 17
        Me.tbControlOpacity.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'lblControlOpacity
        '
        Me.lblControlOpacity.AutoSize = True
        Me.lblControlOpacity.Location = New System.Drawing.Point(366, 187)
        Me.lblControlOpacity.Name = "lblControlOpacity"
        Me.lblControlOpacity.Size = New System.Drawing.Size(11, 12)
        Me.lblControlOpacity.TabIndex = 52
        Me.lblControlOpacity.Text = "%"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(14, 186)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(117, 12)
        Me.Label35.TabIndex = 51
        Me.Label35.Text = "操作パネルの不透明度"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(206, 89)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(17, 12)
        Me.Label32.TabIndex = 49
        Me.Label32.Text = "倍"
        '
        'txtControlZoom
        '
        Me.txtControlZoom.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtControlZoom.Location = New System.Drawing.Point(150, 86)
        Me.txtControlZoom.Name = "txtControlZoom"
        Me.txtControlZoom.Size = New System.Drawing.Size(50, 19)
        Me.txtControlZoom.TabIndex = 11
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(14, 89)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(71, 12)
        Me.Label33.TabIndex = 48
        Me.Label33.Text = "ボタンのサイズ"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(236, 64)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(17, 12)
        Me.Label26.TabIndex = 46
        Me.Label26.Text = "秒"
        '
        'txtWheelSkipNext
        '
        Me.txtWheelSkipNext.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtWheelSkipNext.Location = New System.Drawing.Point(192, 36)
        Me.txtWheelSkipNext.Name = "txtWheelSkipNext"
        Me.txtWheelSkipNext.Size = New System.Drawing.Size(36, 19)
        Me.txtWheelSkipNext.TabIndex = 6
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(14, 64)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(112, 12)
        Me.Label27.TabIndex = 45
        Me.Label27.Text = "←→コメントシフト時間"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(235, 39)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(17, 12)
        Me.Label1.TabIndex = 43
        Me.Label1.Text = "秒"
        '
        'txtWheelSkipPrev
        '
        Me.txtWheelSkipPrev.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtWheelSkipPrev.Location = New System.Drawing.Point(150, 36)
        Me.txtWheelSkipPrev.Name = "txtWheelSkipPrev"
        Me.txtWheelSkipPrev.Size = New System.Drawing.Size(36, 19)
        Me.txtWheelSkipPrev.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 39)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 12)
        Me.Label3.TabIndex = 42
        Me.Label3.Text = "←→スキップ時間"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(237, 14)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(17, 12)
        Me.Label18.TabIndex = 40
        Me.Label18.Text = "秒"
        '
        'txtSkipSecondsPrev
        '
        Me.txtSkipSecondsPrev.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSkipSecondsPrev.Location = New System.Drawing.Point(150, 11)
        Me.txtSkipSecondsPrev.Name = "txtSkipSecondsPrev"
        Me.txtSkipSecondsPrev.Size = New System.Drawing.Size(36, 19)
        Me.txtSkipSecondsPrev.TabIndex = 2
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(14, 14)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(92, 12)
        Me.Label19.TabIndex = 39
        Me.Label19.Text = "<< >>スキップ時間"
        '
        'tpFont
        '
        Me.tpFont.Controls.Add(Me.cbCommentArtPriority)
        Me.tpFont.Controls.Add(Me.cbNiconicoOpacityCancel)
        Me.tpFont.Controls.Add(Me.cbCustomEmoji)
        Me.tpFont.Controls.Add(Me.cbColorEmoji)
        Me.tpFont.Controls.Add(Me.cbEdgingStyle)
        Me.tpFont.Controls.Add(Me.cbCommentFuchiBokashi)
        Me.tpFont.Controls.Add(Me.cbUeShitaMSPGothic)
        Me.tpFont.Controls.Add(Me.Label61)
        Me.tpFont.Controls.Add(Me.txtCommentKageKyori)
        Me.tpFont.Controls.Add(Me.Label52)
        Me.tpFont.Controls.Add(Me.cbAAFontWeights)
        Me.tpFont.Controls.Add(Me.cbAAItalic)
        Me.tpFont.Controls.Add(Me.Label36)
        Me.tpFont.Controls.Add(Me.txtBigSmallFactor)
        Me.tpFont.Controls.Add(Me.Label37)
        Me.tpFont.Controls.Add(Me.cbApplyNicoDefaultColor)
        Me.tpFont.Controls.Add(Me.Label28)
        Me.tpFont.Controls.Add(Me.cbFontWeights)
        Me.tpFont.Controls.Add(Me.Label22)
        Me.tpFont.Controls.Add(Me.txtFontSizeRate)
        Me.tpFont.Controls.Add(Me.Label23)
        Me.tpFont.Controls.Add(Me.cbOpacityScreen)
        Me.tpFont.Controls.Add(Me.cbOpacityUp)
        Me.tpFont.Controls.Add(Me.cbAAFont)
        Me.tpFont.Controls.Add(Me.Label12)
        Me.tpFont.Controls.Add(Me.cbFont)
        Me.tpFont.Controls.Add(Me.cbItalic)
        Me.tpFont.Controls.Add(Me.lblThickness)
        Me.tpFont.Controls.Add(Me.txtCommentFuchi)
        Me.tpFont.Controls.Add(Me.cbDefaultColorRandom)
        Me.tpFont.Controls.Add(Me.lblColorCaption)
        Me.tpFont.Controls.Add(Me.rbFuchidori)
        Me.tpFont.Controls.Add(Me.lblOutlineColor)
        Me.tpFont.Controls.Add(Me.Label14)
        Me.tpFont.Controls.Add(Me.btnOutlineColor)
        Me.tpFont.Controls.Add(Me.txtOpacity)
        Me.tpFont.Controls.Add(Me.Label15)
        Me.tpFont.Controls.Add(Me.rbKage)
        Me.tpFont.Controls.Add(Me.Label7)
        Me.tpFont.Controls.Add(Me.Label13)
        Me.tpFont.Controls.Add(Me.lblDefaultCommentColor)
        Me.tpFont.Controls.Add(Me.Label11)
        Me.tpFont.Controls.Add(Me.btnDefaultColor)
        Me.tpFont.Controls.Add(Me.cbBackPanel)
        Me.tpFont.Location = New System.Drawing.Point(4, 22)
        Me.tpFont.Name = "tpFont"
        Me.tpFont.Padding = New System.Windows.Forms.Padding(3)
        Me.tpFont.Size = New System.Drawing.Size(622, 507)
        Me.tpFont.TabIndex = 1
        Me.tpFont.Text = "フォント"
        Me.tpFont.UseVisualStyleBackColor = True
        '
        'cbCommentArtPriority
        '
        Me.cbCommentArtPriority.AutoSize = True
        Me.cbCommentArtPriority.Location = New System.Drawing.Point(105, 389)
        Me.cbCommentArtPriority.Name = "cbCommentArtPriority"
        Me.cbCommentArtPriority.Size = New System.Drawing.Size(314, 16)
        Me.cbCommentArtPriority.TabIndex = 26
        Me.cbCommentArtPriority.Text = "上コメ/下コメのフォント・サイズをコメントアート再現優先に設定"
        Me.cbCommentArtPriority.UseVisualStyleBackColor = True
        '
        'cbNiconicoOpacityCancel
        '
        Me.cbNiconicoOpacityCancel.AutoSize = True
        Me.cbNiconicoOpacityCancel.Location = New System.Drawing.Point(105, 367)
        Me.cbNiconicoOpacityCancel.Name = "cbNiconicoOpacityCancel"
        Me.cbNiconicoOpacityCancel.Size = New System.Drawing.Size(203, 16)
        Me.cbNiconicoOpacityCancel.TabIndex = 25
        Me.cbNiconicoOpacityCancel.Text = "ニコニコの薄くされるコメントを薄くしない"
        Me.cbNiconicoOpacityCancel.UseVisualStyleBackColor = True
        '
        'cbCustomEmoji
        '
        Me.cbCustomEmoji.AutoSize = True
        Me.cbCustomEmoji.Location = New System.Drawing.Point(372, 185)
        Me.cbCustomEmoji.Name = "cbCustomEmoji"
        Me.cbCustomEmoji.Size = New System.Drawing.Size(140, 16)
        Me.cbCustomEmoji.TabIndex = 14
        Me.cbCustomEmoji.Text = "YouTubeカスタム絵文字"
        Me.cbCustomEmoji.UseVisualStyleBackColor = True
        '
        'cbColorEmoji
        '
        Me.cbColorEmoji.AutoSize = True
        Me.cbColorEmoji.Location = New System.Drawing.Point(257, 185)
        Me.cbColorEmoji.Name = "cbColorEmoji"
        Me.cbColorEmoji.Size = New System.Drawing.Size(87, 16)
        Me.cbColorEmoji.TabIndex = 13
        Me.cbColorEmoji.Text = "カラー絵文字"
        Me.cbColorEmoji.UseVisualStyleBackColor = True
        '
        'cbEdgingStyle
        '
        Me.cbEdgingStyle.AutoSize = True
        Me.cbEdgingStyle.Location = New System.Drawing.Point(257, 206)
        Me.cbEdgingStyle.Name = "cbEdgingStyle"
        Me.cbEdgingStyle.Size = New System.Drawing.Size(101, 16)
        Me.cbEdgingStyle.TabIndex = 16
        Me.cbEdgingStyle.Text = "縁取り風影付き"
        Me.cbEdgingStyle.UseVisualStyleBackColor = True
        '
        'cbCommentFuchiBokashi
        '
        Me.cbCommentFuchiBokashi.AutoSize = True
        Me.cbCommentFuchiBokashi.Location = New System.Drawing.Point(381, 234)
        Me.cbCommentFuchiBokashi.Name = "cbCommentFuchiBokashi"
        Me.cbCommentFuchiBokashi.Size = New System.Drawing.Size(95, 16)
        Me.cbCommentFuchiBokashi.TabIndex = 19
        Me.cbCommentFuchiBokashi.Text = "縁取りをぼかす"
        Me.cbCommentFuchiBokashi.UseVisualStyleBackColor = True
        '
        'cbUeShitaMSPGothic
        '
        Me.cbUeShitaMSPGothic.AutoSize = True
        Me.cbUeShitaMSPGothic.Location = New System.Drawing.Point(106, 132)
        Me.cbUeShitaMSPGothic.Name = "cbUeShitaMSPGothic"
        Me.cbUeShitaMSPGothic.Size = New System.Drawing.Size(157, 16)
        Me.cbUeShitaMSPGothic.TabIndex = 6
        Me.cbUeShitaMSPGothic.Text = "上コメ/下コメはMS Pゴシック"
        Me.cbUeShitaMSPGothic.UseVisualStyleBackColor = True
        Me.cbUeShitaMSPGothic.Visible = False
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(194, 235)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(51, 12)
        Me.Label61.TabIndex = 59
        Me.Label61.Text = "影の距離"
        '
        'txtCommentKageKyori
        '
        Me.txtCommentKageKyori.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtCommentKageKyori.Location = New System.Drawing.Point(287, 232)
        Me.txtCommentKageKyori.Name = "txtCommentKageKyori"
        Me.txtCommentKageKyori.Size = New System.Drawing.Size(50, 19)
        Me.txtCommentKageKyori.TabIndex = 18
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(109, 101)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(25, 12)
        Me.Label52.TabIndex = 57
        Me.Label52.Text = "太さ"
        '
        'cbAAFontWeights
        '
        Me.cbAAFontWeights.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAAFontWeights.FormattingEnabled = True
        Me.cbAAFontWeights.Location = New System.Drawing.Point(140, 98)
        Me.cbAAFontWeights.Name = "cbAAFontWeights"
        Me.cbAAFontWeights.Size = New System.Drawing.Size(112, 20)
        Me.cbAAFontWeights.TabIndex = 4
        '
        'cbAAItalic
        '
        Me.cbAAItalic.AutoSize = True
        Me.cbAAItalic.Location = New System.Drawing.Point(265, 101)
        Me.cbAAItalic.Name = "cbAAItalic"
        Me.cbAAItalic.Size = New System.Drawing.Size(48, 16)
        Me.cbAAItalic.TabIndex = 5
        Me.cbAAItalic.Text = "斜体"
        Me.cbAAItalic.UseVisualStyleBackColor = True
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(13, 333)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(77, 12)
        Me.Label36.TabIndex = 53
        Me.Label36.Text = "big/small倍率"
        '
        'txtBigSmallFactor
        '
        Me.txtBigSmallFactor.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtBigSmallFactor.Location = New System.Drawing.Point(106, 330)
        Me.txtBigSmallFactor.Name = "txtBigSmallFactor"
        Me.txtBigSmallFactor.Size = New System.Drawing.Size(50, 19)
        Me.txtBigSmallFactor.TabIndex = 24
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(161, 334)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(17, 12)
        Me.Label37.TabIndex = 54
        Me.Label37.Text = "倍"
        '
        'cbApplyNicoDefaultColor
        '
        Me.cbApplyNicoDefaultColor.AutoSize = True
        Me.cbApplyNicoDefaultColor.Location = New System.Drawing.Point(274, 159)
        Me.cbApplyNicoDefaultColor.Name = "cbApplyNicoDefaultColor"
        Me.cbApplyNicoDefaultColor.Size = New System.Drawing.Size(109, 16)
        Me.cbApplyNicoDefaultColor.TabIndex = 9
        Me.cbApplyNicoDefaultColor.Text = "@デフォルトを反映"
        Me.cbApplyNicoDefaultColor.UseVisualStyleBackColor = True
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(109, 44)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(25, 12)
        Me.Label28.TabIndex = 51
        Me.Label28.Text = "太さ"
        '
        'cbFontWeights
        '
        Me.cbFontWeights.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFontWeights.FormattingEnabled = True
        Me.cbFontWeights.Location = New System.Drawing.Point(140, 41)
        Me.cbFontWeights.Name = "cbFontWeights"
        Me.cbFontWeights.Size = New System.Drawing.Size(112, 20)
        Me.cbFontWeights.TabIndex = 1
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(12, 308)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(34, 12)
        Me.Label22.TabIndex = 47
        Me.Label22.Text = "サイズ"
        '
        'txtFontSizeRate
        '
        Me.txtFontSizeRate.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFontSizeRate.Location = New System.Drawing.Point(105, 305)
        Me.txtFontSizeRate.Name = "txtFontSizeRate"
        Me.txtFontSizeRate.Size = New System.Drawing.Size(50, 19)
        Me.txtFontSizeRate.TabIndex = 23
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(160, 309)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(11, 12)
        Me.Label23.TabIndex = 48
        Me.Label23.Text = "%"
        '
        'cbOpacityScreen
        '
        Me.cbOpacityScreen.AutoSize = True
        Me.cbOpacityScreen.Location = New System.Drawing.Point(202, 282)
        Me.cbOpacityScreen.Name = "cbOpacityScreen"
        Me.cbOpacityScreen.Size = New System.Drawing.Size(191, 16)
        Me.cbOpacityScreen.TabIndex = 22
        Me.cbOpacityScreen.Text = "画面上のコメントが多いほど薄くする"
        Me.cbOpacityScreen.UseVisualStyleBackColor = True
        '
        'cbOpacityUp
        '
        Me.cbOpacityUp.AutoSize = True
        Me.cbOpacityUp.Location = New System.Drawing.Point(202, 260)
        Me.cbOpacityUp.Name = "cbOpacityUp"
        Me.cbOpacityUp.Size = New System.Drawing.Size(135, 16)
        Me.cbOpacityUp.TabIndex = 21
        Me.cbOpacityUp.Text = "長いコメントほど薄くする"
        Me.cbOpacityUp.UseVisualStyleBackColor = True
        '
        'cbAAFont
        '
        Me.cbAAFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAAFont.FormattingEnabled = True
        Me.cbAAFont.Location = New System.Drawing.Point(105, 72)
        Me.cbAAFont.Name = "cbAAFont"
        Me.cbAAFont.Size = New System.Drawing.Size(212, 20)
        Me.cbAAFont.TabIndex = 3
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(12, 74)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(74, 12)
        Me.Label12.TabIndex = 45
        Me.Label12.Text = "複数行コメント"
        '
        'tpNetwork
        '
        Me.tpNetwork.Controls.Add(Me.cbGetNicoEasyComment)
        Me.tpNetwork.Controls.Add(Me.Label75)
        Me.tpNetwork.Controls.Add(Me.cbNiconicoVideoQuolity)
        Me.tpNetwork.Controls.Add(Me.cbGetNicoExtraComment)
        Me.tpNetwork.Controls.Add(Me.cbHlsPriority)
        Me.tpNetwork.Controls.Add(Me.cbGetYoutubeThumbInfo)
        Me.tpNetwork.Controls.Add(Me.txtYoutubeApiKey)
        Me.tpNetwork.Controls.Add(Me.Label8)
        Me.tpNetwork.Controls.Add(Me.cbGetYoutubeComment)
        Me.tpNetwork.Controls.Add(Me.Label68)
        Me.tpNetwork.Controls.Add(Me.txtGetNicoCommentCount)
        Me.tpNetwork.Controls.Add(Me.Label67)
        Me.tpNetwork.Controls.Add(Me.cbGetNicoCommentAdjust)
        Me.tpNetwork.Controls.Add(Me.cbDownloadDmcServer)
        Me.tpNetwork.Controls.Add(Me.cbHimaFileNameConvert)
        Me.tpNetwork.Controls.Add(Me.cbHimaOfficialComment)
        Me.tpNetwork.Controls.Add(Me.cbDmcSmileAutoSwitch)
        Me.tpNetwork.Controls.Add(Me.cbDmcHighSpeedDownload)
        Me.tpNetwork.Controls.Add(Me.Label55)
        Me.tpNetwork.Controls.Add(Me.txtStreamingBufferSize)
        Me.tpNetwork.Controls.Add(Me.Label56)
        Me.tpNetwork.Controls.Add(Me.cbOfflineMode)
        Me.tpNetwork.Controls.Add(Me.txtCommentSearchSite)
        Me.tpNetwork.Controls.Add(Me.cbCommentSearchSite)
        Me.tpNetwork.Controls.Add(Me.cbGetHimaThumbInfo)
        Me.tpNetwork.Controls.Add(Me.cbGetNicoThumbInfo)
        Me.tpNetwork.Controls.Add(Me.cbGetNicoComment)
        Me.tpNetwork.Controls.Add(Me.cbGetHimaComment)
        Me.tpNetwork.Location = New System.Drawing.Point(4, 22)
        Me.tpNetwork.Name = "tpNetwork"
        Me.tpNetwork.Size = New System.Drawing.Size(622, 507)
        Me.tpNetwork.TabIndex = 8
        Me.tpNetwork.Text = "ネットワーク"
        Me.tpNetwork.UseVisualStyleBackColor = True
        '
        'cbGetNicoEasyComment
        '
        Me.cbGetNicoEasyComment.AutoSize = True
        Me.cbGetNicoEasyComment.Location = New System.Drawing.Point(198, 86)
        Me.cbGetNicoEasyComment.Name = "cbGetNicoEasyComment"
        Me.cbGetNicoEasyComment.Size = New System.Drawing.Size(148, 16)
        Me.cbGetNicoEasyComment.TabIndex = 10
        Me.cbGetNicoEasyComment.Text = "かんたんコメントも取得する"
        Me.cbGetNicoEasyComment.UseVisualStyleBackColor = True
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.Location = New System.Drawing.Point(16, 260)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(99, 12)
        Me.Label75.TabIndex = 105
        Me.Label75.Text = "画質 (ニコニコ動画)"
        '
        'cbNiconicoVideoQuolity
        '
        Me.cbNiconicoVideoQuolity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbNiconicoVideoQuolity.FormattingEnabled = True
        Me.cbNiconicoVideoQuolity.Location = New System.Drawing.Point(132, 257)
        Me.cbNiconicoVideoQuolity.Name = "cbNiconicoVideoQuolity"
        Me.cbNiconicoVideoQuolity.Size = New System.Drawing.Size(82, 20)
        Me.cbNiconicoVideoQuolity.TabIndex = 67
        '
        'cbGetNicoExtraComment
        '
        Me.cbGetNicoExtraComment.AutoSize = True
        Me.cbGetNicoExtraComment.Location = New System.Drawing.Point(51, 86)
        Me.cbGetNicoExtraComment.Name = "cbGetNicoExtraComment"
        Me.cbGetNicoExtraComment.Size = New System.Drawing.Size(133, 16)
        Me.cbGetNicoExtraComment.TabIndex = 9
        Me.cbGetNicoExtraComment.Text = "引用コメントも取得する"
        Me.cbGetNicoExtraComment.UseVisualStyleBackColor = True
        '
        'cbHlsPriority
        '
        Me.cbHlsPriority.AutoSize = True
        Me.cbHlsPriority.Location = New System.Drawing.Point(15, 235)
        Me.cbHlsPriority.Name = "cbHlsPriority"
        Me.cbHlsPriority.Size = New System.Drawing.Size(220, 16)
        Me.cbHlsPriority.TabIndex = 66
        Me.cbHlsPriority.Text = "hlsストリーミングを優先する (ニコニコ動画)"
        Me.cbHlsPriority.UseVisualStyleBackColor = True
        '
        'cbGetYoutubeThumbInfo
        '
        Me.cbGetYoutubeThumbInfo.AutoSize = True
        Me.cbGetYoutubeThumbInfo.Location = New System.Drawing.Point(34, 150)
        Me.cbGetYoutubeThumbInfo.Name = "cbGetYoutubeThumbInfo"
        Me.cbGetYoutubeThumbInfo.Size = New System.Drawing.Size(323, 16)
        Me.cbGetYoutubeThumbInfo.TabIndex = 13
        Me.cbGetYoutubeThumbInfo.Text = "動画ファイル名からYouTube動画の動画情報を取得し表示する"
        Me.cbGetYoutubeThumbInfo.UseVisualStyleBackColor = True
        '
        'txtYoutubeApiKey
        '
        Me.txtYoutubeApiKey.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtYoutubeApiKey.Location = New System.Drawing.Point(166, 172)
        Me.txtYoutubeApiKey.Name = "txtYoutubeApiKey"
        Me.txtYoutubeApiKey.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtYoutubeApiKey.Size = New System.Drawing.Size(320, 19)
        Me.txtYoutubeApiKey.TabIndex = 14
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(64, 175)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(96, 12)
        Me.Label8.TabIndex = 74
        Me.Label8.Text = "YouTube API KEY"
        '
        'cbGetYoutubeComment
        '
        Me.cbGetYoutubeComment.AutoSize = True
        Me.cbGetYoutubeComment.Location = New System.Drawing.Point(34, 130)
        Me.cbGetYoutubeComment.Name = "cbGetYoutubeComment"
        Me.cbGetYoutubeComment.Size = New System.Drawing.Size(299, 16)
        Me.cbGetYoutubeComment.TabIndex = 12
        Me.cbGetYoutubeComment.Text = "動画ファイル名からYouTube動画のコメントを自動取得する"
        Me.cbGetYoutubeComment.UseVisualStyleBackColor = True
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Location = New System.Drawing.Point(451, 65)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(35, 12)
        Me.Label68.TabIndex = 72
        Me.Label68.Text = "件/分"
        '
        'txtGetNicoCommentCount
        '
        Me.txtGetNicoCommentCount.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtGetNicoCommentCount.Location = New System.Drawing.Point(402, 62)
        Me.txtGetNicoCommentCount.Name = "txtGetNicoCommentCount"
        Me.txtGetNicoCommentCount.Size = New System.Drawing.Size(43, 19)
        Me.txtGetNicoCommentCount.TabIndex = 8
        Me.txtGetNicoCommentCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(345, 65)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(53, 12)
        Me.Label67.TabIndex = 70
        Me.Label67.Text = "取得件数"
        '
        'cbGetNicoCommentAdjust
        '
        Me.cbGetNicoCommentAdjust.AutoSize = True
        Me.cbGetNicoCommentAdjust.Location = New System.Drawing.Point(51, 64)
        Me.cbGetNicoCommentAdjust.Name = "cbGetNicoCommentAdjust"
        Me.cbGetNicoCommentAdjust.Size = New System.Drawing.Size(261, 16)
        Me.cbGetNicoCommentAdjust.TabIndex = 7
        Me.cbGetNicoCommentAdjust.Text = "動画の長さに合わせてコメント取得件数を調整する"
        Me.cbGetNicoCommentAdjust.UseVisualStyleBackColor = True
        '
        'cbDownloadDmcServer
        '
        Me.cbDownloadDmcServer.AutoSize = True
        Me.cbDownloadDmcServer.Location = New System.Drawing.Point(15, 305)
        Me.cbDownloadDmcServer.Name = "cbDownloadDmcServer"
        Me.cbDownloadDmcServer.Size = New System.Drawing.Size(181, 16)
        Me.cbDownloadDmcServer.TabIndex = 69
        Me.cbDownloadDmcServer.Text = "dmcサーバー優先でキャッシュする"
        Me.cbDownloadDmcServer.UseVisualStyleBackColor = True
        '
        'cbHimaFileNameConvert
        '
        Me.cbHimaFileNameConvert.AutoSize = True
        Me.cbHimaFileNameConvert.Location = New System.Drawing.Point(350, 360)
        Me.cbHimaFileNameConvert.Name = "cbHimaFileNameConvert"
        Me.cbHimaFileNameConvert.Size = New System.Drawing.Size(94, 16)
        Me.cbHimaFileNameConvert.TabIndex = 101
        Me.cbHimaFileNameConvert.Text = "ファイル名解析"
        Me.cbHimaFileNameConvert.UseVisualStyleBackColor = True
        '
        'cbHimaOfficialComment
        '
        Me.cbHimaOfficialComment.AutoSize = True
        Me.cbHimaOfficialComment.Location = New System.Drawing.Point(32, 382)
        Me.cbHimaOfficialComment.Name = "cbHimaOfficialComment"
        Me.cbHimaOfficialComment.Size = New System.Drawing.Size(130, 16)
        Me.cbHimaOfficialComment.TabIndex = 102
        Me.cbHimaOfficialComment.Text = "オフィシャルコメントのみ"
        Me.cbHimaOfficialComment.UseVisualStyleBackColor = True
        '
        'cbDmcSmileAutoSwitch
        '
        Me.cbDmcSmileAutoSwitch.AutoSize = True
        Me.cbDmcSmileAutoSwitch.Location = New System.Drawing.Point(15, 327)
        Me.cbDmcSmileAutoSwitch.Name = "cbDmcSmileAutoSwitch"
        Me.cbDmcSmileAutoSwitch.Size = New System.Drawing.Size(406, 16)
        Me.cbDmcSmileAutoSwitch.TabIndex = 70
        Me.cbDmcSmileAutoSwitch.Text = "smileサーバーの方がファイルサイズが大きい場合、smileサーバーからキャッシュする"
        Me.cbDmcSmileAutoSwitch.UseVisualStyleBackColor = True
        '
        'cbDmcHighSpeedDownload
        '
        Me.cbDmcHighSpeedDownload.AutoSize = True
        Me.cbDmcHighSpeedDownload.Location = New System.Drawing.Point(15, 283)
        Me.cbDmcHighSpeedDownload.Name = "cbDmcHighSpeedDownload"
        Me.cbDmcHighSpeedDownload.Size = New System.Drawing.Size(324, 16)
        Me.cbDmcHighSpeedDownload.TabIndex = 68
        Me.cbDmcHighSpeedDownload.Text = "httpストリーミングのキャッシュを少し速くする（プレミアム会員のみ）"
        Me.cbDmcHighSpeedDownload.UseVisualStyleBackColor = True
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(13, 211)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(174, 12)
        Me.Label55.TabIndex = 67
        Me.Label55.Text = "ストリーミング初期バッファリングサイズ"
        '
        'txtStreamingBufferSize
        '
        Me.txtStreamingBufferSize.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtStreamingBufferSize.Location = New System.Drawing.Point(218, 208)
        Me.txtStreamingBufferSize.Name = "txtStreamingBufferSize"
        Me.txtStreamingBufferSize.Size = New System.Drawing.Size(43, 19)
        Me.txtStreamingBufferSize.TabIndex = 65
        Me.txtStreamingBufferSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(267, 211)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(22, 12)
        Me.Label56.TabIndex = 68
        Me.Label56.Text = "MB"
        '
        'cbOfflineMode
        '
        Me.cbOfflineMode.AutoSize = True
        Me.cbOfflineMode.Location = New System.Drawing.Point(15, 20)
        Me.cbOfflineMode.Name = "cbOfflineMode"
        Me.cbOfflineMode.Size = New System.Drawing.Size(221, 16)
        Me.cbOfflineMode.TabIndex = 1
        Me.cbOfflineMode.Text = "オフラインモード (一切ネットへ接続しない）"
        Me.cbOfflineMode.UseVisualStyleBackColor = True
        '
        'txtCommentSearchSite
        '
        Me.txtCommentSearchSite.AutoSize = True
        Me.txtCommentSearchSite.Location = New System.Drawing.Point(16, 435)
        Me.txtCommentSearchSite.Name = "txtCommentSearchSite"
        Me.txtCommentSearchSite.Size = New System.Drawing.Size(321, 12)
        Me.txtCommentSearchSite.TabIndex = 18
        Me.txtCommentSearchSite.Text = "ファイル名に動画IDが含まれていない場合にコメントを検索するサイト"
        '
        'cbCommentSearchSite
        '
        Me.cbCommentSearchSite.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCommentSearchSite.FormattingEnabled = True
        Me.cbCommentSearchSite.Items.AddRange(New Object() {"検索しない", "ひまわり動画"})
        Me.cbCommentSearchSite.Location = New System.Drawing.Point(369, 432)
        Me.cbCommentSearchSite.Name = "cbCommentSearchSite"
        Me.cbCommentSearchSite.Size = New System.Drawing.Size(114, 20)
        Me.cbCommentSearchSite.TabIndex = 104
        '
        'cbGetHimaThumbInfo
        '
        Me.cbGetHimaThumbInfo.AutoSize = True
        Me.cbGetHimaThumbInfo.Location = New System.Drawing.Point(15, 404)
        Me.cbGetHimaThumbInfo.Name = "cbGetHimaThumbInfo"
        Me.cbGetHimaThumbInfo.Size = New System.Drawing.Size(316, 16)
        Me.cbGetHimaThumbInfo.TabIndex = 103
        Me.cbGetHimaThumbInfo.Text = "動画ファイル名からひまわり動画の動画情報を取得し表示する"
        Me.cbGetHimaThumbInfo.UseVisualStyleBackColor = True
        '
        'cbGetNicoThumbInfo
        '
        Me.cbGetNicoThumbInfo.AutoSize = True
        Me.cbGetNicoThumbInfo.Location = New System.Drawing.Point(34, 108)
        Me.cbGetNicoThumbInfo.Name = "cbGetNicoThumbInfo"
        Me.cbGetNicoThumbInfo.Size = New System.Drawing.Size(313, 16)
        Me.cbGetNicoThumbInfo.TabIndex = 11
        Me.cbGetNicoThumbInfo.Text = "動画ファイル名からニコニコ動画の動画情報を取得し表示する"
        Me.cbGetNicoThumbInfo.UseVisualStyleBackColor = True
        '
        'cbGetNicoComment
        '
        Me.cbGetNicoComment.AutoSize = True
        Me.cbGetNicoComment.Location = New System.Drawing.Point(34, 42)
        Me.cbGetNicoComment.Name = "cbGetNicoComment"
        Me.cbGetNicoComment.Size = New System.Drawing.Size(289, 16)
        Me.cbGetNicoComment.TabIndex = 6
        Me.cbGetNicoComment.Text = "動画ファイル名からニコニコ動画のコメントを自動取得する"
        Me.cbGetNicoComment.UseVisualStyleBackColor = True
        '
        'cbGetHimaComment
        '
        Me.cbGetHimaComment.AutoSize = True
        Me.cbGetHimaComment.Location = New System.Drawing.Point(15, 360)
        Me.cbGetHimaComment.Name = "cbGetHimaComment"
        Me.cbGetHimaComment.Size = New System.Drawing.Size(292, 16)
        Me.cbGetHimaComment.TabIndex = 100
        Me.cbGetHimaComment.Text = "動画ファイル名からひまわり動画のコメントを自動取得する"
        Me.cbGetHimaComment.UseVisualStyleBackColor = True
        '
        'tpOption
        '
        Me.tpOption.Controls.Add(Me.cbNicoruTextDrawNoDisplay)
        Me.tpOption.Controls.Add(Me.cbBadgeImageDisplay)
        Me.tpOption.Controls.Add(Me.Label72)
        Me.tpOption.Controls.Add(Me.lblMemberNameColor)
        Me.tpOption.Controls.Add(Me.btnMemberNameColor)
        Me.tpOption.Controls.Add(Me.cbNickNameAutoGet)
        Me.tpOption.Controls.Add(Me.cbUserIconDisplay)
        Me.tpOption.Controls.Add(Me.cbNicoruTextDraw)
        Me.tpOption.Controls.Add(Me.cbNicoruCommentMultiLineNoEffect)
        Me.tpOption.Controls.Add(Me.cbNicoruCommentEffect)
        Me.tpOption.Controls.Add(Me.Label71)
        Me.tpOption.Controls.Add(Me.lblUserNameColor)
        Me.tpOption.Controls.Add(Me.btnUserNameColor)
        Me.tpOption.Controls.Add(Me.cbUserNameDisplay)
        Me.tpOption.Controls.Add(Me.btnCommentPostHistory)
        Me.tpOption.Controls.Add(Me.cbSaveCommentPostHistory)
        Me.tpOption.Controls.Add(Me.cbCtrlVStreaming)
        Me.tpOption.Controls.Add(Me.cbApplyNicoReplace)
        Me.tpOption.Controls.Add(Me.cbThrowBottomNGWord)
        Me.tpOption.Controls.Add(Me.cbThrowCommentNG)
        Me.tpOption.Controls.Add(Me.nudSearchHistorySaveCount)
        Me.tpOption.Controls.Add(Me.Label53)
        Me.tpOption.Controls.Add(Me.cbCommentFileExistsNoAutoGet)
        Me.tpOption.Controls.Add(Me.cbCommentFileAllLoad)
        Me.tpOption.Controls.Add(Me.Label49)
        Me.tpOption.Controls.Add(Me.cbSaveCommentFileNameOption)
        Me.tpOption.Controls.Add(Me.cbPlayStatusRestore)
        Me.tpOption.Controls.Add(Me.Label34)
        Me.tpOption.Controls.Add(Me.txtBootVideoRate)
        Me.tpOption.Controls.Add(Me.Label30)
        Me.tpOption.Controls.Add(Me.txtHistorySaveLimitCount)
        Me.tpOption.Controls.Add(Me.cbHistorySaveLimit)
        Me.tpOption.Controls.Add(Me.cbRestraintScreenSaver)
        Me.tpOption.Controls.Add(Me.cbWindowSizeMovieSize)
        Me.tpOption.Controls.Add(Me.cbMultiExec)
        Me.tpOption.Location = New System.Drawing.Point(4, 22)
        Me.tpOption.Name = "tpOption"
        Me.tpOption.Size = New System.Drawing.Size(622, 507)
        Me.tpOption.TabIndex = 2
        Me.tpOption.Text = "オプション"
        Me.tpOption.UseVisualStyleBackColor = True
        '
        'cbNicoruTextDrawNoDisplay
        '
        Me.cbNicoruTextDrawNoDisplay.AutoSize = True
        Me.cbNicoruTextDrawNoDisplay.Location = New System.Drawing.Point(36, 454)
        Me.cbNicoruTextDrawNoDisplay.Name = "cbNicoruTextDrawNoDisplay"
        Me.cbNicoruTextDrawNoDisplay.Size = New System.Drawing.Size(234, 16)
        Me.cbNicoruTextDrawNoDisplay.TabIndex = 83
        Me.cbNicoruTextDrawNoDisplay.Text = "上下固定コメントにはニコられ数を表示しない"
        Me.cbNicoruTextDrawNoDisplay.UseVisualStyleBackColor = True
        '
        'cbBadgeImageDisplay
        '
        Me.cbBadgeImageDisplay.AutoSize = True
        Me.cbBadgeImageDisplay.Location = New System.Drawing.Point(187, 365)
        Me.cbBadgeImageDisplay.Name = "cbBadgeImageDisplay"
        Me.cbBadgeImageDisplay.Size = New System.Drawing.Size(140, 16)
        Me.cbBadgeImageDisplay.TabIndex = 75
        Me.cbBadgeImageDisplay.Text = "メンバーバッジを表示する"
        Me.cbBadgeImageDisplay.UseVisualStyleBackColor = True
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.Location = New System.Drawing.Point(336, 343)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(98, 12)
        Me.Label72.TabIndex = 103
        Me.Label72.Text = "メンバーの文字の色"
        '
        'lblMemberNameColor
        '
        Me.lblMemberNameColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMemberNameColor.Location = New System.Drawing.Point(443, 340)
        Me.lblMemberNameColor.Name = "lblMemberNameColor"
        Me.lblMemberNameColor.Size = New System.Drawing.Size(51, 18)
        Me.lblMemberNameColor.TabIndex = 102
        '
        'btnMemberNameColor
        '
        Me.btnMemberNameColor.Location = New System.Drawing.Point(500, 338)
        Me.btnMemberNameColor.Name = "btnMemberNameColor"
        Me.btnMemberNameColor.Size = New System.Drawing.Size(26, 23)
        Me.btnMemberNameColor.TabIndex = 73
        Me.btnMemberNameColor.Text = "..."
        Me.btnMemberNameColor.UseVisualStyleBackColor = True
        '
        'cbNickNameAutoGet
        '
        Me.cbNickNameAutoGet.AutoSize = True
        Me.cbNickNameAutoGet.Location = New System.Drawing.Point(17, 320)
        Me.cbNickNameAutoGet.Name = "cbNickNameAutoGet"
        Me.cbNickNameAutoGet.Size = New System.Drawing.Size(256, 16)
        Me.cbNickNameAutoGet.TabIndex = 70
        Me.cbNickNameAutoGet.Text = "ニックネームを自動的に取得してみる　(非同期で)"
        Me.cbNickNameAutoGet.UseVisualStyleBackColor = True
        '
        'cbUserIconDisplay
        '
        Me.cbUserIconDisplay.AutoSize = True
        Me.cbUserIconDisplay.Location = New System.Drawing.Point(17, 365)
        Me.cbUserIconDisplay.Name = "cbUserIconDisplay"
        Me.cbUserIconDisplay.Size = New System.Drawing.Size(151, 16)
        Me.cbUserIconDisplay.TabIndex = 74
        Me.cbUserIconDisplay.Text = "ユーザーアイコンを表示する"
        Me.cbUserIconDisplay.UseVisualStyleBackColor = True
        '
        'cbNicoruTextDraw
        '
        Me.cbNicoruTextDraw.AutoSize = True
        Me.cbNicoruTextDraw.Location = New System.Drawing.Point(17, 431)
        Me.cbNicoruTextDraw.Name = "cbNicoruTextDraw"
        Me.cbNicoruTextDraw.Size = New System.Drawing.Size(179, 16)
        Me.cbNicoruTextDraw.TabIndex = 82
        Me.cbNicoruTextDraw.Text = "流れるコメントにニコられ数を表示"
        Me.cbNicoruTextDraw.UseVisualStyleBackColor = True
        '
        'cbNicoruCommentMultiLineNoEffect
        '
        Me.cbNicoruCommentMultiLineNoEffect.AutoSize = True
        Me.cbNicoruCommentMultiLineNoEffect.Location = New System.Drawing.Point(36, 409)
        Me.cbNicoruCommentMultiLineNoEffect.Name = "cbNicoruCommentMultiLineNoEffect"
        Me.cbNicoruCommentMultiLineNoEffect.Size = New System.Drawing.Size(242, 16)
        Me.cbNicoruCommentMultiLineNoEffect.TabIndex = 80
        Me.cbNicoruCommentMultiLineNoEffect.Text = "複数行のニコられコメントはエフェクト表示しない"
        Me.cbNicoruCommentMultiLineNoEffect.UseVisualStyleBackColor = True
        '
        'cbNicoruCommentEffect
        '
        Me.cbNicoruCommentEffect.AutoSize = True
        Me.cbNicoruCommentEffect.Location = New System.Drawing.Point(17, 387)
        Me.cbNicoruCommentEffect.Name = "cbNicoruCommentEffect"
        Me.cbNicoruCommentEffect.Size = New System.Drawing.Size(185, 16)
        Me.cbNicoruCommentEffect.TabIndex = 76
        Me.cbNicoruCommentEffect.Text = "ニコられコメントをエフェクト表示する"
        Me.cbNicoruCommentEffect.UseVisualStyleBackColor = True
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(151, 343)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(51, 12)
        Me.Label71.TabIndex = 100
        Me.Label71.Text = "文字の色"
        '
        'lblUserNameColor
        '
        Me.lblUserNameColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblUserNameColor.Location = New System.Drawing.Point(213, 340)
        Me.lblUserNameColor.Name = "lblUserNameColor"
        Me.lblUserNameColor.Size = New System.Drawing.Size(51, 18)
        Me.lblUserNameColor.TabIndex = 99
        '
        'btnUserNameColor
        '
        Me.btnUserNameColor.Location = New System.Drawing.Point(270, 338)
        Me.btnUserNameColor.Name = "btnUserNameColor"
        Me.btnUserNameColor.Size = New System.Drawing.Size(26, 23)
        Me.btnUserNameColor.TabIndex = 72
        Me.btnUserNameColor.Text = "..."
        Me.btnUserNameColor.UseVisualStyleBackColor = True
        '
        'cbUserNameDisplay
        '
        Me.cbUserNameDisplay.AutoSize = True
        Me.cbUserNameDisplay.Location = New System.Drawing.Point(17, 342)
        Me.cbUserNameDisplay.Name = "cbUserNameDisplay"
        Me.cbUserNameDisplay.Size = New System.Drawing.Size(130, 16)
        Me.cbUserNameDisplay.TabIndex = 71
        Me.cbUserNameDisplay.Text = "ニックネームを表示する"
        Me.cbUserNameDisplay.UseVisualStyleBackColor = True
        '
        'btnCommentPostHistory
        '
        Me.btnCommentPostHistory.Location = New System.Drawing.Point(180, 291)
        Me.btnCommentPostHistory.Name = "btnCommentPostHistory"
        Me.btnCommentPostHistory.Size = New System.Drawing.Size(105, 23)
        Me.btnCommentPostHistory.TabIndex = 69
        Me.btnCommentPostHistory.Text = "コメント投稿履歴"
        Me.btnCommentPostHistory.UseVisualStyleBackColor = True
        '
        'cbSaveCommentPostHistory
        '
        Me.cbSaveCommentPostHistory.AutoSize = True
        Me.cbSaveCommentPostHistory.Location = New System.Drawing.Point(17, 295)
        Me.cbSaveCommentPostHistory.Name = "cbSaveCommentPostHistory"
        Me.cbSaveCommentPostHistory.Size = New System.Drawing.Size(157, 16)
        Me.cbSaveCommentPostHistory.TabIndex = 68
        Me.cbSaveCommentPostHistory.Text = "コメント投稿履歴を保存する"
        Me.cbSaveCommentPostHistory.UseVisualStyleBackColor = True
        '
        'cbCtrlVStreaming
        '
        Me.cbCtrlVStreaming.AutoSize = True
        Me.cbCtrlVStreaming.Location = New System.Drawing.Point(17, 476)
        Me.cbCtrlVStreaming.Name = "cbCtrlVStreaming"
        Me.cbCtrlVStreaming.Size = New System.Drawing.Size(481, 16)
        Me.cbCtrlVStreaming.TabIndex = 84
        Me.cbCtrlVStreaming.Text = "コメントプレイヤーにURLをCtrl+Vした場合はストリーミング再生する(デフォルトはコメントダウンロード)"
        Me.cbCtrlVStreaming.UseVisualStyleBackColor = True
        '
        'cbApplyNicoReplace
        '
        Me.cbApplyNicoReplace.AutoSize = True
        Me.cbApplyNicoReplace.Location = New System.Drawing.Point(17, 273)
        Me.cbApplyNicoReplace.Name = "cbApplyNicoReplace"
        Me.cbApplyNicoReplace.Size = New System.Drawing.Size(179, 16)
        Me.cbApplyNicoReplace.TabIndex = 65
        Me.cbApplyNicoReplace.Text = "コメントの@置換と@逆を反映する"
        Me.cbApplyNicoReplace.UseVisualStyleBackColor = True
        '
        'cbThrowBottomNGWord
        '
        Me.cbThrowBottomNGWord.AutoSize = True
        Me.cbThrowBottomNGWord.Location = New System.Drawing.Point(36, 39)
        Me.cbThrowBottomNGWord.Name = "cbThrowBottomNGWord"
        Me.cbThrowBottomNGWord.Size = New System.Drawing.Size(171, 16)
        Me.cbThrowBottomNGWord.TabIndex = 1
        Me.cbThrowBottomNGWord.Text = "下方向はNGコメントに追加する"
        Me.cbThrowBottomNGWord.UseVisualStyleBackColor = True
        '
        'cbThrowCommentNG
        '
        Me.cbThrowCommentNG.AutoSize = True
        Me.cbThrowCommentNG.Location = New System.Drawing.Point(17, 17)
        Me.cbThrowCommentNG.Name = "cbThrowCommentNG"
        Me.cbThrowCommentNG.Size = New System.Drawing.Size(308, 16)
        Me.cbThrowCommentNG.TabIndex = 0
        Me.cbThrowCommentNG.Text = "上下方向の画面外に投げたコメントをNGユーザーに追加する"
        Me.cbThrowCommentNG.UseVisualStyleBackColor = True
        '
        'nudSearchHistorySaveCount
        '
        Me.nudSearchHistorySaveCount.Location = New System.Drawing.Point(159, 246)
        Me.nudSearchHistorySaveCount.Name = "nudSearchHistorySaveCount"
        Me.nudSearchHistorySaveCount.Size = New System.Drawing.Size(48, 19)
        Me.nudSearchHistorySaveCount.TabIndex = 60
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(15, 248)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(129, 12)
        Me.Label53.TabIndex = 97
        Me.Label53.Text = "検索履歴を保存する件数"
        '
        'cbCommentFileExistsNoAutoGet
        '
        Me.cbCommentFileExistsNoAutoGet.AutoSize = True
        Me.cbCommentFileExistsNoAutoGet.Location = New System.Drawing.Point(17, 194)
        Me.cbCommentFileExistsNoAutoGet.Name = "cbCommentFileExistsNoAutoGet"
        Me.cbCommentFileExistsNoAutoGet.Size = New System.Drawing.Size(240, 16)
        Me.cbCommentFileExistsNoAutoGet.TabIndex = 30
        Me.cbCommentFileExistsNoAutoGet.Text = "コメントファイルがある場合は自動取得をしない"
        Me.cbCommentFileExistsNoAutoGet.UseVisualStyleBackColor = True
        '
        'cbCommentFileAllLoad
        '
        Me.cbCommentFileAllLoad.AutoSize = True
        Me.cbCommentFileAllLoad.Location = New System.Drawing.Point(17, 172)
        Me.cbCommentFileAllLoad.Name = "cbCommentFileAllLoad"
        Me.cbCommentFileAllLoad.Size = New System.Drawing.Size(252, 16)
        Me.cbCommentFileAllLoad.TabIndex = 29
        Me.cbCommentFileAllLoad.Text = "コメントファイルが複数ある場合はすべて読み込む"
        Me.cbCommentFileAllLoad.UseVisualStyleBackColor = True
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(15, 220)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(156, 12)
        Me.Label49.TabIndex = 55
        Me.Label49.Text = "コメント保存ファイル名付加情報"
        '
        'cbSaveCommentFileNameOption
        '
        Me.cbSaveCommentFileNameOption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSaveCommentFileNameOption.FormattingEnabled = True
        Me.cbSaveCommentFileNameOption.Items.AddRange(New Object() {"何も付けない", "一番古いコメントの投稿日時", "一番新しいコメントの投稿日時", "一番古いコメントと一番新しいコメントの投稿日時"})
        Me.cbSaveCommentFileNameOption.Location = New System.Drawing.Point(187, 217)
        Me.cbSaveCommentFileNameOption.Name = "cbSaveCommentFileNameOption"
        Me.cbSaveCommentFileNameOption.Size = New System.Drawing.Size(278, 20)
        Me.cbSaveCommentFileNameOption.TabIndex = 54
        '
        'cbPlayStatusRestore
        '
        Me.cbPlayStatusRestore.AutoSize = True
        Me.cbPlayStatusRestore.Location = New System.Drawing.Point(17, 150)
        Me.cbPlayStatusRestore.Name = "cbPlayStatusRestore"
        Me.cbPlayStatusRestore.Size = New System.Drawing.Size(326, 16)
        Me.cbPlayStatusRestore.TabIndex = 28
        Me.cbPlayStatusRestore.Text = "起動時に前回の再生中ファイルとプレイリストを復元して再生する"
        Me.cbPlayStatusRestore.UseVisualStyleBackColor = True
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(289, 84)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(63, 12)
        Me.Label34.TabIndex = 25
        Me.Label34.Text = "%に変更する"
        '
        'txtBootVideoRate
        '
        Me.txtBootVideoRate.Location = New System.Drawing.Point(249, 81)
        Me.txtBootVideoRate.Name = "txtBootVideoRate"
        Me.txtBootVideoRate.Size = New System.Drawing.Size(36, 19)
        Me.txtBootVideoRate.TabIndex = 20
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(297, 128)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(41, 12)
        Me.Label30.TabIndex = 23
        Me.Label30.Text = "件保存"
        '
        'txtHistorySaveLimitCount
        '
        Me.txtHistorySaveLimitCount.Location = New System.Drawing.Point(244, 125)
        Me.txtHistorySaveLimitCount.Name = "txtHistorySaveLimitCount"
        Me.txtHistorySaveLimitCount.Size = New System.Drawing.Size(47, 19)
        Me.txtHistorySaveLimitCount.TabIndex = 23
        '
        'cbHistorySaveLimit
        '
        Me.cbHistorySaveLimit.AutoSize = True
        Me.cbHistorySaveLimit.Location = New System.Drawing.Point(17, 127)
        Me.cbHistorySaveLimit.Name = "cbHistorySaveLimit"
        Me.cbHistorySaveLimit.Size = New System.Drawing.Size(221, 16)
        Me.cbHistorySaveLimit.TabIndex = 22
        Me.cbHistorySaveLimit.Text = "最近使ったファイルの保存件数を制限する"
        Me.cbHistorySaveLimit.UseVisualStyleBackColor = True
        '
        'cbRestraintScreenSaver
        '
        Me.cbRestraintScreenSaver.AutoSize = True
        Me.cbRestraintScreenSaver.Location = New System.Drawing.Point(17, 105)
        Me.cbRestraintScreenSaver.Name = "cbRestraintScreenSaver"
        Me.cbRestraintScreenSaver.Size = New System.Drawing.Size(380, 16)
        Me.cbRestraintScreenSaver.TabIndex = 21
        Me.cbRestraintScreenSaver.Text = "動画再生中はディスプレイの省電力またはスクリーンセーバー起動を抑止する"
        Me.cbRestraintScreenSaver.UseVisualStyleBackColor = True
        '
        'cbWindowSizeMovieSize
        '
        Me.cbWindowSizeMovieSize.AutoSize = True
        Me.cbWindowSizeMovieSize.Location = New System.Drawing.Point(17, 83)
        Me.cbWindowSizeMovieSize.Name = "cbWindowSizeMovieSize"
        Me.cbWindowSizeMovieSize.Size = New System.Drawing.Size(232, 16)
        Me.cbWindowSizeMovieSize.TabIndex = 19
        Me.cbWindowSizeMovieSize.Text = "動画再生開始時にウィンドウを動画サイズの"
        Me.cbWindowSizeMovieSize.UseVisualStyleBackColor = True
        '
        'cbMultiExec
        '
        Me.cbMultiExec.AutoSize = True
        Me.cbMultiExec.Location = New System.Drawing.Point(17, 61)
        Me.cbMultiExec.Name = "cbMultiExec"
        Me.cbMultiExec.Size = New System.Drawing.Size(124, 16)
        Me.cbMultiExec.TabIndex = 2
        Me.cbMultiExec.Text = "多重起動を許可する"
        Me.cbMultiExec.UseVisualStyleBackColor = True
        '
        'tpOption2
        '
        Me.tpOption2.Controls.Add(Me.cbWindowRound)
        Me.tpOption2.Controls.Add(Me.cbAppEndNickNameClear)
        Me.tpOption2.Controls.Add(Me.btnUserMaintenance)
        Me.tpOption2.Controls.Add(Me.Label66)
        Me.tpOption2.Controls.Add(Me.txtSpeedChangeList)
        Me.tpOption2.Controls.Add(Me.Label65)
        Me.tpOption2.Controls.Add(Me.cbPlayStartCommentPlayerActive)
        Me.tpOption2.Controls.Add(Me.cbCreatePlayListSortType)
        Me.tpOption2.Controls.Add(Me.Label64)
        Me.tpOption2.Controls.Add(Me.cbPlayListSubFolder)
        Me.tpOption2.Controls.Add(Me.cbTrackInfoView)
        Me.tpOption2.Controls.Add(Me.Label63)
        Me.tpOption2.Controls.Add(Me.txtPlaylistExtenstions)
        Me.tpOption2.Controls.Add(Me.Label62)
        Me.tpOption2.Controls.Add(Me.cbComment184)
        Me.tpOption2.Controls.Add(Me.cbNico184AutoOff)
        Me.tpOption2.Controls.Add(Me.cbWatchUrlStreaming)
        Me.tpOption2.Controls.Add(Me.cbOwnerDeletedCommentEffect)
        Me.tpOption2.Controls.Add(Me.cbReadDeletedComment)
        Me.tpOption2.Controls.Add(Me.cbHistoryPlayingTimeRestore)
        Me.tpOption2.Controls.Add(Me.cbPlayStartFullScreen)
        Me.tpOption2.Controls.Add(Me.cbCommentShiftRestoreFlag)
        Me.tpOption2.Controls.Add(Me.cbCommentShiftKeepFlag)
        Me.tpOption2.Controls.Add(Me.cbCommentGraphAlwaysDisplay)
        Me.tpOption2.Controls.Add(Me.lblFontName)
        Me.tpOption2.Controls.Add(Me.Label54)
        Me.tpOption2.Controls.Add(Me.btnFont)
        Me.tpOption2.Location = New System.Drawing.Point(4, 22)
        Me.tpOption2.Name = "tpOption2"
        Me.tpOption2.Padding = New System.Windows.Forms.Padding(3)
        Me.tpOption2.Size = New System.Drawing.Size(622, 507)
        Me.tpOption2.TabIndex = 9
        Me.tpOption2.Text = "オプション2"
        Me.tpOption2.UseVisualStyleBackColor = True
        '
        'cbWindowRound
        '
        Me.cbWindowRound.AutoSize = True
        Me.cbWindowRound.Location = New System.Drawing.Point(18, 385)
        Me.cbWindowRound.Name = "cbWindowRound"
        Me.cbWindowRound.Size = New System.Drawing.Size(188, 16)
        Me.cbWindowRound.TabIndex = 143
        Me.cbWindowRound.Text = "ウィンドウの角を丸める(Win11のみ)"
        Me.cbWindowRound.UseVisualStyleBackColor = True
        '
        'cbAppEndNickNameClear
        '
        Me.cbAppEndNickNameClear.AutoSize = True
        Me.cbAppEndNickNameClear.Location = New System.Drawing.Point(148, 360)
        Me.cbAppEndNickNameClear.Name = "cbAppEndNickNameClear"
        Me.cbAppEndNickNameClear.Size = New System.Drawing.Size(268, 16)
        Me.cbAppEndNickNameClear.TabIndex = 142
        Me.cbAppEndNickNameClear.Text = "アプリケーション終了時にニックネームリストをクリアする"
        Me.cbAppEndNickNameClear.UseVisualStyleBackColor = True
        '
        'btnUserMaintenance
        '
        Me.btnUserMaintenance.Location = New System.Drawing.Point(18, 356)
        Me.btnUserMaintenance.Name = "btnUserMaintenance"
        Me.btnUserMaintenance.Size = New System.Drawing.Size(113, 23)
        Me.btnUserMaintenance.TabIndex = 141
        Me.btnUserMaintenance.Text = "ユーザー管理"
        Me.btnUserMaintenance.UseVisualStyleBackColor = True
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Location = New System.Drawing.Point(487, 312)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(106, 12)
        Me.Label66.TabIndex = 137
        Me.Label66.Text = "(カンマ区切りで指定)"
        '
        'txtSpeedChangeList
        '
        Me.txtSpeedChangeList.Location = New System.Drawing.Point(125, 309)
        Me.txtSpeedChangeList.Name = "txtSpeedChangeList"
        Me.txtSpeedChangeList.Size = New System.Drawing.Size(356, 19)
        Me.txtSpeedChangeList.TabIndex = 136
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(16, 312)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(101, 12)
        Me.Label65.TabIndex = 135
        Me.Label65.Text = "再生速度倍率リスト"
        '
        'cbPlayStartCommentPlayerActive
        '
        Me.cbPlayStartCommentPlayerActive.AutoSize = True
        Me.cbPlayStartCommentPlayerActive.Location = New System.Drawing.Point(18, 125)
        Me.cbPlayStartCommentPlayerActive.Name = "cbPlayStartCommentPlayerActive"
        Me.cbPlayStartCommentPlayerActive.Size = New System.Drawing.Size(252, 16)
        Me.cbPlayStartCommentPlayerActive.TabIndex = 5
        Me.cbPlayStartCommentPlayerActive.Text = "再生開始時にコメントプレイヤーをアクティブにする"
        Me.cbPlayStartCommentPlayerActive.UseVisualStyleBackColor = True
        '
        'cbCreatePlayListSortType
        '
        Me.cbCreatePlayListSortType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCreatePlayListSortType.FormattingEnabled = True
        Me.cbCreatePlayListSortType.Items.AddRange(New Object() {"ソート無し", "ファイル名", "ニコニコ動画ID", "シャッフル"})
        Me.cbCreatePlayListSortType.Location = New System.Drawing.Point(281, 280)
        Me.cbCreatePlayListSortType.Name = "cbCreatePlayListSortType"
        Me.cbCreatePlayListSortType.Size = New System.Drawing.Size(121, 20)
        Me.cbCreatePlayListSortType.TabIndex = 134
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(16, 283)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(244, 12)
        Me.Label64.TabIndex = 133
        Me.Label64.Text = "フォルダドロップ時のプレイリスト生成時のソート方法"
        '
        'cbPlayListSubFolder
        '
        Me.cbPlayListSubFolder.AutoSize = True
        Me.cbPlayListSubFolder.Location = New System.Drawing.Point(18, 237)
        Me.cbPlayListSubFolder.Name = "cbPlayListSubFolder"
        Me.cbPlayListSubFolder.Size = New System.Drawing.Size(259, 16)
        Me.cbPlayListSubFolder.TabIndex = 119
        Me.cbPlayListSubFolder.Text = "フォルダドロップ時にサブフォルダもプレイリスト化する"
        Me.cbPlayListSubFolder.UseVisualStyleBackColor = True
        '
        'cbTrackInfoView
        '
        Me.cbTrackInfoView.AutoSize = True
        Me.cbTrackInfoView.Location = New System.Drawing.Point(18, 259)
        Me.cbTrackInfoView.Name = "cbTrackInfoView"
        Me.cbTrackInfoView.Size = New System.Drawing.Size(330, 16)
        Me.cbTrackInfoView.TabIndex = 130
        Me.cbTrackInfoView.Text = "再生時間コントロールのマウスオーバー時にトラック情報を表示する"
        Me.cbTrackInfoView.UseVisualStyleBackColor = True
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Location = New System.Drawing.Point(487, 215)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(106, 12)
        Me.Label63.TabIndex = 119
        Me.Label63.Text = "(カンマ区切りで指定)"
        '
        'txtPlaylistExtenstions
        '
        Me.txtPlaylistExtenstions.Location = New System.Drawing.Point(169, 212)
        Me.txtPlaylistExtenstions.Name = "txtPlaylistExtenstions"
        Me.txtPlaylistExtenstions.Size = New System.Drawing.Size(312, 19)
        Me.txtPlaylistExtenstions.TabIndex = 118
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(16, 215)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(138, 12)
        Me.Label62.TabIndex = 117
        Me.Label62.Text = "プレイリスト化対象の拡張子"
        '
        'cbComment184
        '
        Me.cbComment184.AutoSize = True
        Me.cbComment184.Location = New System.Drawing.Point(18, 191)
        Me.cbComment184.Name = "cbComment184"
        Me.cbComment184.Size = New System.Drawing.Size(137, 16)
        Me.cbComment184.TabIndex = 115
        Me.cbComment184.Text = "コメントを184で投稿する"
        Me.cbComment184.UseVisualStyleBackColor = True
        '
        'cbNico184AutoOff
        '
        Me.cbNico184AutoOff.AutoSize = True
        Me.cbNico184AutoOff.Location = New System.Drawing.Point(169, 191)
        Me.cbNico184AutoOff.Name = "cbNico184AutoOff"
        Me.cbNico184AutoOff.Size = New System.Drawing.Size(286, 16)
        Me.cbNico184AutoOff.TabIndex = 116
        Me.cbNico184AutoOff.Text = "コメントが184で投稿できない場合は自動的に184を外す"
        Me.cbNico184AutoOff.UseVisualStyleBackColor = True
        '
        'cbWatchUrlStreaming
        '
        Me.cbWatchUrlStreaming.AutoSize = True
        Me.cbWatchUrlStreaming.Location = New System.Drawing.Point(18, 334)
        Me.cbWatchUrlStreaming.Name = "cbWatchUrlStreaming"
        Me.cbWatchUrlStreaming.Size = New System.Drawing.Size(385, 16)
        Me.cbWatchUrlStreaming.TabIndex = 140
        Me.cbWatchUrlStreaming.Text = "動画情報内の動画ページへのリンクをクリックした場合はストリーミング再生する"
        Me.cbWatchUrlStreaming.UseVisualStyleBackColor = True
        '
        'cbOwnerDeletedCommentEffect
        '
        Me.cbOwnerDeletedCommentEffect.AutoSize = True
        Me.cbOwnerDeletedCommentEffect.Location = New System.Drawing.Point(169, 169)
        Me.cbOwnerDeletedCommentEffect.Name = "cbOwnerDeletedCommentEffect"
        Me.cbOwnerDeletedCommentEffect.Size = New System.Drawing.Size(167, 16)
        Me.cbOwnerDeletedCommentEffect.TabIndex = 113
        Me.cbOwnerDeletedCommentEffect.Text = "削除コメントを赤字で表示する"
        Me.cbOwnerDeletedCommentEffect.UseVisualStyleBackColor = True
        '
        'cbReadDeletedComment
        '
        Me.cbReadDeletedComment.AutoSize = True
        Me.cbReadDeletedComment.Location = New System.Drawing.Point(18, 169)
        Me.cbReadDeletedComment.Name = "cbReadDeletedComment"
        Me.cbReadDeletedComment.Size = New System.Drawing.Size(135, 16)
        Me.cbReadDeletedComment.TabIndex = 112
        Me.cbReadDeletedComment.Text = "削除コメントも読み込む"
        Me.cbReadDeletedComment.UseVisualStyleBackColor = True
        '
        'cbHistoryPlayingTimeRestore
        '
        Me.cbHistoryPlayingTimeRestore.AutoSize = True
        Me.cbHistoryPlayingTimeRestore.Location = New System.Drawing.Point(18, 147)
        Me.cbHistoryPlayingTimeRestore.Name = "cbHistoryPlayingTimeRestore"
        Me.cbHistoryPlayingTimeRestore.Size = New System.Drawing.Size(248, 16)
        Me.cbHistoryPlayingTimeRestore.TabIndex = 111
        Me.cbHistoryPlayingTimeRestore.Text = "最近使ったファイルをブックマーク形式で保存する"
        Me.cbHistoryPlayingTimeRestore.UseVisualStyleBackColor = True
        '
        'cbPlayStartFullScreen
        '
        Me.cbPlayStartFullScreen.AutoSize = True
        Me.cbPlayStartFullScreen.Location = New System.Drawing.Point(18, 103)
        Me.cbPlayStartFullScreen.Name = "cbPlayStartFullScreen"
        Me.cbPlayStartFullScreen.Size = New System.Drawing.Size(182, 16)
        Me.cbPlayStartFullScreen.TabIndex = 4
        Me.cbPlayStartFullScreen.Text = "再生開始時にフルスクリーンにする"
        Me.cbPlayStartFullScreen.UseVisualStyleBackColor = True
        '
        'cbCommentShiftRestoreFlag
        '
        Me.cbCommentShiftRestoreFlag.AutoSize = True
        Me.cbCommentShiftRestoreFlag.Location = New System.Drawing.Point(18, 81)
        Me.cbCommentShiftRestoreFlag.Name = "cbCommentShiftRestoreFlag"
        Me.cbCommentShiftRestoreFlag.Size = New System.Drawing.Size(222, 16)
        Me.cbCommentShiftRestoreFlag.TabIndex = 3
        Me.cbCommentShiftRestoreFlag.Text = "再生開始時にコメントシフトをリセットしない"
        Me.cbCommentShiftRestoreFlag.UseVisualStyleBackColor = True
        '
        'cbCommentShiftKeepFlag
        '
        Me.cbCommentShiftKeepFlag.AutoSize = True
        Me.cbCommentShiftKeepFlag.Location = New System.Drawing.Point(18, 59)
        Me.cbCommentShiftKeepFlag.Name = "cbCommentShiftKeepFlag"
        Me.cbCommentShiftKeepFlag.Size = New System.Drawing.Size(330, 16)
        Me.cbCommentShiftKeepFlag.TabIndex = 2
        Me.cbCommentShiftKeepFlag.Text = "動画ファイルごとにコメントシフトを保存して再生開始時に復元する"
        Me.cbCommentShiftKeepFlag.UseVisualStyleBackColor = True
        '
        'cbCommentGraphAlwaysDisplay
        '
        Me.cbCommentGraphAlwaysDisplay.AutoSize = True
        Me.cbCommentGraphAlwaysDisplay.Location = New System.Drawing.Point(18, 37)
        Me.cbCommentGraphAlwaysDisplay.Name = "cbCommentGraphAlwaysDisplay"
        Me.cbCommentGraphAlwaysDisplay.Size = New System.Drawing.Size(177, 16)
        Me.cbCommentGraphAlwaysDisplay.TabIndex = 1
        Me.cbCommentGraphAlwaysDisplay.Text = "コメント勢いグラフを常に表示する"
        Me.cbCommentGraphAlwaysDisplay.UseVisualStyleBackColor = True
        '
        'lblFontName
        '
        Me.lblFontName.AutoSize = True
        Me.lblFontName.Location = New System.Drawing.Point(157, 13)
        Me.lblFontName.Name = "lblFontName"
        Me.lblFontName.Size = New System.Drawing.Size(50, 12)
        Me.lblFontName.TabIndex = 53
        Me.lblFontName.Text = "フォント名"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(16, 13)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(89, 12)
        Me.Label54.TabIndex = 52
        Me.Label54.Text = "プレイリストフォント"
        '
        'btnFont
        '
        Me.btnFont.Location = New System.Drawing.Point(125, 8)
        Me.btnFont.Name = "btnFont"
        Me.btnFont.Size = New System.Drawing.Size(26, 23)
        Me.btnFont.TabIndex = 0
        Me.btnFont.Text = "..."
        Me.btnFont.UseVisualStyleBackColor = True
        '
        'tpRenderer
        '
        Me.tpRenderer.Controls.Add(Me.GroupBox2)
        Me.tpRenderer.Controls.Add(Me.gbAudio)
        Me.tpRenderer.Location = New System.Drawing.Point(4, 22)
        Me.tpRenderer.Name = "tpRenderer"
        Me.tpRenderer.Size = New System.Drawing.Size(622, 507)
        Me.tpRenderer.TabIndex = 3
        Me.tpRenderer.Text = "フィルタ"
        Me.tpRenderer.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rbDefault)
        Me.GroupBox2.Controls.Add(Me.rbEVR)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 15)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(594, 45)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "ビデオレンダラ"
        '
        'rbDefault
        '
        Me.rbDefault.AutoSize = True
        Me.rbDefault.Location = New System.Drawing.Point(15, 18)
        Me.rbDefault.Name = "rbDefault"
        Me.rbDefault.Size = New System.Drawing.Size(67, 16)
        Me.rbDefault.TabIndex = 0
        Me.rbDefault.TabStop = True
        Me.rbDefault.Text = "デフォルト"
        Me.rbDefault.UseVisualStyleBackColor = True
        '
        'rbEVR
        '
        Me.rbEVR.AutoSize = True
        Me.rbEVR.Location = New System.Drawing.Point(107, 18)
        Me.rbEVR.Name = "rbEVR"
        Me.rbEVR.Size = New System.Drawing.Size(46, 16)
        Me.rbEVR.TabIndex = 1
        Me.rbEVR.TabStop = True
        Me.rbEVR.Text = "EVR"
        Me.rbEVR.UseVisualStyleBackColor = True
        '
        'gbAudio
        '
        Me.gbAudio.Controls.Add(Me.lvUseFilter)
        Me.gbAudio.Controls.Add(Me.lvAllFilter)
        Me.gbAudio.Controls.Add(Me.btnRemoveFilter)
        Me.gbAudio.Controls.Add(Me.btnAddFilter)
        Me.gbAudio.Location = New System.Drawing.Point(16, 66)
        Me.gbAudio.Name = "gbAudio"
        Me.gbAudio.Size = New System.Drawing.Size(594, 423)
        Me.gbAudio.TabIndex = 1
        Me.gbAudio.TabStop = False
        Me.gbAudio.Text = "外部フィルタ"
        '
        'lvUseFilter
        '
        Me.lvUseFilter.CheckBoxes = True
        Me.lvUseFilter.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvUseFilter.ContextMenuStrip = Me.cmdFilterUser
        Me.lvUseFilter.FullRowSelect = True
        Me.lvUseFilter.HideSelection = False
        Me.lvUseFilter.Location = New System.Drawing.Point(320, 18)
        Me.lvUseFilter.MultiSelect = False
        Me.lvUseFilter.Name = "lvUseFilter"
        Me.lvUseFilter.Size = New System.Drawing.Size(268, 399)
        Me.lvUseFilter.TabIndex = 3
        Me.lvUseFilter.UseCompatibleStateImageBehavior = False
        Me.lvUseFilter.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "フィルタ名"
        Me.ColumnHeader1.Width = 204
        '
        'cmdFilterUser
        '
        Me.cmdFilterUser.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiPropUser})
        Me.cmdFilterUser.Name = "cmdFilterUser"
        Me.cmdFilterUser.Size = New System.Drawing.Size(119, 26)
        '
        'tsmiPropUser
        '
        Me.tsmiPropUser.Name = "tsmiPropUser"
        Me.tsmiPropUser.Size = New System.Drawing.Size(118, 22)
        Me.tsmiPropUser.Text = "プロパティ"
        '
        'lvAllFilter
        '
        Me.lvAllFilter.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chName})
        Me.lvAllFilter.ContextMenuStrip = Me.cmsFilterAll
        Me.lvAllFilter.FullRowSelect = True
        Me.lvAllFilter.HideSelection = False
        Me.lvAllFilter.Location = New System.Drawing.Point(6, 18)
        Me.lvAllFilter.MultiSelect = False
        Me.lvAllFilter.Name = "lvAllFilter"
        Me.lvAllFilter.Size = New System.Drawing.Size(264, 399)
        Me.lvAllFilter.TabIndex = 0
        Me.lvAllFilter.UseCompatibleStateImageBehavior = False
        Me.lvAllFilter.View = System.Windows.Forms.View.Details
        '
        'chName
        '
        Me.chName.Text = "フィルタ名"
        Me.chName.Width = 204
        '
        'cmsFilterAll
        '
        Me.cmsFilterAll.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiPropAll})
        Me.cmsFilterAll.Name = "cmsFilterAll"
        Me.cmsFilterAll.Size = New System.Drawing.Size(119, 26)
        '
        'tsmiPropAll
        '
        Me.tsmiPropAll.Name = "tsmiPropAll"
        Me.tsmiPropAll.Size = New System.Drawing.Size(118, 22)
        Me.tsmiPropAll.Text = "プロパティ"
        '
        'btnRemoveFilter
        '
        Me.btnRemoveFilter.Location = New System.Drawing.Point(276, 209)
        Me.btnRemoveFilter.Name = "btnRemoveFilter"
        Me.btnRemoveFilter.Size = New System.Drawing.Size(38, 23)
        Me.btnRemoveFilter.TabIndex = 2
        Me.btnRemoveFilter.Text = "<<"
        Me.btnRemoveFilter.UseVisualStyleBackColor = True
        '
        'btnAddFilter
        '
        Me.btnAddFilter.Location = New System.Drawing.Point(276, 180)
        Me.btnAddFilter.Name = "btnAddFilter"
        Me.btnAddFilter.Size = New System.Drawing.Size(38, 23)
        Me.btnAddFilter.TabIndex = 1
        Me.btnAddFilter.Text = ">>"
        Me.btnAddFilter.UseVisualStyleBackColor = True
        '
        'tpNico
        '
        Me.tpNico.Controls.Add(Me.btnWebView2Login)
        Me.tpNico.Controls.Add(Me.rbWebView2Cookie)
        Me.tpNico.Controls.Add(Me.rbNoLoginNicoNico)
        Me.tpNico.Controls.Add(Me.btnIeLogin)
        Me.tpNico.Controls.Add(Me.btnBrowseFile)
        Me.tpNico.Controls.Add(Me.txtChromeCookieFile)
        Me.tpNico.Controls.Add(Me.rbChrome)
        Me.tpNico.Controls.Add(Me.cbSearchSubFolder)
        Me.tpNico.Controls.Add(Me.rbIECookie)
        Me.tpNico.Controls.Add(Me.btnBrowse)
        Me.tpNico.Controls.Add(Me.txtLoginCookieFolder)
        Me.tpNico.Controls.Add(Me.rbCookieFolder)
        Me.tpNico.Controls.Add(Me.rbToolLogin)
        Me.tpNico.Controls.Add(Me.txtLoginPassword)
        Me.tpNico.Controls.Add(Me.Label20)
        Me.tpNico.Controls.Add(Me.txtLoginMailAddr)
        Me.tpNico.Controls.Add(Me.Label21)
        Me.tpNico.Location = New System.Drawing.Point(4, 22)
        Me.tpNico.Name = "tpNico"
        Me.tpNico.Size = New System.Drawing.Size(622, 507)
        Me.tpNico.TabIndex = 4
        Me.tpNico.Text = "ニコニコ"
        Me.tpNico.UseVisualStyleBackColor = True
        '
        'btnWebView2Login
        '
        Me.btnWebView2Login.Location = New System.Drawing.Point(256, 52)
        Me.btnWebView2Login.Name = "btnWebView2Login"
        Me.btnWebView2Login.Size = New System.Drawing.Size(198, 22)
        Me.btnWebView2Login.TabIndex = 6
        Me.btnWebView2Login.Text = "WebView2ブラウザを起動"
        Me.btnWebView2Login.UseVisualStyleBackColor = True
        '
        'rbWebView2Cookie
        '
        Me.rbWebView2Cookie.AutoSize = True
        Me.rbWebView2Cookie.Location = New System.Drawing.Point(16, 55)
        Me.rbWebView2Cookie.Name = "rbWebView2Cookie"
        Me.rbWebView2Cookie.Size = New System.Drawing.Size(208, 16)
        Me.rbWebView2Cookie.TabIndex = 5
        Me.rbWebView2Cookie.Text = "WebView2ブラウザのクッキーを取得する"
        Me.rbWebView2Cookie.UseVisualStyleBackColor = True
        '
        'rbNoLoginNicoNico
        '
        Me.rbNoLoginNicoNico.AutoSize = True
        Me.rbNoLoginNicoNico.Location = New System.Drawing.Point(16, 24)
        Me.rbNoLoginNicoNico.Name = "rbNoLoginNicoNico"
        Me.rbNoLoginNicoNico.Size = New System.Drawing.Size(88, 16)
        Me.rbNoLoginNicoNico.TabIndex = 0
        Me.rbNoLoginNicoNico.Text = "ログインしない"
        Me.rbNoLoginNicoNico.UseVisualStyleBackColor = True
        '
        'btnIeLogin
        '
        Me.btnIeLogin.Location = New System.Drawing.Point(176, 386)
        Me.btnIeLogin.Name = "btnIeLogin"
        Me.btnIeLogin.Size = New System.Drawing.Size(84, 22)
        Me.btnIeLogin.TabIndex = 2
        Me.btnIeLogin.Text = "IEを起動"
        Me.btnIeLogin.UseVisualStyleBackColor = True
        Me.btnIeLogin.Visible = False
        '
        'btnBrowseFile
        '
        Me.btnBrowseFile.Location = New System.Drawing.Point(480, 340)
        Me.btnBrowseFile.Name = "btnBrowseFile"
        Me.btnBrowseFile.Size = New System.Drawing.Size(46, 22)
        Me.btnBrowseFile.TabIndex = 10
        Me.btnBrowseFile.Text = "参照"
        Me.btnBrowseFile.UseVisualStyleBackColor = True
        Me.btnBrowseFile.Visible = False
        '
        'txtChromeCookieFile
        '
        Me.txtChromeCookieFile.Location = New System.Drawing.Point(37, 342)
        Me.txtChromeCookieFile.Name = "txtChromeCookieFile"
        Me.txtChromeCookieFile.Size = New System.Drawing.Size(437, 19)
        Me.txtChromeCookieFile.TabIndex = 9
        Me.txtChromeCookieFile.Visible = False
        '
        'rbChrome
        '
        Me.rbChrome.AutoSize = True
        Me.rbChrome.Location = New System.Drawing.Point(16, 320)
        Me.rbChrome.Name = "rbChrome"
        Me.rbChrome.Size = New System.Drawing.Size(282, 16)
        Me.rbChrome.TabIndex = 8
        Me.rbChrome.Text = "クッキーファイルを指定する (Chrome クッキー暗号化版)"
        Me.rbChrome.UseVisualStyleBackColor = True
        Me.rbChrome.Visible = False
        '
        'cbSearchSubFolder
        '
        Me.cbSearchSubFolder.AutoSize = True
        Me.cbSearchSubFolder.Location = New System.Drawing.Point(37, 298)
        Me.cbSearchSubFolder.Name = "cbSearchSubFolder"
        Me.cbSearchSubFolder.Size = New System.Drawing.Size(163, 16)
        Me.cbSearchSubFolder.TabIndex = 7
        Me.cbSearchSubFolder.Text = "サブフォルダも検索対象にする"
        Me.cbSearchSubFolder.UseVisualStyleBackColor = True
        Me.cbSearchSubFolder.Visible = False
        '
        'rbIECookie
        '
        Me.rbIECookie.AutoSize = True
        Me.rbIECookie.Location = New System.Drawing.Point(26, 389)
        Me.rbIECookie.Name = "rbIECookie"
        Me.rbIECookie.Size = New System.Drawing.Size(130, 16)
        Me.rbIECookie.TabIndex = 1
        Me.rbIECookie.Text = "IEのクッキーを取得する"
        Me.rbIECookie.UseVisualStyleBackColor = True
        Me.rbIECookie.Visible = False
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(480, 271)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(46, 22)
        Me.btnBrowse.TabIndex = 6
        Me.btnBrowse.Text = "参照"
        Me.btnBrowse.UseVisualStyleBackColor = True
        Me.btnBrowse.Visible = False
        '
        'txtLoginCookieFolder
        '
        Me.txtLoginCookieFolder.Location = New System.Drawing.Point(37, 273)
        Me.txtLoginCookieFolder.Name = "txtLoginCookieFolder"
        Me.txtLoginCookieFolder.Size = New System.Drawing.Size(437, 19)
        Me.txtLoginCookieFolder.TabIndex = 5
        Me.txtLoginCookieFolder.Visible = False
        '
        'rbCookieFolder
        '
        Me.rbCookieFolder.AutoSize = True
        Me.rbCookieFolder.Location = New System.Drawing.Point(16, 251)
        Me.rbCookieFolder.Name = "rbCookieFolder"
        Me.rbCookieFolder.Size = New System.Drawing.Size(286, 16)
        Me.rbCookieFolder.TabIndex = 4
        Me.rbCookieFolder.Text = "クッキーのあるフォルダを指定する (Chrome, Firefoxなど)"
        Me.rbCookieFolder.UseVisualStyleBackColor = True
        Me.rbCookieFolder.Visible = False
        '
        'rbToolLogin
        '
        Me.rbToolLogin.AutoSize = True
        Me.rbToolLogin.Location = New System.Drawing.Point(16, 87)
        Me.rbToolLogin.Name = "rbToolLogin"
        Me.rbToolLogin.Size = New System.Drawing.Size(135, 16)
        Me.rbToolLogin.TabIndex = 11
        Me.rbToolLogin.Text = "このツールでログインする"
        Me.rbToolLogin.UseVisualStyleBackColor = True
        '
        'txtLoginPassword
        '
        Me.txtLoginPassword.Location = New System.Drawing.Point(176, 133)
        Me.txtLoginPassword.Name = "txtLoginPassword"
        Me.txtLoginPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtLoginPassword.Size = New System.Drawing.Size(169, 19)
        Me.txtLoginPassword.TabIndex = 13
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(56, 136)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(52, 12)
        Me.Label20.TabIndex = 65
        Me.Label20.Text = "パスワード"
        '
        'txtLoginMailAddr
        '
        Me.txtLoginMailAddr.Location = New System.Drawing.Point(176, 108)
        Me.txtLoginMailAddr.Name = "txtLoginMailAddr"
        Me.txtLoginMailAddr.Size = New System.Drawing.Size(169, 19)
        Me.txtLoginMailAddr.TabIndex = 12
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(56, 111)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(105, 12)
        Me.Label21.TabIndex = 64
        Me.Label21.Text = "ログインメールアドレス"
        '
        'tpYouTube
        '
        Me.tpYouTube.Controls.Add(Me.btnWebView2LoginYoutube)
        Me.tpYouTube.Location = New System.Drawing.Point(4, 22)
        Me.tpYouTube.Name = "tpYouTube"
        Me.tpYouTube.Size = New System.Drawing.Size(622, 507)
        Me.tpYouTube.TabIndex = 10
        Me.tpYouTube.Text = "YouTube"
        Me.tpYouTube.UseVisualStyleBackColor = True
        '
        'btnWebView2LoginYoutube
        '
        Me.btnWebView2LoginYoutube.Location = New System.Drawing.Point(23, 31)
        Me.btnWebView2LoginYoutube.Name = "btnWebView2LoginYoutube"
        Me.btnWebView2LoginYoutube.Size = New System.Drawing.Size(198, 22)
        Me.btnWebView2LoginYoutube.TabIndex = 7
        Me.btnWebView2LoginYoutube.Text = "WebView2ブラウザを起動"
        Me.btnWebView2LoginYoutube.UseVisualStyleBackColor = True
        '
        'tpAppConnect
        '
        Me.tpAppConnect.Controls.Add(Me.GroupBox1)
        Me.tpAppConnect.Controls.Add(Me.GroupBox3)
        Me.tpAppConnect.Location = New System.Drawing.Point(4, 22)
        Me.tpAppConnect.Name = "tpAppConnect"
        Me.tpAppConnect.Size = New System.Drawing.Size(622, 507)
        Me.tpAppConnect.TabIndex = 7
        Me.tpAppConnect.Text = "外部連携"
        Me.tpAppConnect.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label69)
        Me.GroupBox1.Controls.Add(Me.btnWebBrowserForYoutube)
        Me.GroupBox1.Controls.Add(Me.txtWebBrowserPathForYoutube)
        Me.GroupBox1.Controls.Add(Me.Label31)
        Me.GroupBox1.Controls.Add(Me.btnWebBrowser)
        Me.GroupBox1.Controls.Add(Me.txtWebBrowserPath)
        Me.GroupBox1.Location = New System.Drawing.Point(14, 119)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(516, 128)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "ウェブブラウザ"
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(15, 71)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(214, 12)
        Me.Label69.TabIndex = 5
        Me.Label69.Text = "YouTube用ウェブブラウザを指定してください。"
        '
        'btnWebBrowserForYoutube
        '
        Me.btnWebBrowserForYoutube.Location = New System.Drawing.Point(452, 86)
        Me.btnWebBrowserForYoutube.Name = "btnWebBrowserForYoutube"
        Me.btnWebBrowserForYoutube.Size = New System.Drawing.Size(58, 23)
        Me.btnWebBrowserForYoutube.TabIndex = 4
        Me.btnWebBrowserForYoutube.Text = "参照"
        Me.btnWebBrowserForYoutube.UseVisualStyleBackColor = True
        '
        'txtWebBrowserPathForYoutube
        '
        Me.txtWebBrowserPathForYoutube.Location = New System.Drawing.Point(17, 88)
        Me.txtWebBrowserPathForYoutube.Name = "txtWebBrowserPathForYoutube"
        Me.txtWebBrowserPathForYoutube.Size = New System.Drawing.Size(429, 19)
        Me.txtWebBrowserPathForYoutube.TabIndex = 3
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(15, 20)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(158, 12)
        Me.Label31.TabIndex = 2
        Me.Label31.Text = "ウェブブラウザを指定してください。"
        '
        'btnWebBrowser
        '
        Me.btnWebBrowser.Location = New System.Drawing.Point(452, 35)
        Me.btnWebBrowser.Name = "btnWebBrowser"
        Me.btnWebBrowser.Size = New System.Drawing.Size(58, 23)
        Me.btnWebBrowser.TabIndex = 1
        Me.btnWebBrowser.Text = "参照"
        Me.btnWebBrowser.UseVisualStyleBackColor = True
        '
        'txtWebBrowserPath
        '
        Me.txtWebBrowserPath.Location = New System.Drawing.Point(17, 37)
        Me.txtWebBrowserPath.Name = "txtWebBrowserPath"
        Me.txtWebBrowserPath.Size = New System.Drawing.Size(429, 19)
        Me.txtWebBrowserPath.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label43)
        Me.GroupBox3.Controls.Add(Me.txtBouyomichanWaitTime)
        Me.GroupBox3.Controls.Add(Me.Label38)
        Me.GroupBox3.Controls.Add(Me.Label29)
        Me.GroupBox3.Controls.Add(Me.btnBouyomichan)
        Me.GroupBox3.Controls.Add(Me.txtBouyomiChanFolder)
        Me.GroupBox3.Location = New System.Drawing.Point(14, 13)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(516, 100)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "棒読みちゃん"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(156, 68)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(17, 12)
        Me.Label43.TabIndex = 5
        Me.Label43.Text = "秒"
        '
        'txtBouyomichanWaitTime
        '
        Me.txtBouyomichanWaitTime.Location = New System.Drawing.Point(107, 65)
        Me.txtBouyomichanWaitTime.Name = "txtBouyomichanWaitTime"
        Me.txtBouyomichanWaitTime.Size = New System.Drawing.Size(43, 19)
        Me.txtBouyomichanWaitTime.TabIndex = 4
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(15, 68)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(86, 12)
        Me.Label38.TabIndex = 3
        Me.Label38.Text = "コメント送信間隔"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(15, 20)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(204, 12)
        Me.Label29.TabIndex = 2
        Me.Label29.Text = "棒読みちゃんのフォルダを指定してください。"
        '
        'btnBouyomichan
        '
        Me.btnBouyomichan.Location = New System.Drawing.Point(452, 35)
        Me.btnBouyomichan.Name = "btnBouyomichan"
        Me.btnBouyomichan.Size = New System.Drawing.Size(58, 23)
        Me.btnBouyomichan.TabIndex = 1
        Me.btnBouyomichan.Text = "参照"
        Me.btnBouyomichan.UseVisualStyleBackColor = True
        '
        'txtBouyomiChanFolder
        '
        Me.txtBouyomiChanFolder.Location = New System.Drawing.Point(17, 37)
        Me.txtBouyomiChanFolder.Name = "txtBouyomiChanFolder"
        Me.txtBouyomiChanFolder.Size = New System.Drawing.Size(429, 19)
        Me.txtBouyomiChanFolder.TabIndex = 0
        '
        'tpVersionInfo
        '
        Me.tpVersionInfo.Controls.Add(Me.llOpenConfigFolder)
        Me.tpVersionInfo.Controls.Add(Me.llHomePage)
        Me.tpVersionInfo.Controls.Add(Me.lblAppName)
        Me.tpVersionInfo.Controls.Add(Me.PictureBox1)
        Me.tpVersionInfo.Location = New System.Drawing.Point(4, 22)
        Me.tpVersionInfo.Name = "tpVersionInfo"
        Me.tpVersionInfo.Size = New System.Drawing.Size(622, 507)
        Me.tpVersionInfo.TabIndex = 5
        Me.tpVersionInfo.Text = "バージョン情報"
        Me.tpVersionInfo.UseVisualStyleBackColor = True
        '
        'llOpenConfigFolder
        '
        Me.llOpenConfigFolder.AutoSize = True
        Me.llOpenConfigFolder.Location = New System.Drawing.Point(12, 451)
        Me.llOpenConfigFolder.Name = "llOpenConfigFolder"
        Me.llOpenConfigFolder.Size = New System.Drawing.Size(148, 12)
        Me.llOpenConfigFolder.TabIndex = 13
        Me.llOpenConfigFolder.TabStop = True
        Me.llOpenConfigFolder.Text = "設定ファイルの保存場所を開く"
        '
        'llHomePage
        '
        Me.llHomePage.AutoSize = True
        Me.llHomePage.Location = New System.Drawing.Point(78, 50)
        Me.llHomePage.Name = "llHomePage"
        Me.llHomePage.Size = New System.Drawing.Size(144, 12)
        Me.llHomePage.TabIndex = 11
        Me.llHomePage.TabStop = True
        Me.llHomePage.Text = "http://homepage.example/commeon/"
        '
        'lblAppName
        '
        Me.lblAppName.AutoSize = True
        Me.lblAppName.Location = New System.Drawing.Point(78, 25)
        Me.lblAppName.Name = "lblAppName"
        Me.lblAppName.Size = New System.Drawing.Size(65, 12)
        Me.lblAppName.TabIndex = 9
        Me.lblAppName.Text = "アプリタイトル"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.InitialImage = Nothing
        Me.PictureBox1.Location = New System.Drawing.Point(14, 19)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 8
        Me.PictureBox1.TabStop = False
        '
        'frmConfig
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(640, 577)
        Me.Controls.Add(Me.tcMain)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmConfig"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "設定"
        Me.tcMain.ResumeLayout(False)
        Me.tpAll.ResumeLayout(False)
        Me.tpAll.PerformLayout()
        Me.gbFrameRate.ResumeLayout(False)
        Me.gbFrameRate.PerformLayout()
        Me.fbDebug.ResumeLayout(False)
        Me.fbDebug.PerformLayout()
        Me.cbTransparentType.ResumeLayout(False)
        Me.cbTransparentType.PerformLayout()
        Me.tpOperation.ResumeLayout(False)
        Me.tpOperation.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.tbControlOpacity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpFont.ResumeLayout(False)
        Me.tpFont.PerformLayout()
        Me.tpNetwork.ResumeLayout(False)
        Me.tpNetwork.PerformLayout()
        Me.tpOption.ResumeLayout(False)
        Me.tpOption.PerformLayout()
        CType(Me.nudSearchHistorySaveCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpOption2.ResumeLayout(False)
        Me.tpOption2.PerformLayout()
        Me.tpRenderer.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.gbAudio.ResumeLayout(False)
        Me.cmdFilterUser.ResumeLayout(False)
        Me.cmsFilterAll.ResumeLayout(False)
        Me.tpNico.ResumeLayout(False)
        Me.tpNico.PerformLayout()
        Me.tpYouTube.ResumeLayout(False)
        Me.tpAppConnect.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.tpVersionInfo.ResumeLayout(False)
        Me.tpVersionInfo.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
