' Handles what the user drops onto the comment player window, and the playback state around it. A
' file drop either hands the paths to mainWindow.loadVideoAndComment or, for .xml/.jsonl comment
' files while something plays, merges them through commentAddMerge, which reads each one with
' loadCommentFile; a shortcut or dragged URL goes to urlDropCommentLoad or to mainWindow's
' play-start flags. Each comment load clears or rebuilds the shared clsCommon comment lists,
' resyncs clsCommon.currentPositionMilliseconds with the player and restarts or resets
' clsCommon.sw, the clock that sliderTick and playPause use for comment-only playback. Locks on
' clsCommon.syncLoadVideo, syncCommentList, syncPlayNext and syncPlayListHistory guard the shared
' lists, and saveMessageCnt = -1 marks a load in progress.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports System.Collections.Concurrent
Imports System.IO
Imports System.Text
Imports System.Threading
Imports System.Xml
Imports System.Text.RegularExpressions

Partial Public Class CommentPlayerWindow
    Inherits System.Windows.Window

    ''' <summary>
    ''' Its Content is swapped between the play and pause icons by playPause and the comment-only
    ''' start paths, always showing the action the next click would take.
    ''' </summary>
    Friend WithEvents btnPlay As System.Windows.Controls.Label

    ' 再生用
    Public bPlaying As PLAY_STAT
    ''シークバー用
    Public fpsTimer As New Stopwatch

    '上、下の段
    Private ueRow, shitaRow As Integer
    ''' <summary>
    ''' Reset to 0 together with ueRow and shitaRow whenever the comment list is cleared or the
    ''' YouTube captions are removed.
    ''' </summary>
    Private ueRowFork, shitaRowFork As Integer
    ''' <summary>
    ''' Seek bar position in seconds, written by sliderTick; the comment-only start paths set it
    ''' back to 0.
    ''' </summary>
    Public seekBarValue As Double
    ''' <summary>
    ''' Each drop handler branch clears its own flag as soon as it runs, so a flag only affects the
    ''' next drop.
    ''' </summary>
    Private bCommentFileDrag, bCommentFileOnly, bUrlDrag As Boolean

    ''' <summary>
    ''' Set after the comment list is replaced, so the next redraw recomputes instead of reusing
    ''' prior layout.
    ''' </summary>
    Public bForceRecompute As Boolean

    ''' <summary>
    ''' Set at the end of every URL comment load, including the cases where nothing was loaded.
    ''' </summary>
    Public bThumbInfoBmpRedraw As Boolean

    ''' <summary>
    ''' -1 means no comment index has been recorded; clearCommentList restores it together with
    ''' clsCommon.ensureCommentIndex.
    ''' </summary>
    Private prevEnsureCommentIndex As Integer

    ''' <summary>
    ''' While True, sliderTick returns at once and seekBarValue keeps its last value.
    ''' </summary>
    Private bSliderTickSkip As Boolean

    ''' <summary>
    ''' Reset to 0 just before each YouTube comment fetch thread starts.
    ''' </summary>
    Private youtubeReplayChatPlayerOffsetMs As Long

    ''' <summary>
    ''' Snapshot of fpsTimer taken every time the playback position is resynced after a comment
    ''' load.
    ''' </summary>
    Private mouseWheelStartElapsedMilliseconds As Long

    ''' <summary>
    ''' Computes seekBarValue in seconds, from the comment-only clock when no movie file is open,
    ''' otherwise from the player.
    ''' </summary>
    Private Sub sliderTick()
        If bSliderTickSkip Then Exit Sub
        If clsCommon.playingMovieInfo.playingMovieFilePath Is Nothing Then
            ' Base position plus stopwatch time scaled by SPEED: 2000 ms base, 3000 ms elapsed at
            ' SPEED 1.5 gives (2000 + 4500) / 1000 = 6.5 s.
            seekBarValue = (clsCommon.currentPositionMilliseconds + clsCommon.sw.ElapsedMilliseconds * clsCommon.SPEED) / 1000.0
            ' Clamped into the range 0 to movieTimeMax seconds.
            If seekBarValue < 0 Then seekBarValue = 0 : Exit Sub
            If seekBarValue > clsCommon.playingMovieInfo.movieTimeMax Then seekBarValue = clsCommon.playingMovieInfo.movieTimeMax : Exit Sub
        Else
            ' Without a player object the value is left unchanged.
            If mainWindow IsNot Nothing AndAlso mainWindow.ms IsNot Nothing Then
                Dim currentPosition As Long
                clsCommon.getCurrentPosition(currentPosition)
                ' The three divisions treat the position as 100-nanosecond units: 12,345,000,000
                ' becomes 1234.5 seconds.
                seekBarValue = currentPosition / 1000.0 / 1000.0 / 10.0
            End If
        End If
    End Sub

    ''' <summary>
    ''' 一時停止、再生
    ''' </summary>
    Public Sub playPause()
        ' Does nothing unless a movie file is open or comment-only playback is active.
        If clsCommon.playingMovieInfo.playingMovieFilePath IsNot Nothing OrElse
            clsCommon.playingMovieInfo.isCommentOnlyPlaying Then

            ' Any state other than PLAYING is treated as paused, so the else branch starts
            ' playback.
            If bPlaying = PLAY_STAT.PLAYING Then
                If mainWindow.mc IsNot Nothing Then
                    mainWindow.mc.Pause()
                End If
                Dim imp As New System.Windows.Controls.Image
                imp.Source = New BitmapImage(New Uri("Resources/play.ico", UriKind.Relative))
                btnPlay.Content = imp
                bPlaying = PLAY_STAT.PAUSE
                ' Stopping sw freezes the comment-only clock that sliderTick adds to
                ' currentPositionMilliseconds.
                clsCommon.sw.Stop()
            Else
                If mainWindow.mc IsNot Nothing Then
                    mainWindow.mc.Run()
                End If
                Dim imp As New System.Windows.Controls.Image
                imp.Source = New BitmapImage(New Uri("Resources/pause.ico", UriKind.Relative))
                btnPlay.Content = imp
                bPlaying = PLAY_STAT.PLAYING
                clsCommon.sw.Start()
            End If
        End If
    End Sub


    ''' <summary>
    ''' コメントのドラック＆ドロップのイベント
    ''' </summary>
    Private Sub CommentPlayer_Drop(sender As System.Object, e As System.Windows.DragEventArgs) Handles Me.Drop
        ' Any exception in either branch ends up in the message box below.
        Try
            If bCommentFileDrag Then
                bCommentFileDrag = False
                Dim files() As String = e.Data.GetData(DataFormats.FileDrop)
                If files Is Nothing Then Exit Sub

                ' Stays True only if every dropped path ends in .xml or .jsonl (case-insensitive).
                Dim isCommentOnly As Boolean = True
                For Each fpath As String In files
                    If Path.GetExtension(fpath).ToLower() <> ".xml" AndAlso
                       Path.GetExtension(fpath).ToLower() <> ".jsonl" Then
                        isCommentOnly = False
                    End If

                    ' A shortcut is read as UTF-8 text; the first one holding an
                    ' [InternetShortcut] section with a URL key sends its address to
                    ' urlDropCommentLoad and ends the whole drop, so other dropped files are
                    ' ignored.
                    If Path.GetExtension(fpath).ToLower() = ".lnk" OrElse
                       Path.GetExtension(fpath).ToLower() = ".url" Then
                        Dim reader As New IO.StreamReader(fpath, System.Text.Encoding.GetEncoding("utf-8"))
                        Dim text As String = reader.ReadToEnd() : reader.Close() : reader.Dispose() : reader = Nothing
                        If InStr(text, "[InternetShortcut]") > 0 Then
                            Dim lines As String() = text.Split(vbCrLf)
                            For Each line As String In lines
                                If line.Split("=")(0).Trim() = "URL" Then
                                    ' Takes everything after the first five characters of the line
                                    ' as the address.
                                    Dim url As String = line.Substring(5) : urlDropCommentLoad(url) : Exit Sub
                                End If
                            Next
                        End If
                    End If
                Next

                ''既に動画ファイルを再生中の場合
                Dim bCommentOnly As Boolean = False
                ' Comment files dropped while something plays are merged into the current comments
                ' instead of starting a new load.
                If isCommentOnly Then
                    If clsCommon.playingMovieInfo.playingMovieFilePath IsNot Nothing OrElse clsCommon.playingMovieInfo.isCommentOnlyPlaying Then
                        ' Shift alone (exact key-state equality) replaces all current comments
                        ' with the dropped files.
                        If e.KeyStates = DragDropKeyStates.ShiftKey Then
                            bCommentOnly = True
                            commentAddMerge(files, False, True) : Exit Sub
                        End If
                        '前半 or 後半 or マージ (shiftキー)
                        If e.GetPosition(Me).Y > Me.ActualHeight / 2 Then
                            bCommentOnly = True
                            commentAddMerge(files, False, True)
                        ElseIf (e.GetPosition(Me).X > Me.ActualWidth / 2) Then
                            commentAddMerge(files, True, False) 'vposを加算
                        Else
                            commentAddMerge(files, False, False)
                        End If
                        Exit Sub

                    Else
                        'comment only
                        bCommentOnly = True
                    End If
                End If

                ''新しい動画の場合
                clsCommon.bookmarkHistoryAdd(mainWindow)
                Dim paths As New List(Of String)
                For Each dropFile As String In files
                    paths.Add(dropFile)
                Next
                ' Dropping any non-comment file cancels sequential playback under syncPlayNext and
                ' asks an open playlist window to redraw its playing-file list.
                If Not isCommentOnly Then
                    SyncLock clsCommon.syncPlayNext
                        clsCommon.seqPlayFlg = False
                        clsCommon.seqPlayList.Clear()
                    End SyncLock
                    If frmPlayList.isInstance Then
                        frmPlayList.Instance.bDrawPlayingFileList = True
                    End If
                End If
                mainWindow.loadVideoAndComment(paths, bCommentOnly)

            End If

            If bUrlDrag Then
                Me.bUrlDrag = False
                ' The drop height decides the action: at or below the middle the URL is played,
                ' above it only its comments are fetched.
                Dim moveYPOSEncolsureSeekbar As Double = Me.ActualHeight / 2
                Dim url As String = e.Data.GetData(DataFormats.Text).ToString
                If e.GetPosition(Me).Y >= moveYPOSEncolsureSeekbar Then
                    'ニコニコ動画の動画再生の場合
                    clsCommon.bookmarkHistoryAdd(mainWindow)
                    Dim event_file As String() = e.Data.GetData(DataFormats.FileDrop)
                    Dim paths As New List(Of String)
                    paths.Add(url)
                    If Me.bCommentFileOnly = False Then
                        SyncLock clsCommon.syncPlayNext
                            clsCommon.seqPlayFlg = False
                            clsCommon.seqPlayList.Clear()
                        End SyncLock
                        If frmPlayList.isInstance Then
                            frmPlayList.Instance.bDrawPlayingFileList = True
                        End If
                    End If
                    ' The URL is not played here; mainWindow is handed the path and flags, and it
                    ' acts on them itself.
                    mainWindow.bStreamingStopFlag = True
                    mainWindow.bPlayStart = True
                    mainWindow.playStartFiles = paths
                Else
                    'ニコニコ動画やYoutube、ニコ生、日曜等のコメント取得の場合
                    urlDropCommentLoad(url)
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reacts only to a few URL prefixes (a watch page, himado.in and a YouTube watch page); any
    ''' other URI only sets the thumbnail redraw flag if a branch runs, and otherwise does nothing.
    ''' </summary>
    Private Sub urlDropCommentLoad(ByVal uri As String)
        If clsCommon.OFFLINE_MODE Then Exit Sub ' オフラインモード時は何もしない
        ' While a load runs no fetch can start, so the list is kept.
        If mainWindow.saveMessageCnt < 0 Then Exit Sub
        ' Every branch first replaces all four source info objects, so only the dropped source's
        ' id stays set afterwards.
        If uri.StartsWith("http://www.nicovideo.jp/watch/") OrElse uri.StartsWith("https://www.nicovideo.jp/watch/") Then
            clsCommon.youtubeInfo = New clsYoutubeInfo
            clsCommon.nicoLiveInfo = New clsNicoLiveInfo
            clsCommon.nicoInfo = New clsNicoInfo
            clsCommon.himaInfo = New clsHimaInfo
            ' If no id is found, the current comments stay untouched.
            If clsCommon.getNicoIdFromString(uri) Then
                clearCommentList()
                bForceRecompute = True
                Dim currentPosition As Long
                clsCommon.getCurrentPosition(currentPosition)
                ' Resync the base position from the player (100-ns units to ms, e.g. 50,000,000
                ' becomes 5000 ms); restarting or resetting sw makes the elapsed offset start from
                ' zero.
                clsCommon.currentPositionMilliseconds = currentPosition / 1000.0 / 10.0
                If bPlaying = PLAY_STAT.PLAYING Then
                    clsCommon.sw.Restart()
                Else
                    clsCommon.sw.Reset()
                End If
                mouseWheelStartElapsedMilliseconds = fpsTimer.ElapsedMilliseconds
                ' Open comment list and edit windows are told to reload because the underlying
                ' list was replaced.
                If frmCommentList.isInstance Then frmCommentList.Instance.bCommentReload = True
                If frmCommentEdit.isInstance Then frmCommentEdit.Instance.bCommentReload = True
                ' Like the other sites, on a background thread.
                getNewComment()
                ' With no movie file open, playback switches to comment-only mode from position 0
                ' and shows the pause icon, since it is now playing.
                If clsCommon.playingMovieInfo.playingMovieFilePath Is Nothing Then
                    clsCommon.playingMovieInfo.isCommentOnlyPlaying = True
                    seekBarValue = 0
                    clsCommon.sw.Restart()
                    commentPositionReset()
                    Dim imp As New System.Windows.Controls.Image
                    imp.Source = New BitmapImage(New Uri("Resources/pause.ico", UriKind.Relative))
                    btnPlay.Content = imp
                    bPlaying = PLAY_STAT.PLAYING
                End If
            End If
            Me.bThumbInfoBmpRedraw = True
        End If
        If uri.StartsWith("http://himado.in/") Then
            Try
                clsCommon.youtubeInfo = New clsYoutubeInfo
                clsCommon.nicoLiveInfo = New clsNicoLiveInfo
                clsCommon.nicoInfo = New clsNicoInfo
                clsCommon.himaInfo = New clsHimaInfo
                ' Split("/")(3) is the part after the host, e.g. "?id=123&x=1" gives id 123 from
                ' the first pair, "?mode=commentgroup&group_id=77" gives group 77 from the second
                ' pair, and anything else is used whole as the id.
                If uri.Split("/")(3).StartsWith("?id=") Then
                    clsCommon.himaInfo.id = uri.Split("/")(3).Split("&")(0).Split("=")(1)
                ElseIf uri.Split("/")(3).StartsWith("?mode=commentgroup&group_id=") Then
                    clsCommon.himaInfo.groupId = uri.Split("/")(3).Split("&")(1).Split("=")(1)
                Else
                    clsCommon.himaInfo.id = uri.Split("/")(3)
                End If
                clearCommentList()
                bForceRecompute = True
                Dim currentPosition As Long
                clsCommon.getCurrentPosition(currentPosition)
                clsCommon.currentPositionMilliseconds = currentPosition / 1000.0 / 10.0
                If bPlaying = PLAY_STAT.PLAYING Then
                    clsCommon.sw.Restart()
                Else
                    clsCommon.sw.Reset()
                End If
                mouseWheelStartElapsedMilliseconds = fpsTimer.ElapsedMilliseconds
                If frmCommentList.isInstance Then frmCommentList.Instance.bCommentReload = True
                If frmCommentEdit.isInstance Then frmCommentEdit.Instance.bCommentReload = True
                ' saveMessageCnt = -1 marks a fetch in progress until the fetch resets it; limit
                ' and startPos start the paging at the first 5000 comments.
                If mainWindow.saveMessageCnt >= 0 Then
                    mainWindow.saveMessageCnt = -1
                    mainWindow.loadingMessage = "loading..."
                    clsCommon.newCommentCnt = 0
                    clsCommon.himaInfo.limit = 5000
                    clsCommon.himaInfo.startPos = 0
                    ' The fetch runs on a background STA thread, recorded in getCommentThreadList.
                    Dim getHimaCommentThread As New System.Threading.Thread(AddressOf getHimaComment)
                    getHimaCommentThread.IsBackground = True
                    getHimaCommentThread.SetApartmentState(ApartmentState.STA)
                    getHimaCommentThread.Start()
                    clsCommon.getCommentThreadList.Add(getHimaCommentThread)
                    If clsCommon.playingMovieInfo.playingMovieFilePath Is Nothing Then
                        clsCommon.playingMovieInfo.isCommentOnlyPlaying = True
                        seekBarValue = 0
                        clsCommon.sw.Restart()
                        commentPositionReset()
                        Dim imp As New System.Windows.Controls.Image
                        imp.Source = New BitmapImage(New Uri("Resources/pause.ico", UriKind.Relative))
                        btnPlay.Content = imp
                        bPlaying = PLAY_STAT.PLAYING
                    End If
                End If
            Catch ex As Exception
            End Try
            Me.bThumbInfoBmpRedraw = True
        End If
        If uri.StartsWith("https://www.youtube.com/watch") Then
            Try
                clsCommon.youtubeInfo = New clsYoutubeInfo
                clsCommon.nicoLiveInfo = New clsNicoLiveInfo
                clsCommon.nicoInfo = New clsNicoInfo
                clsCommon.himaInfo = New clsHimaInfo
                ' Only the first "v=" match is used, e.g. "watch?v=abc_D-1&t=5" yields id abc_D-1;
                ' without a match the id keeps the new object's default.
                Dim mc As MatchCollection = Regex.Matches(uri, "v=[0-9a-zA-Z\-_]+")
                For Each m As Match In mc
                    clsCommon.youtubeInfo.id = m.Value.Substring(2) : Exit For
                Next
                clearCommentList()
                bForceRecompute = True
                Dim currentPosition As Long
                clsCommon.getCurrentPosition(currentPosition)
                clsCommon.currentPositionMilliseconds = currentPosition / 1000.0 / 10.0
                If bPlaying = PLAY_STAT.PLAYING Then
                    clsCommon.sw.Restart()
                Else
                    clsCommon.sw.Reset()
                End If
                mouseWheelStartElapsedMilliseconds = fpsTimer.ElapsedMilliseconds
                If frmCommentList.isInstance Then frmCommentList.Instance.bCommentReload = True
                If frmCommentEdit.isInstance Then frmCommentEdit.Instance.bCommentReload = True
                If mainWindow.saveMessageCnt >= 0 Then
                    mainWindow.saveMessageCnt = -1
                    mainWindow.loadingMessage = "loading..."
                    clsCommon.newCommentCnt = 0
                    youtubeReplayChatPlayerOffsetMs = 0
                    Dim getYoutubeCommentThread As New System.Threading.Thread(AddressOf getYoutubeComment)
                    getYoutubeCommentThread.IsBackground = True
                    getYoutubeCommentThread.SetApartmentState(ApartmentState.STA)
                    getYoutubeCommentThread.Start()
                    clsCommon.getCommentThreadList.Add(getYoutubeCommentThread)
                    If clsCommon.playingMovieInfo.playingMovieFilePath Is Nothing Then
                        clsCommon.playingMovieInfo.isCommentOnlyPlaying = True
                        seekBarValue = 0
                        clsCommon.sw.Restart()
                        commentPositionReset()
                        Dim imp As New System.Windows.Controls.Image
                        imp.Source = New BitmapImage(New Uri("Resources/pause.ico", UriKind.Relative))
                        btnPlay.Content = imp
                        bPlaying = PLAY_STAT.PLAYING
                    End If
                End If
            Catch ex As Exception
            End Try
            Me.bThumbInfoBmpRedraw = True
        End If
    End Sub


    ''' <summary>
    ''' コメントファイルの追加
    ''' </summary>
    ''' <param name="files">コメントファイル</param>
    ''' <param name="bVposAdd">trueにすると vposを加算するので コメントファイルの後半の時 true</param>
    ''' <remarks></remarks>
    Public Sub commentAddMerge(ByVal files() As String, bVposAdd As Boolean, bReplaceAll As Boolean)
        ' bLock records whether the lock was taken, so the catch only releases a lock that is
        ' held.
        Dim bLock As Boolean = False
        Try
            ' Marks a load in progress, which makes urlDropCommentLoad refuse to start a fetch;
            ' the Finally resets it to 0 whether the load succeeded or not.
            mainWindow.saveMessageCnt = -1
            mainWindow.loadingMessage = "loading..."
            clsCommon.newCommentCnt = 0
            Monitor.Enter(clsCommon.syncLoadVideo, bLock)

            ' With bReplaceAll False the files are appended to the comments already shown.
            If bReplaceAll Then clearCommentList()  '今の表示を削除
            For Each file As String In files
                ' Each file reports its own errors inside loadCommentFile, so one bad file does
                ' not stop the rest.
                loadCommentFile(file, bVposAdd)
            Next
            'コメントをソート
            RefreshCommentList()
            ' Refresh and sort run once, after all files are loaded, not per file.
            commentListSort()


            Dim val As Long
            clsCommon.getCurrentPosition(val)
            ' Same position resync as in urlDropCommentLoad, so the new comments line up with the
            ' player time.
            clsCommon.currentPositionMilliseconds = val / 1000.0 / 10.0
            If bPlaying = PLAY_STAT.PLAYING Then
                clsCommon.sw.Restart()
            Else
                clsCommon.sw.Reset()
            End If
            mouseWheelStartElapsedMilliseconds = fpsTimer.ElapsedMilliseconds

            If frmCommentList.isInstance Then frmCommentList.Instance.bCommentReload = True
            If frmCommentEdit.isInstance Then frmCommentEdit.Instance.bCommentReload = True
            Monitor.Exit(clsCommon.syncLoadVideo)
            ' Only on success is the loading text replaced by clsCommon.getLoadedMessage.
            mainWindow.loadingMessage = clsCommon.getLoadedMessage()
        Catch ex As Exception
            If bLock Then Monitor.Exit(clsCommon.syncLoadVideo)
        Finally
            mainWindow.saveMessageCnt = 0
        End Try
    End Sub


    ''' <summary>
    ''' 再生リストに追加
    ''' </summary>
    ''' <param name="movieFilePath"></param>
    ''' <remarks></remarks>
    Public Sub addPlayListHistory(movieFilePath As String)
        ' While HISTORY_PLAYING_TIME_RESTORE is set, nothing is recorded.
        If clsCommon.HISTORY_PLAYING_TIME_RESTORE = True Then Exit Sub

        Dim bLock As Boolean = False
        Try
            Monitor.Enter(clsCommon.syncPlayListHistory, bLock)
            Dim bExistInPlayListHistory As Boolean = False
            Dim index As Integer = 1
            For Each _listItem As clsPlayList In clsCommon.playListHistory
                ' Only the last entry counts as a duplicate: with history [A, B], adding B is
                ' skipped, while adding A appends to give [A, B, A].
                If _listItem.movieFilePath = movieFilePath AndAlso index = clsCommon.playListHistory.Count Then
                    bExistInPlayListHistory = True
                    Exit For
                End If
                index += 1
            Next
            If bExistInPlayListHistory = False Then
                Dim playList As New clsPlayList
                playList.movieFilePath = movieFilePath
                clsCommon.playListHistory.Add(playList)

                '開いているときは一覧に追加
                If frmPlayList.isInstance Then
                    ' The item is not inserted directly; it is handed to the open playlist window
                    ' through addListViewItem plus a flag for that window to pick up.
                    Dim listViewItem As New System.Windows.Forms.ListViewItem(IO.Path.GetFileName(playList.movieFilePath))
                    frmPlayList.Instance.addListViewItem = listViewItem
                    frmPlayList.Instance.bAddListViewItem = True
                End If
            End If
            Monitor.Exit(clsCommon.syncPlayListHistory)
        Catch ex As Exception
            If bLock = True Then Monitor.Exit(clsCommon.syncPlayListHistory)
        End Try
    End Sub


    ''' <summary>
    ''' Searches the descendants of pNode depth-first for an element named "chat"; cNode is left
    ''' unchanged when none exists, and because the scan goes on after a recursive call, a match
    ''' found later in the scan replaces an earlier one.
    ''' </summary>
    Private Sub searchChatNode(ByVal pNode As XmlNode, ByRef cNode As XmlNode)
        For Each node As XmlNode In pNode.ChildNodes
            If node.Name = "chat" Then
                cNode = node : Exit Sub
            Else
                If node.HasChildNodes = True Then
                    searchChatNode(node, cNode)
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' コメントをクリア
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub clearCommentList()
        Dim bLock As Boolean = False
        Try
            ' Row counters and commentHash are reset before the lock is taken; commentHash gets
            ' COMMENT_ROWS + 1 slots because VB array bounds are upper indexes.
            ueRow = 0
            shitaRow = 0
            ueRowFork = 0
            shitaRowFork = 0
            clsCommon.commentHash = New clsComment(clsCommon.COMMENT_ROWS) {}

            Monitor.Enter(clsCommon.syncCommentList, bLock)
            ' All five shared lists are cleared under syncCommentList so other threads never see a
            ' partly cleared set.
            clsCommon.commentList.Clear()
            clsCommon.partCommentList.Clear()
            clsCommon.replaceCommentList.Clear()
            clsCommon.reverseCommentList.Clear()
            clsCommon.deletedCommentList.Clear()
            ' -1 on both indexes means no comment is currently ensured.
            clsCommon.ensureCommentIndex = -1
            prevEnsureCommentIndex = -1
            Monitor.Exit(clsCommon.syncCommentList)
        Catch ex As Exception
            If bLock Then Monitor.Exit(clsCommon.syncCommentList)
        End Try
    End Sub

    ''' <summary>
    ''' youtubeの再生用のコメントをクリア
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub clearYoutubeCaptions()
        Dim bLock As Boolean = False
        Try
            ueRow = 0
            shitaRow = 0
            ueRowFork = 0
            shitaRowFork = 0
            Monitor.Enter(clsCommon.syncCommentList, bLock)
            ''全部を消さない
            clsCommon.commentHash = New clsComment(clsCommon.COMMENT_ROWS) {}

            ' Non-caption comments are copied into a new list that replaces commentList; the other
            ' lists are left as they are.
            Dim tmplist As New List(Of clsComment)
            For Each cmt As clsComment In clsCommon.commentList
                If cmt.isYoutubeCaption = False Then
                    tmplist.Add(cmt)
                End If
            Next
            clsCommon.commentList = tmplist

            Monitor.Exit(clsCommon.syncCommentList)
        Catch ex As Exception
            If bLock Then Monitor.Exit(clsCommon.syncCommentList)
        End Try
    End Sub


    ''' <summary>
    ''' コメントファイルを読み込む
    ''' </summary>
    ''' <param name="filePath"></param>
    ''' <remarks></remarks>
    Public Sub loadCommentFile(filePath As String, bVposAdd As Boolean)
        Try
            Dim commentXmlString As String = Nothing
            ' A .jsonl file is converted to an XML string first; any other extension is read as
            ' UTF-8 text and treated as XML.
            If Path.GetExtension(filePath).ToLower() = ".jsonl" Then
                jsonlToXmlString(filePath, commentXmlString)
            Else
                Dim reader As New IO.StreamReader(filePath, System.Text.Encoding.GetEncoding("utf-8"))
                commentXmlString = reader.ReadToEnd() : reader.Close() : reader.Dispose() : reader = Nothing
            End If
            ' bVposAdd is passed through so a second-part file can be shifted after the existing
            ' comments.
            loadCommentXml(commentXmlString, 0, False, False, bVposAdd, Long.MaxValue, False, False)
        Catch ex As Exception
            ' Errors are reported per file in a critical message box and not rethrown.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub


End Class
