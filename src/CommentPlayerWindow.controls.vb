' Lays out and drives the player window's on-screen controls, and keeps the scrolling comments in
' step with seeking. controlReset positions the bottom control bar, the title buttons and the
' comment input box from the window's client size. The mouse-wheel handler, skipPrev and skipNext
' move playback either through mainWindow.ms or, when only comments are playing, by recomputing
' currentPositionMilliseconds from seekBarValue. After each seek, sw is restarted or reset and
' mouseWheelStartElapsedMilliseconds is stamped from fpsTimer. commentShift and
' commentPositionReset take syncCommentList and rewrite each comment's drawing state, so comments
' near the new position are drawn again and older ones are marked complete.
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Web
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports DsLib = DirectShowLib

Partial Public Class CommentPlayerWindow
    Inherits System.Windows.Window

    Friend WithEvents btnStop As System.Windows.Controls.Label

    Friend WithEvents Slider1 As System.Windows.Controls.Label

    Friend WithEvents lblTime As System.Windows.Controls.Label

    Friend WithEvents slVolume As System.Windows.Controls.Slider

    Friend WithEvents btnPrev As System.Windows.Controls.Label

    Friend WithEvents btnNext As System.Windows.Controls.Label

    Friend WithEvents tbComment As System.Windows.Controls.Label

    Friend WithEvents btnPrevFile As System.Windows.Controls.Label

    Friend WithEvents btnNextFile As System.Windows.Controls.Label

    Friend WithEvents btnSpeed As System.Windows.Controls.Label

    Friend WithEvents playListWrapPanel As System.Windows.Controls.WrapPanel

    ''' <summary>
    ''' When set, controlReset places the minimize, maximize and close labels at the top-right
    ''' corner of the canvas.
    ''' </summary>
    Private bWindowFramRemove As Boolean
    ''' <summary>
    ''' When set, controlReset subtracts the system border sizes (and the caption for
    ''' SingleBorderWindow) from ActualWidth/ActualHeight before laying out.
    ''' </summary>
    Private bWindowResizeBorder As Boolean

    ''' <summary>
    ''' Gates the mouse wheel: while the playlist panel is visible and this is set, wheel events
    ''' scroll the playlist instead of seeking.
    ''' </summary>
    Private isPlayListAreaIn As Boolean

    Private lblMinBtn As New Label
    Private lblMaxBtn As New Label
    Private lblCloseBtn As New Label
    Private txtComment As New TextBox

    ''' <summary>
    ''' Together with TimeControlLeaveTime, lets the wheel handler treat the mouse as still over the
    ''' time label for 1000 ms after it leaves.
    ''' </summary>
    Private isTimeControlHover As Boolean
    Private TimeControlLeaveTime As Long

    ''' <summary>
    ''' Cleared to 0 by commentPositionReset together with the row counters.
    ''' </summary>
    Private bspHeight As Double
    ''' <summary>
    ''' While True, wheel events over the playlist are ignored rather than queued, so no second
    ''' drawing thread is started.
    ''' </summary>
    Private isPlayListBitmapDrawing As Boolean
    ''' <summary>
    ''' Changed by one per wheel event over the playlist: up decreases it, down increases it.
    ''' </summary>
    Public playListScrollPos As Integer

    ''' <summary>
    ''' Offset in milliseconds between the requested comment position and logElapsedMilliseconds,
    ''' computed by commentShift to decide whether a reset is needed.
    ''' </summary>
    Private targetLogElapsedMilliseconds As Long

    ''' <summary>
    ''' The control label currently under the mouse, or Nothing; set by every MouseEnter handler
    ''' below and cleared by every MouseLeave.
    ''' </summary>
    Private hoverLabel As Label
    ''' <summary>
    ''' Set while the mouse is over either file button; playListLeaveTime stores the fpsTimer time
    ''' of the last leave.
    ''' </summary>
    Private isPlayListHover As Boolean
    Private playListLeaveTime As Long

    ''' <summary>
    ''' Each is set on left-button press, together with mouse capture on the matching label.
    ''' </summary>
    Private bTimeDown, bPlayDown, bStopDown As Boolean

    ''' <summary>
    ''' Lays out every control from the current client size. Any exception is swallowed, so a
    ''' failure part-way leaves the remaining controls at their previous positions.
    ''' </summary>
    Private Sub controlReset() '2023/06/11 Added
        Try
            mainWindow.windowRound()
            windowRound()

            ' ActualWidth/ActualHeight include the window frame. The border and caption sizes are
            ' divided by windowDpi to convert them into the same units before subtracting.
            Dim width = Me.ActualWidth
            Dim height = Me.ActualHeight
            If bWindowResizeBorder Then
                width -= clsSystemParameters.getBorderWidth * 2 / windowDpi
                height -= clsSystemParameters.getBorderHeight * 2 / windowDpi
                If WindowStyle = Windows.WindowStyle.SingleBorderWindow Then
                    height -= clsSystemParameters.getCaptionHeight() / windowDpi
                End If
            End If

            ' Every bottom-row control is aligned so that its bottom sits 3 units above the client
            ' bottom.
            Dim bottomMargin = 3

            ' Left group runs left to right with 5-unit gaps: play, stop, prev, next, then
            ' optionally prev-file, next-file and speed; each one's left is the previous one's
            ' left plus its width plus 5.
            Canvas.SetLeft(btnPlay, 5)
            Canvas.SetTop(btnPlay, height - btnPlay.Height - bottomMargin)

            Canvas.SetLeft(btnStop, Canvas.GetLeft(btnPlay) + btnPlay.Width + 5)
            Canvas.SetTop(btnStop, height - btnPlay.Height - bottomMargin)

            Canvas.SetLeft(btnPrev, Canvas.GetLeft(btnStop) + btnStop.Width + 5)
            Canvas.SetTop(btnPrev, height - btnStop.Height - bottomMargin)

            Canvas.SetLeft(btnNext, Canvas.GetLeft(btnPrev) + btnPrev.Width + 5)
            Canvas.SetTop(btnNext, height - btnPrev.Height - bottomMargin)

            ' The file and speed buttons take their opacity from controlOpacity as a percentage,
            ' e.g. 80 gives 0.8, and are shown only while btnPlay is visible, so they appear and
            ' hide with the rest of the bar.
            If NEXT_FILE_BTN_DISPLAY Then
                btnPrevFile.Opacity = controlOpacity / 100
                btnNextFile.Opacity = controlOpacity / 100
                btnSpeed.Opacity = controlOpacity / 100

                Canvas.SetLeft(btnPrevFile, Canvas.GetLeft(btnNext) + btnNext.Width + 5)
                Canvas.SetTop(btnPrevFile, height - btnNext.Height - bottomMargin)

                Canvas.SetLeft(btnNextFile, Canvas.GetLeft(btnPrevFile) + btnPrevFile.Width + 5)
                Canvas.SetTop(btnNextFile, height - btnPrevFile.Height - bottomMargin)

                Canvas.SetLeft(btnSpeed, Canvas.GetLeft(btnNextFile) + btnNextFile.Width + 5)
                Canvas.SetTop(btnSpeed, height - btnNextFile.Height - bottomMargin)

                If btnPlay.Visibility = Visibility.Visible Then
                    btnPrevFile.Visibility = Visibility.Visible
                    btnNextFile.Visibility = Visibility.Visible
                    btnSpeed.Visibility = Visibility.Visible
                Else
                    btnPrevFile.Visibility = Visibility.Hidden
                    btnNextFile.Visibility = Visibility.Hidden
                    btnSpeed.Visibility = Visibility.Hidden
                End If
            Else
                btnPrevFile.Visibility = Visibility.Hidden
                btnNextFile.Visibility = Visibility.Hidden
                btnSpeed.Visibility = Visibility.Hidden
            End If

            ' Right group runs right to left: the volume label sits 5 units from the right edge,
            ' then tbComment, then lblTime, which is vertically centred on tbComment.
            Dim volumeX = width - lblVolume.Width - 5
            Dim volumeY = height - lblVolume.Height - bottomMargin

            Canvas.SetLeft(lblVolume, volumeX)
            Canvas.SetTop(lblVolume, volumeY)

            Canvas.SetLeft(tbComment, Canvas.GetLeft(lblVolume) - tbComment.Width - 5)
            Canvas.SetTop(tbComment, height - tbComment.Height - bottomMargin)

            Canvas.SetLeft(lblTime, Canvas.GetLeft(tbComment) - lblTime.Width - 5)
            Canvas.SetTop(lblTime, Canvas.GetTop(tbComment) + (tbComment.Height - lblTime.Height) / 2)

            ' The seek bar starts after the last visible left-group button, so its left depends on
            ' whether the file buttons are displayed.
            If NEXT_FILE_BTN_DISPLAY Then
                Canvas.SetLeft(Slider1, Canvas.GetLeft(btnSpeed) + btnSpeed.Width + 5)
            Else
                Canvas.SetLeft(Slider1, Canvas.GetLeft(btnNext) + btnNext.Width + 5)
            End If

            Canvas.SetTop(Slider1, Canvas.GetTop(btnPlay))
            ' Simplifies to left(lblTime) - 5 - left(Slider1), filling the gap between the groups;
            ' e.g. Slider1 at 200 and lblTime at 700 gives width 495.
            Slider1.Width = width - Canvas.GetLeft(Slider1) - (width - Canvas.GetLeft(lblTime) + 5)

            Canvas.SetLeft(slVolume, volumeX)
            ' The volume slider sits above the volume label with a 5-unit gap, sharing its left
            ' edge.
            Canvas.SetTop(slVolume, volumeY - slVolume.Height - 5)

            If bWindowFramRemove Then
                Canvas.SetLeft(lblCloseBtn, width - lblCloseBtn.Width)
                Canvas.SetTop(lblCloseBtn, 0)
                ' The title buttons are packed flush against each other from the right edge:
                ' close, then maximize, then minimize.
                Canvas.SetLeft(lblMaxBtn, width - lblCloseBtn.Width - 0 - lblMaxBtn.Width)
                Canvas.SetTop(lblMaxBtn, 0)
                Canvas.SetLeft(lblMinBtn, width - lblCloseBtn.Width - 0 - lblMaxBtn.Width - 0 - lblMinBtn.Width)
                Canvas.SetTop(lblMinBtn, 0)
            End If

            ' PresentationSource.FromVisual returns Nothing when the window is not yet presented;
            ' the resulting exception is swallowed by the outer Catch, so the comment box is then
            ' not resized.
            Dim dpiXFactor = PresentationSource.FromVisual(Me).CompositionTarget.TransformToDevice.M11
            Dim dpiX = 96 * dpiXFactor
            Dim pappX As Double
            Dim pappY As Double
            pappX = width
            pappY = height
            'window 1024x768
            If pappX < 1024 Then pappX = 1024
            If pappY < 768 Then pappY = 768

            setTxtCommentOpacity()
            txtComment.Width = pappX / 5
            txtComment.Height = pappY / 40
            ' Converts the box height, less its vertical margins, from pixels at dpiX to points;
            ' at 96 dpi with zero margins, 19.2 / 96 * 72 gives 14.4.
            txtComment.FontSize = (txtComment.Height - txtComment.Margin.Top - txtComment.Margin.Bottom) / dpiX * 72
            ' Centred horizontally and placed 20 units above the play button.
            Canvas.SetLeft(txtComment, (width - txtComment.ActualWidth) / 2)
            Canvas.SetTop(txtComment, Canvas.GetTop(btnPlay) - txtComment.Height - 20)

            'trackInfo
            playingMovieInfo.trackInfoBmp = Nothing

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The slider value is negated before use, so a slider value of 2000 stores volume as -2000.
    ''' Mute is cleared and the sound icon restored only when mainWindow.ba exists; volume itself is
    ''' updated either way.
    ''' </summary>
    Private Sub slVolume_ValueChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Double)) Handles slVolume.ValueChanged
        volume = slVolume.Value * -1
        If mainWindow IsNot Nothing Then
            mainWindow.saveVolumeCnt = 0
            If mainWindow.ba IsNot Nothing Then
                bMute = False
                Dim imgSoundIcon As Image = New Image()
                imgSoundIcon.Source = New BitmapImage(New Uri("Resources/sound2.ico", UriKind.Relative))
                lblVolume.Content = imgSoundIcon
                mainWindow.ba.put_Volume(volume)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Jumps back skipSecondsPrev seconds. With a movie, the position is read, reduced, clamped by
    ''' limitCurrentPostion and sent to mainWindow.ms; in comment-only mode, only the clock value is
    ''' recomputed.
    ''' </summary>
    Private Sub skipPrev()
        If playingMovieInfo.playingMovieFilePath IsNot Nothing OrElse playingMovieInfo.isCommentOnlyPlaying Then

            If mainWindow IsNot Nothing Then
                Try

                    If playingMovieInfo.playingMovieFilePath IsNot Nothing Then
                        Dim positionFlag As DsLib.AMSeekingSeekingFlags

                        If SEEK_TO_KEYFRAME Then
                            positionFlag = DsLib.AMSeekingSeekingFlags.AbsolutePositioning Or DsLib.AMSeekingSeekingFlags.SeekToKeyFrame
                        Else
                            positionFlag = DsLib.AMSeekingSeekingFlags.AbsolutePositioning
                        End If
                        If mainWindow.ms Is Nothing Then
                            Exit Sub
                        End If

                        Dim charPos As Long
                        getCurrentPosition(charPos)

                        ' Positions here are in ten-millionths of a second, as the scaling shows:
                        ' 5 seconds subtracts 50,000,000, and dividing by 10,000 below yields
                        ' milliseconds.
                        charPos -= skipSecondsPrev * 1000 * 1000 * 10
                        limitCurrentPostion(charPos)

                        mainWindow.ms.SetPositions(charPos, positionFlag, Nothing, DsLib.AMSeekingSeekingFlags.NoPositioning)

                        currentPositionMilliseconds = charPos / 1000 / 10
                    Else
                        ' With comments only there is no stream to seek. seekBarValue is in
                        ' seconds, so the new clock is (seekBarValue - skip) * 1000 ms, not below 0.
                        currentPositionMilliseconds = Math.Max(0.0, seekBarValue - skipSecondsPrev) * 1000
                    End If

                    ' The clock added to currentPositionMilliseconds must start from zero at the
                    ' new position; it is restarted while playing and left stopped at zero
                    ' otherwise.
                    If bPlaying = PLAY_STAT.PLAYING Then
                        sw.Restart()
                    Else
                        sw.Reset()
                    End If


                    mouseWheelStartElapsedMilliseconds = fpsTimer.ElapsedMilliseconds

                Catch ex As Exception

                End Try

            End If
        End If

    End Sub
    ''' <summary>
    ''' Mirror of skipPrev moving forward by skipSecondsNext. The movie path is clamped by
    ''' limitCurrentPostion; the comment-only path has no clamp here.
    ''' </summary>
    Private Sub skipNext()
        If playingMovieInfo.playingMovieFilePath IsNot Nothing OrElse playingMovieInfo.isCommentOnlyPlaying Then
            If mainWindow IsNot Nothing Then
                Try

                    If playingMovieInfo.playingMovieFilePath IsNot Nothing Then
                        Dim positionFlag As DsLib.AMSeekingSeekingFlags

                        If SEEK_TO_KEYFRAME Then
                            positionFlag = DsLib.AMSeekingSeekingFlags.AbsolutePositioning Or DsLib.AMSeekingSeekingFlags.SeekToKeyFrame
                        Else
                            positionFlag = DsLib.AMSeekingSeekingFlags.AbsolutePositioning
                        End If
                        If mainWindow.ms Is Nothing Then
                            Exit Sub
                        End If

                        Dim charPos As Long
                        getCurrentPosition(charPos)

                        charPos += skipSecondsNext * 1000 * 1000 * 10
                        limitCurrentPostion(charPos)

                        mainWindow.ms.SetPositions(charPos, positionFlag, Nothing, DsLib.AMSeekingSeekingFlags.NoPositioning)

                        currentPositionMilliseconds = charPos / 1000 / 10
                    Else
                        ' e.g. seekBarValue 30 and skipSecondsNext 10 give 40,000 ms.
                        currentPositionMilliseconds = (seekBarValue + skipSecondsNext) * 1000
                    End If

                    If bPlaying = PLAY_STAT.PLAYING Then
                        sw.Restart()
                    Else
                        sw.Reset()
                    End If

                    mouseWheelStartElapsedMilliseconds = fpsTimer.ElapsedMilliseconds

                Catch ex As Exception

                End Try

            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles the wheel in priority order: ignore it over the track-info area, scroll the
    ''' playlist, change volume, or otherwise seek. Any exception is swallowed.
    ''' </summary>
    Private Sub CommentPlayer_MouseWheel(sender As Object, e As Input.MouseWheelEventArgs) Handles Me.MouseWheel

        Try

            ' The hover state counts until 1000 ms after the time label is left, so a wheel event
            ' that just moved off it still lands in the track-info check.
            If isTimeControlHover OrElse (TimeControlLeaveTime > 0 AndAlso fpsTimer.ElapsedMilliseconds < TimeControlLeaveTime + 1000) Then
                If playingMovieInfo.trackInfoBmp IsNot Nothing Then
                    ' Hit-tests the track-info bitmap's rectangle: x from ActualWidth - width - 5
                    ' to ActualWidth - 5, and y from lblTime's top - 15 - height up to lblTime's
                    ' top - 15. A wheel event inside it is dropped.
                    If e.GetPosition(Me).X > Me.ActualWidth - playingMovieInfo.trackInfoBmp.Width - 5 Then
                        If e.GetPosition(Me).X < Me.ActualWidth - playingMovieInfo.trackInfoBmp.Width - 5 + playingMovieInfo.trackInfoBmp.Width Then
                            If e.GetPosition(Me).Y > Canvas.GetTop(lblTime) - 15 - playingMovieInfo.trackInfoBmp.Height Then
                                If e.GetPosition(Me).Y < Canvas.GetTop(lblTime) - 15 - playingMovieInfo.trackInfoBmp.Height + playingMovieInfo.trackInfoBmp.Height Then
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                End If
            End If


            If playListWrapPanel.Visibility = Visibility.Visible AndAlso isPlayListAreaIn Then
                If isPlayListBitmapDrawing = False Then '今描画中ではないなら
                    If e.Delta > 0 Then
                        playListScrollPos -= 1
                    Else
                        playListScrollPos += 1
                    End If
                    ' Redrawing runs on a background thread so the UI thread is not blocked;
                    ' IsBackground keeps it from holding the process open on exit.
                    Dim thPlayListBmp = New Thread(New ThreadStart(AddressOf drawPlayListBitmap))
                    thPlayListBmp.IsBackground = True
                    thPlayListBmp.Start()
                End If
            ElseIf slVolume.Visibility = Visibility.Visible AndAlso MOUSE_WHEEL_VOLUME_CHANGE Then
                If e.Delta > 0 Then
                    volume += 200
                Else
                    volume -= 200
                End If

            Else
                If playingMovieInfo.playingMovieFilePath Is Nothing AndAlso Not playingMovieInfo.isCommentOnlyPlaying Then
                    Exit Sub
                End If
                If mainWindow Is Nothing Then
                    Exit Sub
                End If
                Dim positionFlag As DsLib.AMSeekingSeekingFlags

                If SEEK_TO_KEYFRAME Then
                    positionFlag = DsLib.AMSeekingSeekingFlags.AbsolutePositioning Or DsLib.AMSeekingSeekingFlags.SeekToKeyFrame
                Else
                    positionFlag = DsLib.AMSeekingSeekingFlags.AbsolutePositioning
                End If

                Dim currentPosition As Long

                If playingMovieInfo.playingMovieFilePath IsNot Nothing Then
                    If mainWindow.ms Is Nothing Then
                        Exit Sub
                    End If

                    getCurrentPosition(currentPosition)
                End If

                ' By default, wheel up (positive Delta) seeks backward and wheel down seeks
                ' forward; MOUSE_WHEEL_SKIP_SWITCH inverts this.
                Dim bReverse = False
                If e.Delta > 0 Then
                    bReverse = True
                End If

                If MOUSE_WHEEL_SKIP_SWITCH Then
                    bReverse = Not bReverse
                End If

                If bReverse Then
                    If playingMovieInfo.playingMovieFilePath IsNot Nothing Then
                        ' e.g. WHEEL_SKIP_PREV = 5 subtracts 50,000,000 position units (5 s)
                        ' before clamping.
                        currentPosition = currentPosition - WHEEL_SKIP_PREV * 1000 * 1000 * 10
                        limitCurrentPostion(currentPosition)

                        mainWindow.ms.SetPositions(currentPosition, positionFlag, Nothing, DsLib.AMSeekingSeekingFlags.NoPositioning)
                        currentPositionMilliseconds = currentPosition / 1000 / 10
                    Else
                        ' Comment-only mode clamps at 0 seconds going back but has no upper clamp
                        ' going forward.
                        currentPositionMilliseconds = Math.Max(0.0, seekBarValue - WHEEL_SKIP_PREV) * 1000
                    End If

                Else
                    If playingMovieInfo.playingMovieFilePath IsNot Nothing Then
                        currentPosition = currentPosition + WHEEL_SKIP_NEXT * 1000 * 1000 * 10
                        limitCurrentPostion(currentPosition)

                        mainWindow.ms.SetPositions(currentPosition, positionFlag, Nothing, DsLib.AMSeekingSeekingFlags.NoPositioning)
                        currentPositionMilliseconds = currentPosition / 1000 / 10
                    Else
                        currentPositionMilliseconds = (seekBarValue + WHEEL_SKIP_NEXT) * 1000
                    End If

                End If

                If bPlaying = PLAY_STAT.PLAYING Then
                    sw.Restart()
                Else
                    sw.Reset()
                End If

                mouseWheelStartElapsedMilliseconds = fpsTimer.ElapsedMilliseconds


            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Re-arms comments for a jump to targetVpos (vpos units are 10 ms, since vpos * 10 is compared
    ''' with milliseconds). It first waits until no comment is mid-draw, then resets only if the
    ''' target lies at least one display time away.
    ''' </summary>
    Public Sub commentShift(ByVal targetVpos As Long)
        Dim verNo As Double

        '2023/06/24 Start--------------------------------------------------------
        '再生位置や再生速度の変更でコメント表示用Rectのタイマーが変わるが
        '古いタイマーのコメント表示が残ってしまう。
        '「targetVpos * 10」で、全てのコメントまたはコメントリスト内での位置がわかる。
        '「- currentPositionMilliseconds」 でシークバーの位置
        '「- sw.ElapsedMilliseconds * verNo」で現在時刻がわかる
        '「- logElapsedMilliseconds」を行えばシークバーを移動でき、
        '「- displayTime」表示時間を行えば、前のコメントを保持できる。
        'コメントをシフトする場合、再開位置がマイナスのアイテムがあるので、
        'マイナスのままにしておく
        'それ以外のコメントは再表示「bFirst」をする。
        '2023/06/24 End-------------------------------------------------------------

        Dim bLock As Boolean = False
        Try
            ' bCommentDrawCancel is raised before locking so drawing can stop, and the Finally
            ' block lowers it even if waiting fails.
            bCommentDrawCancel = True
            Monitor.Enter(syncCommentList, bLock)
            Dim bDrawing As Boolean
            ' Spins under the lock until no comment has bDrawing set; there is no timeout, so a
            ' comment whose flag never clears blocks this call.
            Do While True
                bDrawing = False
                For Each cmt As clsComment In commentList
                    If cmt.bDrawing Then
                        bDrawing = True
                        Exit For
                    End If
                Next
                If bDrawing = False Then
                    Exit Do
                End If
            Loop
            Monitor.Exit(syncCommentList)
        Catch ex As Exception
            If bLock Then
                Monitor.Exit(syncCommentList)
            End If
        Finally
            bCommentDrawCancel = False
        End Try


        ' The running clock is scaled by SPEED unless COMMENT_SPEED_1X forces 1.0, so elapsed time
        ' matches how far the comments have advanced.
        verNo = SPEED
        If COMMENT_SPEED_1X Then
            verNo = 1.0
        End If

        ' The distance in ms from the current comment time to the target; e.g. target vpos 12000
        ' (120,000 ms) at a current 100,000 ms gives 20,000.
        Dim targetAddElapsedMilliseconds As Long = targetVpos * 10 - (currentPositionMilliseconds + sw.ElapsedMilliseconds * verNo)

        targetLogElapsedMilliseconds = targetAddElapsedMilliseconds - logElapsedMilliseconds

        ' Together with the next line, returns when -display < offset < display; e.g. with
        ' COMMENT_DISPLAY_TIME 4, offsets from -3999 to 3999 ms leave the comments alone.
        If targetLogElapsedMilliseconds >= 0 AndAlso targetLogElapsedMilliseconds < COMMENT_DISPLAY_TIME * 1000 Then Exit Sub
        If targetLogElapsedMilliseconds <= 0 AndAlso targetLogElapsedMilliseconds * -1 < (COMMENT_DISPLAY_TIME * 1000) Then Exit Sub

        bLock = False
        Try

            ueRow = 0
            shitaRow = 0
            ueRowFork = 0
            shitaRowFork = 0
            Monitor.Enter(syncCommentList, bLock)
            ' ReDim with upper bound COMMENT_ROWS gives COMMENT_ROWS + 1 slots, discarding
            ' previous row occupancy along with the row counters above.
            ReDim commentHash(COMMENT_ROWS)
            For Each cmt In commentList
                ' The threshold reduces to targetVpos * 10 - displayTime; e.g. a target of 120,000
                ' ms and a 3000 ms display time re-arm every comment with vpos * 10 of 117,000 or
                ' more.
                If cmt.vpos * 10 >= currentPositionMilliseconds + sw.ElapsedMilliseconds * verNo + targetAddElapsedMilliseconds - cmt.displayTime Then
                    cmt.x = 0
                    cmt.y = 0
                    cmt.bPosCommit = False
                    cmt.bFirst = True '一度も処理されていない　　2秒後に再開されるように。
                    cmt.complete = False
                    cmt.imgSrc = Nothing
                    cmt.bDrawing = False '弾幕描画のチェックが入る場合があるので再処理
                    cmt.isBouyomichan = False
                    cmt.isFirstDraw = True
                    cmt.isCommentArtFont = False
                    ' bReset is True for comments that began before the target but are still
                    ' within their display time, and False for those that start at or after it.
                    If cmt.vpos * 10 >= currentPositionMilliseconds + sw.ElapsedMilliseconds * verNo + targetAddElapsedMilliseconds Then
                        cmt.bReset = False
                    Else
                        cmt.bReset = True
                    End If

                Else
                    ' Comments that ended before the target are marked complete so drawing skips
                    ' them.
                    cmt.complete = True  'Skip
                    cmt.imgSrc = Nothing '通常は代入の必要はない、デバッグ目的
                End If
            Next
            Monitor.Exit(syncCommentList)


        Catch ex As Exception
            If bLock Then
                Monitor.Exit(syncCommentList)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds comment state for the actual playback position, read from the stream or from
    ''' seekBarValue in comment-only mode. It holds syncCommentList while rewriting, but does not
    ''' wait for in-progress draws as commentShift does.
    ''' </summary>
    Public Sub commentPositionReset()
        If mainWindow IsNot Nothing Then
            ' With a movie loaded but mainWindow.ms not available, there is no position to read,
            ' so nothing is reset.
            If playingMovieInfo.playingMovieFilePath IsNot Nothing AndAlso mainWindow.ms Is Nothing Then
                Exit Sub
            End If

            Dim bLock As Boolean = False
            Try
                Monitor.Enter(syncCommentList, bLock)

                Dim currentPosition As Long

                If playingMovieInfo.playingMovieFilePath IsNot Nothing Then
                    getCurrentPosition(currentPosition)
                    currentPositionMilliseconds = currentPosition / 1000 / 10
                Else
                    currentPositionMilliseconds = seekBarValue * 1000
                End If


                ueRow = 0
                shitaRow = 0
                ueRowFork = 0
                shitaRowFork = 0
                bspHeight = 0 'Bufferのクリア
                ReDim commentHash(COMMENT_ROWS)
                For Each cmt In commentList
                    ' The threshold is the current position plus logElapsedMilliseconds minus the
                    ' comment's display time; comments ending before it are marked complete.
                    If cmt.vpos * 10 >= currentPositionMilliseconds + logElapsedMilliseconds - cmt.displayTime Then
                        cmt.x = 0
                        cmt.y = 0
                        cmt.bPosCommit = False
                        cmt.bFirst = True '一度も処理されていない　　2秒後に再開されるように。
                        cmt.complete = False
                        cmt.imgSrc = Nothing
                        cmt.bDrawing = False '弾幕描画のチェックが入る場合があるので再処理
                        cmt.isBouyomichan = False
                        cmt.isFirstDraw = True
                        cmt.isCommentArtFont = False
                        If cmt.vpos * 10 >= currentPositionMilliseconds + logElapsedMilliseconds Then
                            cmt.bReset = False
                        Else
                            cmt.bReset = True
                        End If

                    Else
                        cmt.complete = True  'Skip
                        cmt.imgSrc = Nothing '通常は代入の必要はない、デバッグ目的
                    End If
                Next
                Monitor.Exit(syncCommentList)

            Catch ex As Exception
                If bLock Then
                    Monitor.Exit(syncCommentList)
                End If
            End Try

            ' Runs after the lock is released, so this clear call is not made while
            ' syncCommentList is held.
            If BOUYOMICHAN_CONNECT Then
                bouyomichanClear()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Leaving without a drop clears both drag kinds, so a later drop does not see stale flags.
    ''' </summary>
    Private Sub CommentPlayer_DragLeave(sender As Object, e As DragEventArgs) Handles Me.DragLeave
        bCommentFileDrag = False
        bUrlDrag = False
    End Sub

    ''' <summary>
    ''' Flips bCommentBtn and sets the icon for the new state: come2b when it becomes True, come2
    ''' when it becomes False.
    ''' </summary>
    Private Sub switchCommentButton()
        If Not bCommentBtn Then
            Dim imgCmtIcon As Image = New Image()
            imgCmtIcon.Source = New BitmapImage(New Uri("Resources/come2b.ico", UriKind.Relative))
            tbComment.Content = imgCmtIcon
        Else
            Dim imgCmtIcon As Image = New Image()
            imgCmtIcon.Source = New BitmapImage(New Uri("Resources/come2.ico", UriKind.Relative))
            tbComment.Content = imgCmtIcon
        End If
        bCommentBtn = Not bCommentBtn
    End Sub

    Private Sub btnPlay_MouseEnter(sender As Object, e As Input.MouseEventArgs) Handles btnPlay.MouseEnter
        hoverLabel = CType(sender, Label)
    End Sub

    Private Sub btnPlay_MouseLeave(sender As Object, e As Input.MouseEventArgs) Handles btnPlay.MouseLeave
        hoverLabel = Nothing
    End Sub

    Private Sub btnStop_MouseEnter(sender As Object, e As Input.MouseEventArgs) Handles btnStop.MouseEnter
        hoverLabel = CType(sender, Label)
    End Sub

    Private Sub btnStop_MouseLeave(sender As Object, e As Input.MouseEventArgs) Handles btnStop.MouseLeave
        hoverLabel = Nothing
    End Sub

    Private Sub btnPrev_MouseEnter(sender As Object, e As Input.MouseEventArgs) Handles btnPrev.MouseEnter
        hoverLabel = CType(sender, Label)
    End Sub

    Private Sub btnPrev_MouseLeave(sender As Object, e As Input.MouseEventArgs) Handles btnPrev.MouseLeave
        hoverLabel = Nothing
    End Sub

    Private Sub btnNext_MouseEnter(sender As Object, e As Input.MouseEventArgs) Handles btnNext.MouseEnter
        hoverLabel = CType(sender, Label)
    End Sub

    Private Sub btnNext_MouseLeave(sender As Object, e As Input.MouseEventArgs) Handles btnNext.MouseLeave
        hoverLabel = Nothing
    End Sub

    ''' <summary>
    ''' Besides the hover label, the file buttons feed isPlayListHover and playListLeaveTime.
    ''' </summary>
    Private Sub btnPrevFile_MouseEnter(sender As Object, e As Input.MouseEventArgs) Handles btnPrevFile.MouseEnter
        hoverLabel = CType(sender, Label)
        isPlayListHover = True
    End Sub

    Private Sub btnPrevFile_MouseLeave(sender As Object, e As Input.MouseEventArgs) Handles btnPrevFile.MouseLeave
        hoverLabel = Nothing
        isPlayListHover = False
        playListLeaveTime = fpsTimer.ElapsedMilliseconds
    End Sub

    Private Sub btnNextFile_MouseEnter(sender As Object, e As Input.MouseEventArgs) Handles btnNextFile.MouseEnter
        hoverLabel = CType(sender, Label)
        isPlayListHover = True
    End Sub

    Private Sub btnNextFile_MouseLeave(sender As Object, e As Input.MouseEventArgs) Handles btnNextFile.MouseLeave
        hoverLabel = Nothing
        isPlayListHover = False
        playListLeaveTime = fpsTimer.ElapsedMilliseconds
    End Sub

    Private Sub btnSpeed_MouseEnter(sender As Object, e As Input.MouseEventArgs) Handles btnSpeed.MouseEnter
        hoverLabel = CType(sender, Label)
    End Sub

    Private Sub btnSpeed_MouseLeave(sender As Object, e As Input.MouseEventArgs) Handles btnSpeed.MouseLeave
        hoverLabel = Nothing
    End Sub

    Private Sub tbComment_MouseEnter(sender As Object, e As Input.MouseEventArgs) Handles tbComment.MouseEnter
        hoverLabel = CType(sender, Label)
    End Sub

    Private Sub tbComment_MouseLeave(sender As Object, e As Input.MouseEventArgs) Handles tbComment.MouseLeave
        hoverLabel = Nothing
    End Sub

    Private Sub lblVolume_MouseEnter(sender As Object, e As Input.MouseEventArgs) Handles lblVolume.MouseEnter
        hoverLabel = CType(sender, Label)
    End Sub

    Private Sub lblVolume_MouseLeave(sender As Object, e As Input.MouseEventArgs) Handles lblVolume.MouseLeave
        hoverLabel = Nothing
    End Sub

    Private Sub lblTime_MouseEnter(sender As Object, e As Input.MouseEventArgs) Handles lblTime.MouseEnter
        hoverLabel = CType(sender, Label)
        isTimeControlHover = True
    End Sub

    ''' <summary>
    ''' Records the leave time so the wheel handler's 1000 ms grace period can run from this moment.
    ''' </summary>
    Private Sub lblTime_MouseLeave(sender As Object, e As Input.MouseEventArgs) Handles lblTime.MouseLeave
        hoverLabel = Nothing
        isTimeControlHover = False
        TimeControlLeaveTime = fpsTimer.ElapsedMilliseconds
    End Sub

    ''' <summary>
    ''' Capturing the mouse keeps delivering mouse events to the label even if the pointer leaves it
    ''' while the button is held.
    ''' </summary>
    Private Sub lblTime_MouseLeftButtonDown(sender As Object, e As Input.MouseButtonEventArgs) Handles lblTime.MouseLeftButtonDown
        bTimeDown = True
        lblTime.CaptureMouse()
    End Sub
    Private Sub lblTime_MouseLeftButtonUp(sender As Object, e As Input.MouseButtonEventArgs) Handles lblTime.MouseLeftButtonUp

    End Sub
    Private Sub btnPlay_MouseLeftButtonDown(sender As Object, e As Input.MouseButtonEventArgs) Handles btnPlay.MouseLeftButtonDown
        bPlayDown = True
        btnPlay.CaptureMouse()
    End Sub
    Private Sub btnPlay_MouseLeftButtonUp(sender As Object, e As Input.MouseButtonEventArgs) Handles btnPlay.MouseLeftButtonUp

    End Sub

    Private Sub btnStop_MouseLeftButtonDown(sender As Object, e As Input.MouseButtonEventArgs) Handles btnStop.MouseLeftButtonDown
        bStopDown = True
        btnStop.CaptureMouse()
    End Sub

    Private Sub btnStop_MouseLeftButtonUp(sender As Object, e As Input.MouseButtonEventArgs) Handles btnStop.MouseLeftButtonUp

    End Sub

End Class
