' Handles a left mouse press on the player window, plus the helpers it uses: full-screen toggling,
' clearing text focus, choosing a playlist entry, and splitting a comment into script words. A
' press is tested in this order: frameless edge and corner resizing, the button that ends
' comment-area setting mode, the control panel strip, the caption's window buttons and drag band,
' the playlist, the track-info list, and finally the video body. Double-clicks are detected by
' checking whether fpsTimer's elapsed milliseconds minus mouseTimer is below the system
' double-click time. Press positions, resize flags, bTsukamu and mouse capture are stored in
' fields, so they remain after the handler returns.
Imports commeon.Comment
Imports System.Text
Imports System.Threading
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Partial Public Class CommentPlayerWindow
    Inherits System.Windows.Window


    ''' <summary>
    ''' A press whose Y is greater than ActualHeight minus this value counts as a press on the
    ''' control panel strip.
    ''' </summary>
    Public CONTROL_PANEL_HEIGHT As Integer 'ウィンドウサイズからコントロールパネルサイズを除いた領域が描画サイズとなります。
    ''' <summary>
    ''' In frameless mode, a press with Y between 5 and this value, and X left of the right 5-pixel
    ''' edge, starts a window drag or a caption double-click.
    ''' </summary>
    Public CAPTION_HEIGHT As Integer

    ''' <summary>
    ''' Cleared by each press that reaches the video body.
    ''' </summary>
    Private bThumbDisplay As Boolean
    ''' <summary>
    ''' Added to commentDrawHeight to place the hit area of the button that ends comment display
    ''' area setting mode.
    ''' </summary>
    Private topMargin As Double


    ''' <summary>
    ''' Splits a comment into words at half-width or full-width spaces, keeping spaces inside "…",
    ''' '…' or 「…」 and dropping the enclosing marks. nextMoji holds the open quote mark, prevMoji
    ''' the previous character, and bWrite means the current character is not appended. Example: foo
    ''' "a b" c gives {"foo", "a b", "c"}. Consecutive spaces give empty words, and an empty comment
    ''' gives one empty word.
    ''' </summary>
    Private Function getNicoscript(comment As String) As String()

        Dim ary As New System.Collections.Generic.List(Of String)
        Dim wordBuffer As New StringBuilder
        Dim nextMoji As String = Nothing
        Dim prevMoji As String = Nothing
        Dim bWrite As Boolean = False

        For cnt = 0 To comment.Length - 1
            Dim moji As String = comment.Substring(cnt, 1)
            If moji = """" OrElse moji = "'" OrElse moji = "「" Then
                '「"'」　がエスケープされている場合は「\"」    「\"」　─→　「"」            「\"」　─→　「\」＋「"」
                '・最後が\の場合  "          1  1    ok skip  ok
                '・前回が\の場合  \"         1  1    ok skip  ng
                If prevMoji <> "\" OrElse moji <> """" AndAlso moji <> "'" Then
                    ' With no quote open, the mark opens one and is not written. With a quote
                    ' open, only the same mark closes it, and any other mark is written as
                    ' ordinary text.
                    If nextMoji Is Nothing Then
                        nextMoji = moji
                        bWrite = True
                    Else
                        If moji = """" AndAlso nextMoji = """" Then
                            nextMoji = Nothing
                            bWrite = True
                        ElseIf moji = "'" AndAlso nextMoji = "'" Then
                            nextMoji = Nothing
                            bWrite = True
                        End If
                    End If
                End If
            End If
            ' 「 is closed only by 」, which the quote test above does not cover.
            If moji = "」" AndAlso nextMoji = "「" Then
                nextMoji = Nothing
                bWrite = True
            End If
            ' Inside "…" or '…' a backslash is held back and written only when the next character
            ' is not a quote mark, so \" becomes " while \n stays \n. A backslash that ends the
            ' comment is dropped.
            If nextMoji = """" OrElse nextMoji = "'" Then
                If moji = "\" Then
                    bWrite = True
                End If
                If prevMoji = "\" AndAlso moji <> """" AndAlso moji <> "'" Then
                    wordBuffer.Append("\")
                End If
            End If
            ' Only a space outside every quote ends a word. prevMoji is reset so the next word
            ' starts with no previous character.
            If nextMoji Is Nothing Then
                If moji = " " OrElse moji = "　" Then
                    ary.Add(wordBuffer.ToString)
                    wordBuffer.Clear()
                    nextMoji = Nothing
                    prevMoji = Nothing
                    Continue For
                End If
            End If
            If bWrite = False Then
                wordBuffer.Append(moji)
            End If
            prevMoji = moji
            bWrite = False
        Next
        ' The last word is added even when it is empty.
        ary.Add(wordBuffer.ToString)
        Return ary.ToArray
    End Function

    ''' <summary>
    ''' フルスクリーンにする
    ''' </summary>
    Public Sub fullScreen()
        ' Does nothing if the window is already maximized. Otherwise it removes the borders of
        ' both this window and mainWindow, then maximizes.
        Dim visible = Me.mainWindow.Visibility
        If Me.WindowState <> WindowState.Maximized Then
            Me.mainWindow.WindowStyle = Windows.WindowStyle.None
            Me.WindowStyle = Windows.WindowStyle.None
            Me.WindowState = WindowState.Maximized
        End If
    End Sub
    ''' <summary>
    ''' フルスクリーン切り替え
    ''' </summary>
    Private Sub fullScreenSwitch()
        'フルスクリーン状態の場合
        Dim visible = Me.mainWindow.Visibility
        ' On restore, the window stays frameless only when bWindowFramRemove is on and
        ' bWindowResizeBorder is off; otherwise it gets a single border. mainWindow always gets
        ' the same style as this window.
        If Me.WindowState = WindowState.Maximized Then
            If bWindowFramRemove = True And bWindowResizeBorder = False Then
                Me.mainWindow.WindowStyle = Windows.WindowStyle.None
                Me.WindowStyle = Windows.WindowStyle.None
            Else
                Me.mainWindow.WindowStyle = Windows.WindowStyle.SingleBorderWindow
                Me.WindowStyle = Windows.WindowStyle.SingleBorderWindow
            End If
            Me.WindowState = WindowState.Normal
        Else
            ' Borders are removed before maximizing, so no frame shows around the full screen.
            Me.mainWindow.WindowStyle = Windows.WindowStyle.None
            Me.WindowStyle = Windows.WindowStyle.None
            Me.WindowState = WindowState.Maximized
        End If
    End Sub

    ''' <summary>
    ''' フルスクリーン解除
    ''' </summary>
    Public Sub cancelFullScreen()
        Dim visible = Me.mainWindow.Visibility
        ' Performs the same restore as fullScreenSwitch, but does nothing if the window is not
        ' maximized.
        If Me.WindowState = WindowState.Maximized Then
            If bWindowFramRemove = True And bWindowResizeBorder = False Then
                Me.mainWindow.WindowStyle = Windows.WindowStyle.None
                Me.WindowStyle = Windows.WindowStyle.None
            Else
                Me.mainWindow.WindowStyle = Windows.WindowStyle.SingleBorderWindow
                Me.WindowStyle = Windows.WindowStyle.SingleBorderWindow
            End If
            Me.WindowState = WindowState.Normal
        End If
    End Sub
    Private Sub ClearFocusTxtComment()
        ' Clears both the logical focus in txtComment's focus scope and the keyboard focus, then
        ' focuses the window, so later key presses reach the window instead of the comment box.
        FocusManager.SetFocusedElement(FocusManager.GetFocusScope(txtComment), Nothing)
        Keyboard.ClearFocus()
        Me.Focus()
    End Sub

    ''' <summary>
    ''' Set when a press reaches the caption drag band or the video body.
    ''' </summary>
    Private bMouseLeftDown As Boolean
    ''' <summary>
    ''' Set only by the caption drag path.
    ''' </summary>
    Private bWindowDrag As Boolean

    Private mouseDownX As Double
    Private mouseDownY As Double
    ''' <summary>
    ''' While a comment is held here, a body press does not record a new grab start.
    ''' </summary>
    Private mouseDownComment As clsComment
    Private prevX As Double
    Private prevY As Double
    ''' <summary>
    ''' Screen Y from the Windows Forms cursor position, whereas prevY uses window coordinates.
    ''' </summary>
    Private prevYforVolume As Double

    Private bMouseLeftTop As Boolean

    Private Sub CommentPlayer_MouseLeftButtonDown(ByVal sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Me.MouseLeftButtonDown

        ' Each press clears text focus and both area-setting flags. bFrameChange is reset, but the
        ' individual direction flags are not reset here.
        ClearFocusTxtComment()
        isCommentDisplayAreaSettingModeTop = False
        isCommentDisplayAreaSettingModeBottom = False
        bFrameChange = False
        ' Edge resizing applies only to a frameless window in the Normal state. Corners are tested
        ' first and jump past the edge tests, so a press within 5 pixels of two edges picks the
        ' corner; for example, (3, 2) sets bFrameLeftTopChange, not bFrameLeftChange.
        If bWindowFramRemove = True AndAlso Me.WindowState = System.Windows.WindowState.Normal Then
            If e.GetPosition(Me).X < 5 Then
                If e.GetPosition(Me).Y < 5 Then
                    Me.frameX = e.GetPosition(Me).X
                    Me.frameY = e.GetPosition(Me).Y
                    bFrameLeftTopChange = True
                    bFrameChange = True
                    GoTo frameChangeSet
                End If
            End If
            If e.GetPosition(Me).X > Me.ActualWidth - 5 Then
                If e.GetPosition(Me).Y < 5 Then
                    Me.frameX = e.GetPosition(Me).X
                    Me.frameY = e.GetPosition(Me).Y
                    bFrameRightTopChange = True
                    bFrameChange = True
                    GoTo frameChangeSet
                End If
            End If
            If e.GetPosition(Me).X < 5 Then
                If e.GetPosition(Me).Y > Me.ActualHeight - 5 Then
                    Me.frameX = e.GetPosition(Me).X
                    Me.frameY = e.GetPosition(Me).Y
                    bFrameLeftBottomChange = True
                    bFrameChange = True
                    GoTo frameChangeSet
                End If
            End If
            If e.GetPosition(Me).X > Me.ActualWidth - 5 Then
                If e.GetPosition(Me).Y > Me.ActualHeight - 5 Then
                    Me.frameX = e.GetPosition(Me).X
                    Me.frameY = e.GetPosition(Me).Y
                    bFrameRightBottomChange = True
                    bFrameChange = True
                    GoTo frameChangeSet
                End If
            End If
            ' For single edges, left and right take priority over top and bottom, and only the
            ' coordinate that moves is recorded.
            If e.GetPosition(Me).X < 5 Then
                Me.frameX = e.GetPosition(Me).X
                bFrameLeftChange = True
                bFrameChange = True
            ElseIf e.GetPosition(Me).X > Me.ActualWidth - 5 Then
                Me.frameX = e.GetPosition(Me).X
                bFrameRightChange = True
                bFrameChange = True
            ElseIf e.GetPosition(Me).Y < 5 Then
                Me.frameY = e.GetPosition(Me).Y
                bFrameTopChange = True
                bFrameChange = True
            ElseIf e.GetPosition(Me).Y > Me.ActualHeight - 5 Then
                Me.frameY = e.GetPosition(Me).Y
                bFrameBottomChange = True
                bFrameChange = True
            End If
        End If
' Corner jumps land here as well. The press position is saved both in window coordinates and, for
' volume, as a screen Y.
frameChangeSet:
        saveMouseY = e.GetPosition(Me).Y
        saveMouseX = e.GetPosition(Me).X
        ' This local shadows the mousePoint field and holds screen coordinates; the field is set
        ' only through Me.mousePoint.
        Dim mousePoint As New Point(Windows.Forms.Cursor.Position.X, Windows.Forms.Cursor.Position.Y)
        saveMouseYForVolume = mousePoint.Y

        ' Hit area: X between ActualWidth − 85 and ActualWidth − 5, Y between topMargin +
        ' commentDrawHeight − 50 and that value + 40. With ActualWidth 800, X must fall between
        ' 715 and 795. Handling continues after the mode is turned off.
        If clsCommon.COMMENT_DISPLAY_AREA_SETTING_MODE = True Then
            If e.GetPosition(Me).X > Me.ActualWidth - 85 Then
                If e.GetPosition(Me).X < Me.ActualWidth - 85 + 80 Then
                    If e.GetPosition(Me).Y > topMargin + commentDrawHeight - 50 Then
                        If e.GetPosition(Me).Y < topMargin + commentDrawHeight - 50 + 40 Then
                            clsCommon.COMMENT_DISPLAY_AREA_SETTING_MODE = False
                        End If
                    End If
                End If
            End If
        End If

        ' A press in the control panel strip ends handling here. In frameless mode, a resize that
        ' started at the bottom edge is let through.
        If clsCommon.COMMENT_DISPLAY_AREA_SETTING_MODE = False Then
            If bWindowFramRemove = True Then
                If e.GetPosition(Me).Y > Me.ActualHeight - Me.CONTROL_PANEL_HEIGHT AndAlso bFrameChange = False Then
                    Exit Sub
                End If
            Else
                If e.GetPosition(Me).Y > Me.ActualHeight - Me.CONTROL_PANEL_HEIGHT Then
                    GoTo CONTROL_POINT
                End If
            End If
        End If
        If bWindowFramRemove Then
            ' Caption handling runs when frameless; if the resize-border option is on, it runs
            ' only while the window currently has no border style.
            If bWindowResizeBorder = False OrElse (bWindowResizeBorder AndAlso Me.WindowStyle = Windows.WindowStyle.None) Then
                If lblCloseBtn.Visibility = Windows.Visibility.Visible Then
                    ' A press on the close, maximize or minimize label ends handling here. Each
                    ' region starts 5 pixels below the label's top, and the close label's region
                    ' ends 5 pixels short of its right edge.
                    If (e.GetPosition(Me).X > Canvas.GetLeft(lblCloseBtn) AndAlso e.GetPosition(Me).X < Canvas.GetLeft(lblCloseBtn) + lblCloseBtn.Width - 5 AndAlso e.GetPosition(Me).Y > Canvas.GetTop(lblCloseBtn) + 5 AndAlso e.GetPosition(Me).Y < Canvas.GetTop(lblCloseBtn) + lblCloseBtn.Height) OrElse (e.GetPosition(Me).X > Canvas.GetLeft(lblMaxBtn) AndAlso e.GetPosition(Me).X < Canvas.GetLeft(lblMaxBtn) + lblMaxBtn.Width AndAlso e.GetPosition(Me).Y > Canvas.GetTop(lblMaxBtn) + 5 AndAlso e.GetPosition(Me).Y < Canvas.GetTop(lblMaxBtn) + lblMaxBtn.Height) OrElse (e.GetPosition(Me).X > Canvas.GetLeft(lblMinBtn) AndAlso e.GetPosition(Me).X < Canvas.GetLeft(lblMinBtn) + lblMinBtn.Width AndAlso e.GetPosition(Me).Y > Canvas.GetTop(lblMinBtn) + 5 AndAlso e.GetPosition(Me).Y < Canvas.GetTop(lblMinBtn) + lblMinBtn.Height) Then
                        GoTo CONTROL_POINT
                    End If
                    If e.GetPosition(Me).Y < CAPTION_HEIGHT And e.GetPosition(Me).Y > 5 And e.GetPosition(Me).X < Me.ActualWidth - 5 Then
                        ' A caption double-click needs exactly the same point as the previous
                        ' press. Left of the close label's width it closes mainWindow; elsewhere
                        ' it toggles maximized without changing WindowStyle.
                        If fpsTimer.ElapsedMilliseconds - mouseTimer < System.Windows.Forms.SystemInformation.DoubleClickTime Then
                            If e.GetPosition(Me).X = prevMouseLeftDownX And e.GetPosition(Me).Y = prevMouseLeftDownY Then
                                If e.GetPosition(Me).X < lblCloseBtn.Width Then
                                    mainWindow.Close()
                                    Exit Sub
                                Else
                                    Dim visible = Me.mainWindow.Visibility
                                    If Me.WindowState = WindowState.Maximized Then
                                        Me.WindowState = WindowState.Normal
                                    Else
                                        Me.WindowState = WindowState.Maximized
                                    End If
                                    Exit Sub
                                End If
                            End If
                        End If
                        ' A single caption press records the time and point as the next
                        ' double-click reference, captures the mouse and marks a window drag.
                        mouseTimer = fpsTimer.ElapsedMilliseconds
                        prevMouseLeftDownX = e.GetPosition(Me).X
                        prevMouseLeftDownY = e.GetPosition(Me).Y

                        Me.mousePoint = New Point(e.GetPosition(Me).X, e.GetPosition(Me).Y)
                        Me.CaptureMouse()

                        bMouseLeftDown = True
                        bWindowDrag = True
                        Exit Sub
                    End If
                End If
            End If
        End If
        ' playListSelectRowIndex counts rows in the visible list, and adding playListMinPos turns
        ' it into an index into the sequence. Only mouseTimer is updated here, so playlist
        ' double-clicks have no position check.
        If playListWrapPanel.Visibility = Windows.Visibility.Visible AndAlso isPlayListAreaIn = True Then
            If fpsTimer.ElapsedMilliseconds - mouseTimer < System.Windows.Forms.SystemInformation.DoubleClickTime Then
                If playListRows > 0 AndAlso playListSelectRowIndex > -1 Then
                    selectFile(playListMinPos + playListSelectRowIndex)
                End If
            End If
            mouseTimer = fpsTimer.ElapsedMilliseconds
        Else
            ' The track-info list can still be clicked for 1000 ms after the time control was
            ' left.
            If isTimeControlHover = True OrElse (TimeControlLeaveTime > 0 AndAlso fpsTimer.ElapsedMilliseconds < TimeControlLeaveTime + 1000) Then
                If clsCommon.playingMovieInfo.trackInfoBmp IsNot Nothing Then
                    ' The bitmap's right edge sits 5 pixels from the window's right edge, and its
                    ' bottom edge 15 pixels above lblTime. A 200-wide bitmap in an 800-wide window
                    ' covers X from 595 to 795.
                    If e.GetPosition((Me)).X > Me.ActualWidth - clsCommon.playingMovieInfo.trackInfoBmp.Width - 5 Then
                        If e.GetPosition((Me)).X < Me.ActualWidth - clsCommon.playingMovieInfo.trackInfoBmp.Width - 5 + clsCommon.playingMovieInfo.trackInfoBmp.Width Then
                            If e.GetPosition((Me)).Y > Canvas.GetTop(lblTime) - 15 - clsCommon.playingMovieInfo.trackInfoBmp.Height Then
                                If e.GetPosition((Me)).Y < Canvas.GetTop(lblTime) - 15 - clsCommon.playingMovieInfo.trackInfoBmp.Height + clsCommon.playingMovieInfo.trackInfoBmp.Height Then
                                    If clsCommon.playingMovieInfo.trackInfoStr IsNot Nothing Then
                                        If trackInfoRows > 0 AndAlso trackInfoSelectRowIndex > -1 Then
                                            ' The last row is never chosen, because the index must
                                            ' be below trackInfoRows − 1, and a tag must exist for
                                            ' that row. A MenuItem carrying the tag is passed to
                                            ' trackSelect in place of a menu click.
                                            If trackInfoSelectRowIndex < trackInfoRows - 1 AndAlso clsCommon.playingMovieInfo.trackInfoTag.Count > trackInfoSelectRowIndex Then
                                                Dim mi As New MenuItem
                                                mi.Tag = clsCommon.playingMovieInfo.trackInfoTag(trackInfoSelectRowIndex)
                                                trackSelect(mi, Nothing)
                                            End If
                                        End If
                                    End If
                                    ' Every press inside the bitmap ends here, even when no row is
                                    ' chosen.
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' A body double-click allows under 5 pixels of movement; it pauses only when
            ' MOUSE_CLICK_PAUSE is set, then toggles full screen.
            If fpsTimer.ElapsedMilliseconds - mouseTimer < System.Windows.Forms.SystemInformation.DoubleClickTime Then
                If Math.Abs(e.GetPosition(Me).X - prevMouseLeftDownX) < 5 Then
                    If Math.Abs(e.GetPosition(Me).Y - prevMouseLeftDownY) < 5 Then
                        If clsCommon.MOUSE_CLICK_PAUSE = True Then
                            playPause()
                        End If
                        fullScreenSwitch()
                        Exit Sub
                    End If
                End If
            End If
            mouseTimer = fpsTimer.ElapsedMilliseconds
            prevMouseLeftDownX = e.GetPosition(Me).X
            prevMouseLeftDownY = e.GetPosition(Me).Y

            Me.CaptureMouse()

            bMouseLeftDown = True
            ' A grab start is recorded only outside setting mode and while no comment is held.
            If clsCommon.COMMENT_DISPLAY_AREA_SETTING_MODE = False AndAlso mouseDownComment Is Nothing Then
                mouseDownX = e.GetPosition(Me).X
                mouseDownY = e.GetPosition(Me).Y
                bTsukamu = True
            End If
            prevX = e.GetPosition(Me).X
            prevY = e.GetPosition(Me).Y
            ' mousePoint here is the local screen position, not the field.
            prevYforVolume = mousePoint.Y
            ' Hover and timing state for the playlist and time control is cleared, as if the
            ' pointer had left both.
            iOSx = 0
            bThumbDisplay = False
            bMouseLeftTop = False
            isPlayListAreaIn = False
            isPlayListHover = False
            playListLeaveTime = 0
            createPlayListShowTime = 0
            isTimeControlHover = False
            TimeControlLeaveTime = 0
            If clsCommon.playingMovieInfo IsNot Nothing Then
                clsCommon.playingMovieInfo.errMsg = Nothing
            End If
        End If
CONTROL_POINT:
    End Sub


    Private bTsukamu As Boolean

    Private Sub selectFile(selIdx As Integer)

        Dim lockTaken As Boolean = False
        Try
            ' The lockTaken overload lets the Catch block release the lock only if it was
            ' acquired. Entries before selIdx are marked played and the rest unplayed, so selIdx
            ' becomes the first unplayed entry; for example, selIdx 2 of 4 gives True, True,
            ' False, False.
            Monitor.Enter(clsCommon.syncPlayNext, lockTaken)
            Dim idx As Integer = 0
            For Each music In clsCommon.seqPlayList
                If idx < selIdx Then
                    music.bPlayed = True
                Else
                    music.bPlayed = False
                End If
                idx += 1
            Next music
            Monitor.Exit(clsCommon.syncPlayNext)
        Catch exp As Exception
            If lockTaken = True Then
                Monitor.Exit(clsCommon.syncPlayNext)
            End If
        End Try
        ' The next entry starts only while seqPlayFlg is set.
        If clsCommon.seqPlayFlg = True Then
            Me.mainWindow.seqPlayNext()
        End If
    End Sub

    Private playListRows As Integer
    ''' <summary>
    ''' Must be greater than -1 for a double-click to select a file.
    ''' </summary>
    Private playListSelectRowIndex As Integer

    Private trackInfoRows As Integer
    ''' <summary>
    ''' Must be greater than -1 and below trackInfoRows − 1 to be sent to trackSelect.
    ''' </summary>
    Private trackInfoSelectRowIndex As Integer

    ''' <summary>
    ''' fpsTimer's elapsed milliseconds at the last recorded press; the double-click reference.
    ''' </summary>
    Private mouseTimer As Long

    ''' <summary>
    ''' Position of the last recorded caption or body press, in window coordinates.
    ''' </summary>
    Private prevMouseLeftDownX As Double
    Private prevMouseLeftDownY As Double

    Private saveMouseY As Double
    Private saveMouseX As Double
    ''' <summary>
    ''' Screen Y at the press, unlike saveMouseY, which uses window coordinates.
    ''' </summary>
    Private saveMouseYForVolume As Double

    ''' <summary>
    ''' True when the press began a frameless resize; it lets a bottom-edge resize pass the
    ''' control-panel test.
    ''' </summary>
    Private bFrameChange As Boolean
    Private bFrameLeftChange As Boolean
    Private bFrameRightChange As Boolean
    Private bFrameTopChange As Boolean
    Private bFrameBottomChange As Boolean
    Private bFrameLeftTopChange As Boolean
    Private bFrameRightTopChange As Boolean
    Private bFrameLeftBottomChange As Boolean
    Private bFrameRightBottomChange As Boolean

    ''' <summary>
    ''' Press coordinate recorded for edge and corner resizing; an edge press updates only the
    ''' coordinate that moves.
    ''' </summary>
    Private frameX As Double
    Private frameY As Double
    ''' <summary>
    ''' Set only by a caption press, in window coordinates.
    ''' </summary>
    Private mousePoint As Point
    Private iOSx As Long
    Private isCommentDisplayAreaSettingModeTop As Boolean
    Private isCommentDisplayAreaSettingModeBottom As Boolean
    ''' <summary>
    ''' Added to playListSelectRowIndex to get the index passed to selectFile.
    ''' </summary>
    Private playListMinPos As Integer
    Private playListCurrent As Integer = -1
    Private createPlayListShowTime As Long
End Class
