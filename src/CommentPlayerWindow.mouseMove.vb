' Handles mouse input on the borderless comment player window: resize cursors and edge resizing,
' window dragging with edge snapping, dragging the comment display area's top and bottom margins,
' vertical volume drags, moving a held comment, and right-button gestures that scroll comments,
' zoom or shift the view. A right press picks its gesture from where it lands and captures the
' mouse, and each later move acts on that gesture. Left release completes clicks on controls whose
' pressed flag is set, treats a short press as a click that may toggle playback, and clears the
' drag and resize flags the move handler reads. Earlier positions (prevX, prevY,
' saveMousePointX/Y, frameX/frameY) are state shared across the three handlers.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Interop

Partial Public Class CommentPlayerWindow
    Inherits Window


    ''' <summary>
    ''' When True, the left-button-up handler forwards the release to Slider1_MouseLeftButtonUp, so
    ''' a release anywhere over the window ends a slider drag.
    ''' </summary>
    Dim bSliderButtonDown As Boolean
    ''' <summary>
    ''' Opened on release of the speed button, after its header and check marks have been refreshed.
    ''' </summary>
    Dim speedMenu As New ContextMenu
    ''' <summary>
    ''' Its header is rewritten to show clsCommon.SPEED on each speed-button release.
    ''' </summary>
    Dim currentSpeedMenu As New MenuItem
    ''' <summary>
    ''' On speed-button release, each item whose Tag equals clsCommon.SPEED is checked and every
    ''' other item is unchecked.
    ''' </summary>
    Dim speedXMenuList As New List(Of MenuItem)
    Dim bMouseMove As Boolean
    ''' <summary>
    ''' fpsTimer milliseconds at the last move that reached the end of the edge handling; window
    ''' drags and resize moves with bFrameChange set return early and leave it unchanged.
    ''' </summary>
    Dim savePointCnt As Long
    ''' <summary>
    ''' Chosen at right-button press from the press location and read by every right-drag move until
    ''' the next press.
    ''' </summary>
    Dim rButtonType As R_BUTTON_TYPE

    ''' <summary>
    ''' Becomes True once a comment-shift drag moves more than 10 px horizontally from the press
    ''' point; cleared at each right press.
    ''' </summary>
    Dim bScrollOn As Boolean
    ''' <summary>
    ''' fpsTimer milliseconds of the most recent comment-scroll move.
    ''' </summary>
    Public iOSdisplay As Long
    ''' <summary>
    ''' X of the previous scroll move, starting at the press point; iOSx is the distance from it.
    ''' </summary>
    Dim prevMouseDownXforiOS As Double

    Dim argComment As clsComment

    ''' <summary>
    ''' prevWindowChange is set by every resize step; on left release the actual size is copied into
    ''' these two fields and the flag is cleared.
    ''' </summary>
    Dim prevWindowWidth As Double
    Dim prevWindowHeight As Double
    Dim prevWindowChange As Boolean

    ''' <summary>
    ''' Cursor chosen by the border hit test on the latest move.
    ''' </summary>
    Dim prevCursor As Cursor

    ''' <summary>
    ''' Press Y for the 10 px dead zone of the zoom and position gestures.
    ''' </summary>
    Dim saveMousePointY As Double

    ''' <summary>
    ''' Each of these flags is checked on left release; when True the matching control releases
    ''' capture, its action runs and the flag is cleared, so the action fires on release rather than
    ''' on press.
    ''' </summary>
    Dim bPrevDown As Boolean
    Dim bNextDown As Boolean
    Dim bPrevFileDown As Boolean
    Dim bNextFileDown As Boolean
    Dim bSpeedDown As Boolean
    Dim bCommentDown As Boolean
    Dim bVolumeDown As Boolean

    ''' <summary>
    ''' Stopwatch and log-elapsed snapshots, refreshed while a comment-shift drag has not yet paused
    ''' and on every scroll move, so they hold the comment time in effect when the shift began or
    ''' last scrolled.
    ''' </summary>
    Dim commentPauseSwTimer As Long
    Dim commentPauseLogElapsedMilliseconds As Long

    Private Sub CommentPlayer_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove

        Dim i As Double
        Dim j As Double

        Dim rectangleOutside As System.Drawing.Rectangle
        Dim rectangleInside As System.Drawing.Rectangle
        Dim margin As Size
        Dim monitor As System.Windows.Forms.Screen

        ' Reset on every move; the tests below override it only near a border, so the resize
        ' cursor disappears once the pointer leaves the edge band.
        Me.Cursor = Cursors.Arrow

        If bWindowFramRemove AndAlso bWindowResizeBorder = False Then
            If Me.WindowState = WindowState.Normal AndAlso clsCommon.COMMENT_DISPLAY_AREA_SETTING_MODE = False Then
                ' Corners are tested before plain edges so a point near two borders gets a
                ' diagonal cursor; the band is 5 px except 3 px at the bottom. Example: in a
                ' 400x300 window, (2, 298) has X < 5 and Y > 297, so it gets SizeNESW.
                If e.GetPosition(Me).X < 5 AndAlso e.GetPosition(Me).Y < 5 Then
                    Me.Cursor = Cursors.SizeNWSE
                ElseIf e.GetPosition(Me).X > Me.ActualWidth - 5 AndAlso e.GetPosition(Me).Y < 5 Then
                    Me.Cursor = Cursors.SizeNESW
                ElseIf e.GetPosition(Me).X < 5 AndAlso e.GetPosition(Me).Y > Me.ActualHeight - 3 Then   ' 下端だけ4にするとリサイズができない
                    Me.Cursor = Cursors.SizeNESW
                ElseIf e.GetPosition(Me).X > Me.ActualWidth - 5 AndAlso e.GetPosition(Me).Y > Me.ActualHeight - 3 Then
                    Me.Cursor = Cursors.SizeNWSE
                ElseIf e.GetPosition(Me).X < 5 Then
                    Me.Cursor = Cursors.SizeWE
                ElseIf e.GetPosition(Me).X > Me.ActualWidth - 5 Then
                    Me.Cursor = Cursors.SizeWE
                ElseIf e.GetPosition(Me).Y < 5 Then
                    Me.Cursor = Cursors.SizeNS
                ElseIf e.GetPosition(Me).Y > Me.ActualHeight - 3 Then   ' 下端だけ4にするとリサイズができない
                    Me.Cursor = Cursors.SizeNS
                End If

                prevCursor = Me.Cursor

                If bMouseLeftDown = True Then
                    ' i and j are the pointer's offsets from the anchor, taken before any window
                    ' move, so later steps can rebase the anchor after the client origin shifts.
                    i = e.GetPosition(Me).X - frameX
                    j = e.GetPosition(Me).Y - frameY
                    If bFrameLeftChange = True Then
                        prevWindowChange = True
                        Try
                            ' Left and Width change by opposite amounts so the right edge stays
                            ' put. Example: frameX 3 and pointer X -7 give Left -10 and Width +10.
                            Me.Left = Me.Left + (e.GetPosition(Me).X - frameX)
                            Me.Width = Me.Width - (e.GetPosition(Me).X - frameX)
                        Catch ex As Exception
                        End Try
                        ' Position is read again after the window has moved and the pre-move
                        ' offset i is subtracted, so the anchor is rebased for the shifted client
                        ' origin instead of set to the raw pointer X.
                        frameX = e.GetPosition(Me).X - i
                    End If
                    If bFrameRightChange = True Then
                        prevWindowChange = True
                        Try
                            ' The origin does not move for the right edge, so the anchor simply
                            ' becomes the current X. Example: frameX 300 and X 310 add 10 to Width
                            ' and set frameX to 310.
                            Me.Width = Me.Width + (e.GetPosition(Me).X - frameX)
                        Catch ex As Exception
                        End Try
                        frameX = e.GetPosition(Me).X
                    End If
                    If bFrameTopChange = True Then
                        prevWindowChange = True
                        Try
                            Me.Top = Me.Top + (e.GetPosition(Me).Y - frameY)
                            Me.Height = Me.Height - (e.GetPosition(Me).Y - frameY)
                        Catch ex As Exception
                        End Try
                        frameY = e.GetPosition(Me).Y - j
                    End If
                    If bFrameBottomChange = True Then
                        prevWindowChange = True
                        Try
                            Me.Height = Me.Height + (e.GetPosition(Me).Y - frameY)
                        Catch ex As Exception
                        End Try
                        frameY = e.GetPosition(Me).Y
                    End If
                    ' Corner drags combine one horizontal and one vertical edge step, each with
                    ' its own anchor update.
                    If bFrameLeftTopChange = True Then
                        prevWindowChange = True
                        ' Any exception from a size or position setter is swallowed, so that step
                        ' is dropped while the anchor below is still updated.
                        Try
                            Me.Left = Me.Left + (e.GetPosition(Me).X - frameX)
                            Me.Width = Me.Width - (e.GetPosition(Me).X - frameX)
                        Catch ex As Exception
                        End Try
                        frameX = e.GetPosition(Me).X - i
                        Try
                            Me.Top = Me.Top + (e.GetPosition(Me).Y - frameY)
                            Me.Height = Me.Height - (e.GetPosition(Me).Y - frameY)
                        Catch ex As Exception
                        End Try
                        frameY = e.GetPosition(Me).Y - j
                    End If
                    If bFrameRightTopChange = True Then
                        prevWindowChange = True
                        Try
                            Me.Width = Me.Width + (e.GetPosition(Me).X - frameX)
                        Catch ex As Exception
                        End Try
                        frameX = e.GetPosition(Me).X
                        Try
                            Me.Top = Me.Top + (e.GetPosition(Me).Y - frameY)
                            Me.Height = Me.Height - (e.GetPosition(Me).Y - frameY)
                        Catch ex As Exception
                        End Try
                        frameY = e.GetPosition(Me).Y - j
                    End If
                    If bFrameLeftBottomChange = True Then
                        prevWindowChange = True
                        Try
                            Me.Left = Me.Left + (e.GetPosition(Me).X - frameX)
                            Me.Width = Me.Width - (e.GetPosition(Me).X - frameX)
                        Catch ex As Exception
                        End Try
                        frameX = e.GetPosition(Me).X - i
                        Try
                            Me.Height = Me.Height + (e.GetPosition(Me).Y - frameY)
                        Catch ex As Exception
                        End Try
                        frameY = e.GetPosition(Me).Y
                    End If
                    If bFrameRightBottomChange = True Then
                        prevWindowChange = True
                        Try
                            Me.Width = Me.Width + (e.GetPosition(Me).X - frameX)
                        Catch ex As Exception
                        End Try
                        frameX = e.GetPosition(Me).X
                        Try
                            Me.Height = Me.Height + (e.GetPosition(Me).Y - frameY)
                        Catch ex As Exception
                        End Try
                        frameY = e.GetPosition(Me).Y
                    End If

                    ' Returning here keeps a resize move from also running the drag code below.
                    If bFrameChange = True Then
                        Exit Sub
                    End If

                    If bWindowDrag = True Then

                        '「い」マルチディスプレイ対応で「CommentPlayer」ではGetSystemMetricsでやると別の画面で表示された時に問題がでる
                        Dim interopHelper As New WindowInteropHelper(Me)
                        ' The monitor is resolved from the window handle so snapping uses the
                        ' working area of the screen the window is on.
                        monitor = System.Windows.Forms.Screen.FromHandle(interopHelper.Handle)
                        rectangleOutside = monitor.WorkingArea

                        If clsCommon.bWindowSnap Then
                            ' A zero margin turns snapping off: zero-width test strips never
                            ' intersect, so no branch below fires.
                            margin = New Size(10, 10)
                        Else
                            margin = New Size(0, 0)
                        End If

                        ' Proposed position is the current origin plus how far the pointer has
                        ' moved from mousePoint; size is truncated to whole units.
                        rectangleInside = New System.Drawing.Rectangle(
                            CInt(Me.Left + (e.GetPosition(Me).X - mousePoint.X)),
                            CInt(Me.Top + (e.GetPosition(Me).Y - mousePoint.Y)),
                            CInt(Me.Width),
                            CInt(Me.Height))

                        Dim rctTmp As New System.Drawing.Rectangle
                        ' Four strips, margin thick, lie along the inner edges of the working
                        ' area; the window snaps when its own edge strip overlaps one.
                        Dim rctLeft As New System.Drawing.Rectangle(rectangleOutside.Left,
                            rectangleOutside.Top,
                            CInt(margin.Width),
                            rectangleOutside.Height)
                        Dim rctTop As New System.Drawing.Rectangle(rectangleOutside.Left,
                            rectangleOutside.Top,
                            rectangleOutside.Width,
                            CInt(margin.Height))
                        Dim rctRight As New System.Drawing.Rectangle(CInt(rectangleOutside.Right - margin.Width),
                             rectangleOutside.Top,
                             CInt(margin.Width),
                             rectangleOutside.Height)
                        Dim rctBottom As New System.Drawing.Rectangle(rectangleOutside.Left,
                            CInt(rectangleOutside.Bottom - margin.Height),
                            rectangleOutside.Width,
                            CInt(margin.Height))

                        ' adjust left and right edge
                        rctTmp = rectangleInside
                        ' Example: work area left 0, margin 10, proposed X 7: strip 7 to 17
                        ' overlaps 0 to 10, so X snaps to 0; at X -15 the strip -15 to -5 misses
                        ' and the window stays off-screen.
                        rctTmp.Width = CInt(margin.Width)
                        If (rctTmp.IntersectsWith(rctLeft)) Then
                            rectangleInside.X = rectangleOutside.Left
                        End If
                        rctTmp = rectangleInside
                        rctTmp.X = CInt(rectangleInside.Right - margin.Width)
                        rctTmp.Width = CInt(margin.Width)
                        ' Tested after the left edge and against the already adjusted rectangle,
                        ' so the right snap wins when both match.
                        If (rctTmp.IntersectsWith(rctRight)) Then
                            rectangleInside.X = CInt(rectangleOutside.Right - Me.Width)
                        End If

                        ' adjust top and bottom edges
                        rctTmp = rectangleInside
                        rctTmp.Height = CInt(margin.Height)
                        If (rctTmp.IntersectsWith(rctTop)) Then
                            rectangleInside.Y = rectangleOutside.Top
                        End If
                        rctTmp = rectangleInside
                        rctTmp.Y = CInt(rectangleInside.Bottom - margin.Height)
                        rctTmp.Height = CInt(margin.Height)
                        ' As with left and right, the bottom snap runs last and wins over the top
                        ' snap.
                        If (rctTmp.IntersectsWith(rctBottom)) Then
                            rectangleInside.Y = CInt(rectangleOutside.Bottom - Me.Height)
                        End If

                        Me.Left = rectangleInside.Left
                        Me.Top = rectangleInside.Top

                        ' Drag moves stop here, so they skip the move timestamp and the input
                        ' handling below.
                        Exit Sub

                    End If

                End If
            End If

        End If

        savePointCnt = fpsTimer.ElapsedMilliseconds
        bMouseMove = True

        If bMouseLeftDown = True Then

            ' With no comment held, a left drag either adjusts the display area margins or the
            ' volume.
            If Me.mouseDownComment Is Nothing Then

                If mainWindow IsNot Nothing Then

                    ' Screen pixels from the Forms cursor, so volume deltas do not depend on where
                    ' the window is.
                    Dim mousePos As New Point(System.Windows.Forms.Cursor.Position.X, System.Windows.Forms.Cursor.Position.Y)

                    If clsCommon.COMMENT_DISPLAY_AREA_SETTING_MODE Then

                        ' Least space the top margin must leave above the bottom margin: 60, plus
                        ' caption and control-panel heights when the panel is outside and the
                        ' window is not maximized.
                        Dim th As Double = 60

                        If clsCommon.CONTROL_PANEL_OUTSIDE And Me.WindowState <> WindowState.Maximized Then
                            th += Me.CAPTION_HEIGHT
                            th += Me.CONTROL_PANEL_HEIGHT
                        End If

                        If isCommentDisplayAreaSettingModeBottom = False Then
                            ' The top line is grabbed within 10 px of topMargin; the flag then
                            ' stays set for this drag, so the bottom branch is skipped.
                            If Math.Abs(topMargin - e.GetPosition(Me).Y) < 10 OrElse isCommentDisplayAreaSettingModeTop = True Then

                                isCommentDisplayAreaSettingModeTop = True

                                ' Moving down grows TOP_MARGIN only while room remains. Example:
                                ' ActualHeight 600, BOTTOM_MARGIN 40, th 60: growth stops once
                                ' TOP_MARGIN reaches 500.
                                If e.GetPosition(Me).Y - prevY > 0 Then
                                    If clsCommon.TOP_MARGIN < Me.ActualHeight - clsCommon.BOTTOM_MARGIN - th Then
                                        clsCommon.TOP_MARGIN += e.GetPosition(Me).Y - prevY
                                    End If
                                Else
                                    clsCommon.TOP_MARGIN += e.GetPosition(Me).Y - prevY
                                End If

                                ' Moving up is unlimited, so TOP_MARGIN is clamped to at least 5.
                                If clsCommon.TOP_MARGIN < 5 Then
                                    clsCommon.TOP_MARGIN = 5
                                End If
                            End If
                        End If

                        If isCommentDisplayAreaSettingModeTop = False Then
                            ' The bottom line sits at topMargin + commentDrawHeight and is grabbed
                            ' within 10 px of it.
                            If Math.Abs(commentDrawHeight + topMargin - e.GetPosition(Me).Y) < 10 OrElse isCommentDisplayAreaSettingModeBottom = True Then

                                isCommentDisplayAreaSettingModeBottom = True

                                ' Subtracting a negative delta grows BOTTOM_MARGIN when moving up,
                                ' guarded by the same room test on TOP_MARGIN; moving down shrinks
                                ' it freely and the floor of 5 applies.
                                If e.GetPosition(Me).Y - prevY < 0 Then
                                    If clsCommon.TOP_MARGIN < Me.ActualHeight - clsCommon.BOTTOM_MARGIN - th Then
                                        clsCommon.BOTTOM_MARGIN -= e.GetPosition(Me).Y - prevY
                                    End If
                                Else
                                    clsCommon.BOTTOM_MARGIN -= e.GetPosition(Me).Y - prevY
                                End If

                                If clsCommon.BOTTOM_MARGIN < 5 Then
                                    clsCommon.BOTTOM_MARGIN = 5
                                End If
                            End If
                        End If

                    Else
                        ' A 5 px dead zone from saveMouseYForVolume guards the volume drag unless
                        ' the slider is already visible. Example: a 3 px upward move gives dY -3
                        ' and raises volume by 60.
                        If Math.Abs(Me.saveMouseYForVolume - mousePos.Y) > 5 OrElse slVolume.Visibility = Visibility.Visible Then
                            Dim dY As Double
                            dY = mousePos.Y - prevYforVolume
                            ' saveVolumeCnt is reset and bVolumeDisplay set so the volume
                            ' indicator appears while dragging.
                            mainWindow.saveVolumeCnt = 0
                            bVolumeDisplay = True
                            clsCommon.volume -= dY * 20
                        End If
                    End If

                    ' Updated on every move, even inside the dead zone, so each step applies only
                    ' its own delta.
                    prevY = e.GetPosition(Me).Y
                    prevYforVolume = mousePos.Y

                End If

            Else

                ' The held comment follows the pointer by the per-move delta; diffX and diffY keep
                ' that last step.
                Me.mouseDownComment.x += e.GetPosition(Me).X - prevX
                Me.mouseDownComment.y += e.GetPosition(Me).Y - prevY

                If mouseDownComment IsNot Nothing Then
                    mouseDownComment.diffX = e.GetPosition(Me).X - prevX
                    mouseDownComment.diffY = e.GetPosition(Me).Y - prevY
                End If
                prevX = e.GetPosition(Me).X
                prevY = e.GetPosition(Me).Y

            End If
        End If

        If bMouseRightDown = True Then
            If rButtonType = R_BUTTON_TYPE.COMMENT_SHIFT Then
                ' Comment shifting runs only while a movie path is set or comment-only playback is
                ' active.
                If clsCommon.playingMovieInfo.playingMovieFilePath IsNot Nothing OrElse clsCommon.playingMovieInfo.isCommentOnlyPlaying = True Then

                    ' Snapshots refresh until the pause starts, then stay at the moment of pausing
                    ' unless scrolling refreshes them.
                    If isCommentPause = False Then
                        commentPauseLogElapsedMilliseconds = clsCommon.logElapsedMilliseconds
                        commentPauseSwTimer = clsCommon.sw.ElapsedMilliseconds
                    End If
                    ' Thresholds are measured from the press point: beyond 2 px the comments
                    ' pause, beyond 10 px scrolling starts and stays on for the drag.
                    If Math.Abs(e.GetPosition(Me).X - saveMousePointX) > 2 Then
                        isCommentPause = True
                    End If

                    If Math.Abs(e.GetPosition(Me).X - saveMousePointX) > 10 Then

                        bScrollOn = True
                        bZoomLine = True

                    End If

                    If bScrollOn = True Then

                        commentPauseLogElapsedMilliseconds = clsCommon.logElapsedMilliseconds
                        commentPauseSwTimer = clsCommon.sw.ElapsedMilliseconds

                        ' Example: press at X 100, move to 115 gives iOSx 15; a next move to 120
                        ' gives 5.
                        iOSx = CLng(e.GetPosition(Me).X - prevMouseDownXforiOS)
                        prevMouseDownXforiOS = e.GetPosition(Me).X
                        iOSdisplay = fpsTimer.ElapsedMilliseconds
                        bCommentShiftReset = False

                    End If
                End If
            Else
                ' Zoom and position need more than 10 px from the press on either axis.
                If (Math.Abs(e.GetPosition(Me).X - saveMousePointX) > 10 Or Math.Abs(e.GetPosition(Me).Y - saveMousePointY) > 10) Then

                    Dim moveX As Double
                    Dim moveY As Double
                    Dim moveZ As Double
                    If rButtonType = R_BUTTON_TYPE.POSITION Then
                        ' POSITION adds the per-move delta to zoomX/zoomY; ZOOM uses only
                        ' horizontal movement.
                        moveX = e.GetPosition(Me).X - prevX
                        moveY = e.GetPosition(Me).Y - prevY
                        mainWindow.zoomX += moveX
                        mainWindow.zoomY += moveY
                        mainWindow.windowMoveAdjust(True, False, False, False, False)
                    ElseIf rButtonType = R_BUTTON_TYPE.ZOOM Then
                        moveZ = e.GetPosition(Me).X - prevX
                        ' Dragging right lowers zoomInOut, dragging left raises it.
                        mainWindow.zoomInOut -= moveZ
                        mainWindow.windowMoveAdjust(True, False, False, False, False)
                    End If
                    bZoomLine = True


                End If
                ' Refreshed on every move, even inside the dead zone, so crossing the threshold
                ' does not apply the accumulated distance at once.
                prevX = e.GetPosition(Me).X
                prevY = e.GetPosition(Me).Y
            End If
        End If

    End Sub

    ''' <summary>
    ''' Completes control clicks on release, treats a small press-release as a window click, then
    ''' clears drag and resize state and releases capture.
    ''' </summary>
    Private Sub CommentPlayer_MouseLeftButtonUp(sender As Object, e As MouseButtonEventArgs) Handles Me.MouseLeftButtonUp
        If bTimeDown = True Then
            lblTime.ReleaseMouseCapture()

            directSeek()

            bTimeDown = False
        End If
        If bPlayDown = True Then
            btnPlay.ReleaseMouseCapture()
            playPause()
            bPlayDown = False
        End If
        If bStopDown = True Then
            btnStop.ReleaseMouseCapture()
            ' Stopping needs mainWindow, and if a movie path is set it also needs mainWindow.ms;
            ' errors from stopping are ignored.
            If Not (mainWindow Is Nothing OrElse (clsCommon.playingMovieInfo.playingMovieFilePath IsNot Nothing AndAlso mainWindow.ms Is Nothing)) Then
                Try
                    ' A playing or paused movie is stopped; otherwise playStopClear runs.
                    If bPlaying = PLAY_STAT.PLAYING Or bPlaying = PLAY_STAT.PAUSE Then
                        playStop()
                    Else
                        playStopClear()
                    End If
                Catch ex As Exception
                End Try
            End If
            bStopDown = False
        End If
        If bPrevDown = True Then
            btnPrev.ReleaseMouseCapture()
            skipPrev()
            bPrevDown = False
        End If
        If bNextDown = True Then
            btnNext.ReleaseMouseCapture()
            skipNext()
            bNextDown = False
        End If
        If bPrevFileDown = True Then
            btnPrevFile.ReleaseMouseCapture()
            prevFile()
            bPrevFileDown = False
        End If
        If bNextFileDown = True Then
            btnNextFile.ReleaseMouseCapture()
            nextFile()
            bNextFileDown = False
        End If
        If bSpeedDown = True Then
            btnSpeed.ReleaseMouseCapture()

            currentSpeedMenu.Header = "現在 " + clsCommon.SPEED.ToString("0.00") + "倍"

            For Each mi As MenuItem In Me.speedXMenuList
                mi.IsChecked = False
                ' Each item's Tag is compared with the current speed so only the matching entry is
                ' checked.
                If (clsCommon.SPEED = mi.Tag) Then
                    mi.IsChecked = True
                End If
            Next

            Me.speedMenu.IsOpen = True
            bSpeedDown = False
        End If
        If bCommentDown = True Then
            tbComment.ReleaseMouseCapture()
            switchCommentButton()
            bCommentDown = False
        End If
        If bVolumeDown = True Then
            lblVolume.ReleaseMouseCapture()
            ' First release shows the volume display; a release while it is shown mutes instead.
            If bVolumeDisplay = False Then
                bVolumeDisplay = True
            Else
                muteVolume()
            End If
            mainWindow.saveVolumeCnt = 0
            bVolumeDown = False
        End If

        ' A release within 5 px of the press on both axes counts as a click.
        If Math.Abs(e.GetPosition(Me).X - saveMouseX) < 5 Then
            If Math.Abs(e.GetPosition(Me).Y - saveMouseY) < 5 Then

                ' Clicks on the volume label do nothing here; its own flag handled them above.
                If e.GetPosition(Me).X > Canvas.GetLeft(lblVolume) AndAlso
                        e.GetPosition(Me).X < Canvas.GetLeft(lblVolume) + lblVolume.ActualWidth AndAlso
                        e.GetPosition(Me).Y > Canvas.GetTop(lblVolume) AndAlso
                        e.GetPosition(Me).Y < Canvas.GetTop(lblVolume) + lblVolume.ActualHeight Then
                Else
                    If bVolumeDisplay = True Then
                        bVolumeDisplay = False
                    End If
                    If clsCommon.MOUSE_CLICK_PAUSE Then
                        ' Only clicks between the caption and the control panel toggle playback.
                        ' Example: Height 600, CAPTION_HEIGHT 30, CONTROL_PANEL_HEIGHT 50: Y must
                        ' be above 30 and below 550.
                        If e.GetPosition(Me).Y > CAPTION_HEIGHT Then

                            If e.GetPosition(Me).Y < Me.Height - CONTROL_PANEL_HEIGHT Then
                                playPause()
                            End If
                        End If
                    End If
                End If
            End If
        End If

        If bWindowFramRemove Then

            ' After a resize, the new size is recorded as the previous window size.
            If prevWindowChange = True Then
                prevWindowWidth = Me.ActualWidth
                prevWindowHeight = Me.ActualHeight
                prevWindowChange = False
            End If
            ' Clearing every edge flag ends the resize so later moves do not keep resizing.
            bFrameLeftChange = False
            bFrameRightChange = False
            bFrameTopChange = False
            bFrameBottomChange = False
            bFrameLeftTopChange = False
            bFrameRightTopChange = False
            bFrameLeftBottomChange = False
            bFrameRightBottomChange = False

        End If

        ' Ends any drag: moves no longer resize, drag the window or carry a comment.
        bMouseLeftDown = False
        bWindowDrag = False
        Me.mouseDownComment = Nothing

        If Me.bSliderButtonDown = True Then
            Slider1_MouseLeftButtonUp(sender, e)
        End If

        ' Releases capture taken by the window, including the right-press capture.
        Me.ReleaseMouseCapture()

    End Sub

    ''' <summary>
    ''' Starts a right-button gesture: records the press point, resets scroll state and selection
    ''' coordinates, and picks the gesture by location.
    ''' </summary>
    Private Sub CommentPlayer_MouseRightButtonDown(sender As Object, e As MouseButtonEventArgs) Handles Me.MouseRightButtonDown

        If bVolumeDisplay = True Then
            bVolumeDisplay = False
        End If

        ' Capture keeps move events arriving while the pointer leaves the window during the
        ' gesture.
        Me.CaptureMouse()
        bScrollOn = False
        saveMousePointX = e.GetPosition(Me).X
        saveMousePointY = e.GetPosition(Me).Y
        prevMouseDownXforiOS = e.GetPosition(Me).X
        bMouseRightDown = True

        ' Clears the previous selection and stores the press point as the selection point.
        clsCommon.bSelectComment = True
        clsCommon.selectComment = Nothing
        clsCommon.selectCommentX = CInt(e.GetPosition(Me).X)
        clsCommon.selectCommentY = CInt(e.GetPosition(Me).Y)

        argComment = clsCommon.selectComment
        iOSx = 0

        ' Lower three quarters shift comments; the top quarter zooms on its left half and shifts
        ' position on its right half. Example: 800x400 window, press at (100, 80): 80 is not below
        ' 100 and 100 < 400, so ZOOM.
        If e.GetPosition(Me).Y > Me.ActualHeight / 4 Then
            rButtonType = R_BUTTON_TYPE.COMMENT_SHIFT
        ElseIf e.GetPosition(Me).X < Me.ActualWidth / 2 Then
            rButtonType = R_BUTTON_TYPE.ZOOM
        Else
            rButtonType = R_BUTTON_TYPE.POSITION
        End If

    End Sub

End Class
