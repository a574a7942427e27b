Imports System.Threading
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

Partial Public Class CommentPlayerWindow
    Inherits System.Windows.Window

#Region "描画ループのフィールド"
    ''' <summary>
    ''' The frame the comments and overlays are drawn into; shown on canvas1 by commentImage,
    ''' under the controls.
    ''' </summary>
    Private commentDrawing As DrawingGroup
    Private commentImage As System.Windows.Controls.Image
    ''' <summary>
    ''' Milliseconds between frames of gameLoop (from FPS).
    ''' </summary>
    Private timerInterval As Integer = 16
    ''' <summary>
    ''' Comment time (ms) of the previous frame; scrolling comments move by the difference.
    ''' </summary>
    Private prevCommentTime As Long = Long.MinValue
    ''' <summary>
    ''' Comments drawn in the last frame; getCommentOpacity reads it for OPACITY_SCREEN.
    ''' </summary>
    Private displayCommentCount As Integer
    ''' <summary>
    ''' Comment times of the comments started in the last minute, for COMMENT_DISPLAY_LIMIT_PER_MIN.
    ''' </summary>
    Private displayStartTimes As New Queue(Of Long)
    Private fpsFrameCount As Integer
    Private fpsCountStart As Long
    Private fpsValue As Integer
    Private bControlPanelVisible As Boolean = True
    Private prevCommentDrawHeight As Double
    Private prevWindowWidthForComment As Double
    Private forceGraphGeometry As StreamGeometry
    Private thumbBlockImage As BitmapImage
    Private bRendering As Boolean
    ''' <summary>
    ''' Aero glass behind the window (USE_AERO_GLASS with DWM composition on).
    ''' </summary>
    Private bAeroGlass As Boolean
    ''' <summary>
    ''' The mouse is over the seek bar, sliderPos pixels from its left end.
    ''' </summary>
    Private bSliderEnter As Boolean
    Private sliderPos As Double
    ''' <summary>
    ''' The Windows Forms picture box on canvas1 that Loaded creates for the seek bar, and its host.
    ''' </summary>
    Private picSeekBar As System.Windows.Forms.PictureBox
    Private picSeekBarHost As System.Windows.Forms.Integration.WindowsFormsHost
#End Region

#Region "ループ"

    ''' <summary>
    ''' Frame interval from the FPS setting (60 when unset), used by gameLoop.
    ''' </summary>
    Private Sub setTimerInterval()
        If clsCommon.FPS > 0 Then
            timerInterval = Math.Max(1, CInt(1000 / clsCommon.FPS))
        Else
            timerInterval = 16
        End If
    End Sub

    ''' <summary>
    ''' VSYNC without DWM flush: CompositionTarget.Rendering calls this once per WPF frame.
    ''' </summary>
    Private Sub render(sender As Object, e As EventArgs)
        drawFrame()
    End Sub

    ''' <summary>
    ''' Draws a frame on the UI thread every timerInterval milliseconds until the window closes.
    ''' </summary>
    Private Sub gameLoop()
        Dim loopTimer As New Stopwatch
        Do While Not bClosing
            loopTimer.Restart()
            Try
                Dispatcher.Invoke(New renderDelegate(AddressOf drawFrame))
            Catch ex As Exception
            End Try
            Dim rest As Long = timerInterval - loopTimer.ElapsedMilliseconds
            Thread.Sleep(CInt(Math.Max(1, rest)))
        Loop
    End Sub

    ''' <summary>
    ''' VSYNC with DWM flush: one frame per composition pass of the desktop window manager.
    ''' </summary>
    Private Sub gameLoopForDwmFlush()
        Do While Not bClosing
            Try
                Dispatcher.Invoke(New renderDelegate(AddressOf drawFrame))
                DwmFlush()
            Catch ex As Exception
                Thread.Sleep(timerInterval)
            End Try
        Loop
    End Sub

    ''' <summary>
    ''' One frame: clock, control panel, the comments of commentList inside their display time,
    ''' then the overlays, all into commentDrawing.
    ''' </summary>
    Private Sub drawFrame()
        If bClosing OrElse bRendering Then Exit Sub
        bRendering = True
        Try
            If commentDrawing Is Nothing Then
                commentDrawing = New DrawingGroup
                commentImage = New System.Windows.Controls.Image
                commentImage.Source = New DrawingImage(commentDrawing)
                commentImage.IsHitTestVisible = False
                commentImage.Stretch = Stretch.None
                Canvas.SetLeft(commentImage, 0)
                Canvas.SetTop(commentImage, 0)
                canvas1.Children.Insert(0, commentImage)
            End If

            countFps()
            sliderTick()
            refreshControlPanel(False)
            computeCommentArea()
            startBackgroundJobs()

            Dim width As Double = Me.ActualWidth
            Dim height As Double = Me.ActualHeight
            If width <= 0 OrElse height <= 0 Then Exit Sub

            ' The Image shows the drawing's bounds: clipped to the window, comments leaving it do
            ' not shift the layer.
            commentDrawing.ClipGeometry = New RectangleGeometry(New Rect(0, 0, width, height))
            Using dc As DrawingContext = commentDrawing.Open()
                ' A rectangle over the whole window keeps the image's origin at 0,0; alpha 1, not 0,
                ' so the layered window takes the mouse and drops on empty areas too.
                dc.DrawRectangle(New SolidColorBrush(Color.FromArgb(1, 0, 0, 0)), Nothing, New Rect(0, 0, width, height))
                drawComments(dc, width)
                drawOverlays(dc, width, height)
            End Using
        Catch ex As Exception
        Finally
            bRendering = False
            ' A right-click waits for drawComments' hit test; a failed frame ends the wait too.
            clsCommon.bSelectComment = False
        End Try
    End Sub

    Private Sub countFps()
        fpsFrameCount += 1
        If fpsTimer.ElapsedMilliseconds - fpsCountStart >= 1000 Then
            fpsValue = fpsFrameCount
            fpsFrameCount = 0
            fpsCountStart = fpsTimer.ElapsedMilliseconds
        End If
    End Sub

    ''' <summary>
    ''' topMargin and commentDrawHeight: the window less the comment area margins, and less the
    ''' caption and control panel when the panel sits outside the picture.
    ''' </summary>
    Private Sub computeCommentArea()
        topMargin = clsCommon.TOP_MARGIN
        Dim bottom As Double = clsCommon.BOTTOM_MARGIN
        If clsCommon.CONTROL_PANEL_OUTSIDE AndAlso Me.WindowState <> WindowState.Maximized Then
            If bWindowFramRemove Then topMargin += CAPTION_HEIGHT
            bottom += CONTROL_PANEL_HEIGHT
        End If
        commentDrawHeight = Math.Max(1, Me.ActualHeight - topMargin - bottom)
        If clsCommon.COMMENT_DRAW_VIDEO_SIZE AndAlso mainWindow IsNot Nothing Then
            ' Only the rows of the picture (as the main window placed it), not the black bars.
            Dim videoTop As Double = Math.Max(topMargin, mainWindow.videoRect.Top)
            commentDrawHeight = Math.Max(1, Math.Min(topMargin + commentDrawHeight, mainWindow.videoRect.Bottom) - videoTop)
            topMargin = videoTop
        End If
        ' Comment sizes follow the area, so a new size redraws every comment once it settles.
        If Math.Abs(prevCommentDrawHeight - commentDrawHeight) > 1 OrElse Math.Abs(prevWindowWidthForComment - Me.ActualWidth) > 1 Then
            If prevCommentDrawHeight > 0 Then
                mouseWheelStartElapsedMilliseconds = fpsTimer.ElapsedMilliseconds
            End If
            prevCommentDrawHeight = commentDrawHeight
            prevWindowWidthForComment = Me.ActualWidth
        End If
    End Sub

    ''' <summary>
    ''' Work the other parts request through flags: a seek settling (mouseWheelStartElapsedMilliseconds),
    ''' the force graph (bForceRecompute), the info block (bThumbInfoBmpRedraw) and the comment
    ''' shift keys (targetLogElapsedMilliseconds, iOSx).
    ''' </summary>
    Private Sub startBackgroundJobs()
        ' 300 ms after the last seek or wheel step the comments are placed again.
        If mouseWheelStartElapsedMilliseconds > -1 AndAlso fpsTimer.ElapsedMilliseconds - mouseWheelStartElapsedMilliseconds > 300 Then
            mouseWheelStartElapsedMilliseconds = -1
            If bPlaying = PLAY_STAT.PLAYING Then
                clsCommon.sw.Restart()
            Else
                clsCommon.sw.Reset()
            End If
            commentPositionReset()
            prevCommentTime = Long.MinValue
        End If

        If targetLogElapsedMilliseconds <> 0 Then
            clsCommon.logElapsedMilliseconds += targetLogElapsedMilliseconds
            targetLogElapsedMilliseconds = 0
            clsCommon.saveCommentShiftValue()
            iOSdisplay = fpsTimer.ElapsedMilliseconds
        End If

        If bCommentShiftReset Then
            bCommentShiftReset = False
            iOSdisplay = fpsTimer.ElapsedMilliseconds
        End If

        ' A right-button drag scrolls the comments: one window width is one display time.
        If iOSx <> 0 AndAlso Me.ActualWidth > 0 Then
            clsCommon.logElapsedMilliseconds -= CLng(iOSx * clsCommon.COMMENT_DISPLAY_TIME * 1000 / Me.ActualWidth)
            commentPauseLogElapsedMilliseconds = clsCommon.logElapsedMilliseconds
            iOSx = 0
            clsCommon.saveCommentShiftValue()
        End If

        If (bForceRecompute OrElse (clsCommon.logElapsedMilliseconds <> clsCommon.logElapsedMillisecondsForForceGraph AndAlso Not isCommentPause)) AndAlso clsCommon.playingMovieInfo.movieTimeMax > 0 Then
            If isComputeForceProcessing Then
                bComputeForceCancel = True
            Else
                bForceRecompute = False
                clsCommon.logElapsedMillisecondsForForceGraph = clsCommon.logElapsedMilliseconds
                Dim th As New Thread(AddressOf computeForceList) With {.IsBackground = True}
                th.Start()
            End If
        End If

        If bThumbInfoBmpRedraw Then
            bThumbInfoBmpRedraw = False
            thumbInfoBmp = Nothing
            bThumbBlockRefresh = True
            Dim th As Thread
            If clsCommon.GET_YOUTUBE_THUMB_INFO AndAlso clsCommon.youtubeInfo IsNot Nothing AndAlso clsCommon.youtubeInfo.id IsNot Nothing AndAlso clsCommon.youtubeInfo.id.Length > 0 Then
                th = New Thread(AddressOf getYoutubeThumbBitmap)
            ElseIf clsCommon.GET_HIMA_THUMB_INFO AndAlso clsCommon.himaInfo IsNot Nothing AndAlso clsCommon.himaInfo.id IsNot Nothing AndAlso clsCommon.himaInfo.id.Length > 0 Then
                th = New Thread(AddressOf getHimaThumbBitmap)
            ElseIf clsCommon.GET_NICO_THUMB_INFO AndAlso clsCommon.playingMovieInfo.playingMovieFilePath IsNot Nothing Then
                th = New Thread(AddressOf getNicoThumbBitmapFromFile)
            Else
                th = Nothing
            End If
            If th IsNot Nothing Then
                th.IsBackground = True
                th.SetApartmentState(ApartmentState.STA)
                th.Start()
            End If
        End If
    End Sub

#End Region

#Region "コメント"

    ''' <summary>
    ''' Comment time now, in ms: the play position plus the stopwatch (at SPEED unless
    ''' COMMENT_SPEED_1X) plus the comment shift. A right-button comment pause holds it.
    ''' </summary>
    Private Function getCommentTime() As Long
        Dim verNo As Double = clsCommon.SPEED
        If clsCommon.COMMENT_SPEED_1X Then verNo = 1.0
        If isCommentPause Then
            ' The video goes on while the comments stand still: the shift takes up the elapsed time.
            clsCommon.logElapsedMilliseconds = commentPauseLogElapsedMilliseconds - CLng((clsCommon.sw.ElapsedMilliseconds - commentPauseSwTimer) * verNo)
        End If
        Return CLng(clsCommon.currentPositionMilliseconds + clsCommon.sw.ElapsedMilliseconds * verNo + clsCommon.logElapsedMilliseconds)
    End Function

    ''' <summary>
    ''' NG by user, word, command, score or length, unless NG is switched off or the user is a
    ''' priority user.
    ''' </summary>
    Private Function isNgComment(ByVal cmt As clsComment) As Boolean
        cmt.isPriority = cmt.userId IsNot Nothing AndAlso clsCommon.priorityUserList.Contains(cmt.userId)
        If clsCommon.NG_ALL_CANCEL OrElse cmt.isPriority Then Return False
        If cmt.userId IsNot Nothing AndAlso clsCommon.ngUserList.Contains(cmt.userId) Then Return True
        If cmt.comment IsNot Nothing Then
            For Each word As String In clsCommon.ngCommentList
                If word.Length > 0 AndAlso cmt.comment.Contains(word) Then Return True
            Next
            If IsNumeric(clsCommon.ngLength) AndAlso CInt(clsCommon.ngLength) > 0 AndAlso cmt.comment.Length >= CInt(clsCommon.ngLength) Then Return True
        End If
        For Each cmd As String In cmt.cmds
            If clsCommon.ngCommandList.Contains(cmd) Then Return True
        Next
        If IsNumeric(clsCommon.ngScore) AndAlso IsNumeric(cmt.score) Then
            If CInt(cmt.score) <= CInt(clsCommon.ngScore) Then Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' The comment's image from the maker the settings choose; the maker queues the drawing on
    ''' the first call and draws the finished image on later ones.
    ''' </summary>
    Private Sub drawCommentImage(ByVal dc As DrawingContext, ByVal x As Double, ByVal y As Double, ByVal cmt As clsComment)
        If clsCommon.DRAW_TYPE_DIRECT2D Then
            direct2DMoji(dc, x, y, cmt)
        ElseIf clsCommon.DRAW_TYPE = 0 Then
            fuchiMoji(dc, x, y, cmt)
        Else
            kageMoji(dc, x, y, cmt)
        End If
    End Sub

    Private Sub drawComments(ByVal dc As DrawingContext, ByVal width As Double)
        If clsCommon.commentList Is Nothing Then
            clsCommon.bSelectComment = False
            Exit Sub
        End If
        Dim now As Long = getCommentTime()
        Dim dt As Long = 0
        If prevCommentTime <> Long.MinValue Then dt = now - prevCommentTime
        prevCommentTime = now
        commentListEnsure(now)

        Dim shown As New List(Of clsComment)
        Dim lockTaken As Boolean = False
        Try
            Monitor.Enter(clsCommon.syncCommentList, lockTaken)
            If clsCommon.commentHash Is Nothing OrElse clsCommon.commentHash.Length < clsCommon.COMMENT_ROWS + 1 Then
                ReDim clsCommon.commentHash(clsCommon.COMMENT_ROWS)
            End If
            ' Waiting for a seek to settle: nothing is placed meanwhile.
            If mouseWheelStartElapsedMilliseconds = -1 Then
                For Each part As clsPartCommentList In clsCommon.partCommentList
                    ' Parts are sorted by vpos; a part starting after now holds nothing to show.
                    If part.commentList.Count = 0 Then Continue For
                    If part.startVpos * 10 > now Then Exit For
                    If part.commentList(part.commentList.Count - 1).vpos * 10 + clsCommon.longestDisplayTime < now Then Continue For
                    For Each cmt As clsComment In part.commentList
                        If cmt.complete Then Continue For
                        Dim start As Long = cmt.vpos * 10
                        If start > now Then Exit For
                        If now - start > cmt.displayTime AndAlso Not cmt.bPosCommit Then
                            cmt.complete = True
                            Continue For
                        End If
                        If processComment(dc, cmt, start, now, dt, width) Then shown.Add(cmt)
                    Next
                Next
            End If

            ' The right-clicked or grabbed comment: the topmost one drawn under the pointer.
            If clsCommon.bSelectComment Then
                clsCommon.selectComment = hitTest(shown, clsCommon.selectCommentX, clsCommon.selectCommentY)
                clsCommon.bSelectComment = False
            End If
            If bTsukamu Then
                mouseDownComment = hitTest(shown, mouseDownX, mouseDownY)
                If mouseDownComment IsNot Nothing Then
                    mouseDownComment.diffX = 0
                    mouseDownComment.diffY = 0
                End If
                bTsukamu = False
            End If
        Finally
            If lockTaken Then Monitor.Exit(clsCommon.syncCommentList)
        End Try
        displayCommentCount = shown.Count
    End Sub

    Private Function hitTest(ByVal shown As List(Of clsComment), ByVal x As Double, ByVal y As Double) As clsComment
        For i As Integer = shown.Count - 1 To 0 Step -1
            Dim c As clsComment = shown(i)
            If x >= c.x AndAlso x <= c.x + c.width AndAlso y >= c.y AndAlso y <= c.y + c.height Then Return c
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Places (first time), moves and draws one comment; True while it is on screen.
    ''' </summary>
    Private Function processComment(ByVal dc As DrawingContext, ByVal cmt As clsComment, ByVal start As Long, ByVal now As Long, ByVal dt As Long, ByVal width As Double) As Boolean
        If cmt.bFirst Then
            cmt.bFirst = False
            cmt.isNg = isNgComment(cmt)
        End If
        If (cmt.isNg AndAlso Not cmt.isPriority) OrElse cmt.IsInvisible OrElse cmt.commentThrowNg Then
            cmt.complete = True
            Return False
        End If

        ' The image comes first: its size decides the place.
        If cmt.imgSrc Is Nothing OrElse cmt.bDrawing Then
            drawCommentImage(dc, -100000, -100000, cmt)
            Return False
        End If

        If Not cmt.bPosCommit Then
            If Not placeComment(cmt, start, now, width) Then
                cmt.complete = True
                Return False
            End If
        End If

        If cmt Is mouseDownComment Then
            ' Held by the mouse: it follows the pointer only.
        ElseIf cmt.diffX <> 0 OrElse cmt.diffY <> 0 Then
            ' Thrown: it keeps the last step of the drag.
            cmt.x += cmt.diffX
            cmt.y += cmt.diffY
            If cmt.y + cmt.height < 0 OrElse cmt.y > Me.ActualHeight Then
                throwComment(cmt)
                Return False
            End If
            If cmt.x + cmt.width < 0 OrElse cmt.x > width Then
                cmt.complete = True
                Return False
            End If
        ElseIf cmt.isFixPos Then
            cmt.x = cmt.fixPosX
            cmt.y = cmt.fixPosY
            If now - start > cmt.displayTime Then cmt.complete = True : releaseRows(cmt) : Return False
        ElseIf isFixedComment(cmt) Then
            If now - start > cmt.displayTime Then cmt.complete = True : Return False
        Else
            Dim speed As Double = (width + cmt.width) / Math.Max(1, cmt.displayTime)
            cmt.x -= speed * dt
            If cmt.x + cmt.width < 0 Then
                cmt.complete = True
                releaseRows(cmt)
                Return False
            End If
            If now < start Then
                ' Scrolled back before its start: it is placed again when its time comes.
                cmt.bPosCommit = False
                releaseRows(cmt)
                Return False
            End If
        End If

        drawCommentImage(dc, cmt.x, cmt.y, cmt)
        Return True
    End Function

    Private Function isFixedComment(ByVal cmt As clsComment) As Boolean
        Return cmt.isUe OrElse cmt.isShita OrElse cmt.isPerm OrElse cmt.isBSP
    End Function

    ''' <summary>
    ''' A comment thrown off the top or bottom: its user becomes NG (THROW_COMMENT_NG), and one
    ''' thrown down also adds its text to the NG words (THROW_BOTTOM_NG_WORD).
    ''' </summary>
    Private Sub throwComment(ByVal cmt As clsComment)
        cmt.commentThrowNg = True
        cmt.complete = True
        releaseRows(cmt)
        If clsCommon.THROW_COMMENT_NG AndAlso cmt.userId IsNot Nothing Then
            clsCommon.ngUserList.Add(cmt.userId)
        End If
        If clsCommon.THROW_BOTTOM_NG_WORD AndAlso cmt.y > Me.ActualHeight AndAlso cmt.comment IsNot Nothing Then
            clsCommon.ngCommentList.Add(cmt.comment)
        End If
    End Sub

    Private Sub releaseRows(ByVal cmt As clsComment)
        For i As Integer = 0 To clsCommon.commentHash.Length - 1
            If clsCommon.commentHash(i) Is cmt Then clsCommon.commentHash(i) = Nothing
        Next
    End Sub

    ''' <summary>
    ''' Gives a comment its place: the display limits first (COMMENT_DISPLAY_MAX at once,
    ''' COMMENT_DISPLAY_LIMIT_PER_MIN a minute), then top/bottom stacking or a free row of
    ''' commentHash. With no free row the comment goes to a random row, or is dropped under
    ''' DANMAKU_MODE_NO_DISPLAY. False when it is not shown.
    ''' </summary>
    Private Function placeComment(ByVal cmt As clsComment, ByVal start As Long, ByVal now As Long, ByVal width As Double) As Boolean
        If Not cmt.isPerm AndAlso Not cmt.isBSP Then
            If clsCommon.COMMENT_DISPLAY_MAX > 0 AndAlso displayCommentCount >= clsCommon.COMMENT_DISPLAY_MAX Then Return False
            If clsCommon.COMMENT_DISPLAY_LIMIT_PER_MIN > 0 Then
                Do While displayStartTimes.Count > 0 AndAlso (displayStartTimes.Peek() > start OrElse displayStartTimes.Peek() < start - 60000)
                    displayStartTimes.Dequeue()
                Loop
                If displayStartTimes.Count >= clsCommon.COMMENT_DISPLAY_LIMIT_PER_MIN Then Return False
                displayStartTimes.Enqueue(start)
            End If
        End If

        Dim rows As Integer = Math.Max(1, clsCommon.COMMENT_ROWS)
        Dim rowHeight As Double = commentDrawHeight / rows

        If cmt.isFixPos Then
            cmt.x = cmt.fixPosX
            cmt.y = cmt.fixPosY
        ElseIf isFixedComment(cmt) Then
            cmt.x = (width - cmt.width) / 2
            cmt.y = findFixedY(cmt)
            If cmt.y < 0 Then
                If clsCommon.DANMAKU_MODE_NO_DISPLAY Then Return False
                cmt.y = topMargin + rnd.NextDouble() * Math.Max(0, commentDrawHeight - cmt.height)
            End If
            If cmt.isUe OrElse cmt.isPerm Then
                If cmt.fork = "1" Then ueRowFork += 1 Else ueRow += 1
            ElseIf cmt.isShita Then
                If cmt.fork = "1" Then shitaRowFork += 1 Else shitaRow += 1
            Else
                bspHeight += cmt.height
            End If
        Else
            ' Started before now (a seek into its time): it enters part way across.
            Dim speed As Double = (width + cmt.width) / Math.Max(1, cmt.displayTime)
            cmt.x = width - speed * Math.Max(0, now - start)
            Dim need As Integer = Math.Max(1, CInt(Math.Ceiling(cmt.height / rowHeight)))
            Dim row As Integer = -1
            For r As Integer = 0 To rows - need
                Dim free As Boolean = True
                For k As Integer = r To r + need - 1
                    If Not rowIsFree(clsCommon.commentHash(k), cmt, width, now) Then free = False : Exit For
                Next
                If free Then row = r : Exit For
            Next
            If row < 0 Then
                If clsCommon.DANMAKU_MODE_NO_DISPLAY Then Return False
                row = rnd.Next(0, Math.Max(1, rows - need + 1))
            End If
            For k As Integer = row To Math.Min(rows, row + need - 1)
                clsCommon.commentHash(k) = cmt
            Next
            If need > rows Then
                cmt.y = topMargin
            Else
                cmt.y = topMargin + row * rowHeight
            End If
        End If
        cmt.bPosCommit = True
        cmt.isFirstDraw = False
        Return True
    End Function

    ''' <summary>
    ''' A row is free for cmt when its last comment has fully entered and cmt, moving faster
    ''' or not, cannot catch it before it leaves.
    ''' </summary>
    Private Function rowIsFree(ByVal prev As clsComment, ByVal cmt As clsComment, ByVal width As Double, ByVal now As Long) As Boolean
        If prev Is Nothing OrElse prev.complete OrElse Not prev.bPosCommit Then Return True
        If prev.x + prev.width > width Then Return False
        Dim vPrev As Double = (width + prev.width) / Math.Max(1, prev.displayTime)
        Dim vNew As Double = (width + cmt.width) / Math.Max(1, cmt.displayTime)
        Dim tPrevOut As Double = (prev.x + prev.width) / vPrev
        Return cmt.x - vNew * tPrevOut >= 0 OrElse vNew <= vPrev
    End Function

    ''' <summary>
    ''' Top comments stack down from the top of the comment area, bottom comments up from its
    ''' bottom; the first gap no comment on screen covers. -1 when the area is full.
    ''' </summary>
    Private Function findFixedY(ByVal cmt As clsComment) As Double
        Dim others As New List(Of clsComment)
        For Each c As clsComment In clsCommon.commentList
            If c IsNot cmt AndAlso c.bPosCommit AndAlso Not c.complete AndAlso isFixedComment(c) AndAlso Not c.isFixPos Then others.Add(c)
        Next
        Dim bottomLimit As Double = topMargin + commentDrawHeight
        If cmt.isShita Then
            Dim y As Double = bottomLimit - cmt.height
            Do While y >= topMargin
                Dim hit As clsComment = others.Find(Function(o) o.y < y + cmt.height AndAlso o.y + o.height > y)
                If hit Is Nothing Then Return y
                y = hit.y - cmt.height
            Loop
        Else
            Dim y As Double = topMargin
            Do While y + cmt.height <= bottomLimit
                Dim hit As clsComment = others.Find(Function(o) o.y < y + cmt.height AndAlso o.y + o.height > y)
                If hit Is Nothing Then Return y
                y = hit.y + hit.height
            Loop
        End If
        Return -1
    End Function

    ''' <summary>
    ''' Opacity of a comment in percent: OPACITY, lowered for long comments (OPACITY_UP) and for
    ''' a crowded screen (OPACITY_SCREEN), halved for the comments niconico shows faint unless
    ''' NICONICO_OPACITY_CANCEL.
    ''' </summary>
    Private Function getCommentOpacity(ByVal comment As clsComment) As Integer
        Dim opacity As Double = clsCommon.OPACITY
        If opacity <= 0 OrElse opacity > 100 Then opacity = 100
        If clsCommon.OPACITY_UP AndAlso comment.comment IsNot Nothing Then
            ' 2% less for every 10 characters past 20, down to half.
            opacity *= Math.Max(0.5, 1 - Math.Max(0, comment.comment.Length - 20) / 10 * 0.02)
        End If
        If clsCommon.OPACITY_SCREEN Then
            ' 1% less for every comment on screen past 20, down to half.
            opacity *= Math.Max(0.5, 1 - Math.Max(0, displayCommentCount - 20) * 0.01)
        End If
        If Not clsCommon.NICONICO_OPACITY_CANCEL Then
            opacity *= comment.opacity
        End If
        Return CInt(Math.Max(0, Math.Min(100, opacity)))
    End Function

    ''' <summary>
    ''' Applies changed NG lists and settings to the loaded comments: NG is judged again, the
    ''' images are made again, and open comment lists reload.
    ''' </summary>
    Public Sub RefreshCommentList()
        SyncLock clsCommon.syncCommentList
            If clsCommon.commentList IsNot Nothing Then
                For Each cmt As clsComment In clsCommon.commentList
                    cmt.isNg = isNgComment(cmt)
                    If Not cmt.bDrawing Then cmt.imgSrc = Nothing
                Next
            End If
        End SyncLock
        If frmCommentList.isInstance Then
            frmCommentList.Instance.bCommentReload = True
        End If
    End Sub

#End Region

#Region "コントロールパネル"

    ''' <summary>
    ''' Shows the control panel while CONTROL_PANEL_DISPLAY is on, or for 2 seconds after the
    ''' mouse moved, or while the mouse is over it; lays it out again when that changes or when
    ''' bForce.
    ''' </summary>
    Private Sub refreshControlPanel(ByVal bForce As Boolean)
        Dim mouseY As Double = Mouse.GetPosition(Me).Y
        Dim show As Boolean = clsCommon.CONTROL_PANEL_DISPLAY OrElse
            (fpsTimer.ElapsedMilliseconds - savePointCnt < 2000) OrElse
            (Me.IsMouseOver AndAlso mouseY > Me.ActualHeight - CONTROL_PANEL_HEIGHT) OrElse
            bSliderEnter OrElse isTimeControlHover OrElse isPlayListHover OrElse bVolumeDisplay
        If show <> bControlPanelVisible OrElse bForce Then
            bControlPanelVisible = show
            Dim v As Visibility = If(show, Visibility.Visible, Visibility.Hidden)
            btnPlay.Visibility = v
            btnStop.Visibility = v
            btnPrev.Visibility = v
            btnNext.Visibility = v
            Slider1.Visibility = v
            lblTime.Visibility = v
            tbComment.Visibility = v
            lblVolume.Visibility = v
            controlReset()
            If show Then
                windowButtonChange()
            ElseIf lblCloseBtn IsNot Nothing Then
                lblMinBtn.Visibility = Visibility.Collapsed
                lblMaxBtn.Visibility = Visibility.Collapsed
                lblCloseBtn.Visibility = Visibility.Collapsed
            End If
        End If
        slVolume.Visibility = If(bVolumeDisplay, Visibility.Visible, Visibility.Hidden)
        ' The slider holds -volume (0 is full): it follows the keys, the wheel and the drag.
        slVolume.Value = -clsCommon.volume
        lblTime.Content = getTimeText()
    End Sub

    Private Function getTimeText() As String
        ' T key: the time of day the comments now shown were posted (minPostDate is that of vpos 0);
        ' a day is added for a video started before midnight, and hh drops it.
        If clsCommon.bPostDateDisplay Then Return TimeSpan.FromMilliseconds(86400000 + clsCommon.minPostDate + seekBarValue * 1000 + clsCommon.logElapsedMilliseconds).ToString("hh\:mm\:ss")
        Dim cur As TimeSpan = TimeSpan.FromSeconds(Math.Max(0, seekBarValue))
        Dim max As TimeSpan = TimeSpan.FromSeconds(Math.Max(0, clsCommon.playingMovieInfo.movieTimeMax))
        Return cur.ToString("hh\:mm\:ss") & " / " & max.ToString("hh\:mm\:ss")
    End Function

#End Region

#Region "オーバーレイ"

    Private Function makeText(ByVal text As String, ByVal size As Double, ByVal brush As Brush) As FormattedText
        Return New FormattedText(text, Globalization.CultureInfo.CurrentUICulture, FlowDirection.LeftToRight,
                                 New Typeface(clsCommon.COMMENT_FONT), size, brush, windowDpi)
    End Function

    Private Sub drawLabel(ByVal dc As DrawingContext, ByVal text As String, ByVal x As Double, ByVal y As Double, ByVal size As Double, ByVal brush As Brush)
        Dim ft As FormattedText = makeText(text, size, brush)
        dc.DrawRectangle(New SolidColorBrush(Color.FromArgb(&H80, 0, 0, 0)), Nothing, New Rect(x - 2, y - 2, ft.WidthIncludingTrailingWhitespace + 4, ft.Height + 4))
        dc.DrawText(ft, New Point(x, y))
    End Sub

    Private Sub drawOverlays(ByVal dc As DrawingContext, ByVal width As Double, ByVal height As Double)
        Dim now As Long = fpsTimer.ElapsedMilliseconds
        Dim mouse As Point = Input.Mouse.GetPosition(Me)

        ' The comment area being set: its frame and the button that ends the mode.
        If clsCommon.COMMENT_DISPLAY_AREA_SETTING_MODE Then
            dc.DrawRectangle(New SolidColorBrush(Color.FromArgb(&H40, &HFF, &HFF, &HFF)), New Pen(Brushes.Yellow, 2), New Rect(0, topMargin, width, commentDrawHeight))
            dc.DrawRectangle(New SolidColorBrush(Color.FromArgb(&HC0, 0, 0, 0)), New Pen(Brushes.White, 1), New Rect(width - 85, topMargin + commentDrawHeight - 50, 80, 40))
            Dim ok As FormattedText = makeText("OK", 16, Brushes.White)
            dc.DrawText(ok, New Point(width - 85 + (80 - ok.Width) / 2, topMargin + commentDrawHeight - 50 + (40 - ok.Height) / 2))
        End If

        If bControlPanelVisible OrElse clsCommon.COMMENT_GRAPH_ALWAYS_DISPLAY Then
            drawSeekBar(dc)
        End If

        ' btnSpeed has no content: the speed is drawn over it (speedChange drops the image).
        If btnSpeed.Visibility = Visibility.Visible Then
            If clsCommon.speedBtnTextBmp Is Nothing Then clsCommon.speedBtnTextBmp = renderText("x" & clsCommon.SPEED.ToString("0.0#"), btnSpeed.Height * 0.4)
            Dim speedBmp As RenderTargetBitmap = clsCommon.speedBtnTextBmp
            dc.PushOpacity(btnSpeed.Opacity)
            dc.DrawImage(speedBmp, New Rect(Canvas.GetLeft(btnSpeed) + (btnSpeed.Width - speedBmp.Width) / 2, Canvas.GetTop(btnSpeed) + (btnSpeed.Height - speedBmp.Height) / 2, speedBmp.Width, speedBmp.Height))
            dc.Pop()
        End If

        ' The own frame's caption bar, shown with its buttons: the title in TITLE_BAR_FONT_SIZE.
        If bWindowFramRemove AndAlso lblCloseBtn.Visibility = Visibility.Visible Then
            Dim title As FormattedText = makeText(mainWindow.Title, clsCommon.TITLE_BAR_FONT_SIZE, Brushes.White)
            dc.DrawText(title, New Point(5, (CAPTION_HEIGHT - title.Height) / 2))
        End If

        If clsCommon.FPS_DISPLAY Then
            drawLabel(dc, "FPS " & fpsValue, width - 70, topMargin + 5, 12, Brushes.White)
        End If

        If clsCommon.VIDEO_DISPLAY_SIZE Then
            drawLabel(dc, "動画 " & CInt(mainWindow.videoRect.Width * mainWindow.winDpi) & "x" & CInt(mainWindow.videoRect.Height * mainWindow.winDpi), width - 130, topMargin + 25, 12, Brushes.White)
        End If

        If clsCommon.COMME_DISPLAY Then
            If commentCountBmp Is Nothing OrElse lastAfr <> displayCommentCount Then
                lastAfr = displayCommentCount
                commentCountBmp = renderText("コメ数 " & lastAfr, 12)
            End If
            dc.DrawImage(commentCountBmp, New Rect(5, topMargin + 5, commentCountBmp.Width, commentCountBmp.Height))
        End If

        ' The comment shift after a key or a right-button drag, for 2 seconds.
        If iOSdisplay > 0 AndAlso now - iOSdisplay < 2000 Then
            drawLabel(dc, "コメントシフト " & (clsCommon.logElapsedMilliseconds / 1000).ToString("+0.0;-0.0;0.0") & "秒", width / 2 - 80, topMargin + commentDrawHeight / 2, 16, Brushes.White)
        End If

        If bZoomLine Then
            Dim pen As New Pen(New SolidColorBrush(Color.FromArgb(&H80, &HFF, &HFF, &HFF)), 1)
            dc.DrawLine(pen, New Point(width / 2, 0), New Point(width / 2, height))
            dc.DrawLine(pen, New Point(0, height / 2), New Point(width, height / 2))
        End If

        If bVolumeDisplay Then
            drawLabel(dc, "音量 " & CInt((10000 + clsCommon.volume) / 100) & "%", Canvas.GetLeft(slVolume) - 70, Canvas.GetTop(slVolume), 12, Brushes.White)
        End If

        If clsCommon.playingMovieInfo.errMsg IsNot Nothing Then
            drawLabel(dc, clsCommon.playingMovieInfo.errMsg, 10, topMargin + commentDrawHeight / 2, 16, Brushes.Red)
        End If

        If clsCommon.playingMovieInfo.streamingTotal > 0 AndAlso clsCommon.playingMovieInfo.streamingDownloaded < clsCommon.playingMovieInfo.streamingTotal Then
            drawLabel(dc, "download " & (clsCommon.playingMovieInfo.streamingDownloaded * 100 \ clsCommon.playingMovieInfo.streamingTotal) & "%", 10, height - CONTROL_PANEL_HEIGHT - 30, 12, Brushes.White)
        End If

        If createPlayListMessage IsNot Nothing AndAlso createPlayListShowTime > 0 AndAlso now - createPlayListShowTime < 3000 Then
            drawLabel(dc, createPlayListMessage, 10, topMargin + 30, 14, Brushes.White)
        End If

        ' The load status: while loading (saveMessageCnt -1) and for 12 ticks (3 s) after.
        If mainWindow.loadingMessage IsNot Nothing AndAlso mainWindow.saveMessageCnt < 12 Then
            drawLabel(dc, mainWindow.loadingMessage, 10, topMargin + 50, 14, Brushes.White)
        End If

        drawThumbBlock(dc, mouse)
        drawTrackInfo(dc, width, mouse, now)
        drawPlayList(dc, mouse, now)
    End Sub

    Private Function renderText(ByVal text As String, ByVal size As Double) As RenderTargetBitmap
        Dim ft As FormattedText = makeText(text, size, Brushes.White)
        Dim dv As New DrawingVisual
        Using dc As DrawingContext = dv.RenderOpen()
            dc.DrawRectangle(New SolidColorBrush(Color.FromArgb(&H80, 0, 0, 0)), Nothing, New Rect(0, 0, ft.WidthIncludingTrailingWhitespace + 8, ft.Height + 4))
            dc.DrawText(ft, New Point(4, 2))
        End Using
        Dim bmp As New RenderTargetBitmap(CInt((ft.WidthIncludingTrailingWhitespace + 8) * windowDpi), CInt((ft.Height + 4) * windowDpi), 96 * windowDpi, 96 * windowDpi, PixelFormats.Pbgra32)
        bmp.Render(dv)
        bmp.Freeze()
        Return bmp
    End Function

    ''' <summary>
    ''' The seek bar over Slider1 (the label itself is transparent) with the force graph of
    ''' computeForceList above it: comments on screen at each point of the movie.
    ''' </summary>
    Private Sub drawSeekBar(ByVal dc As DrawingContext)
        Dim left As Double = Canvas.GetLeft(Slider1)
        Dim top As Double = Canvas.GetTop(Slider1)
        Dim w As Double = Slider1.ActualWidth
        If Double.IsNaN(left) OrElse Double.IsNaN(top) OrElse w <= 0 Then Exit Sub
        Dim mid As Double = top + Slider1.Height / 2

        Dim list As List(Of Integer) = forceList
        If list IsNot Nothing AndAlso list.Count > 1 AndAlso forceMax > 0 Then
            If bForceBmpRedraw OrElse forceGraphGeometry Is Nothing Then
                bForceBmpRedraw = False
                Dim g As New StreamGeometry
                Using ctx As StreamGeometryContext = g.Open()
                    ctx.BeginFigure(New Point(0, 0), True, True)
                    For i As Integer = 0 To list.Count - 1
                        ctx.LineTo(New Point(i / (list.Count - 1), -list(i) / forceMax), True, False)
                    Next
                    ctx.LineTo(New Point(1, 0), True, False)
                End Using
                g.Freeze()
                forceGraphGeometry = g
            End If
            dc.PushTransform(New MatrixTransform(w, 0, 0, Slider1.Height, left, mid))
            dc.DrawGeometry(New SolidColorBrush(Color.FromArgb(&H60, &HFF, &HFF, &HFF)), Nothing, forceGraphGeometry)
            dc.Pop()
        End If

        Dim pos As Double = 0
        If clsCommon.playingMovieInfo.movieTimeMax > 0 Then pos = Math.Max(0, Math.Min(1, seekBarValue / clsCommon.playingMovieInfo.movieTimeMax))
        Dim opacity As Byte = CByte(Math.Max(0, Math.Min(255, clsCommon.controlOpacity * 255 / 100)))
        dc.DrawRectangle(New SolidColorBrush(Color.FromArgb(opacity, &H60, &H60, &H60)), Nothing, New Rect(left, mid - 2, w, 4))
        dc.DrawRectangle(New SolidColorBrush(Color.FromArgb(opacity, &HFF, &HFF, &HFF)), Nothing, New Rect(left, mid - 2, w * pos, 4))
        ' Hovering: the time under the mouse, and the preview frame of that time.
        Dim preview As clsSeekBarPreview = clsCommon.playingMovieInfo.seekBarPreview
        If bSliderEnter AndAlso clsCommon.playingMovieInfo.movieTimeMax > 0 Then
            Dim t As Double = sliderPos * clsCommon.playingMovieInfo.movieTimeMax / w
            drawLabel(dc, TimeSpan.FromSeconds(t).ToString("hh\:mm\:ss"), left + sliderPos - 28, top - 22, 12, Brushes.White)
            If clsCommon.USE_SEEK_BAR_PREVIEW AndAlso preview IsNot Nothing AndAlso preview.saveSliderPos <> sliderPos Then
                preview.seek(t, sliderPos, left + sliderPos, top)
            End If
        End If
        If clsCommon.playingMovieInfo.bABRepeatStart AndAlso clsCommon.playingMovieInfo.movieTimeMax > 0 Then
            Dim x As Double = left + w * clsCommon.playingMovieInfo.ABRepeatStartTime / clsCommon.playingMovieInfo.movieTimeMax
            dc.DrawLine(New Pen(Brushes.Orange, 2), New Point(x, mid - 6), New Point(x, mid + 6))
        End If
        If clsCommon.playingMovieInfo.bABRepeatEnd AndAlso clsCommon.playingMovieInfo.movieTimeMax > 0 Then
            Dim x As Double = left + w * clsCommon.playingMovieInfo.ABRepeatEndTime / clsCommon.playingMovieInfo.movieTimeMax
            dc.DrawLine(New Pen(Brushes.Orange, 2), New Point(x, mid - 6), New Point(x, mid + 6))
        End If
    End Sub

    ''' <summary>
    ''' The info block (thumbnail, title, counters) shown while the mouse is in the top left
    ''' (thumbnail_display_left_top).
    ''' </summary>
    Private Sub drawThumbBlock(ByVal dc As DrawingContext, ByVal mouse As Point)
        bMouseLeftTop = Me.IsMouseOver AndAlso mouse.X < 200 AndAlso mouse.Y < CAPTION_HEIGHT + 60 AndAlso mouse.Y > CAPTION_HEIGHT
        bThumbDisplay = clsCommon.thumbnail_display_left_top AndAlso bMouseLeftTop AndAlso thumbInfoBmp IsNot Nothing
        If Not bThumbDisplay Then Exit Sub

        Dim title As String = Nothing, counter As String = Nothing, thumbPath As String = Nothing
        If clsCommon.youtubeInfo IsNot Nothing AndAlso clsCommon.youtubeInfo.title IsNot Nothing Then
            title = clsCommon.youtubeInfo.title : counter = clsCommon.youtubeInfo.viewCounter : thumbPath = clsCommon.youtubeInfo.thumbnailFilePath
        ElseIf clsCommon.himaInfo IsNot Nothing AndAlso clsCommon.himaInfo.title IsNot Nothing Then
            title = clsCommon.himaInfo.title : counter = clsCommon.himaInfo.viewCounter : thumbPath = clsCommon.himaInfo.thumbnailFilePath
        ElseIf clsCommon.nicoInfo IsNot Nothing Then
            title = clsCommon.nicoInfo.title : counter = clsCommon.nicoInfo.viewCounter
        End If
        If bThumbBlockRefresh Then
            bThumbBlockRefresh = False
            thumbBlockImage = Nothing
            Try
                If thumbPath IsNot Nothing AndAlso IO.File.Exists(thumbPath) Then
                    Dim img As New BitmapImage
                    img.BeginInit()
                    img.CacheOption = BitmapCacheOption.OnLoad
                    img.UriSource = New Uri(thumbPath, UriKind.Absolute)
                    img.EndInit()
                    img.Freeze()
                    thumbBlockImage = img
                End If
            Catch ex As Exception
            End Try
        End If

        Dim x As Double = 10, y As Double = CAPTION_HEIGHT + 10
        If thumbBlockImage IsNot Nothing Then
            Dim h As Double = 90
            Dim w As Double = thumbBlockImage.Width * h / Math.Max(1, thumbBlockImage.Height)
            dc.DrawImage(thumbBlockImage, New Rect(x, y, w, h))
            x += w + 10
        End If
        If title IsNot Nothing Then drawLabel(dc, title, x, y, 16, Brushes.White)
        If counter IsNot Nothing Then drawLabel(dc, counter, x, y + 26, 12, Brushes.White)
    End Sub

    ''' <summary>
    ''' The track list above the time label (TRACK_INFO_VIEW) while the time is hovered and for a
    ''' second after; trackInfoRows and the row under the mouse feed the track choice on click.
    ''' </summary>
    Private Sub drawTrackInfo(ByVal dc As DrawingContext, ByVal width As Double, ByVal mouse As Point, ByVal now As Long)
        If Not clsCommon.TRACK_INFO_VIEW OrElse Not (isTimeControlHover OrElse (TimeControlLeaveTime > 0 AndAlso now < TimeControlLeaveTime + 1000)) Then
            trackInfoSelectRowIndex = -1
            Exit Sub
        End If
        If clsCommon.playingMovieInfo.trackInfoStr Is Nothing Then
            If mainWindow Is Nothing OrElse mainWindow.gb Is Nothing Then Exit Sub
            clsCommon.playingMovieInfo.trackInfoTag.Clear()
            clsCommon.playingMovieInfo.trackInfoStr = createTrackInfo()
            clsCommon.playingMovieInfo.trackInfoBmp = Nothing
        End If
        Dim lines() As String = clsCommon.playingMovieInfo.trackInfoStr.TrimEnd().Split(New String() {vbNewLine}, StringSplitOptions.None)
        trackInfoRows = lines.Length
        If clsCommon.playingMovieInfo.trackInfoBmp Is Nothing Then
            clsCommon.playingMovieInfo.trackInfoBmp = renderText(String.Join(vbNewLine, lines), 12)
        End If
        Dim bmp As RenderTargetBitmap = clsCommon.playingMovieInfo.trackInfoBmp
        Dim x As Double = width - bmp.Width - 5
        Dim y As Double = Canvas.GetTop(lblTime) - 15 - bmp.Height
        dc.DrawImage(bmp, New Rect(x, y, bmp.Width, bmp.Height))
        trackInfoSelectRowIndex = -1
        If mouse.X > x AndAlso mouse.X < x + bmp.Width AndAlso mouse.Y > y AndAlso mouse.Y < y + bmp.Height Then
            trackInfoSelectRowIndex = CInt(Math.Floor((mouse.Y - y - 2) / ((bmp.Height - 4) / trackInfoRows)))
            Dim rowH As Double = (bmp.Height - 4) / trackInfoRows
            dc.DrawRectangle(New SolidColorBrush(Color.FromArgb(&H40, &HFF, &HFF, &HFF)), Nothing, New Rect(x, y + 2 + trackInfoSelectRowIndex * rowH, bmp.Width, rowH))
        End If
    End Sub

    ''' <summary>
    ''' The playlist above the file buttons while they are hovered, for a second after, and
    ''' while the mouse is on the list; the wheel scrolls it (playListScrollPos).
    ''' </summary>
    Private Sub drawPlayList(ByVal dc As DrawingContext, ByVal mouse As Point, ByVal now As Long)
        Dim show As Boolean = clsCommon.seqPlayFlg AndAlso (isPlayListHover OrElse isPlayListAreaIn OrElse (playListLeaveTime > 0 AndAlso now < playListLeaveTime + 1000))
        If Not show Then
            If playListWrapPanel.Visibility <> Visibility.Hidden Then playListWrapPanel.Visibility = Visibility.Hidden
            isPlayListAreaIn = False
            playListSelectRowIndex = -1
            Exit Sub
        End If
        If playListBmp Is Nothing AndAlso Not isPlayListBitmapDrawing Then
            isPlayListBitmapDrawing = True
            Dim th As New Thread(AddressOf drawPlayListBitmap) With {.IsBackground = True}
            th.SetApartmentState(ApartmentState.STA)
            th.Start()
        End If
        Dim bmp As RenderTargetBitmap = playListBmp
        If bmp Is Nothing Then Exit Sub

        Dim x As Double = Canvas.GetLeft(btnPrev)
        Dim y As Double = Canvas.GetTop(btnPlay) - 10 - bmp.Height
        dc.DrawImage(bmp, New Rect(x, y, bmp.Width, bmp.Height))
        Canvas.SetLeft(playListWrapPanel, x)
        Canvas.SetTop(playListWrapPanel, y - playListWrapPanel.ActualHeight)
        If playListWrapPanel.Visibility <> Visibility.Visible Then playListWrapPanel.Visibility = Visibility.Visible

        isPlayListAreaIn = mouse.X > x AndAlso mouse.X < x + Math.Max(bmp.Width, playListWrapPanel.ActualWidth) AndAlso
                           mouse.Y > y - playListWrapPanel.ActualHeight AndAlso mouse.Y < Canvas.GetTop(btnPlay) + btnPlay.Height
        playListSelectRowIndex = -1
        If playListRows > 0 AndAlso mouse.X > x AndAlso mouse.X < x + bmp.Width AndAlso mouse.Y > y AndAlso mouse.Y < y + bmp.Height Then
            Dim rowH As Double = (bmp.Height - 4) / playListRows
            playListSelectRowIndex = Math.Min(playListRows - 1, CInt(Math.Floor((mouse.Y - y - 2) / rowH)))
            dc.DrawRectangle(New SolidColorBrush(Color.FromArgb(&H40, &HFF, &HFF, &HFF)), Nothing, New Rect(x, y + 2 + playListSelectRowIndex * rowH, bmp.Width, rowH))
        End If
    End Sub

    ''' <summary>
    ''' Makes playListBmp: PLAY_LIST_DISPLAY_ROWS files before and after the one playing (the
    ''' last of the played ones at the head), moved by playListScrollPos. Runs on its own thread.
    ''' </summary>
    Private Sub drawPlayListBitmap()
        isPlayListBitmapDrawing = True
        Try
            Dim names As New List(Of String)
            Dim current As Integer = -1
            SyncLock clsCommon.syncPlayNext
                For i As Integer = 0 To clsCommon.seqPlayList.Count - 1
                    ' seqPlayNext marks an entry played before it plays it, as frmPlayList counts.
                    If current = i - 1 AndAlso clsCommon.seqPlayList(i).bPlayed Then current = i
                    names.Add(IO.Path.GetFileName(clsCommon.seqPlayList(i).movieFilePath))
                Next
            End SyncLock
            If names.Count = 0 Then
                playListRows = 0
                Exit Sub
            End If
            If current <> playListCurrent Then playListCurrent = current : playListScrollPos = 0
            Dim around As Integer = Math.Max(1, clsCommon.PLAY_LIST_DISPLAY_ROWS)
            Dim minPos As Integer = current - around + playListScrollPos
            If minPos > names.Count - 1 Then minPos = names.Count - 1 : playListScrollPos = minPos - current + around
            If minPos < 0 Then minPos = 0 : playListScrollPos = around - current
            Dim maxPos As Integer = Math.Min(names.Count - 1, minPos + around * 2)

            Dim sb As New Text.StringBuilder
            For i As Integer = minPos To maxPos
                If i > minPos Then sb.Append(vbNewLine)
                sb.Append(If(i = current, "▶ ", "　 ") & (i + 1) & ". " & names(i))
            Next
            playListMinPos = minPos
            playListRows = maxPos - minPos + 1
            playListBmp = renderText(sb.ToString(), 12)
        Catch ex As Exception
        Finally
            isPlayListBitmapDrawing = False
        End Try
    End Sub

#End Region

End Class
