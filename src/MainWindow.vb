''' <summary>
''' The start window (StartupUri MainWindow.xaml). It owns the DirectShow graph and shows the video;
''' the comment player CommentPlayerWindow lies over it as a separate borderless window and copies its position,
''' size and state here. Other threads ask for a new file through bPlayStart/playStartFiles, which
''' the timer picks up on this window's thread.
''' </summary>
Partial Public Class MainWindow
    Inherits System.Windows.Window

    Public commentPlayer As CommentPlayerWindow

    '動画用フィルタグラフオブジェクト
    Public gb As DirectShowLib.IGraphBuilder = Nothing
    Public mc As DirectShowLib.IMediaControl = Nothing
    Public ms As DirectShowLib.IMediaSeeking = Nothing
    Public ba As DirectShowLib.IBasicAudio = Nothing
    Private vw As DirectShowLib.IVideoWindow = Nothing
    Private bv As DirectShowLib.IBasicVideo = Nothing
    Private EVRFilter As DirectShowLib.IBaseFilter = Nothing
    Private EVRCtrl As DSInterfaces.IMFVideoDisplayControl = Nothing
    Private addFilterObjectList As New List(Of DirectShowLib.IBaseFilter)
    ''' <summary>
    ''' The user filter whose name says TimeStretch; its property page has its own key.
    ''' </summary>
    Public CyberLinkTimeStretchFilter As DirectShowLib.IBaseFilter = Nothing

    ' 再生開始要求。playStartFiles is set last by the callers and taken (set to Nothing) by the timer.
    Public bPlayStart As Boolean = False
    Public playStartFiles As List(Of String) = Nothing
    Public bStreamingStopFlag As Boolean = False

    ''' <summary>
    ''' -1 while comments load (loadingMessage says so); from 0 it counts timer ticks since the
    ''' last message was set.
    ''' </summary>
    Public loadingMessage As String = Nothing
    Public saveMessageCnt As Integer = 0
    ''' <summary>
    ''' Ticks since the volume last changed; the volume is saved when it reaches VOLUME_SAVE_TICKS.
    ''' </summary>
    Public saveVolumeCnt As Integer = VOLUME_SAVE_TICKS
    ' 連続取得制限用のカウンタ (1 tick = 250 ms)
    Public newCommentGetCnt As Integer = 0
    Public youtubeReplayChatGetCnt As Integer = 0

    ' 動画の位置と拡大 (DIP): zoomX/zoomY move the picture, zoomInOut shrinks it on each side.
    Public zoomX As Double = 0
    Public zoomY As Double = 0
    Public zoomInOut As Double = 0
    ''' <summary>
    ''' Height divided by width of the picture: 3/4 for 4:3, 9/16 for 16:9.
    ''' </summary>
    Public videoAspect As Double = 9 / 16
    ''' <summary>
    ''' Where windowMoveAdjust put the picture in this window (DIP); COMMENT_DRAW_VIDEO_SIZE keeps
    ''' the comments inside its height, and VIDEO_DISPLAY_SIZE shows its size.
    ''' </summary>
    Public videoRect As System.Windows.Rect

    ' Copies of this window's place for the other windows' threads; winDpi is device pixels per DIP.
    Public winDpi As Double = 1
    Public winLeft As Double
    Public winTop As Double
    Public winWidth As Double
    Public winHeight As Double
    Public winState As System.Windows.WindowState = System.Windows.WindowState.Normal

    Public bWindowResizeBorder As Boolean = clsCommon.bWindowResizeBorder
    Public isVista As Boolean = Environment.OSVersion.Version.Major >= 6

    Private WithEvents playTimer As New System.Windows.Threading.DispatcherTimer()
    Private Const VOLUME_SAVE_TICKS As Integer = 8
    Private appliedVolume As Integer = Integer.MinValue
    Private endStopwatch As New Stopwatch()
    Private bAppClosing As Boolean = False
    ' ES_SYSTEM_REQUIRED (1) Or ES_DISPLAY_REQUIRED (2) without ES_CONTINUOUS resets the idle timers once.
    Private Declare Function SetThreadExecutionState Lib "kernel32.dll" (ByVal esFlags As UInteger) As UInteger
    ' シークプレビューの置き場所: over the video, under the comment player.
    Private previewCanvas As New System.Windows.Controls.Canvas()

    Public Sub New()
        InitializeComponent()
        CType(Me.Content, System.Windows.Controls.Grid).Children.Add(previewCanvas)
        ' The shared state that holds WPF-typed objects is created here, not in clsCommon.
        If clsCommon.playingMovieInfo Is Nothing Then clsCommon.playingMovieInfo = New clsPlayingMovieInfo()
        If clsCommon.commentHash Is Nothing Then clsCommon.commentHash = New clsComment(clsCommon.COMMENT_ROWS) {}
        clsCommon.mainWindowObject = Me
        Me.Left = clsConfig.main_window_left
        Me.Top = clsConfig.main_window_top
        Me.Width = clsConfig.main_window_width
        Me.Height = clsConfig.main_window_height
    End Sub

    Private Sub MainWindow_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        windowMoveAdjust(False, True, True, True, False)

        'コメントプレイヤーを作成して動画の上に重ねる
        commentPlayer = New CommentPlayerWindow()
        commentPlayer.mainWindow = Me
        commentPlayer.Left = Me.Left
        commentPlayer.Top = Me.Top
        commentPlayer.Width = Me.Width
        commentPlayer.Height = Me.Height
        AddHandler commentPlayer.Closed, AddressOf commentPlayer_Closed
        commentPlayer.Show()
        If clsCommon.VIDEO_TRANSPARENT Then
            Me.Visibility = System.Windows.Visibility.Hidden
            commentPlayer.ShowInTaskbar = True
        End If

        ' 2重起動された側がファイルを渡してくる受け口。Only the first copy gets the channel.
        Try
            clsCommon.ipcServer = New IpcServer()
        Catch ex As Exception
        End Try

        ' Files on the command line are played first; otherwise the last session is restored.
        Dim args As New List(Of String)
        For i As Integer = 1 To Environment.GetCommandLineArgs().Length - 1
            args.Add(Environment.GetCommandLineArgs()(i))
        Next
        If args.Count > 0 Then
            clsCommon.seqPlayFlg = False
            clsCommon.seqPlayList.Clear()
            playStartFiles = args
            bPlayStart = True
        ElseIf clsCommon.bPlayStatusRestore AndAlso clsCommon.playStatus.playingMovieFilePath IsNot Nothing Then
            playStartFiles = New List(Of String) From {clsCommon.playStatus.playingMovieFilePath}
            bPlayStart = True
        End If

        playTimer.Interval = TimeSpan.FromMilliseconds(250)
        playTimer.Start()
    End Sub

    ''' <summary>
    ''' Runs on this window's thread: counters, the volume, the requests of the other windows and
    ''' threads, and the end of the video.
    ''' </summary>
    Private Sub playTimer_Tick(sender As Object, e As EventArgs) Handles playTimer.Tick
        Try
            newCommentGetCnt += 1
            youtubeReplayChatGetCnt += 1
            If saveMessageCnt >= 0 Then saveMessageCnt += 1

            ' DirectShow volume is -10000 (silent) to 0 (full); keys and wheel change it unchecked.
            If clsCommon.volume > 0 Then clsCommon.volume = 0
            If clsCommon.volume < -10000 Then clsCommon.volume = -10000
            If ba IsNot Nothing AndAlso Not clsCommon.bMute AndAlso appliedVolume <> clsCommon.volume Then
                ba.put_Volume(clsCommon.volume)
                appliedVolume = clsCommon.volume
            End If
            saveVolumeCnt += 1
            If saveVolumeCnt = VOLUME_SAVE_TICKS Then saveConfig(False)
            ' 動画再生中はディスプレイの省電力またはスクリーンセーバー起動を抑止する
            If clsCommon.bRestraintScreenSaver AndAlso commentPlayer.bPlaying = CommentPlayerWindow.PLAY_STAT.PLAYING AndAlso (clsCommon.playingMovieInfo.playingMovieFilePath IsNot Nothing OrElse clsCommon.playingMovieInfo.isCommentOnlyPlaying) Then SetThreadExecutionState(3UI)

            If clsCommon.ipcServer IsNot Nothing AndAlso clsCommon.ipcServer.RemoteObject.bNewVideoOpen Then
                clsCommon.ipcServer.RemoteObject.bNewVideoOpen = False
                commentPlayer.ipcVideoLoad()
            End If

            If bStreamingStopFlag Then
                bStreamingStopFlag = False
                clsCommon.playingMovieInfo.bStreaming = False
            End If

            If bPlayStart AndAlso playStartFiles IsNot Nothing Then
                Dim files As List(Of String) = playStartFiles
                playStartFiles = Nothing
                bPlayStart = False
                Try
                    loadVideoAndComment(files, False)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical)
                End Try
            End If

            checkVideoEnd()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' At the end of the file (plus the videoEndMargin seconds of afterglow) the next playlist
    ''' entry starts; without a playlist playListEnd decides: 1 repeats, 2 closes the application.
    ''' </summary>
    Private Sub checkVideoEnd()
        If ms Is Nothing OrElse commentPlayer.bPlaying <> CommentPlayerWindow.PLAY_STAT.PLAYING Then
            endStopwatch.Reset()
            Return
        End If
        Dim pos As Long, duration As Long
        ms.GetCurrentPosition(pos)
        ms.GetDuration(duration)
        ' 区間リピート: past the B point play goes back to A (seekTo keeps 0 inside the repeat).
        If clsCommon.playingMovieInfo.bABRepeatEnd AndAlso pos >= CLng(clsCommon.playingMovieInfo.ABRepeatEndTime * 10000000) Then
            seekTo(0)
            clsCommon.sw.Restart()
            commentPlayer.commentPositionReset()
            Return
        End If
        If duration <= 0 OrElse pos < duration Then
            endStopwatch.Reset()
            Return
        End If
        If Not endStopwatch.IsRunning Then endStopwatch.Start()
        If endStopwatch.ElapsedMilliseconds < clsCommon.videoEndMargin * 1000 Then Return
        endStopwatch.Reset()
        If clsCommon.seqPlayFlg Then
            ' seqPlayNext applies playListEnd itself after the last entry.
            seqPlayNext()
            If bPlayStart OrElse clsCommon.playListEnd = 2 Then Return
        ElseIf clsCommon.playListEnd = 1 Then
            seekTo(0)
            clsCommon.currentPositionMilliseconds = 0
            clsCommon.sw.Restart()
            commentPlayer.commentPositionReset()
            Return
        ElseIf clsCommon.playListEnd = 2 Then
            Me.Close()
            Return
        End If
        If clsCommon.fullScreenCancel Then commentPlayer.cancelFullScreen()
        commentPlayer.playPause()
    End Sub

#Region "再生"
    ''' <summary>
    ''' Plays what the drop, paste, playlist and history code hand over. One video plays with the
    ''' comment files given beside it, or else those found next to it; several videos or a folder
    ''' become a playlist; .cbm and .m3u open as such; comment files alone play without video.
    ''' </summary>
    Public Sub loadVideoAndComment(files As List(Of String), commentOnly As Boolean)
        If files Is Nothing OrElse files.Count = 0 Then Return
        Dim movieFiles As New List(Of String)
        Dim commentFiles As New List(Of String)
        For Each f As String In files
            Dim ext As String = ""
            If Not f.StartsWith("http://") AndAlso Not f.StartsWith("https://") Then ext = IO.Path.GetExtension(f).ToLower()
            If ext = ".xml" OrElse ext = ".jsonl" Then
                commentFiles.Add(f)
            ElseIf ext = ".cbm" Then
                bookmarkOpenCore(f) : Return
            ElseIf ext = ".m3u" OrElse ext = ".m3u8" Then
                m3uOpenCore(f) : Return
            Else
                movieFiles.Add(f)
            End If
        Next
        If Not commentOnly AndAlso (movieFiles.Count > 1 OrElse (movieFiles.Count = 1 AndAlso IO.Directory.Exists(movieFiles(0)))) Then
            createPlayList(movieFiles)
            Return
        End If

        Dim movieFile As String = Nothing
        If Not commentOnly AndAlso movieFiles.Count = 1 Then movieFile = movieFiles(0)
        If movieFile Is Nothing AndAlso commentFiles.Count = 0 Then Return

        ' 前の動画のコメント取得を止める: their Finally gives saveMessageCnt back before this load.
        For Each th As System.Threading.Thread In clsCommon.getCommentThreadList
            th.Abort()
            th.Join()
        Next
        clsCommon.getCommentThreadList.Clear()
        cleanUp()
        clsCommon.playingMovieInfo = New clsPlayingMovieInfo()
        ' 前の動画のid: replaced before the comments load, which take an id only while it is empty.
        clsCommon.youtubeInfo = New clsYoutubeInfo
        clsCommon.nicoLiveInfo = New clsNicoLiveInfo
        clsCommon.nicoInfo = New clsNicoInfo
        clsCommon.himaInfo = New clsHimaInfo
        If movieFile IsNot Nothing Then
            clsCommon.nicoInfo.nicoFilePath = movieFile
            clsCommon.youtubeInfo.id = clsDownloadUtil.getYoutubeIdFromString(IO.Path.GetFileName(movieFile))
            If clsCommon.youtubeInfo.id = "" Then clsCommon.nicoInfo.id = clsDownloadUtil.getNicoIdFromString(IO.Path.GetFileName(movieFile))
        End If
        commentPlayer.bThumbInfoBmpRedraw = True
        If clsCommon.SPEED_RESET Then clsCommon.SPEED = 1.0 : clsCommon.speedBtnTextBmp = Nothing
        If movieFile IsNot Nothing Then
            If Not videoLoad(movieFile) Then
                clsCommon.playingMovieInfo.errMsg = "再生できませんでした。" & movieFile
                commentPlayer.bPlaying = CommentPlayerWindow.PLAY_STAT.STOPPING
                clsCommon.sw.Reset()
                Return
            End If
            commentPlayer.addPlayListHistory(movieFile)
            Me.Title = IO.Path.GetFileName(movieFile) & " - commeon"
            ' 前回の再生位置 (history, bookmark or the restored session) and its A-B repeat.
            Dim ps As clsPlayStatus = clsCommon.takePlayStatus(movieFile)
            Dim startPos As Long = 0
            If ps IsNot Nothing Then
                clsCommon.playingMovieInfo.bABRepeatStart = ps.bABRepeatStart
                clsCommon.playingMovieInfo.bABRepeatEnd = ps.bABRepeatEnd
                clsCommon.playingMovieInfo.ABRepeatStartTime = ps.ABRepeatStartTime
                clsCommon.playingMovieInfo.ABRepeatEndTime = ps.ABRepeatEndTime
                startPos = CLng(ps.playingTime * 1000 * 1000 * 10)
            End If
            seekTo(startPos)
            clsCommon.currentPositionMilliseconds = startPos / 1000 / 10
            mc.Run()
            If commentFiles.Count = 0 Then
                ' 動画と同じ名前のコメントファイル
                Dim dir As String = IO.Path.GetDirectoryName(movieFile)
                Dim name As String = IO.Path.GetFileNameWithoutExtension(movieFile)
                If clsCommon.bCommentFileAllLoad Then
                    Dim arrFiles = IO.Directory.GetFiles(dir, name & "*.xml", IO.SearchOption.TopDirectoryOnly)
                    Array.Sort(arrFiles)
                    commentFiles.AddRange(arrFiles)
                ElseIf IO.File.Exists(dir & "\" & name & ".xml") Then
                    commentFiles.Add(dir & "\" & name & ".xml")
                ElseIf IO.File.Exists(dir & "\" & name & ".jsonl") Then
                    commentFiles.Add(dir & "\" & name & ".jsonl")
                End If
            End If
        Else
            Me.Title = "commeon"
            clsCommon.playingMovieInfo.isCommentOnlyPlaying = True
            clsCommon.currentPositionMilliseconds = 0
        End If

        ' 動画の長さに合わせたコメント取得件数 (GET_NICO_COMMENT_COUNT 件/分) for GET_NICO_COMMENT_ADJUST.
        clsCommon.nicoInfo.initialCommentDownloadCnt = CInt(clsCommon.GET_NICO_COMMENT_COUNT * clsCommon.playingMovieInfo.movieTimeMax / 60)
        clsCommon.restoreCommentShiftValue(movieFile)
        loadComments(commentFiles)

        commentPlayer.seekBarValue = clsCommon.currentPositionMilliseconds / 1000.0
        clsCommon.sw.Restart()
        commentPlayer.commentPositionReset()
        Dim imp As New System.Windows.Controls.Image
        imp.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("Resources/pause.ico", UriKind.Relative))
        commentPlayer.btnPlay.Content = imp
        commentPlayer.bPlaying = CommentPlayerWindow.PLAY_STAT.PLAYING
        If clsCommon.PLAY_START_FULL_SCREEN Then commentPlayer.fullScreen()

        ' コメントファイルが無い(or 設定で常に)ときはサイトから取得する
        If movieFile IsNot Nothing AndAlso
            (commentFiles.Count = 0 OrElse Not clsCommon.bCommentFileExistsNoAutoGet) Then
            commentPlayer.startCommentThread(Sub(o) commentPlayer.getNicoHimaComment(), Nothing)
        End If
        If frmPlayList.isInstance Then frmPlayList.Instance.bDrawPlayingFileList = True
    End Sub

    ''' <summary>
    ''' Replaces the comments with those of the files, in the order of commentAddMerge.
    ''' </summary>
    Private Sub loadComments(commentFiles As List(Of String))
        Dim bLock As Boolean = False
        Try
            saveMessageCnt = -1
            loadingMessage = "loading..."
            clsCommon.newCommentCnt = 0
            System.Threading.Monitor.Enter(clsCommon.syncLoadVideo, bLock)
            commentPlayer.clearCommentList()
            For Each file As String In commentFiles
                commentPlayer.loadCommentFile(file, False)
            Next
            commentPlayer.RefreshCommentList()
            commentPlayer.commentListSort()
            commentPlayer.bForceRecompute = True
            If frmCommentList.isInstance Then frmCommentList.Instance.bCommentReload = True
            If frmCommentEdit.isInstance Then frmCommentEdit.Instance.bCommentReload = True
            System.Threading.Monitor.Exit(clsCommon.syncLoadVideo)
            bLock = False
            loadingMessage = clsCommon.getLoadedMessage()
        Catch ex As Exception
            If bLock Then System.Threading.Monitor.Exit(clsCommon.syncLoadVideo)
        Finally
            saveMessageCnt = 0
        End Try
    End Sub

    ''' <summary>
    ''' Builds the graph for filePath the way clsSeekBarPreview does (EVR when the renderer setting
    ''' is 1, the user's filters from addFilterList) with the video window on this window, and
    ''' leaves it paused at the start. The comment player and the comments are not touched.
    ''' </summary>
    Private Function videoLoad(filePath As String) As Boolean
        Try
            gb = New DirectShowLib.FilterGraph
            mc = gb
            ms = gb
            ba = gb
            vw = gb
            bv = gb
            Dim hWnd As IntPtr = New System.Windows.Interop.WindowInteropHelper(Me).Handle

            If clsCommon.renderer = 1 AndAlso isVista Then
                Dim MR_VIDEO_RENDER_SERVICE As Guid = New Guid(&H1092A86CUI, &HAB1AUS, &H459AUS, &HA3, &H36, &H83, &H1F, &HBC, &H4D, &H11, &HFF)
                Dim IID_IMFVideoDisplayControl As Guid = New Guid("a490b1e4-ab84-4d31-a1b2-181e03b1077a")
                EVRFilter = New MediaFoundation.EVR.EnhancedVideoRenderer()
                CType(EVRFilter, MediaFoundation.EVR.IEVRFilterConfig).SetNumberOfStreams(1)
                Dim rt As Object = Nothing
                CType(EVRFilter, MediaFoundation.IMFGetService).GetService(MR_VIDEO_RENDER_SERVICE, IID_IMFVideoDisplayControl, rt)
                EVRCtrl = CType(rt, DSInterfaces.IMFVideoDisplayControl)
                EVRCtrl.SetVideoWindow(hWnd)
                ' 0 = MFVideoARMode_None: the picture fills the rectangle windowMoveAdjust computes from videoAspect.
                EVRCtrl.SetAspectRatioMode(0)
                gb.AddFilter(EVRFilter, "Enhanced Video Renderer")
            End If

            clsCommon.playingMovieInfo.filterList.Clear()
            For Each addFilter As clsAddFilter In clsCommon.addFilterList
                If addFilter.checked Then
                    Try
                        Dim filter As DirectShowLib.IBaseFilter = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid(addFilter.clsid)))
                        addFilterObjectList.Add(filter)
                        gb.AddFilter(filter, addFilter.filterName)
                        Dim f As New clsFilter
                        f.filterName = addFilter.filterName
                        f.baseFilter = filter
                        clsCommon.playingMovieInfo.filterList.Add(f)
                        If addFilter.filterName.IndexOf("TimeStretch", StringComparison.OrdinalIgnoreCase) >= 0 Then CyberLinkTimeStretchFilter = filter
                    Catch ex As Exception
                    End Try
                End If
            Next

            Dim hr As Integer = mc.RenderFile(filePath)
            If Not (hr = 262722 OrElse hr = 0) Then
                cleanUp()
                Return False
            End If
            ' The comment clock runs at SPEED, so the new graph does too (1.0 where it can't).
            If ms.SetRate(clsCommon.SPEED) < 0 Then clsCommon.SPEED = 1.0 : clsCommon.speedBtnTextBmp = Nothing

            If EVRCtrl Is Nothing Then
                vw.put_Owner(hWnd)
                vw.put_WindowStyle(DirectShowLib.WindowStyle.Child Or DirectShowLib.WindowStyle.ClipSiblings)
                vw.put_Visible(DirectShowLib.OABool.True)
            End If

            ' 動画のアスペクト比: the settings can force 16:9, else the picture's own size.
            Dim videoWidth As Integer = 0, videoHeight As Integer = 0
            getVideoSize(videoWidth, videoHeight)
            If clsCommon.ALL_FILE_AUTO_ASPECT OrElse (clsCommon.TS_FILE_AUTO_ASPECT AndAlso filePath.ToLower().EndsWith(".ts")) Then
                videoAspect = 9 / 16
            ElseIf videoWidth > 0 AndAlso videoHeight > 0 Then
                videoAspect = videoHeight / videoWidth
            End If
            ' 動画サイズのBOOT_VIDEO_RATE%にウィンドウを合わせる (the comment player carries this window along).
            If clsCommon.WINDOW_SIZE_MOVIE_SIZE AndAlso videoWidth > 0 AndAlso commentPlayer.WindowState = System.Windows.WindowState.Normal Then
                commentPlayer.Width = videoWidth * clsCommon.BOOT_VIDEO_RATE / 100 / winDpi
                commentPlayer.Height = commentPlayer.Width * videoAspect
            End If

            If clsCommon.bMute Then ba.put_Volume(-10000) Else ba.put_Volume(clsCommon.volume)
            appliedVolume = clsCommon.volume

            Dim duration As Long
            ms.GetDuration(duration)
            clsCommon.playingMovieInfo.movieTimeMax = duration / 1000.0 / 1000.0 / 10.0
            clsCommon.playingMovieInfo.playingMovieFilePath = filePath

            windowMoveAdjust(True, False, False, False, False)
            mc.Pause()
            seekBarPreviewLoad(filePath)
            Return True
        Catch ex As Exception
            clsCommon.playingMovieInfo.errMsg = ex.Message
            cleanUp()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The playing video's size in pixels, from the EVR's display control or else the graph's
    ''' IBasicVideo; False when there is none.
    ''' </summary>
    Public Function getVideoSize(ByRef videoWidth As Integer, ByRef videoHeight As Integer) As Boolean
        If EVRCtrl IsNot Nothing Then
            Dim size As System.Drawing.Size, arSize As System.Drawing.Size
            EVRCtrl.GetNativeVideoSize(size, arSize)
            videoWidth = size.Width : videoHeight = size.Height
        ElseIf bv IsNot Nothing Then
            bv.GetVideoSize(videoWidth, videoHeight)
        End If
        Return videoWidth > 0
    End Function

    ''' <summary>
    ''' シークプレビュー: a silent second graph of the same file, hidden until the comment player
    ''' seeks it while the mouse is over the seek bar. A file it cannot play gets no preview.
    ''' </summary>
    Private Sub seekBarPreviewLoad(filePath As String)
        If Not clsCommon.USE_SEEK_BAR_PREVIEW Then Return
        Dim preview As New clsSeekBarPreview()
        preview.mainWindow = Me
        preview.filePath = filePath
        preview.videoAspect = videoAspect
        preview.picVideo = New System.Windows.Forms.PictureBox()
        preview.picVideo.BackColor = System.Drawing.Color.Black
        preview.picVideoHost = New System.Windows.Forms.Integration.WindowsFormsHost()
        preview.picVideoHost.Child = preview.picVideo
        preview.picVideoHost.Visibility = System.Windows.Visibility.Hidden
        If clsCommon.SEEK_PREVIEW_TOP_MOST Then
            ' プレビューウィンドウを最前面に表示する: a popup above the comment player, open while the
            ' preview is visible, at the place seek gives the preview on the canvas.
            Dim popup As New System.Windows.Controls.Primitives.Popup With {.Child = preview.picVideoHost, .PlacementTarget = Me, .Placement = System.Windows.Controls.Primitives.PlacementMode.Relative}
            popup.SetBinding(System.Windows.Controls.Primitives.Popup.HorizontalOffsetProperty, New System.Windows.Data.Binding With {.Source = preview.picVideoHost, .Path = New System.Windows.PropertyPath(System.Windows.Controls.Canvas.LeftProperty)})
            popup.SetBinding(System.Windows.Controls.Primitives.Popup.VerticalOffsetProperty, New System.Windows.Data.Binding With {.Source = preview.picVideoHost, .Path = New System.Windows.PropertyPath(System.Windows.Controls.Canvas.TopProperty)})
            Dim shown As New System.Windows.DataTrigger With {.Binding = New System.Windows.Data.Binding("Visibility") With {.Source = preview.picVideoHost}, .Value = System.Windows.Visibility.Visible}
            shown.Setters.Add(New System.Windows.Setter(System.Windows.Controls.Primitives.Popup.IsOpenProperty, True))
            Dim style As New System.Windows.Style(GetType(System.Windows.Controls.Primitives.Popup))
            style.Triggers.Add(shown)
            popup.Style = style
        Else
            previewCanvas.Children.Add(preview.picVideoHost)
        End If
        If preview.videoLoad() Then
            clsCommon.playingMovieInfo.seekBarPreview = preview
        Else
            previewCanvas.Children.Remove(preview.picVideoHost)
            preview.picVideoHost.Dispose()
        End If
    End Sub

    Private Sub seekTo(position As Long)
        If ms Is Nothing Then Return
        Dim seekflg As DirectShowLib.AMSeekingSeekingFlags = DirectShowLib.AMSeekingSeekingFlags.AbsolutePositioning
        If clsCommon.SEEK_TO_KEYFRAME Then seekflg = seekflg Or DirectShowLib.AMSeekingSeekingFlags.SeekToKeyFrame
        clsCommon.limitCurrentPostion(position)
        ms.SetPositions(New DirectShowLib.DsLong(position), seekflg, Nothing, DirectShowLib.AMSeekingSeekingFlags.NoPositioning)
    End Sub

    ''' <summary>
    ''' 動画をリロードする: the same file in a new graph at the same position, left paused; the
    ''' comments stay. videoPlayForReload then resumes it as the comment player's state says.
    ''' </summary>
    Public Function reloadVideo(filePath As String) As Boolean
        Dim pos As Long = 0
        If ms IsNot Nothing Then ms.GetCurrentPosition(pos)
        cleanUp()
        If Not videoLoad(filePath) Then Return False
        seekTo(pos)
        Return True
    End Function

    Public Sub videoPlayForReload()
        If mc Is Nothing Then Return
        If commentPlayer.bPlaying = CommentPlayerWindow.PLAY_STAT.PLAYING Then
            mc.Run()
        Else
            mc.Pause()
        End If
    End Sub

    ''' <summary>
    ''' Plays the first entry of seqPlayList not yet played. The entry is marked played under
    ''' syncPlayNext and handed over through the play-start request, so any thread may call this.
    ''' After the last entry playListEnd decides: 1 starts the list again, 2 closes the application.
    ''' </summary>
    Public Sub seqPlayNext()
        Dim nextFile As String = Nothing
        Dim lockTaken As Boolean = False
        Try
            System.Threading.Monitor.Enter(clsCommon.syncPlayNext, lockTaken)
            If clsCommon.seqPlayFlg Then
                For Each pl As clsPlayList In clsCommon.seqPlayList
                    If Not pl.bPlayed Then
                        pl.bPlayed = True
                        nextFile = pl.movieFilePath
                        Exit For
                    End If
                Next
                If nextFile Is Nothing AndAlso clsCommon.playListEnd = 1 AndAlso clsCommon.seqPlayList.Count > 0 Then
                    For Each pl As clsPlayList In clsCommon.seqPlayList
                        pl.bPlayed = False
                    Next
                    clsCommon.seqPlayList(0).bPlayed = True
                    nextFile = clsCommon.seqPlayList(0).movieFilePath
                End If
            End If
        Finally
            If lockTaken Then System.Threading.Monitor.Exit(clsCommon.syncPlayNext)
        End Try
        If frmPlayList.isInstance Then frmPlayList.Instance.bDrawPlayingFileList = True
        If commentPlayer IsNot Nothing Then commentPlayer.playListBmp = Nothing
        If nextFile IsNot Nothing Then
            bStreamingStopFlag = True
            playStartFiles = New List(Of String) From {nextFile}
            bPlayStart = True
        ElseIf clsCommon.seqPlayFlg AndAlso clsCommon.playListEnd = 2 Then
            Dispatcher.BeginInvoke(New Action(AddressOf Me.Close))
        End If
    End Sub

    ''' <summary>
    ''' A new playlist from files and folders (a folder gives its files with the PLAYLIST_EXTENSTIONS
    ''' extensions, and its sub folders' with PLAYLIST_SUB_FOLDER), in CREATE_PLAY_LIST_SORT_TYPE
    ''' order, and plays its first entry.
    ''' </summary>
    Public Sub createPlayList(files As List(Of String))
        Dim extensions As New List(Of String)
        For Each s In Split(clsCommon.PLAYLIST_EXTENSTIONS, ",")
            If s.Trim() = "" OrElse s.Trim() = "." Then Continue For
            If s.Trim.StartsWith(".") Then extensions.Add(s.Trim.ToLower) Else extensions.Add("." & s.Trim.ToLower)
        Next
        Dim createList As New List(Of clsPlayList)
        For Each f As String In files
            If IO.Directory.Exists(f) Then
                Dim opt = If(clsCommon.PLAYLIST_SUB_FOLDER, IO.SearchOption.AllDirectories, IO.SearchOption.TopDirectoryOnly)
                For Each file As String In IO.Directory.GetFiles(f, "*", opt)
                    If extensions.Count = 0 OrElse extensions.Contains(IO.Path.GetExtension(file).ToLower) Then
                        Dim pl As New clsPlayList
                        pl.movieFilePath = file
                        createList.Add(pl)
                    End If
                Next
            Else
                Dim pl As New clsPlayList
                pl.movieFilePath = f
                createList.Add(pl)
            End If
        Next

        Dim arr As clsPlayList() = createList.ToArray()
        If clsCommon.CREATE_PLAY_LIST_SORT_TYPE = SORT_TYPE.SORT_BY_FILE_NAME Then
            Array.Sort(arr, New clsFileNameSorter)
        ElseIf clsCommon.CREATE_PLAY_LIST_SORT_TYPE = SORT_TYPE.SORT_BY_NICOID Then
            Dim sorter As New clsFileNameSorter
            sorter.bNicoIdSort = True
            Array.Sort(arr, sorter)
        ElseIf clsCommon.CREATE_PLAY_LIST_SORT_TYPE = SORT_TYPE.SORT_BY_RANDOM Then
            arr = arr.OrderBy(Function(i) Guid.NewGuid()).ToArray()
        End If

        SyncLock clsCommon.syncPlayNext
            clsCommon.seqPlayList.Clear()
            clsCommon.seqPlayList.AddRange(arr)
            clsCommon.seqPlayFlg = arr.Length > 0
        End SyncLock
        seqPlayNext()
    End Sub

    ''' <summary>
    ''' ブックマーク(.cbm = clsPlayStatus)を開く: its playlist, then its file at its position with
    ''' its A-B repeat.
    ''' </summary>
    Public Sub bookmarkOpenCore(filePath As String)
        Try
            Dim sz As New System.Xml.Serialization.XmlSerializer(GetType(clsPlayStatus))
            Dim xrs As New System.Xml.XmlReaderSettings()
            xrs.DtdProcessing = System.Xml.DtdProcessing.Prohibit
            xrs.XmlResolver = Nothing
            Dim ps As clsPlayStatus
            Using fs As New IO.FileStream(filePath, IO.FileMode.Open, IO.FileAccess.Read)
                ps = CType(sz.Deserialize(System.Xml.XmlReader.Create(fs, xrs)), clsPlayStatus)
            End Using
            SyncLock clsCommon.syncPlayNext
                clsCommon.seqPlayList.Clear()
                clsCommon.seqPlayList.AddRange(ps.seqPlayList)
                clsCommon.seqPlayFlg = ps.seqPlayFlg
            End SyncLock
            If frmPlayList.isInstance Then frmPlayList.Instance.bDrawPlayingFileList = True
            clsCommon.playStatus = ps
            clsCommon.bPlayStatusWaiting = True
            If ps.playingMovieFilePath Is Nothing Then Return
            bStreamingStopFlag = True
            playStartFiles = New List(Of String) From {ps.playingMovieFilePath}
            bPlayStart = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' M3U(.m3u8 is UTF-8, .m3u has a BOM or is Shift_JIS) のファイルを連続再生する, read by
    ''' frmPlayList.addM3uFile.
    ''' </summary>
    Public Sub m3uOpenCore(filePath As String)
        Try
            Dim entries As New List(Of clsPlayList)
            frmPlayList.addM3uFile(filePath, entries, New System.Windows.Forms.ListView())
            SyncLock clsCommon.syncPlayNext
                clsCommon.seqPlayList.Clear()
                clsCommon.seqPlayList.AddRange(entries)
                clsCommon.seqPlayFlg = entries.Count > 0
            End SyncLock
            seqPlayNext()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The playing state as a bookmark: the playlist, the file, its position in seconds and the
    ''' A-B repeat.
    ''' </summary>
    Public Function createPlayStatus() As clsPlayStatus
        Dim ps As New clsPlayStatus
        SyncLock clsCommon.syncPlayNext
            ps.seqPlayFlg = clsCommon.seqPlayFlg
            For Each pl As clsPlayList In clsCommon.seqPlayList
                ps.seqPlayList.Add(pl.Clone())
            Next
        End SyncLock
        ps.playingMovieFilePath = clsCommon.playingMovieInfo.playingMovieFilePath
        Try
            Dim pos As Long = 0
            If ms IsNot Nothing Then ms.GetCurrentPosition(pos)
            ps.playingTime = pos / 1000.0 / 1000.0 / 10.0
        Catch ex As Exception
        End Try
        ps.bABRepeatStart = clsCommon.playingMovieInfo.bABRepeatStart
        ps.bABRepeatEnd = clsCommon.playingMovieInfo.bABRepeatEnd
        ps.ABRepeatStartTime = clsCommon.playingMovieInfo.ABRepeatStartTime
        ps.ABRepeatEndTime = clsCommon.playingMovieInfo.ABRepeatEndTime
        Return ps
    End Function

    ''' <summary>
    ''' Stops and releases the graph, the EVR and the user's filters; the video window is given
    ''' back before the release.
    ''' </summary>
    Public Sub cleanUp()
        Dim preview As clsSeekBarPreview = clsCommon.playingMovieInfo.seekBarPreview
        If preview IsNot Nothing Then
            clsCommon.playingMovieInfo.seekBarPreview = Nothing
            preview.cleanUp()
            ' Collapsed also closes the popup of SEEK_PREVIEW_TOP_MOST.
            preview.picVideoHost.Visibility = System.Windows.Visibility.Collapsed
            previewCanvas.Children.Remove(preview.picVideoHost)
            preview.picVideoHost.Dispose()
        End If
        Try
            If mc IsNot Nothing Then mc.Stop()
            If vw IsNot Nothing AndAlso EVRCtrl Is Nothing Then
                vw.put_Visible(DirectShowLib.OABool.False)
                vw.put_Owner(IntPtr.Zero)
            End If
            If EVRCtrl IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(EVRCtrl)
            If EVRFilter IsNot Nothing Then
                gb.RemoveFilter(EVRFilter)
                System.Runtime.InteropServices.Marshal.ReleaseComObject(EVRFilter)
            End If
            For Each filter As DirectShowLib.IBaseFilter In addFilterObjectList
                gb.RemoveFilter(filter)
                System.Runtime.InteropServices.Marshal.ReleaseComObject(filter)
            Next
            ' mc, ms, ba, vw and bv are the graph's own object under other interfaces.
            If gb IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(gb)
        Catch ex As Exception
        End Try
        addFilterObjectList.Clear()
        clsCommon.playingMovieInfo.filterList.Clear()
        CyberLinkTimeStretchFilter = Nothing
        EVRCtrl = Nothing
        EVRFilter = Nothing
        gb = Nothing
        mc = Nothing
        ms = Nothing
        ba = Nothing
        vw = Nothing
        bv = Nothing
    End Sub
#End Region

#Region "ウィンドウ"
    ''' <summary>
    ''' Keeps the copies of this window's place up to date for the other windows, places the
    ''' picture (fitted to videoAspect, moved by zoomX/zoomY, shrunk by zoomInOut on each side) and
    ''' moves the docked comment list.
    ''' </summary>
    Public Sub windowMoveAdjust(bVideoPosition As Boolean, bWindowLocation As Boolean, bWindowSize As Boolean, bWindowState As Boolean, bCommentListMove As Boolean)
        Try
            Dim source = System.Windows.PresentationSource.FromVisual(Me)
            If source IsNot Nothing Then winDpi = source.CompositionTarget.TransformToDevice.M11
            If bWindowLocation Then
                winLeft = Me.Left
                winTop = Me.Top
            End If
            If bWindowSize Then
                winWidth = Me.ActualWidth
                winHeight = Me.ActualHeight
            End If
            If bWindowState Then winState = Me.WindowState

            If bVideoPosition OrElse bWindowSize OrElse bWindowState Then
                Dim area = CType(Me.Content, System.Windows.FrameworkElement)
                Dim areaWidth As Double = area.ActualWidth * winDpi
                Dim areaHeight As Double = area.ActualHeight * winDpi
                Dim w As Double = areaWidth, h As Double = areaWidth * videoAspect
                ' ZOOM_FIT (黒縁が無くなるように): the picture covers the area instead of fitting in it.
                If (h > areaHeight) Xor clsCommon.ZOOM_FIT Then
                    h = areaHeight
                    w = areaHeight / videoAspect
                End If
                w -= zoomInOut * winDpi * 2
                h -= zoomInOut * winDpi * 2 * videoAspect
                If w < 1 Then w = 1
                If h < 1 Then h = 1
                Dim r As New System.Drawing.Rectangle(CInt((areaWidth - w) / 2 + zoomX * winDpi), CInt((areaHeight - h) / 2 + zoomY * winDpi), CInt(w), CInt(h))
                videoRect = New System.Windows.Rect(r.Left / winDpi, r.Top / winDpi, r.Width / winDpi, r.Height / winDpi)
                If EVRCtrl IsNot Nothing Then
                    EVRCtrl.SetVideoPosition(Nothing, DirectShowLib.DsRect.FromRectangle(r))
                ElseIf vw IsNot Nothing Then
                    vw.SetWindowPosition(r.Left, r.Top, r.Width, r.Height)
                End If
            End If

            If bCommentListMove AndAlso frmCommentList.isInstance Then frmCommentList.Instance.bWindowMove = True
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' ウィンドウの角を丸くする (not while maximized), as the comment player does for itself.
    ''' </summary>
    Public Sub windowRound()
        If Not clsCommon.WINDOW_ROUND Then Return
        Try
            Dim hWnd As IntPtr = New System.Windows.Interop.WindowInteropHelper(Me).EnsureHandle()
            Dim preference = clsWindowRoundAPI.DWM_WINDOW_CORNER_PREFERENCE.DWMWCP_ROUND
            If Me.WindowState = System.Windows.WindowState.Maximized Then preference = clsWindowRoundAPI.DWM_WINDOW_CORNER_PREFERENCE.DWMWCP_DONOTROUND
            clsWindowRoundAPI.DwmSetWindowAttribute(hWnd, clsWindowRoundAPI.DWMWINDOWATTRIBUTE.DWMWA_WINDOW_CORNER_PREFERENCE, preference, 4UI)
        Catch ex As Exception
        End Try
    End Sub

    ' 動画ウィンドウが前に出たらコメントプレイヤーをその上に戻す
    Private Sub MainWindow_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        If commentPlayer IsNot Nothing AndAlso commentPlayer.IsVisible Then commentPlayer.Activate()
    End Sub

    ' The comment player calls these with Nothing after copying its own place here.
    Public Sub MainWindow_StateChanged(sender As Object, e As EventArgs) Handles Me.StateChanged
        ' Restored from the taskbar, the comment player follows (it is not in the taskbar itself).
        If commentPlayer IsNot Nothing Then commentPlayer.WindowState = Me.WindowState
        windowMoveAdjust(True, True, True, True, True)
    End Sub

    Public Sub MainWindow_LocationChanged(sender As Object, e As EventArgs) Handles Me.LocationChanged
        windowMoveAdjust(False, True, False, False, True)
    End Sub

    Public Sub MainWindow_SizeChanged(sender As Object, e As System.Windows.SizeChangedEventArgs) Handles Me.SizeChanged
        windowMoveAdjust(True, False, True, False, True)
    End Sub

    Private Sub MainWindow_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        bAppClosing = True
        playTimer.Stop()
        ' The list windows copy their state into clsCommon as they close, so they close before the
        ' save; bWindowClose keeps their DISPLAY setting for the next start.
        If frmPlayList.isInstance Then
            frmPlayList.Instance.bWindowClose = True
            frmPlayList.Instance.Invoke(Sub() frmPlayList.Instance.Close())
        End If
        If frmCommentList.isInstance Then
            frmCommentList.Instance.bWindowClose = True
            frmCommentList.Instance.Invoke(Sub() frmCommentList.Instance.Close())
        End If
        ' アプリケーション終了時にニックネームリストをクリアする
        If clsCommon.APP_END_NICK_NAME_CLEAR Then clsCommon.nickNameList.Clear()
        Try
            saveConfig(False)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
        cleanUp()
    End Sub

    Private Sub MainWindow_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        If commentPlayer IsNot Nothing AndAlso commentPlayer.IsLoaded Then commentPlayer.Close()
    End Sub

    ' コメントプレイヤーを閉じたらアプリケーションを終了する
    Private Sub commentPlayer_Closed(sender As Object, e As EventArgs)
        If Not bAppClosing Then Me.Close()
    End Sub
#End Region

#Region "設定保存"
    ''' <summary>
    ''' Copies the settings back from clsCommon into clsConfig, the reverse of Application.App.Main
    ''' (colours and fonts to their stored forms, the secrets encrypted with the keys it decrypts
    ''' with), with this window's place and the playing state, and writes them with clsConfig.save.
    ''' bMessage shows that it was saved.
    ''' </summary>
    Public Sub saveConfig(bMessage As Boolean)
        If Me.WindowState = System.Windows.WindowState.Normal Then
            clsConfig.main_window_left = CInt(Me.Left)
            clsConfig.main_window_top = CInt(Me.Top)
            clsConfig.main_window_width = CInt(Me.Width)
            clsConfig.main_window_height = CInt(Me.Height)
        End If
        clsCommon.savePlayStatus(createPlayStatus())
        clsConfig.speed = clsCommon.SPEED
        clsConfig.speed_reset = clsCommon.SPEED_RESET
        clsConfig.comment_speed_1x = clsCommon.COMMENT_SPEED_1X
        clsConfig.skip_seconds_prev = clsCommon.skipSecondsPrev
        clsConfig.skip_seconds_next = clsCommon.skipSecondsNext
        clsConfig.wheel_skip_prev = clsCommon.WHEEL_SKIP_PREV
        clsConfig.wheel_skip_next = clsCommon.WHEEL_SKIP_NEXT
        clsConfig.comment_shift_time_prev = clsCommon.COMMENT_SHIT_TIME_PREV
        clsConfig.comment_shift_time_next = clsCommon.COMMENT_SHIT_TIME_NEXT
        clsConfig.mouse_wheel_skip_switch = clsCommon.MOUSE_WHEEL_SKIP_SWITCH
        clsConfig.mouse_click_pause = clsCommon.MOUSE_CLICK_PAUSE
        clsConfig.HISTORY_PLAYING_TIME_RESTORE = clsCommon.HISTORY_PLAYING_TIME_RESTORE
        clsConfig.WATCH_UR_STREAMING = clsCommon.WATCH_URL_STREAMING
        clsConfig.app_end_nick_name_clear = clsCommon.APP_END_NICK_NAME_CLEAR
        clsConfig.window_round = clsCommon.WINDOW_ROUND
        clsConfig.NICO_184_AUTO_OFF = clsCommon.NICO_184_AUTO_OFF
        clsConfig.COMMENT_184 = clsCommon.COMMENT_184
        clsConfig.PLAYLIST_EXTENSTIONS = clsCommon.PLAYLIST_EXTENSTIONS
        clsConfig.SPEED_CHANGE_LIST = clsCommon.SPEED_CHANGE_LIST
        clsConfig.READ_DELETED_COMMENT = clsCommon.READ_DELETED_COMMENT
        clsConfig.OWNER_DELETED_COMMENT_EFFECT = clsCommon.OWNER_DELETED_COMMENT_EFFECT
        clsConfig.NICORU_COMMENT_EFFECT = clsCommon.NICORU_COMMENT_EFFECT
        clsConfig.NICORU_COMMENT_MULTI_LINE_NO_EFFECT = clsCommon.NICORU_COMMENT_MULTI_LINE_NO_EFFECT
        clsConfig.NICORU_TEXT_DRAW = clsCommon.NICORU_TEXT_DRAW
        clsConfig.NICORU_TEXT_DRAW_NO_DISPLAY = clsCommon.NICORU_TEXT_DRAW_NO_DISPLAY
        clsConfig.comment_shift_keep_flag = clsCommon.COMMENT_SHIFT_KEEP_FLAG
        clsConfig.PLAY_START_FULL_SCREEN = clsCommon.PLAY_START_FULL_SCREEN
        clsConfig.PLAY_START_COMMENT_PLAYER_ACTIVE = clsCommon.PLAY_START_COMMENT_PLAYER_ACTIVATE
        clsConfig.TRACK_INFO_VIEW = clsCommon.TRACK_INFO_VIEW
        clsConfig.CREATE_PLAY_LIST_SORT_TYPE = clsCommon.CREATE_PLAY_LIST_SORT_TYPE
        clsConfig.PLAYLIST_SUB_FOLDER = clsCommon.PLAYLIST_SUB_FOLDER
        clsConfig.FULL_SCREEN_CANCEL = clsCommon.fullScreenCancel
        clsConfig.COMMENT_SHIFT_RESTORE_FLAG = clsCommon.COMMENT_SHIFT_RESTORE_FLAG
        clsConfig.COMMENT_SHIFT_RESTORE_VALUE = clsCommon.COMMENT_SHIFT_RESTORE_VALUE
        clsConfig.control_zoom = clsCommon.controlZoom
        clsConfig.control_opacity = clsCommon.controlOpacity
        clsConfig.big_small_factor = clsCommon.BIG_SMALL_FACTOR
        clsConfig.video_end_margin = clsCommon.videoEndMargin
        clsConfig.fps = clsCommon.FPS
        clsConfig.fps_display = clsCommon.FPS_DISPLAY
        clsConfig.comme_display = clsCommon.COMME_DISPLAY
        clsConfig.video_display_size = clsCommon.VIDEO_DISPLAY_SIZE
        clsConfig.comment_rows = clsCommon.COMMENT_ROWS
        clsConfig.comment_display_time = clsCommon.COMMENT_DISPLAY_TIME
        clsConfig.fix_comment_display_time = clsCommon.FIX_COMMENT_DISPLAY_TIME
        clsConfig.top_margin = clsCommon.TOP_MARGIN
        clsConfig.bottom_margin = clsCommon.BOTTOM_MARGIN
        clsConfig.comment_font_weight = clsCommon.COMMENT_FONT_WEIGHT
        clsConfig.comment_font_italic = clsCommon.COMMENT_FONT_ITALIC
        clsConfig.comment_aa_font_weight = clsCommon.COMMENT_AA_FONT_WEIGHT
        clsConfig.comment_aa_font_italic = clsCommon.COMMENT_AA_FONT_ITALIC
        clsConfig.comment_font_size_rate = clsCommon.COMMENT_FONT_SIZE_RATE
        clsConfig.comment_display_max = clsCommon.COMMENT_DISPLAY_MAX
        clsConfig.comment_display_limit_per_min = clsCommon.COMMENT_DISPLAY_LIMIT_PER_MIN
        clsConfig.part_comment_count = clsCommon.PART_COMMENT_COUNT
        clsConfig.comment_font_name = clsCommon.COMMENT_FONT
        clsConfig.comment_aa_font_name = clsCommon.COMMENT_AA_FONT
        clsConfig.list_view_font_bold = clsCommon.LIST_VIEW_FONT.Bold
        clsConfig.list_view_font_italic = clsCommon.LIST_VIEW_FONT.Italic
        clsConfig.login_mail_addr = clsCommon.LOGIN_MAIL_ADDR
        clsConfig.login_type = clsCommon.LOGIN_TYPE
        clsConfig.login_cookie_folder = clsCommon.LOGIN_COOKIE_FOLDER
        clsConfig.search_sub_folder = clsCommon.SEARCH_SUB_FOLDER
        clsConfig.chrome_cookie_file = clsCommon.CHROME_COOKIE_FILE
        clsConfig.bouyomichan_folder = clsCommon.BOUYOMICHAN_FOLDER
        clsConfig.bouyomichan_wait_time = clsCommon.BOUYOMICHAN_WAIT_TIME
        clsConfig.web_browser_path = clsCommon.WEB_BROWSER_PATH
        clsConfig.web_browser_path_for_youtube = clsCommon.WEB_BROWSER_PATH_FOR_YOUTUBE
        clsConfig.play_list_left = clsCommon.play_list_left
        clsConfig.play_list_top = clsCommon.play_list_top
        clsConfig.play_list_width = clsCommon.play_list_width
        clsConfig.play_list_height = clsCommon.play_list_height
        clsConfig.comment_list_left = clsCommon.comment_list_left
        clsConfig.comment_list_top = clsCommon.comment_list_top
        clsConfig.comment_list_width = clsCommon.comment_list_width
        clsConfig.comment_list_height = clsCommon.comment_list_height
        clsConfig.comment_post_history_list_left = clsCommon.comment_post_history_list_left
        clsConfig.comment_post_history_list_top = clsCommon.comment_post_history_list_top
        clsConfig.comment_post_history_list_width = clsCommon.comment_post_history_list_width
        clsConfig.comment_post_history_list_height = clsCommon.comment_post_history_list_height
        clsConfig.statistics_window_left = clsCommon.statistics_window_left
        clsConfig.statistics_window_top = clsCommon.statistics_window_top
        clsConfig.statistics_window_width = clsCommon.statistics_window_width
        clsConfig.statistics_window_height = clsCommon.statistics_window_height
        clsConfig.VIDEO_TRANSPARENT = clsCommon.VIDEO_TRANSPARENT
        clsConfig.comment_player_top_most = clsCommon.COMMENT_PLAYER_TOP_MOST
        clsConfig.comment_post_top_most = clsCommon.bCommentPostTopMost
        clsConfig.comment_list_top_most = clsCommon.COMMENT_LIST_TOP_MOST
        clsConfig.control_panel_display = clsCommon.CONTROL_PANEL_DISPLAY
        clsConfig.control_panel_outside = clsCommon.CONTROL_PANEL_OUTSIDE
        clsConfig.window_frame_remove = clsCommon.bWindowFramRemove
        clsConfig.window_resize_border = clsCommon.bWindowResizeBorder
        clsConfig.comment_list_window_frame_remove = clsCommon.bCommentListWindowRemoveFrame
        clsConfig.comment_list_activate = clsCommon.bCommentListActivate
        clsConfig.comment_list_auto_open = clsCommon.COMMENT_LIST_AUTO_OPEN
        clsConfig.window_snap = clsCommon.bWindowSnap
        clsConfig.next_file_btn_display = clsCommon.NEXT_FILE_BTN_DISPLAY
        clsConfig.comment_fuchi = clsCommon.COMMENT_FUCHI
        clsConfig.comment_fuchi_bokashi = clsCommon.COMMENT_FUCHI_BOKASHI
        clsConfig.draw_type_direct2d = clsCommon.DRAW_TYPE_DIRECT2D
        clsConfig.draw_color_emoji = clsCommon.DRAW_COLOR_EMOJI
        clsConfig.draw_custom_emoji = clsCommon.DRAW_CUSTOM_EMOJI
        clsConfig.comment_edging_style = clsCommon.COMMENT_EDGING_STYLE
        clsConfig.comment_kage_kyori = clsCommon.COMMENT_KAGE_KYORI
        clsConfig.vsync = clsCommon.VSYNC
        clsConfig.use_dwm_flush = clsCommon.USE_DWM_FLUSH
        clsConfig.default_color_random = clsCommon.defaultColorRandom
        clsConfig.ue_shita_mspgothic = clsCommon.ueShitaMSPGothic
        clsConfig.comment_art_priority = clsCommon.COMMENT_ART_PRIORITY
        clsConfig.apply_nico_default_color = clsCommon.applyNicoDefaultColor
        clsConfig.apply_nico_replace = clsCommon.applyNicoReplace
        clsConfig.ctrlv_streaming = clsCommon.ctrlVStreaming
        clsConfig.save_comment_post_history = clsCommon.saveCommentPostHistory
        clsConfig.draw_type = clsCommon.DRAW_TYPE
        clsConfig.throw_comment_ng = clsCommon.THROW_COMMENT_NG
        clsConfig.throw_bottom_ng_word = clsCommon.THROW_BOTTOM_NG_WORD
        clsConfig.play_list_display_rows = clsCommon.PLAY_LIST_DISPLAY_ROWS
        clsConfig.seek_to_keyframe = clsCommon.SEEK_TO_KEYFRAME
        clsConfig.mouse_wheel_volume_change = clsCommon.mouse_wheel_volume_change
        clsConfig.thumbnail_display_left_top = clsCommon.thumbnail_display_left_top
        clsConfig.keyframe_preview = clsCommon.KEYFRAME_PREVIEW
        clsConfig.comment_graph_always_display = clsCommon.COMMENT_GRAPH_ALWAYS_DISPLAY
        clsConfig.user_name_display = clsCommon.USER_NAME_DISPLAY
        clsConfig.badge_image_display = clsCommon.BADGE_IMAGE_DISPLAY
        clsConfig.comment_area_display = clsCommon.COMMENT_AREA_DISPLAY
        clsConfig.use_seek_bar_preview = clsCommon.USE_SEEK_BAR_PREVIEW
        clsConfig.seek_preview_window_size = clsCommon.SEEK_PREVIEW_WINDOW_SIZE
        clsConfig.seek_preview_top_most = clsCommon.SEEK_PREVIEW_TOP_MOST
        clsConfig.seek_preview_evr_rendering = clsCommon.SEEK_PREVIEW_EVR_RENDERING
        clsConfig.seek_preview_movie = clsCommon.SEEK_PREVIEW_MOVIE
        clsConfig.caption_height = clsCommon.CAPTION_HEIGHT
        clsConfig.title_bar_font_size = clsCommon.TITLE_BAR_FONT_SIZE
        clsConfig.offline_mode = clsCommon.OFFLINE_MODE
        clsConfig.dmc_high_speed_download = clsCommon.dmc_high_speed_download
        clsConfig.hls_priority = clsCommon.hls_priority
        clsConfig.dmc_smile_auto_switch = clsCommon.dmc_smile_auto_switch
        clsConfig.download_dmc_server = clsCommon.download_dmc_server
        clsConfig.get_hima_comment = clsCommon.GET_HIMA_COMMENT
        clsConfig.hima_file_name_convert = clsCommon.HIMA_FILE_NAME_CONVERT
        clsConfig.hima_official_comment = clsCommon.HIMA_OFFICIAL_COMMENT
        clsConfig.get_nico_comment = clsCommon.GET_NICO_COMMENT
        clsConfig.get_youtube_comment = clsCommon.GET_YOUTUBE_COMMENT
        clsConfig.get_nico_comment_adjust = clsCommon.GET_NICO_COMMENT_ADJUST
        clsConfig.get_nico_extra_comment = clsCommon.GET_NICO_EXTRA_COMMENT
        clsConfig.get_nico_easy_comment = clsCommon.GET_NICO_EASY_COMMENT
        clsConfig.get_nico_comment_count = clsCommon.GET_NICO_COMMENT_COUNT
        clsConfig.get_nico_thumb_info = clsCommon.GET_NICO_THUMB_INFO
        clsConfig.get_hima_thumb_info = clsCommon.GET_HIMA_THUMB_INFO
        clsConfig.get_youtube_thumb_info = clsCommon.GET_YOUTUBE_THUMB_INFO
        clsConfig.multi_exec = clsCommon.MULTI_EXEC
        clsConfig.danmaku_mode_no_display = clsCommon.DANMAKU_MODE_NO_DISPLAY
        clsConfig.comment_convert = clsCommon.COMMENT_CONVERT
        clsConfig.comment_list_color_emoji = clsCommon.COMMENT_LIST_COLOR_EMOJI
        clsConfig.comment_list_color_command = clsCommon.COMMENT_LIST_COLOR_COMMAND
        clsConfig.comment_list_padding_comment = clsCommon.COMMENT_LIST_PADDING_COMMENT
        clsConfig.current_comment_hightlight = clsCommon.CURRENT_COMMENT_HIGHTLIGHT
        clsConfig.window_size_movie_size = clsCommon.WINDOW_SIZE_MOVIE_SIZE
        clsConfig.all_file_auto_aspect = clsCommon.ALL_FILE_AUTO_ASPECT
        clsConfig.ts_file_auto_aspect = clsCommon.TS_FILE_AUTO_ASPECT
        clsConfig.zoom_fit = clsCommon.ZOOM_FIT
        clsConfig.window_aspect_fixed = clsCommon.WINDOW_ASPECT_FIXED
        clsConfig.boot_video_rate = clsCommon.BOOT_VIDEO_RATE
        clsConfig.search_history_save_count = clsCommon.search_history_save_count
        clsConfig.restraing_screen_saver = clsCommon.bRestraintScreenSaver
        clsConfig.history_save_limit = clsCommon.bHistorySaveLimit
        clsConfig.comment_file_all_load = clsCommon.bCommentFileAllLoad
        clsConfig.comment_file_exists_no_auto_get = clsCommon.bCommentFileExistsNoAutoGet
        clsConfig.play_status_restore = clsCommon.bPlayStatusRestore
        clsConfig.comment_draw_video_size = clsCommon.COMMENT_DRAW_VIDEO_SIZE
        clsConfig.history_save_limit_count = clsCommon.historySaveLimitCount
        clsConfig.streaming_buffer_size = clsCommon.streaming_buffer_size
        clsConfig.niconico_video_quolity = clsCommon.niconico_video_quolity
        clsConfig.back_panel = clsCommon.BACK_PANEL
        clsConfig.play_list_end = clsCommon.playListEnd
        clsConfig.comment_search_site = clsCommon.COMMENT_SEARCH_SITE
        clsConfig.save_comment_file_name_option = clsCommon.saveCommentFileNameOption
        clsConfig.opacity = clsCommon.OPACITY
        clsConfig.opacity_up = clsCommon.OPACITY_UP
        clsConfig.opacity_screen = clsCommon.OPACITY_SCREEN
        clsConfig.niconico_opacity_cancel = clsCommon.NICONICO_OPACITY_CANCEL
        clsConfig.nickname_auto_regist = clsCommon.nickNameAutoRegist
        clsConfig.first_comment = clsCommon.FIRST_COMMENT
        clsConfig.perm_comment = clsCommon.PERM_COMMENT
        clsConfig.perm_comment_color = clsCommon.PERM_COMMENT_COLOR
        clsConfig.user_icon_display = clsCommon.USER_ICON_DISPLAY
        clsConfig.nickname_auto_get = clsCommon.NICKNAME_AUTO_GET
        clsConfig.rtb_new = clsCommon.RTB_NEW
        clsConfig.use_aero_glass = clsCommon.USE_AERO_GLASS
        clsConfig.volume = clsCommon.volume
        clsConfig.comment_list_window_pos = clsCommon.commentListWindowPos
        clsConfig.playListSelectTab = clsCommon.playListSelectTab
        clsConfig.renderer = clsCommon.renderer
        clsConfig.play_list_display = clsCommon.PLAY_LIST_DISPLAY
        clsConfig.comment_list_display = clsCommon.COMMENT_LIST_DISPLAY
        clsConfig.mouse_enter_auto_scroll_off = clsCommon.MOUSE_ENTER_AUTO_SCROLL_OFF
        clsConfig.ng_all_cancel = clsCommon.NG_ALL_CANCEL
        clsConfig.ng_comment_auto_ng_user_add = clsCommon.NG_COMMENT_AUTO_NG_USER_ADD
        clsConfig.auto_scroll = clsCommon.AUTO_SCROLL
        clsConfig.log_download_vpos_recompute = clsCommon.bLogDownloadVposRecompute
        clsConfig.use_tv_remote_plus_api = clsCommon.bUseTVRemotePlusAPI
        clsConfig.log_auto_end_date_time = clsCommon.logAutoEndDateTime
        clsConfig.ngUserList = clsCommon.ngUserList
        clsConfig.priorityUserList = clsCommon.priorityUserList
        clsConfig.ngCommentList = clsCommon.ngCommentList
        clsConfig.ngCommandList = clsCommon.ngCommandList
        clsConfig.commandRemoveList = clsCommon.commandRemoveList
        clsConfig.nickNameList = clsCommon.nickNameList
        clsConfig.userMemoList = clsCommon.userMemoList
        clsConfig.userColorList = clsCommon.userColorList
        clsConfig.sidBindJkList = clsCommon.sidBindJkList
        clsConfig.commandReplace = clsCommon.commandReplace
        clsConfig.ngScore = clsCommon.ngScore
        clsConfig.ngLength = clsCommon.ngLength
        clsConfig.ngContSeconds = clsCommon.ngContSeconds
        clsConfig.ngContCount = clsCommon.ngContCount
        clsConfig.FFMPEG_PATH = clsCommon.FFMPEG_PATH
        clsConfig.GIF_WIDTH = clsCommon.GIF_WIDTH
        clsConfig.GIF_FPS = clsCommon.GIF_FPS
        clsConfig.USER_COMMENT_LIST_WIDTH = clsCommon.USER_COMMENT_LIST_WIDTH
        clsConfig.USER_COMMENT_LIST_HEIGHT = clsCommon.USER_COMMENT_LIST_HEIGHT
        clsConfig.COMMENT_SEARCH_WIDTH = clsCommon.COMMENT_SEARCH_WIDTH
        clsConfig.COMMENT_SEARCH_HEIGHT = clsCommon.COMMENT_SEARCH_HEIGHT
        clsConfig.COMMENT_EDIT_WIDTH = clsCommon.COMMENT_EDIT_WIDTH
        clsConfig.COMMENT_EDIT_HEIGHT = clsCommon.COMMENT_EDIT_HEIGHT
        clsConfig.COMMENT_DETAIL_WIDTH = clsCommon.COMMENT_DETAIL_WIDTH
        clsConfig.COMMENT_DETAIL_HEIGHT = clsCommon.COMMENT_DETAIL_HEIGHT
        clsConfig.list_view_widths = clsCommon.LIST_VIEW_WIDTHS
        clsConfig.play_list_history_colomn_widths = clsCommon.playListHistoryColumnWidths
        clsConfig.play_list_bookmark_colomn_widths = clsCommon.playListBookmarkColumnWidths
        clsConfig.playing_file_list_colomn_widths = clsCommon.playingFileListColumnWidths
        clsConfig.list_view_column_order = clsCommon.LIST_VIEW_COLUMN_ORDER
        clsConfig.COMMENT_POST_HISTORY_LIST_VIEW_WIDTHS = clsCommon.COMMENT_POST_HISTORY_LIST_VIEW_WIDTHS
        clsConfig.COMMENT_POST_HISTORY_LIST_VIEW_COLUMN_ORDER = clsCommon.COMMENT_POST_HISTORY_LIST_VIEW_COLUMN_ORDER
        clsConfig.playListHistory = clsCommon.playListHistory
        clsConfig.playListBookmark = clsCommon.playListBookmark
        clsConfig.searchHistoryHistory = clsCommon.searchHistoryHistory
        clsConfig.searchBookmarkHistory = clsCommon.searchBookmarkHistory
        clsConfig.searchMyListHistory = clsCommon.searchMyListHistory
        clsConfig.comment_list_back_color = clsCommon.COMMENT_LIST_BACK_COLOR
        clsConfig.comment_list_fore_color = clsCommon.COMMENT_LIST_FORE_COLOR
        clsConfig.comment_list_current_comment_highlight_color = clsCommon.COMMENT_LIST_CURRENT_COMMENT_HIGHLIGHT_COLOR
        clsConfig.comment_list_opacity = clsCommon.COMMENT_LIST_OPACITY
        clsConfig.comment_list_nicoru_effect = clsCommon.COMMENT_LIST_NICORU_EFFECT
        clsConfig.list_view_font_name = clsCommon.LIST_VIEW_FONT.Name
        clsConfig.list_view_font_size = clsCommon.LIST_VIEW_FONT.Size
        clsConfig.playlist_font_name = clsCommon.PLAYLIST_FONT.Name
        clsConfig.playlist_font_size = clsCommon.PLAYLIST_FONT.Size
        clsConfig.login_password = clsEncrypt.EncryptString(clsCommon.LOGIN_PASSWORD, "commeonpelrozapg")
        clsConfig.nico_user_session_id = clsEncrypt.EncryptString(clsCommon.NICO_USER_SESSION_ID, "commeonsessionid")
        clsConfig.nico_user_session_id_webview2 = clsEncrypt.EncryptString(clsCommon.NICO_USER_SESSION_ID_WEBVIEW2, "commeonsessionid")
        clsConfig.youtube_user_session_id_webview2 = clsEncrypt.EncryptString(clsCommon.YOUTUBE_USER_SESSION_ID_WEBVIEW2, "commeonsessionid")
        clsConfig.youtube_api_key = clsEncrypt.EncryptString(clsCommon.YOUTUBE_API_KEY, "commeonpelrozapg")
        clsConfig.default_color = clsCommon.defaultColor.ToArgb()
        clsConfig.outline_color = clsCommon.outlineColor.ToArgb()
        clsConfig.user_name_color = clsCommon.userNameColor.ToArgb()
        clsConfig.member_name_color = clsCommon.memberNameColor.ToArgb()

        clsConfig.save()
        saveVolumeCnt = VOLUME_SAVE_TICKS
        If bMessage Then
            loadingMessage = "設定を保存しました。"
            saveMessageCnt = 0
        End If
    End Sub
#End Region

End Class
