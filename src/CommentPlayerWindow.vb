' Provides the playback control window that sits over video played through mainWindow's DirectShow
' objects: a seek bar, buttons, volume, caption buttons and a comment entry box. The constructor
' picks one of two frameless modes: DWM glass, or a transparent layered window. A seek drag runs
' in three steps. Left button down captures the mouse, pauses mainWindow.mc and halts
' clsCommon.sw. Mouse move seeks live through Slider1_ValueChanged while bSliderButtonDown is set.
' Button up seeks once more and resumes. These handlers share bSliderEnter, bSliderButtonDown,
' seekBarValue and clsCommon.currentPositionMilliseconds.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Threading
Imports System.Windows.Interop
Imports System.Security.Permissions
Imports System.Windows.Controls
Imports System.Windows.Markup
Imports System.Drawing.Bitmap
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates

Partial Public Class CommentPlayerWindow
    Inherits System.Windows.Window

    Public Sub New()

        ' この呼び出しは、デザイナーで必要です。
        InitializeComponent()

        ' Black is the default background; only the non-glass branch below replaces it with
        ' Transparent.
        Me.Background = New SolidColorBrush(Colors.Black)

        bWindowFramRemove = clsCommon.bWindowFramRemove
        bWindowResizeBorder = clsCommon.bWindowResizeBorder
        Dim composition As Boolean
        ' Glass is kept only when USE_AERO_GLASS is set and DwmIsCompositionEnabled reports
        ' composition on; any exception from the call falls back to the transparent mode.
        If clsCommon.USE_AERO_GLASS Then
            bAeroGlass = True
            If bAeroGlass Then
                Try
                    DwmIsCompositionEnabled(composition)
                    If composition = False Then
                        bAeroGlass = False
                    End If
                Catch ex As Exception
                    bAeroGlass = False
                End Try
            End If
        End If
        ' Both modes drop the frame; WPF permits AllowsTransparency only with WindowStyle None,
        ' and it must be set before the window is shown, hence here in the constructor.
        If (bAeroGlass) Then
            Me.WindowStyle = System.Windows.WindowStyle.None
            'シャドウあり その代わり透明にすることができない
        Else
            Me.WindowStyle = System.Windows.WindowStyle.None
            Me.AllowsTransparency = True
            Me.Background = New SolidColorBrush(Colors.Transparent)
            'シャドウなし その代わり透明にすることができる
        End If
    End Sub

    ''' <summary>
    ''' Does nothing unless WINDOW_ROUND is set; it asks DWM for square corners when maximized and
    ''' rounded ones otherwise, and any failure is silently ignored.
    ''' </summary>
    Public Sub windowRound()
        If clsCommon.WINDOW_ROUND Then
            Try
                If Me.WindowState = WindowState.Maximized Then
                    'ウィンドウが最大の時角丸みを無効に
                    Dim hWnd As IntPtr = New WindowInteropHelper(GetWindow(Me)).EnsureHandle()
                    Dim attr = clsWindowRoundAPI.DWMWINDOWATTRIBUTE.DWMWA_WINDOW_CORNER_PREFERENCE
                    Dim preference = clsWindowRoundAPI.DWM_WINDOW_CORNER_PREFERENCE.DWMWCP_DONOTROUND

                    ' 4UI is the byte size of the corner preference value passed as the attribute
                    ' data.
                    clsWindowRoundAPI.DwmSetWindowAttribute(hWnd, attr, preference, 4UI)


                Else
                    'ウィンドウの角を丸くする
                    Dim hWnd As IntPtr = New WindowInteropHelper(GetWindow(Me)).EnsureHandle()
                    Dim attr = clsWindowRoundAPI.DWMWINDOWATTRIBUTE.DWMWA_WINDOW_CORNER_PREFERENCE
                    Dim preference = clsWindowRoundAPI.DWM_WINDOW_CORNER_PREFERENCE.DWMWCP_ROUND
                    clsWindowRoundAPI.DwmSetWindowAttribute(hWnd, attr, preference, 4UI)
                End If
            Catch ex As Exception

            End Try

        End If

    End Sub

    Private Sub Slider1_MouseEnter(sender As Object, e As MouseEventArgs) Handles Slider1.MouseEnter
        ' This flag gates position tracking in Slider1_MouseMove.
        bSliderEnter = True

    End Sub
    Private Sub Slider1_MouseLeave(sender As Object, e As MouseEventArgs) Handles Slider1.MouseLeave
        bSliderEnter = False
        ' Leaving the bar resets the preview's saved position to -1, pauses it and hides its host;
        ' there may be no preview at all.
        Dim preview As clsSeekBarPreview = clsCommon.playingMovieInfo.seekBarPreview
        If preview IsNot Nothing Then
            preview.saveSliderPos = -1
            ' The preview is shown by its next seek.
            preview.pause()
            preview.picVideoHost.Visibility = Visibility.Hidden
        End If

    End Sub
    Private Sub Slider1_MouseMove(sender As Object, e As MouseEventArgs) Handles Slider1.MouseMove

        ' The position is clamped to the bar's width because, during a drag, mouse capture reports
        ' points outside the slider.
        Dim pos As Double = e.GetPosition(Slider1).X
        If pos < 0 Then pos = 0
        If pos > Slider1.ActualWidth Then pos = Slider1.ActualWidth
        If bSliderEnter Then
            sliderPos = pos

            If bSliderButtonDown Then
                'シークバーを直接ドラッグした時の移動
                Slider1_ValueChanged(pos)

            End If
        End If
    End Sub
    ''' <summary>
    ''' Capturing the mouse makes MouseLeftButtonUp arrive even when the button is released off the
    ''' bar; the position becomes seconds, e.g. x=150 on a 300-wide bar with movieTimeMax 600 gives
    ''' 300 s and 300000 ms.
    ''' </summary>
    Private Sub Slider1_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs) Handles Slider1.MouseLeftButtonDown
        bSliderButtonDown = True

        Slider1.CaptureMouse()
        seekBarValue = e.GetPosition(Slider1).X * clsCommon.playingMovieInfo.movieTimeMax / Slider1.ActualWidth '	ドラッグ移動時のシークバー秒数
        clsCommon.currentPositionMilliseconds = CLng(seekBarValue * 1000)
        'この時点では実際にメディアプレーヤーを動かしているわけではない

        '	なので現在の再生位置は一時停止中と同様の動き→タイマーを止める
        If bPlaying = PLAY_STAT.PLAYING Then
            ' In both branches clsCommon.sw ends stopped at about zero, so the displayed time does
            ' not advance while the thumb is being dragged.
            clsCommon.sw.Restart()
        Else
            clsCommon.sw.Reset()
        End If
        If bPlaying = PLAY_STAT.PLAYING Then
            If mainWindow IsNot Nothing AndAlso mainWindow.mc IsNot Nothing Then mainWindow.mc.Pause()
        End If
        clsCommon.sw.Stop()
    End Sub
    Private Sub Slider1_MouseLeftButtonUp(sender As Object, e As MouseButtonEventArgs) Handles Slider1.MouseLeftButtonUp
        ' This acts only when the press started on the bar, so a stray release elsewhere does
        ' nothing.
        If bSliderButtonDown Then
            bSliderButtonDown = False

            Slider1.ReleaseMouseCapture()
            Dim pos As Double = e.GetPosition(Slider1).X
            If pos < 0 Then pos = 0
            If pos > Slider1.ActualWidth Then pos = Slider1.ActualWidth
            ' The final seek happens before mc.Run, so playback resumes from the new position; the
            ' stopwatch then restarts from zero to count time from there.
            Slider1_ValueChanged(pos)
            '再生中ならMediaCtrlを動かす
            If bPlaying = PLAY_STAT.PLAYING Then
                If mainWindow IsNot Nothing AndAlso mainWindow.mc IsNot Nothing Then mainWindow.mc.Run()
            End If
            If bPlaying = PLAY_STAT.PLAYING Then
                clsCommon.sw.Restart()
            Else
                clsCommon.sw.Reset()
            End If
            mouseWheelStartElapsedMilliseconds = fpsTimer.ElapsedMilliseconds

        End If
    End Sub
    ''' <summary>
    ''' Converts x to seconds and, when a file is loaded, seeks through mainWindow.ms in 100-ns
    ''' units: 12.5 s becomes 12.5*1000*1000*10 = 125,000,000, and the value passed to SetPositions
    ''' maps back to 125,000,000/1000/10 = 12,500 ms. Exceptions are swallowed.
    ''' </summary>
    Private Sub Slider1_ValueChanged(x As Double)
        Try

            seekBarValue = x * clsCommon.playingMovieInfo.movieTimeMax / Slider1.ActualWidth
            If clsCommon.playingMovieInfo.playingMovieFilePath Is Nothing Then
                clsCommon.currentPositionMilliseconds = CLng(seekBarValue * 1000)
            Else
                Dim seekFlags As DirectShowLib.AMSeekingSeekingFlags
                ' With SEEK_TO_KEYFRAME the graph may land on a nearby keyframe, while
                ' currentPositionMilliseconds still records the requested target.
                If clsCommon.SEEK_TO_KEYFRAME Then
                    seekFlags = DirectShowLib.AMSeekingSeekingFlags.AbsolutePositioning Or DirectShowLib.AMSeekingSeekingFlags.SeekToKeyFrame

                Else
                    seekFlags = DirectShowLib.AMSeekingSeekingFlags.AbsolutePositioning

                End If
                If mainWindow.ms Is Nothing Then Exit Sub
                Dim current As Long = CLng(seekBarValue * 1000 * 1000 * 10)
                clsCommon.limitCurrentPostion(current)
                Dim target As Double = current
                ' NoPositioning for the stop argument leaves the stop position unchanged.
                mainWindow.ms.SetPositions(CType(target, Long), seekFlags, Nothing, DirectShowLib.AMSeekingSeekingFlags.NoPositioning)
                clsCommon.currentPositionMilliseconds = CLng(target / 1000 / 10)
            End If

            mouseWheelStartElapsedMilliseconds = fpsTimer.ElapsedMilliseconds

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Applies the topmost setting to both this window and mainWindow on each activation. When
    ''' bCommentListActivate is set and the comment list exists, it posts message 1026 to the list
    ''' without waiting for it to be handled.
    ''' </summary>
    Private Sub CommentPlayer_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        mainWindow.Topmost = clsCommon.COMMENT_PLAYER_TOP_MOST
        Me.Topmost = clsCommon.COMMENT_PLAYER_TOP_MOST
        If clsCommon.bCommentListActivate Then
            If frmCommentList.isInstance Then
                PostMessage(clsCommon.commentListFormInstanceHandle, 1026UI, CType(0, IntPtr), CType(0, IntPtr))
            End If
        End If
    End Sub

    ''' <summary>
    ''' File drops set bCommentFileDrag and leave e.Effects unchanged. bCommentFileOnly stays True
    ''' only if every file is .xml or .jsonl in any case, e.g. {a.XML, b.mp4} gives False. URL drops
    ''' show the Link effect; anything else is refused.
    ''' </summary>
    Private Sub CommentPlayer_DragEnter(sender As Object, e As System.Windows.DragEventArgs) Handles Me.DragEnter
        ' ドラッグ・アンド・ドロップされたオブジェクトにファイルが含まれている場合
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim files() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
            If files IsNot Nothing Then
                bCommentFileOnly = True

                '非対応ファイル以外が含まれる場合はfalse
                For Each filePath As String In files
                    If Path.GetExtension(filePath).ToLower() <> ".xml" AndAlso Path.GetExtension(filePath).ToLower() <> ".jsonl" Then
                        bCommentFileOnly = False
                    End If
                Next
                bCommentFileDrag = True
            End If
        ElseIf (e.Data.GetDataPresent("UniformResourceLocator") Or e.Data.GetDataPresent("UniformResourceLocatorW")) Then
            e.Effects = DragDropEffects.Link
            bUrlDrag = True
        Else
            e.Effects = DragDropEffects.None
        End If


    End Sub
    Public Sub setControlOpacity()

        ' The shared setting is clamped in place, e.g. 150 becomes 100, then applied as a
        ' fraction, 1.0.
        If clsCommon.controlOpacity < 0 Then clsCommon.controlOpacity = 0
        If clsCommon.controlOpacity > 100 Then clsCommon.controlOpacity = 100

        btnPlay.Opacity = clsCommon.controlOpacity / 100
        btnStop.Opacity = clsCommon.controlOpacity / 100
        btnPrev.Opacity = clsCommon.controlOpacity / 100
        btnNext.Opacity = clsCommon.controlOpacity / 100
        btnPrevFile.Opacity = clsCommon.controlOpacity / 100
        btnNextFile.Opacity = clsCommon.controlOpacity / 100
        btnSpeed.Opacity = clsCommon.controlOpacity / 100
        ' The seek bar is always fully transparent; WPF still hit-tests elements at opacity 0, so
        ' it keeps receiving mouse input.
        Slider1.Opacity = 0
        lblTime.Opacity = clsCommon.controlOpacity / 100
        tbComment.Opacity = clsCommon.controlOpacity / 100
        lblVolume.Opacity = clsCommon.controlOpacity / 100
        slVolume.Opacity = clsCommon.controlOpacity / 100
        lblCloseBtn.Opacity = clsCommon.controlOpacity / 100
        lblMinBtn.Opacity = clsCommon.controlOpacity / 100
        lblMaxBtn.Opacity = clsCommon.controlOpacity / 100

    End Sub

    ''' <summary>
    ''' Caption buttons appear only when mainWindow is not maximized, the frame is removed, the
    ''' control panel is outside, and either there is no resize border or this window's style is
    ''' None.
    ''' </summary>
    Public Sub windowButtonChange()

        If mainWindow.WindowState = WindowState.Maximized Then

            lblMinBtn.Visibility = Visibility.Collapsed
            lblMaxBtn.Visibility = Visibility.Collapsed
            lblCloseBtn.Visibility = Visibility.Collapsed
        ElseIf bWindowFramRemove AndAlso clsCommon.CONTROL_PANEL_OUTSIDE Then

            If Not bWindowResizeBorder OrElse (bWindowResizeBorder AndAlso Me.WindowStyle = WindowStyle.None) Then

                lblMinBtn.Visibility = Visibility.Visible
                lblMaxBtn.Visibility = Visibility.Visible
                lblCloseBtn.Visibility = Visibility.Visible
            Else

                lblMinBtn.Visibility = Visibility.Collapsed
                lblMaxBtn.Visibility = Visibility.Collapsed
                lblCloseBtn.Visibility = Visibility.Collapsed
            End If

        Else

            lblMinBtn.Visibility = Visibility.Collapsed
            lblMaxBtn.Visibility = Visibility.Collapsed
            lblCloseBtn.Visibility = Visibility.Collapsed
        End If

    End Sub

    Private Sub txtComment_KeyDown(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            btnCommentClick()
        End If
        ' Escape removes focus only when the box is empty, so a half-typed comment keeps the
        ' focus.
        If (e.Key = Key.Escape) Then
            If txtComment.Text = "" Then
                ClearFocusTxtComment()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns early in offline mode or with empty text. Three WinForms text boxes are built for
    ''' the post helpers, with only tb4 carrying the comment. Each service whose id is non-empty
    ''' gets the post, so both may run; errors appear in a message box.
    ''' </summary>
    Private Sub btnCommentClick()
        Try
            If clsCommon.OFFLINE_MODE Then Exit Sub

            If txtComment.Text.Length = 0 Then Exit Sub
            Dim tb3 As New System.Windows.Forms.TextBox
            tb3.Text = ""
            Dim tb4 As New System.Windows.Forms.TextBox
            tb4.Text = txtComment.Text
            Dim tb5 As New System.Windows.Forms.TextBox
            tb5.Text = ""

            If clsCommon.himaInfo.id.Length > 0 Then
                clsCommon.himaCommentPost(mainWindow, Me, tb3, tb4, tb5, txtComment)
            End If
            If clsCommon.nicoInfo.id.Length > 0 Then
                clsCommon.nicoCommentPost(mainWindow, Me, tb3, tb4, tb5, txtComment)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub txtComment_TextChanged(sender As Object, e As TextChangedEventArgs)
        setTxtCommentOpacity()
    End Sub
    ''' <summary>
    ''' The box stays faint while empty (0.2) and more visible once text is typed (0.8).
    ''' </summary>
    Private Sub setTxtCommentOpacity()
        If txtComment.Text.Length = 0 Then
            txtComment.Opacity = 0.2
        Else
            txtComment.Opacity = 0.8
        End If
    End Sub

End Class
