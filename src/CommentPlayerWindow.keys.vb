' Maps keyboard shortcuts in the comment player window to playback, seek, volume, comment-timing,
' playlist and clipboard actions, and holds the folder-playlist helpers those shortcuts call.
' keyDownProc tests each named binding through clsCommon.isKeyHit and dispatches to methods of
' this window, of MainWindow or of clsCommon, reading and writing shared state such as
' clsCommon.sw, clsCommon.currentPositionMilliseconds and clsCommon.seqPlayList. Code here that
' rebuilds, clears or reorders seqPlayList and seqPlayFlg does so while holding
' clsCommon.syncPlayNext, and the folder playlist is built on a background thread under that lock.
' After a playlist is built or cleared, a message, an fpsTimer timestamp and a zeroed scroll
' position are left in fields for other code to read.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Imaging

Imports System.Diagnostics.Stopwatch
Imports System.Windows.Media.Animation
Imports System.Web.HttpUtility
Imports System.Runtime.InteropServices

Partial Public Class CommentPlayerWindow
    Inherits System.Windows.Window

    ''' <summary>
    ''' Set to True by every key-driven comment shift except the ±1 second ones, which only move
    ''' targetLogElapsedMilliseconds.
    ''' </summary>
    Public bCommentShiftReset As Boolean
    ''' <summary>
    ''' Cleared to Nothing whenever a folder playlist is built or cleared, so any cached bitmap of
    ''' the old list is dropped.
    ''' </summary>
    Public playListBmp As RenderTargetBitmap
    ''' <summary>
    ''' Text of the last playlist build or clear, stored together with bCreatedPlayListInFolder and
    ''' createPlayListShowTime.
    ''' </summary>
    Private createPlayListMessage As String
    ''' <summary>
    ''' Raised together with createPlayListShowTime each time createPlayListMessage is set.
    ''' </summary>
    Private bCreatedPlayListInFolder As Boolean



#Region "キーボードイベントハンドラ"
    ''' <summary>
    ''' Each binding is tested with its own If rather than ElseIf, so one key event can fire every
    ''' action whose binding matches it. Several branches Return early, which also skips every check
    ''' below them, and any exception is swallowed by the outer Catch so a failing action never
    ''' escapes the key handler.
    ''' </summary>
    Public Sub keyDownProc(ByVal e As System.Windows.Input.KeyEventArgs, mainWindow As MainWindow, commentPlayer As CommentPlayerWindow)
        Try
            ' Children are scanned in order: the first Border ends the scan, and a focused
            ' ScrollViewer found before it means the key belongs to the playlist view, so no
            ' shortcut is handled.
            If thumbStackPanel.Visibility = Windows.Visibility.Visible Then
                For Each ui As Windows.UIElement In thumbStackPanel.Children
                    If TypeOf ui Is Windows.Controls.Border Then
                        Exit For
                    ElseIf TypeOf ui Is Windows.Controls.ScrollViewer Then
                        If ui.IsFocused = True Then
                            'フォーカスがプレイリストならばここで終わり
                            Return
                        End If
                    End If
                Next
            End If

            ' Keys typed into the comment text box must not trigger shortcuts.
            If Windows.Input.Keyboard.FocusedElement Is txtComment Then Return

            If clsCommon.isKeyHit("動画をリロードする", e) Then
                If clsCommon.playingMovieInfo.playingMovieFilePath IsNot Nothing Then
                    ' The stopwatch is restarted only when reload succeeds and playback is
                    ' running, so a paused player keeps its stopwatch state.
                    If mainWindow.reloadVideo(clsCommon.playingMovieInfo.playingMovieFilePath) Then
                        If Me.bPlaying = PLAY_STAT.PLAYING Then
                            clsCommon.sw.Restart()
                        End If
                        mainWindow.videoPlayForReload()
                    End If
                End If
            End If
            If clsCommon.isKeyHit("プレイリストをシャッフルする", e) Then playingListShufful()
            ' Save errors are shown in a message box here instead of reaching the silent outer
            ' Catch.
            If clsCommon.isKeyHit("設定を保存する", e) Then
                Try
                    mainWindow.saveConfig(True)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical)
                End Try
            End If
            If clsCommon.isKeyHit("動画の先頭に戻る", e) Then setStartPosition()
            If clsCommon.isKeyHit("区間リピート開始点設定", e) Then repeatHome()
            If clsCommon.isKeyHit("区間リピート終了点設定", e) Then repeatEnd()
            If clsCommon.isKeyHit("区間リピート設定クリア", e) Then repeatDelete()
            If clsCommon.isKeyHit("ウィンドウを動画のアスペクト比に変更", e) Then zoomVideoAspect()
            If clsCommon.isKeyHit("動画の位置・拡大/縮小をリセット", e) Then zoomReset()
            If clsCommon.isKeyHit("黒縁が無くなるように動画を拡大", e) Then zoomFit()
            If clsCommon.isKeyHit("動画のアスペクト比を切り替える", e) Then
                ' An exact double comparison: only the value 3 / 4 switches to 16:9, and any other
                ' aspect, including 16:9 itself, switches to 4:3.
                If mainWindow.videoAspect = (3 / 4) Then
                    aspect169()
                Else
                    aspect43()
                End If
            End If
            If clsCommon.isKeyHit(".tsファイルのTOT情報の日時を元にvposを再計算する", e) Then adjustTOT()
            If clsCommon.isKeyHit("フルスクリーン解除", e) Then cancelFullScreen()
            If clsCommon.isKeyHit("フルスクリーン化/解除", e) Then fullScreenSwitch()
            If clsCommon.isKeyHit("動画を透明化", e) Then videoTransparent()
            If clsCommon.isKeyHit("コメント検索ウィンドウ表示", e) Then commentPlayer.searchComment()
            If clsCommon.isKeyHit("コメント投稿ウィンドウ表示", e) Then commentPost()
            If clsCommon.isKeyHit("コメントリスト表示", e) Then openCommentList()
            If clsCommon.isKeyHit("プレイリスト表示", e) Then openPlayListWindow()
            If clsCommon.isKeyHit("コメントファイルを開く", e) Then openCommentFile()
            If clsCommon.isKeyHit("コメントをファイルに保存", e) Then saveCommentFile()
            If clsCommon.isKeyHit("現在の再生位置をお気に入りへ追加", e) Then bookmarkFav()
            If clsCommon.isKeyHit("現在の再生位置をブックマークファイルに保存", e) Then bookmarkSave()
            If clsCommon.isKeyHit("コメント編集ウィンドウ表示", e) Then openCommentEdit()
            If clsCommon.isKeyHit("90秒戻す", e) Then skipPrev()
            If clsCommon.isKeyHit("90秒進める", e) Then skipNext()
            If clsCommon.isKeyHit("動画ファイルを開く", e) Then clsCommon.openVideoFile(mainWindow)
            If clsCommon.isKeyHit("一時停止/再生", e) Then playPause()
            If clsCommon.isKeyHit("ミュート", e) Then muteVolume()
            If clsCommon.isKeyHit("5秒戻す", e) Then
                ' Needs either a video file or comment-only playback; with neither, the handler
                ' returns and no later binding is checked.
                If clsCommon.playingMovieInfo.playingMovieFilePath Is Nothing AndAlso clsCommon.playingMovieInfo.isCommentOnlyPlaying = False Then Return
                If mainWindow Is Nothing Then Return
                If clsCommon.playingMovieInfo.playingMovieFilePath IsNot Nothing Then
                    ' With SEEK_TO_KEYFRAME set the seek may land on a nearby keyframe instead of
                    ' the exact time.
                    Dim seekflg As DirectShowLib.AMSeekingSeekingFlags
                    If clsCommon.SEEK_TO_KEYFRAME Then
                        seekflg = DirectShowLib.AMSeekingSeekingFlags.AbsolutePositioning Or DirectShowLib.AMSeekingSeekingFlags.SeekToKeyFrame
                    Else
                        seekflg = DirectShowLib.AMSeekingSeekingFlags.AbsolutePositioning
                    End If
                    If mainWindow.ms Is Nothing Then Return
                    Dim currentPosition As Long
                    clsCommon.getCurrentPosition(currentPosition)
                    ' Positions are in DirectShow 100-nanosecond units, so seconds are multiplied
                    ' by 10,000,000; a 5 second step is 50,000,000 units.
                    currentPosition -= clsCommon.WHEEL_SKIP_PREV * 1000 * 1000 * 10
                    ' Clamped before SetPositions so a backward step near the start cannot pass an
                    ' out-of-range position to the graph.
                    clsCommon.limitCurrentPostion(currentPosition)
                    mainWindow.ms.SetPositions(currentPosition, seekflg, Nothing, DirectShowLib.AMSeekingSeekingFlags.NoPositioning)
                    ' Converts back to milliseconds for the shared clock: 123,450,000 units / 1000
                    ' / 10 gives 12,345 ms.
                    clsCommon.currentPositionMilliseconds = CType(currentPosition / 1000 / 10, Long)
                Else
                    ' Comment-only playback has no media graph, so the new time comes from the
                    ' seek bar value in seconds, floored at 0 before conversion to milliseconds.
                    clsCommon.currentPositionMilliseconds = CType(Math.Max(0.0, seekBarValue - clsCommon.WHEEL_SKIP_PREV) * 1000, Long)
                End If
                ' The stopwatch that advances comment time restarts from zero while playing and is
                ' stopped and zeroed while paused, so comments resume from the new position.
                If bPlaying = PLAY_STAT.PLAYING Then
                    clsCommon.sw.Restart()
                Else
                    clsCommon.sw.Reset()
                End If
                ' Records when this seek happened on the frame timer, the same field the wheel
                ' seek uses.
                mouseWheelStartElapsedMilliseconds = fpsTimer.ElapsedMilliseconds
            End If
            If clsCommon.isKeyHit("5秒進める", e) Then
                If clsCommon.playingMovieInfo.playingMovieFilePath Is Nothing AndAlso clsCommon.playingMovieInfo.isCommentOnlyPlaying = False Then Return
                If mainWindow Is Nothing Then Return
                If clsCommon.playingMovieInfo.playingMovieFilePath IsNot Nothing Then
                    Dim seekflg As DirectShowLib.AMSeekingSeekingFlags
                    If clsCommon.SEEK_TO_KEYFRAME Then
                        seekflg = DirectShowLib.AMSeekingSeekingFlags.AbsolutePositioning Or DirectShowLib.AMSeekingSeekingFlags.SeekToKeyFrame
                    Else
                        seekflg = DirectShowLib.AMSeekingSeekingFlags.AbsolutePositioning
                    End If
                    If mainWindow.ms Is Nothing Then Return
                    Dim currentPosition As Long
                    clsCommon.getCurrentPosition(currentPosition)
                    ' Same unit conversion as the backward step, added instead of subtracted, then
                    ' clamped by limitCurrentPostion.
                    currentPosition += clsCommon.WHEEL_SKIP_NEXT * 1000 * 1000 * 10
                    clsCommon.limitCurrentPostion(currentPosition)
                    mainWindow.ms.SetPositions(currentPosition, seekflg, Nothing, DirectShowLib.AMSeekingSeekingFlags.NoPositioning)
                    clsCommon.currentPositionMilliseconds = CType(currentPosition / 1000 / 10, Long)
                Else
                    ' In comment-only mode the forward step adds WHEEL_SKIP_NEXT seconds to the
                    ' seek bar value and converts to milliseconds, without the floor used for the
                    ' backward step.
                    clsCommon.currentPositionMilliseconds = CType((seekBarValue + clsCommon.WHEEL_SKIP_NEXT) * 1000, Long)
                End If
                If bPlaying = PLAY_STAT.PLAYING Then
                    clsCommon.sw.Restart()
                Else
                    clsCommon.sw.Reset()
                End If
                mouseWheelStartElapsedMilliseconds = fpsTimer.ElapsedMilliseconds
            End If
            If clsCommon.isKeyHit("音量を上げる", e) Then
                If mainWindow Is Nothing Then Return
                ' Zeroes MainWindow's saveVolumeCnt counter on each key-driven volume change and
                ' raises bVolumeDisplay.
                mainWindow.saveVolumeCnt = 0
                bVolumeDisplay = True
                ' Volume moves in fixed steps of 200; this handler does no range check of its own.
                clsCommon.volume += 200
            End If
            If clsCommon.isKeyHit("音量を下げる", e) Then
                If mainWindow Is Nothing Then Return
                mainWindow.saveVolumeCnt = 0
                bVolumeDisplay = True
                clsCommon.volume -= 200
            End If
            If clsCommon.isKeyHit("コメント表示/非表示切り替え", e) Then switchCommentButton()
            If clsCommon.isKeyHit("次の動画へ移動", e) Then nextFile()
            If clsCommon.isKeyHit("前の動画へ移動", e) Then prevFile()
            If clsCommon.isKeyHit("再生中ファイルのフォルダ内のファイルをプレイリスト化", e) Then
                ' Building a folder playlist is skipped while a sequential playlist is already
                ' active, and clearing is skipped when none is.
                If clsCommon.seqPlayFlg = False Then
                    createPlayListInFolder()
                End If
            End If
            If clsCommon.isKeyHit("プレイリストを解除", e) Then
                If clsCommon.seqPlayFlg = True Then
                    removePlayListInFolder()
                End If
            End If
            If clsCommon.isKeyHit("新しいコメントを取得", e) Then
                'niconicoのコメント取得は連続で行うとアカウントロックがかかる可能性があるので5秒以上間隔をあける制限をかける
                If mainWindow.newCommentGetCnt > (20) Then
                    mainWindow.newCommentGetCnt = 0
                    getNewComment()
                End If
            End If
            If clsCommon.isKeyHit("過去のコメントを1000件取得", e) Then getLogComment1000()
            If clsCommon.isKeyHit("AまたはＡというコメントにコメントシフト", e) Then
                If clsCommon.playingMovieInfo.playingMovieFilePath Is Nothing AndAlso clsCommon.playingMovieInfo.isCommentOnlyPlaying = False Then Return
                bCommentShiftReset = True
                ' Both the half-width and full-width letter are passed so either spelling in the
                ' comment list counts as a match.
                partCommentShift("A", "Ａ")
            End If
            If clsCommon.isKeyHit("BまたはＢというコメントにコメントシフト", e) Then
                If clsCommon.playingMovieInfo.playingMovieFilePath Is Nothing AndAlso clsCommon.playingMovieInfo.isCommentOnlyPlaying = False Then Return
                bCommentShiftReset = True
                partCommentShift("B", "Ｂ")
            End If
            If clsCommon.isKeyHit("CまたはＣというコメントにコメントシフト", e) Then
                If clsCommon.playingMovieInfo.playingMovieFilePath Is Nothing AndAlso clsCommon.playingMovieInfo.isCommentOnlyPlaying = False Then Return
                bCommentShiftReset = True
                partCommentShift("C", "Ｃ")
            End If
            If clsCommon.isKeyHit("ｷﾀまたはキタというコメントにコメントシフト", e) Then
                If clsCommon.playingMovieInfo.playingMovieFilePath Is Nothing AndAlso clsCommon.playingMovieInfo.isCommentOnlyPlaying = False Then Return
                bCommentShiftReset = True
                ' Unlike the letter shifts, this match is by prefix, so longer comments that begin
                ' with either spelling also count.
                moveKitaComment("ｷﾀ", "キタ")
            End If
            If clsCommon.isKeyHit("再生速度を1倍にリセット", e) Then speed10x()
            If clsCommon.isKeyHit("-1秒コメントシフト", e) Then
                If clsCommon.playingMovieInfo.playingMovieFilePath Is Nothing AndAlso clsCommon.playingMovieInfo.isCommentOnlyPlaying = False Then Return
                ' This only adjusts the pending offset and does not call commentShift; the drawing
                ' loop adds it to logElapsedMilliseconds on its next frame.
                targetLogElapsedMilliseconds -= 1000
            End If
            If clsCommon.isKeyHit("+1秒コメントシフト", e) Then
                If clsCommon.playingMovieInfo.playingMovieFilePath Is Nothing AndAlso clsCommon.playingMovieInfo.isCommentOnlyPlaying = False Then Return
                targetLogElapsedMilliseconds += 1000
            End If

            ' The shift target is in hundredths of a second, the same unit as comment.vpos:
            ' position seconds × 100, plus the pending offset and the shifted log time each
            ' divided by 10 to turn milliseconds into hundredths.
            If clsCommon.isKeyHit("-30秒くらいコメントシフト", e) Then
                If clsCommon.playingMovieInfo.playingMovieFilePath Is Nothing AndAlso clsCommon.playingMovieInfo.isCommentOnlyPlaying = False Then Return
                bCommentShiftReset = True
                If mainWindow Is Nothing = False Then
                    If clsCommon.playingMovieInfo.playingMovieFilePath IsNot Nothing Then
                        If mainWindow.ms Is Nothing = False Then
                            Dim playPosition As Long
                            clsCommon.getCurrentPosition(playPosition)

                            ' playPosition is in 100-nanosecond units, so dividing by 10,000,000
                            ' gives seconds; despite its name, movieLength is the current
                            ' position.
                            Dim movieLength = playPosition / 1000 / 1000 / 10
                            ' Example: at 60 s with no pending offset, logElapsedMilliseconds 0
                            ' and COMMENT_SHIT_TIME_PREV of 30, the target is 6000 + 0 + (0 −
                            ' 30000) / 10 = 3000.
                            commentShift(CType(movieLength * 100 + targetLogElapsedMilliseconds / 10 + (clsCommon.logElapsedMilliseconds - clsCommon.COMMENT_SHIT_TIME_PREV * 1000) / 10, Long))
                        End If
                    Else
                        ' Comment-only playback uses the seek bar value in seconds in place of the
                        ' media position.
                        commentShift(CType(seekBarValue * 100 + targetLogElapsedMilliseconds / 10 + (clsCommon.logElapsedMilliseconds - clsCommon.COMMENT_SHIT_TIME_PREV * 1000) / 10, Long))
                    End If
                End If
            End If

            If clsCommon.isKeyHit("+30秒くらいコメントシフト", e) Then
                If clsCommon.playingMovieInfo.playingMovieFilePath Is Nothing AndAlso clsCommon.playingMovieInfo.isCommentOnlyPlaying = False Then Return
                bCommentShiftReset = True
                If mainWindow Is Nothing = False Then
                    If clsCommon.playingMovieInfo.playingMovieFilePath IsNot Nothing Then
                        If mainWindow.ms Is Nothing = False Then
                            Dim playPosition As Long
                            clsCommon.getCurrentPosition(playPosition)

                            Dim movieLength = playPosition / 1000 / 1000 / 10
                            ' Mirror of the backward shift, adding COMMENT_SHIT_TIME_NEXT seconds;
                            ' with the same inputs and a value of 30 the target is 6000 + 3000 =
                            ' 9000.
                            commentShift(CType(movieLength * 100 + targetLogElapsedMilliseconds / 10 + (clsCommon.logElapsedMilliseconds + clsCommon.COMMENT_SHIT_TIME_NEXT * 1000) / 10, Long))
                        End If
                    Else
                        commentShift(CType(seekBarValue * 100 + targetLogElapsedMilliseconds / 10 + (clsCommon.logElapsedMilliseconds + clsCommon.COMMENT_SHIT_TIME_NEXT * 1000) / 10, Long))
                    End If
                End If
            End If

            If clsCommon.isKeyHit("コメントシフトをリセット", e) Then
                If clsCommon.playingMovieInfo.playingMovieFilePath Is Nothing AndAlso clsCommon.playingMovieInfo.isCommentOnlyPlaying = False Then Return
                bCommentShiftReset = True
                If mainWindow Is Nothing = False Then
                    If clsCommon.playingMovieInfo.playingMovieFilePath IsNot Nothing Then
                        If mainWindow.ms Is Nothing = False Then
                            Dim playPosition As Long
                            clsCommon.getCurrentPosition(playPosition)

                            Dim movieLength = playPosition / 1000 / 1000 / 10
                            ' Reset drops both the pending offset and the log time and shifts
                            ' comments to the bare playback position, e.g. 60 s gives 6000.
                            commentShift(CType(movieLength * 100, Long))
                        End If
                    Else
                        commentShift(CType(seekBarValue * 100, Long))
                    End If
                End If
            End If

            If clsCommon.isKeyHit("再生速度を下げる", e) Then
                If mainWindow IsNot Nothing Then
                    ' Speed moves in steps of 0.1 from the shared clsCommon.SPEED; speedChange
                    ' receives the raw sum.
                    speedChange(clsCommon.SPEED - 0.1)
                End If
            End If


            If clsCommon.isKeyHit("再生速度を上げる", e) Then
                If mainWindow IsNot Nothing Then
                    speedChange(clsCommon.SPEED + 0.1)
                End If
            End If

            If clsCommon.isKeyHit("時間表示をコメントの投稿時間に切り替え", e) Then
                clsCommon.bPostDateDisplay = Not clsCommon.bPostDateDisplay

            End If

            If clsCommon.isKeyHit("CyberLink TimeStretch Filterのプロパティを開く", e) Then
                ' Looks through the current filter list for the entry whose base filter is the
                ' CyberLink TimeStretch instance held by MainWindow.
                For Each filter As clsFilter In clsCommon.playingMovieInfo.filterList
                    If filter.baseFilter Is mainWindow.CyberLinkTimeStretchFilter Then
                        ' A throwaway MenuItem carries the filter in Tag and its name in Header,
                        ' so the property-dialog opener gets the filter the same way as from a
                        ' menu item.
                        Dim mi = New MenuItem()
                        mi.Tag = filter
                        mi.Header = filter.filterName
                        openFilterPropertyDialog(mi, Nothing)

                    End If
                Next
            End If

            If clsCommon.isKeyHit("アプリケーションを終了する", e) Then Me.Close()

            If clsCommon.isKeyHit("コメント勢いグラフをリセットする", e) Then
                ' Only raises a flag; the recompute itself happens wherever bForceRecompute is
                ' read.
                bForceRecompute = True
            End If

            If clsCommon.isKeyHit("動画再生位置からリプレイチャットを取得(YouTube)", e) Then
                ' Same throttling scheme as the new-comment fetch: the counter must exceed 6 and
                ' is zeroed on each request.
                If mainWindow.youtubeReplayChatGetCnt > 6 Then
                    mainWindow.youtubeReplayChatGetCnt = 0
                    getOffsetYoutubeComment()
                End If
            End If

            If clsCommon.isKeyHit("ニコニコ実況の過去ログコメントを取得", e) Then
                getNicoJikkyoLog()
            End If

            ' The modifier test is an equality, so only plain Ctrl+V matches; Ctrl+Shift+V and
            ' other combinations do not.
            If Keyboard.Modifiers = ModifierKeys.Control AndAlso e.Key = Key.V Then
                If clsCommon.ctrlVStreaming Then
                    ' In streaming mode the clipboard text is taken as a single source and handed
                    ' to MainWindow through flags instead of being loaded here.
                    Dim text As String = Windows.Clipboard.GetDataObject.GetData(DataFormats.Text)
                    If text Is Nothing Then Return
                    clsCommon.bookmarkHistoryAdd(mainWindow)
                    Dim movieFiles = New List(Of String)
                    movieFiles.Add(text)
                    ' Unless only a comment file is loaded, the sequential playlist is dropped
                    ' under the playlist lock and the playlist window is told to redraw.
                    If bCommentFileOnly = False Then
                        SyncLock clsCommon.syncPlayNext
                            clsCommon.seqPlayFlg = False
                            clsCommon.seqPlayList.Clear()
                        End SyncLock

                        If frmPlayList.isInstance Then
                            frmPlayList.Instance.bDrawPlayingFileList = True
                        End If
                    End If
                    ' Order matters only in that all three fields are set together: stop the
                    ' current stream, request a start, and supply the source list.
                    mainWindow.bStreamingStopFlag = True
                    mainWindow.bPlayStart = True
                    mainWindow.playStartFiles = movieFiles
                Else


                    Dim vDataObject As Windows.IDataObject = Windows.Clipboard.GetDataObject()
                    If vDataObject.GetDataPresent(DataFormats.Text) Then
                        Dim strUrl As String = vDataObject.GetData(DataFormats.Text)
                        If strUrl.StartsWith("http://") OrElse strUrl.StartsWith("https://") Then
                            Me.urlDropCommentLoad(strUrl)
                        Else
                            clsCommon.bookmarkHistoryAdd(mainWindow)
                            Dim moviefiles = New List(Of String)
                            ' Lines that are not existing files are dropped; e.g. "a.mp4" and
                            ' "missing.ts" where only the first exists loads just a.mp4.
                            For Each fpath In Split(strUrl, vbCrLf)
                                If System.IO.File.Exists(fpath) Then
                                    moviefiles.Add(fpath)
                                End If
                            Next
                            If bCommentFileOnly = False Then
                                SyncLock clsCommon.syncPlayNext
                                    clsCommon.seqPlayFlg = False
                                    clsCommon.seqPlayList.Clear()
                                End SyncLock

                                If frmPlayList.isInstance Then
                                    frmPlayList.Instance.bDrawPlayingFileList = True
                                End If
                            End If
                            mainWindow.loadVideoAndComment(moviefiles, False)
                        End If
                    End If

                    ' Checked independently of the text branch, so a clipboard holding both text
                    ' and a file list goes through both loads.
                    If vDataObject.GetDataPresent(DataFormats.FileDrop) Then
                        clsCommon.bookmarkHistoryAdd(mainWindow)
                        Dim fileNames As String() = vDataObject.GetData(DataFormats.FileDrop)
                        Dim movieFiles = New List(Of String)
                        For Each fpath In fileNames
                            If System.IO.File.Exists(fpath) Then
                                movieFiles.Add(fpath)
                            End If
                        Next
                        If bCommentFileOnly = False Then
                            SyncLock clsCommon.syncPlayNext
                                clsCommon.seqPlayFlg = False
                                clsCommon.seqPlayList.Clear()
                            End SyncLock

                            If frmPlayList.isInstance Then
                                frmPlayList.Instance.bDrawPlayingFileList = True
                            End If
                        End If
                        mainWindow.loadVideoAndComment(movieFiles, False)
                    End If

                End If
            End If

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Clears the sequential playlist under the playlist lock, then sets the message, timestamp and
    ''' scroll fields the same way a folder playlist build does.
    ''' </summary>
    Public Sub removePlayListInFolder()
        SyncLock clsCommon.syncPlayNext
            clsCommon.seqPlayFlg = False
            clsCommon.seqPlayList.Clear()
        End SyncLock

        If frmPlayList.isInstance Then
            frmPlayList.Instance.bDrawPlayingFileList = True
        End If

        playListBmp = Nothing
        createPlayListMessage = "プレイリストをクリアしました。"
        bCreatedPlayListInFolder = True
        createPlayListShowTime = fpsTimer.ElapsedMilliseconds
        playListScrollPos = 0
    End Sub

    ''' <summary>
    ''' The directory scan and sort run on a background STA thread, so a large folder does not block
    ''' the key handler; being a background thread it does not keep the process alive.
    ''' </summary>
    Public Sub createPlayListInFolder()
        Dim thread As System.Threading.Thread = New System.Threading.Thread(AddressOf createPlayListInFolderThread)
        thread.IsBackground = True
        thread.SetApartmentState(System.Threading.ApartmentState.STA)
        thread.Start()
    End Sub

    ''' <summary>
    ''' The lock taken here is released explicitly on each return path and after the build; on an
    ''' exception it is released only if lockTaken was set by Monitor.Enter.
    ''' </summary>
    Private Sub createPlayListInFolderThread()
        Dim nowLocked As Boolean = False
        Try
            System.Threading.Monitor.Enter(clsCommon.syncPlayNext, nowLocked)
            If clsCommon.playingMovieInfo.playingMovieFilePath Is Nothing Then
                '再生ファイルがない
                System.Threading.Monitor.Exit(clsCommon.syncPlayNext)
                Return
            End If
            If clsCommon.playingMovieInfo.playingMovieFilePath.Length = 0 Then
                '再生ファイルがない
                System.Threading.Monitor.Exit(clsCommon.syncPlayNext)
                Return
            End If

            Dim playListExtensions = New List(Of String)
            ' PLAYLIST_EXTENSTIONS is comma-separated; entries are trimmed, lower-cased and given
            ' a leading dot, and blank or lone "." entries are skipped, so "mp4, .TS, ." yields
            ' ".mp4" and ".ts".
            For Each ext In Split(clsCommon.PLAYLIST_EXTENSTIONS, ",")
                If ext.Trim = "" OrElse ext.Trim = "." Then
                    Continue For
                End If
                If ext.Trim.StartsWith(".") Then
                    playListExtensions.Add(ext.Trim.ToLower)
                Else
                    playListExtensions.Add("." + ext.Trim.ToLower)
                End If
            Next

            Dim playList = New List(Of clsPlayList)
            For Each file In System.IO.Directory.GetFiles(System.IO.Path.GetDirectoryName(clsCommon.playingMovieInfo.playingMovieFilePath), "*", IO.SearchOption.TopDirectoryOnly)
                ' A file is included when its lower-cased extension is listed, when no extensions
                ' are configured at all, or when it is the playing file, so the current video is
                ' in the list even if its extension is not allowed.
                If playListExtensions.Contains(System.IO.Path.GetExtension(file).ToLower) _
                    OrElse playListExtensions.Count = 0 _
                    OrElse file = clsCommon.playingMovieInfo.playingMovieFilePath Then
                    '許可された拡張子のファイルだったら


                    Dim pl = New clsPlayList()
                    pl.movieFilePath = file
                    playList.Add(pl)
                End If
            Next

            '順番をファイル名順（OS依存）にするためにソート
            Dim fileNameSorter = New clsFileNameSorter()
            Dim arr As clsPlayList() = playList.ToArray()
            ' Sorted through clsFileNameSorter, then copied into a list whose entries are rebuilt
            ' as fresh clsPlayList objects below.
            System.Array.Sort(arr, fileNameSorter)

            Dim newPlayList = New List(Of clsPlayList)
            For Each pl In arr
                newPlayList.Add(pl)
            Next

            clsCommon.seqPlayFlg = False
            clsCommon.seqPlayList.Clear()

            Dim bCurrentMovieFile As Boolean = False
            For Each plFile In newPlayList
                Dim pl = New clsPlayList()
                pl.movieFilePath = plFile.movieFilePath
                ' bCurrentMovieFile turns True only after the playing file is added, so files up
                ' to and including it are marked played and later ones unplayed; with a, b, c and
                ' b playing, a and b are played and c is not.
                pl.bPlayed = Not bCurrentMovieFile
                clsCommon.seqPlayList.Add(pl)
                ' Set inside the loop, so sequential play is enabled only if at least one file was
                ' added.
                clsCommon.seqPlayFlg = True

                If plFile.movieFilePath = clsCommon.playingMovieInfo.playingMovieFilePath Then
                    bCurrentMovieFile = True
                End If
            Next

            If frmPlayList.isInstance Then
                frmPlayList.Instance.bDrawPlayingFileList = True
            End If

            playListBmp = Nothing
            createPlayListMessage = "フォルダ内のファイルをプレイリスト化しました。"

            bCreatedPlayListInFolder = True
            createPlayListShowTime = fpsTimer.ElapsedMilliseconds
            playListScrollPos = 0

            System.Threading.Monitor.Exit(clsCommon.syncPlayNext)
        Catch ex As Exception
            If nowLocked Then System.Threading.Monitor.Exit(clsCommon.syncPlayNext)
        End Try
    End Sub

    ''' <summary>
    ''' With no active playlist this builds the folder playlist instead of advancing, so the first
    ''' press does not change the playing video.
    ''' </summary>
    Private Sub nextFile()
        If mainWindow Is Nothing Then Return
        If clsCommon.seqPlayFlg = True Then
            mainWindow.seqPlayNext()
        Else
            createPlayListInFolder()
        End If
    End Sub

    ''' <summary>
    ''' Rewinds the played flags so that seqPlayNext picks the previous entry; without a playlist it
    ''' just seeks to the start of the current video.
    ''' </summary>
    Private Sub prevFile()
        If mainWindow Is Nothing Then Return

        Dim nowLocked As Boolean = False
        If clsCommon.seqPlayFlg = True Then
            Try
                System.Threading.Monitor.Enter(clsCommon.syncPlayNext, nowLocked)
                Dim bPlayingIndex As Integer = 0
                Dim index As Integer = -1
                ' Finds the last entry marked played, which under createPlayListInFolderThread's
                ' marking is the playing file; index stays -1 if none is marked.
                For Each pl In clsCommon.seqPlayList
                    If pl.bPlayed Then
                        index = bPlayingIndex
                    End If
                    bPlayingIndex += 1
                Next

                If index > -1 Then
                    clsCommon.seqPlayList(index).bPlayed = False
                    If index > 0 Then
                        ' Unmarking both the current and the preceding entry: with a, b, c and a,
                        ' b played, both become unplayed.
                        clsCommon.seqPlayList(index - 1).bPlayed = False
                    Else
                        ' At the first entry it wraps: every entry is marked played except the
                        ' last, so with a, b, c only c is unplayed.
                        For Each pl In clsCommon.seqPlayList
                            pl.bPlayed = True
                        Next
                        clsCommon.seqPlayList(clsCommon.seqPlayList.Count - 1).bPlayed = False
                    End If
                End If

                System.Threading.Monitor.Exit(clsCommon.syncPlayNext)
            Catch ex As Exception
                If nowLocked Then System.Threading.Monitor.Exit(clsCommon.syncPlayNext)
            End Try

            ' Called after the lock is released, even if no entry was marked or the block threw.
            mainWindow.seqPlayNext()
        Else
            setStartPosition()
        End If
    End Sub

    ''' <summary>
    ''' Finds the first comment after the one at ensureCommentIndex whose text equals either string
    ''' and shifts comments to its vpos; the flag is set after the match test, so the comment at
    ''' ensureCommentIndex itself is never chosen.
    ''' </summary>
    Private Sub partCommentShift(moji As String, moji2 As String)
        Try
            Dim foundIt As Boolean = False
            For Each comment In clsCommon.commentList
                If foundIt Then
                    If comment.comment = moji OrElse comment.comment = moji2 Then
                        commentShift(comment.vpos)
                        Exit For
                    End If
                End If

                ' With ensureCommentIndex at -1 the flag never turns on and no shift happens.
                If clsCommon.ensureCommentIndex > -1 AndAlso clsCommon.commentList(clsCommon.ensureCommentIndex) Is comment Then
                    '現在の再生位置のコメント以降にある場合を探す
                    foundIt = True
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same forward scan as partCommentShift, but a comment matches when its text starts with
    ''' either string instead of equalling it.
    ''' </summary>
    Private Sub moveKitaComment(narrow As String, wide As String)
        Try
            Dim foundIt As Boolean = False
            For Each comment In clsCommon.commentList
                If foundIt Then
                    If comment.comment.StartsWith(narrow) OrElse comment.comment.StartsWith(wide) Then
                        commentShift(comment.vpos)
                        Exit For
                    End If
                End If

                ' The start point is identified by reference, so only that exact comment object
                ' enables the search.
                If clsCommon.ensureCommentIndex > -1 AndAlso clsCommon.commentList(clsCommon.ensureCommentIndex) Is comment Then
                    '現在の再生位置のコメント以降にある場合を探す
                    foundIt = True
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

#End Region


End Class
