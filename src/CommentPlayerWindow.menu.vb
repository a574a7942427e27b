Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

''' <summary>
''' The right-click menu's view items and the caption buttons. CommentPlayer_Loaded fills the
''' menus; CommentPlayer_MouseRightButtonUp sets their check marks from the settings each time
''' the menu opens, so the handlers here only change the settings.
''' </summary>
Partial Public Class CommentPlayerWindow
    Inherits Window

    Private topMostMenu As New MenuItem
    Private controlPanelMenu As New MenuItem
    Private bouyomichanMenu As New MenuItem
    Private playEndMenu As New MenuItem
    Private commentGetLogMinDateMenu As New MenuItem
    Private commentGetParamMenu As New MenuItem
    Private commentGetYoutubeOffsetMenu As New MenuItem

    Private bCloseBtnDown, bMaxBtnDown, bMinBtnDown As Boolean

    ''' <summary>
    ''' The menu is assigned by the right-click handler only, so it is taken off again when it
    ''' closes. WPF closes the menu before it raises the item's Click, so the selected comment is
    ''' kept for the item.
    ''' </summary>
    Private Sub popupMenuClosed(sender As Object, e As RoutedEventArgs)
        ContextMenu = Nothing
    End Sub

#Region "キャプションボタン"
    Private Sub captionButtonEnter(lbl As Label)
        hoverLabel = lbl
        lbl.Opacity = 1.0
    End Sub

    Private Sub captionButtonLeave(lbl As Label)
        hoverLabel = Nothing
        lbl.Opacity = clsCommon.controlOpacity / 100
    End Sub

    ''' <summary>
    ''' A button acts only when the button was pressed on it and is released over it.
    ''' </summary>
    Private Function captionButtonUp(lbl As Label, ByRef bDown As Boolean, e As MouseButtonEventArgs) As Boolean
        If bDown = False Then Return False
        bDown = False
        lbl.ReleaseMouseCapture()
        Dim p = e.GetPosition(lbl)
        Return p.X >= 0 AndAlso p.Y >= 0 AndAlso p.X <= lbl.ActualWidth AndAlso p.Y <= lbl.ActualHeight
    End Function

    Private Sub lblCloseBtn_MouseEnter(sender As Object, e As MouseEventArgs)
        captionButtonEnter(lblCloseBtn)
    End Sub

    Private Sub lblCloseBtn_MouseLeave(sender As Object, e As MouseEventArgs)
        captionButtonLeave(lblCloseBtn)
    End Sub

    Private Sub lblCloseBtn_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs)
        bCloseBtnDown = True
        lblCloseBtn.CaptureMouse()
    End Sub

    ''' <summary>
    ''' Closes the main window, as a double-click on the caption's close end does.
    ''' </summary>
    Private Sub lblCloseBtn_MouseLeftButtonUp(sender As Object, e As MouseButtonEventArgs)
        If captionButtonUp(lblCloseBtn, bCloseBtnDown, e) Then mainWindow.Close()
    End Sub

    Private Sub lblMaxBtn_MouseEnter(sender As Object, e As MouseEventArgs)
        captionButtonEnter(lblMaxBtn)
    End Sub

    Private Sub lblMaxBtn_MouseLeave(sender As Object, e As MouseEventArgs)
        captionButtonLeave(lblMaxBtn)
    End Sub

    Private Sub lblMaxBtn_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs)
        bMaxBtnDown = True
        lblMaxBtn.CaptureMouse()
    End Sub

    ''' <summary>
    ''' CommentPlayer_StateChanged passes the state on to the main window.
    ''' </summary>
    Private Sub lblMaxBtn_MouseLeftButtonUp(sender As Object, e As MouseButtonEventArgs)
        If captionButtonUp(lblMaxBtn, bMaxBtnDown, e) Then
            If Me.WindowState = WindowState.Maximized Then
                Me.WindowState = WindowState.Normal
            Else
                Me.WindowState = WindowState.Maximized
            End If
        End If
    End Sub

    Private Sub lblMinBtn_MouseEnter(sender As Object, e As MouseEventArgs)
        captionButtonEnter(lblMinBtn)
    End Sub

    Private Sub lblMinBtn_MouseLeave(sender As Object, e As MouseEventArgs)
        captionButtonLeave(lblMinBtn)
    End Sub

    Private Sub lblMinBtn_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs)
        bMinBtnDown = True
        lblMinBtn.CaptureMouse()
    End Sub

    Private Sub lblMinBtn_MouseLeftButtonUp(sender As Object, e As MouseButtonEventArgs)
        If captionButtonUp(lblMinBtn, bMinBtnDown, e) Then Me.WindowState = WindowState.Minimized
    End Sub
#End Region

#Region "サイズ・位置"
    ''' <summary>
    ''' Sizes the window so the picture area is videoWidth x videoHeight (DIP). With the control
    ''' panel outside the picture, the caption and the panel are added to the height.
    ''' </summary>
    Private Sub setWindowSizeForVideo(ByVal videoWidth As Double, ByVal videoHeight As Double)
        If Me.WindowState <> WindowState.Normal OrElse videoWidth <= 0 OrElse videoHeight <= 0 Then Exit Sub
        If clsCommon.CONTROL_PANEL_OUTSIDE Then videoHeight += CAPTION_HEIGHT + CONTROL_PANEL_HEIGHT
        Me.Width = videoWidth
        Me.Height = videoHeight
    End Sub

    ''' <summary>
    ''' rate 1.0 shows the video pixel for pixel. The height follows videoAspect, so a forced 4:3
    ''' or 16:9 is kept.
    ''' </summary>
    Private Sub zoomRate(ByVal rate As Double)
        Dim w, h As Integer
        If Not mainWindow.getVideoSize(w, h) Then Exit Sub
        cancelFullScreen()
        Dim videoWidth As Double = w * rate / windowDpi
        If mainWindow.videoAspect > 0 Then
            setWindowSizeForVideo(videoWidth, videoWidth * mainWindow.videoAspect)
        Else
            setWindowSizeForVideo(videoWidth, h * rate / windowDpi)
        End If
    End Sub

    Private Sub zoom50()
        zoomRate(0.5)
    End Sub

    Private Sub zoom75()
        zoomRate(0.75)
    End Sub

    Private Sub zoom100()
        zoomRate(1.0)
    End Sub

    Private Sub zoom150()
        zoomRate(1.5)
    End Sub

    Private Sub zoom200()
        zoomRate(2.0)
    End Sub

    Private Sub zoom43()
        setWindowSizeForVideo(Me.ActualWidth, Me.ActualWidth * 3 / 4)
    End Sub

    Private Sub zoom169()
        setWindowSizeForVideo(Me.ActualWidth, Me.ActualWidth * 9 / 16)
    End Sub

    ''' <summary>
    ''' Keeps the width and fits the height to videoAspect (height / width). Also run by
    ''' CommentPlayer_SizeChanged while WINDOW_ASPECT_FIXED is on; the same size again raises no
    ''' second SizeChanged.
    ''' </summary>
    Private Sub zoomVideoAspect()
        If mainWindow Is Nothing OrElse mainWindow.videoAspect <= 0 Then Exit Sub
        setWindowSizeForVideo(Me.ActualWidth, Me.ActualWidth * mainWindow.videoAspect)
    End Sub

    Private Sub windowAspectFixed()
        clsCommon.WINDOW_ASPECT_FIXED = Not clsCommon.WINDOW_ASPECT_FIXED
        If clsCommon.WINDOW_ASPECT_FIXED Then zoomVideoAspect()
    End Sub

    ''' <summary>
    ''' videoAspect is the picture's height / width; keyDownProc toggles between the two by it.
    ''' </summary>
    Private Sub setVideoAspect(ByVal aspect As Double)
        If mainWindow Is Nothing Then Exit Sub
        mainWindow.videoAspect = aspect
        mainWindow.windowMoveAdjust(True, False, False, False, False)
        If clsCommon.WINDOW_ASPECT_FIXED Then zoomVideoAspect()
    End Sub

    Private Sub aspect43()
        setVideoAspect(3 / 4)
    End Sub

    Private Sub aspect169()
        setVideoAspect(9 / 16)
    End Sub

    ''' <summary>
    ''' The main window applies these when a file is loaded; turning one on applies it to the
    ''' playing file too.
    ''' </summary>
    Private Sub allAspect169()
        clsCommon.ALL_FILE_AUTO_ASPECT = Not clsCommon.ALL_FILE_AUTO_ASPECT
        If clsCommon.ALL_FILE_AUTO_ASPECT AndAlso clsCommon.playingMovieInfo.playingMovieFilePath IsNot Nothing Then aspect169()
    End Sub

    Private Sub tsAspect169()
        clsCommon.TS_FILE_AUTO_ASPECT = Not clsCommon.TS_FILE_AUTO_ASPECT
        If clsCommon.TS_FILE_AUTO_ASPECT AndAlso clsCommon.playingMovieInfo.playingMovieFilePath IsNot Nothing AndAlso
            IO.Path.GetExtension(clsCommon.playingMovieInfo.playingMovieFilePath).ToLower = ".ts" Then aspect169()
    End Sub

    ''' <summary>
    ''' The pan and zoom that a right-button drag sets go back to none.
    ''' </summary>
    Private Sub zoomReset()
        If mainWindow Is Nothing Then Exit Sub
        mainWindow.zoomX = 0
        mainWindow.zoomY = 0
        mainWindow.zoomInOut = 0
        mainWindow.windowMoveAdjust(True, False, False, False, False)
    End Sub

    Private Sub zoomFit()
        If mainWindow Is Nothing Then Exit Sub
        clsCommon.ZOOM_FIT = Not clsCommon.ZOOM_FIT
        mainWindow.windowMoveAdjust(True, False, False, False, False)
    End Sub

    Private Sub setCommentDrawVideoSize()
        clsCommon.COMMENT_DRAW_VIDEO_SIZE = Not clsCommon.COMMENT_DRAW_VIDEO_SIZE
    End Sub

    ''' <summary>
    ''' 動画を透明化 (the menu and the key): while the video window is hidden, this window takes
    ''' the taskbar entry so the player is still listed in the taskbar.
    ''' </summary>
    Private Sub videoTransparent()
        If mainWindow Is Nothing Then Exit Sub
        If mainWindow.Visibility = Visibility.Visible Then
            mainWindow.Visibility = Visibility.Hidden
            clsCommon.VIDEO_TRANSPARENT = True
            Me.ShowInTaskbar = True
        Else
            mainWindow.Visibility = Visibility.Visible
            clsCommon.VIDEO_TRANSPARENT = False
            Me.ShowInTaskbar = False
        End If
    End Sub

    Private Sub commentPlayerTopMost()
        clsCommon.COMMENT_PLAYER_TOP_MOST = Not clsCommon.COMMENT_PLAYER_TOP_MOST
        Me.Topmost = clsCommon.COMMENT_PLAYER_TOP_MOST
        mainWindow.Topmost = clsCommon.COMMENT_PLAYER_TOP_MOST
        topMostMenu.IsChecked = clsCommon.COMMENT_PLAYER_TOP_MOST
    End Sub

    Private Sub controlPanelDisplay()
        clsCommon.CONTROL_PANEL_DISPLAY = Not clsCommon.CONTROL_PANEL_DISPLAY
        controlPanelMenu.IsChecked = clsCommon.CONTROL_PANEL_DISPLAY
        savePointCnt = fpsTimer.ElapsedMilliseconds
        refreshControlPanel(True)
    End Sub

    Private Sub commentDisplayAreaSettingMode()
        clsCommon.COMMENT_DISPLAY_AREA_SETTING_MODE = Not clsCommon.COMMENT_DISPLAY_AREA_SETTING_MODE
    End Sub

    Private Sub fullScreenCancelSelect()
        clsCommon.fullScreenCancel = Not clsCommon.fullScreenCancel
    End Sub
#End Region

#Region "コメント表示制限"
    Private Sub displayCommentLimitAll()
        clsCommon.COMMENT_DISPLAY_LIMIT_PER_MIN = 0
    End Sub

    Private Sub displayCommentLimit100()
        clsCommon.COMMENT_DISPLAY_LIMIT_PER_MIN = 100
    End Sub

    Private Sub displayCommentLimit300()
        clsCommon.COMMENT_DISPLAY_LIMIT_PER_MIN = 300
    End Sub

    Private Sub displayCommentLimit500()
        clsCommon.COMMENT_DISPLAY_LIMIT_PER_MIN = 500
    End Sub

    Private Sub displayCommentLimit1000()
        clsCommon.COMMENT_DISPLAY_LIMIT_PER_MIN = 1000
    End Sub

    Private Sub danmakuModeNoDisplay()
        clsCommon.DANMAKU_MODE_NO_DISPLAY = Not clsCommon.DANMAKU_MODE_NO_DISPLAY
    End Sub

    Private Sub ngAllCencel()
        clsCommon.NG_ALL_CANCEL = Not clsCommon.NG_ALL_CANCEL
        RefreshCommentList()
    End Sub
#End Region

End Class
