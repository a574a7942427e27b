' Runs the player window's playback stop and reset, the background sorting and shuffling of the
' sequential play list, drag-scrolling, the play-list panel buttons, and keeping the companion
' mainWindow in step with this window's state, position and size. Sorting and shuffling each start
' a background STA thread that locks syncPlayNext, rebuilds seqPlayList in its new order,
' recomputes the bPlayed marks, and then sets playListBmp to Nothing and fills
' createPlayListMessage and createPlayListShowTime for later display. playStopClear takes the same
' lock to empty the list, so a reorder in progress and a clear cannot run at the same time. The
' window-event handlers drop cached bitmaps and forward each change to mainWindow by calling its
' handlers directly.
Imports System.Runtime.InteropServices
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports System.Windows.Threading
Imports commeon.clsCommon
Imports DirectShowLib

Partial Public Class CommentPlayerWindow
    Inherits System.Windows.Window


    ''' <summary>
    ''' Cached bitmap that each state, location and size change here sets to Nothing so it gets
    ''' rebuilt.
    ''' </summary>
    Public commentCountBmp As RenderTargetBitmap

    ''' <summary>
    ''' Reset to 0 by playStopClear.
    ''' </summary>
    Public lastAfr As Integer

    ''' <summary>
    ''' Sort-direction flags used by the next sort of that kind and flipped after each one, so
    ''' repeated clicks alternate between ascending and descending.
    ''' </summary>
    Public bSortNicoIdAscending As Boolean
    Public bSortFileNameAscending As Boolean
    Public bSortUpdateDateAscending As Boolean

    ''' <summary>
    ''' Drag-scroll state: set on button down, cleared on button up, with bdrPrevY holding the last
    ''' pointer Y relative to this window.
    ''' </summary>
    Private bdrMouseDown As Boolean
    Private bdrPrevY As Double

    ''' <summary>
    ''' Border and ScrollViewer used for drag-scrolling; they may be Nothing, so every handler
    ''' checks them first.
    ''' </summary>
    Private g_bdr As Border
    Private g_sv As ScrollViewer


    ''' <summary>
    ''' Pauses playback and seeks to the start. If no file is loaded it only zeroes the position,
    ''' then in both cases shows the play icon and resets the stopwatch.
    ''' </summary>
    Private Sub playStop()
        If Not playingMovieInfo.playingMovieFilePath Is Nothing Then
            ' The bookmark history entry is added while the position is still the old one, before
            ' the seek below changes it.
            bookmarkHistoryAdd(mainWindow)

            mainWindow.mc.Pause()
            ' ptr starts at 0 and goes through limitCurrentPostion before the absolute seek, so
            ' the value actually used is the one that comes back from that call.
            Dim ptr As Long = 0
            limitCurrentPostion(ptr)
            mainWindow.ms.SetPositions(New DsLong(ptr), AMSeekingSeekingFlags.AbsolutePositioning, Nothing, AMSeekingSeekingFlags.NoPositioning)
            ' DirectShow positions are in 100-nanosecond units, so dividing by 10,000 gives
            ' milliseconds: 50,000,000 units / 1000 / 10 = 5000 ms.
            currentPositionMilliseconds = ptr / 1000 / 10
        Else
            currentPositionMilliseconds = 0
        End If

        Dim im As Image = New Image
        im.Source = New BitmapImage(New Uri("Resources/play.ico", UriKind.Relative))
        btnPlay.Content = im

        bPlaying = PLAY_STAT.STOPPING
        sw.Stop()
        ' Stop followed by Reset means the next start of sw counts from zero and not from the old
        ' elapsed time.
        sw.Reset()
        mouseWheelStartElapsedMilliseconds = fpsTimer.ElapsedMilliseconds
    End Sub

    ''' <summary>
    ''' Brings the player back to an empty state: drops the comments and every source-info object,
    ''' cleans up mainWindow and ends sequential play.
    ''' </summary>
    Private Sub playStopClear()
        lastAfr = 0
        clearCommentList()
        youtubeInfo = New clsYoutubeInfo()
        nicoLiveInfo = New clsNicoLiveInfo()
        nicoInfo = New clsNicoInfo()
        himaInfo = New clsHimaInfo()
        mainWindow.cleanUp()
        playingMovieInfo = New clsPlayingMovieInfo()
        ' Taken under syncPlayNext, the same lock the sort and shuffle threads hold, so the list
        ' cannot be cleared while one of them is rebuilding it.
        SyncLock syncPlayNext
            seqPlayFlg = False
            seqPlayList.Clear()
        End SyncLock
        mainWindow.Title = "commeon"
        ' Open child windows only get reload flags set here; each one acts on its flag itself.
        If frmCommentList.isInstance = True Then
            frmCommentList.Instance.bCommentReload = True
        End If
        If frmCommentEdit.isInstance = True Then
            frmCommentEdit.Instance.bCommentReload = True
        End If
        If frmPlayList.isInstance = True Then
            frmPlayList.Instance.bDrawPlayingFileList = True
        End If
    End Sub

    ''' <summary>
    ''' Each of the following button-down handlers sets its pressed flag and captures the mouse, so
    ''' the release still reaches the control if the pointer leaves it. The matching button-up
    ''' handlers here are empty.
    ''' </summary>
    Private Sub btnPrev_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs) Handles btnPrev.MouseLeftButtonDown
        bPrevDown = True
        btnPrev.CaptureMouse()
    End Sub

    Private Sub btnPrev_MouseLeftButtonUp(sender As Object, e As MouseButtonEventArgs) Handles btnPrev.MouseLeftButtonUp
    End Sub

    Private Sub btnNext_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs) Handles btnNext.MouseLeftButtonDown
        bNextDown = True
        btnNext.CaptureMouse()
    End Sub

    Private Sub btnNext_MouseLeftButtonUp(sender As Object, e As MouseButtonEventArgs) Handles btnNext.MouseLeftButtonUp
    End Sub

    Private Sub btnPrevFile_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs) Handles btnPrevFile.MouseLeftButtonDown
        bPrevFileDown = True
        btnPrevFile.CaptureMouse()
    End Sub

    Private Sub btnPrevFile_MouseLeftButtonUp(sender As Object, e As MouseButtonEventArgs) Handles btnPrevFile.MouseLeftButtonUp
    End Sub

    Private Sub btnNextFile_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs) Handles btnNextFile.MouseLeftButtonDown
        bNextFileDown = True
        btnNextFile.CaptureMouse()
    End Sub

    Private Sub btnNextFile_MouseLeftButtonUp(sender As Object, e As MouseButtonEventArgs) Handles btnNextFile.MouseLeftButtonUp
    End Sub

    Private Sub btnSpeed_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs) Handles btnSpeed.MouseLeftButtonDown
        bSpeedDown = True
        btnSpeed.CaptureMouse()
    End Sub

    Private Sub btnSpeed_MouseLeftButtonUp(sender As Object, e As MouseButtonEventArgs) Handles btnSpeed.MouseLeftButtonUp
    End Sub

    Private Sub tbComment_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs) Handles tbComment.MouseLeftButtonDown
        bCommentDown = True
        tbComment.CaptureMouse()
    End Sub

    Private Sub tbComment_MouseLeftButtonUp(sender As Object, e As MouseButtonEventArgs) Handles tbComment.MouseLeftButtonUp
    End Sub

    Private Sub lblVolume_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs) Handles lblVolume.MouseLeftButtonDown
        bVolumeDown = True
        lblVolume.CaptureMouse()
    End Sub

    Private Sub lblVolume_MouseLeftButtonUp(sender As Object, e As MouseButtonEventArgs) Handles lblVolume.MouseLeftButtonUp
    End Sub

    ''' <summary>
    ''' Preview events run before child controls handle the key, so every key press goes to
    ''' keyDownProc along with both windows.
    ''' </summary>
    Private Sub CommentPlayer_PreviewKeyDown(sender As Object, e As KeyEventArgs) Handles Me.PreviewKeyDown
        keyDownProc(e, mainWindow, Me)
    End Sub

    Private Sub CommentPlayer_PreviewKeyUp(sender As Object, e As KeyEventArgs) Handles Me.PreviewKeyUp

    End Sub

    ''' <summary>
    ''' Runs the name or ID sort on a background STA thread and returns at once. Being a background
    ''' thread, it does not keep the process alive.
    ''' </summary>
    Public Sub playingListSort(bNicoIdSort As Boolean)
        Dim t As New System.Threading.Thread(AddressOf playingListSortThread)
        t.IsBackground = True
        t.SetApartmentState(System.Threading.ApartmentState.STA)
        t.Start(bNicoIdSort)
    End Sub

    ''' <summary>
    ''' Orders seqPlayList with clsFileNameSorter while holding syncPlayNext. The lock is released
    ''' explicitly at the end, and in the Catch only when bLocked shows it was actually taken.
    ''' </summary>
    Private Sub playingListSortThread(bNicoIdSort As Boolean)
        Dim bLocked As Boolean = False
        Try
            System.Threading.Monitor.Enter(syncPlayNext, bLocked)

            ' Sorting a copied array and then refilling seqPlayList keeps the same list object, so
            ' other code that holds a reference to it sees the new order.
            Dim lst As New List(Of clsPlayList)
            For Each p In seqPlayList
                lst.Add(p)
            Next
            Dim sorter As New clsFileNameSorter()
            sorter.bNicoIdSort = bNicoIdSort
            sorter.bNicoIdSortAscending = bSortNicoIdAscending
            sorter.bFileNameSortAscending = bSortFileNameAscending
            Dim arr() = lst.ToArray()
            Array.Sort(arr, sorter)

            Dim sortPlayList As New List(Of clsPlayList)
            For Each p In arr
                sortPlayList.Add(p)
            Next
            seqPlayList.Clear()
            For Each p In sortPlayList
                seqPlayList.Add(p)
            Next
            ' Marks every entry up to and including the playing file as played. For A,B,C with B
            ' playing, A and B become True and C False. If the playing file is not in the list,
            ' every entry ends up True.
            For Each p In seqPlayList
                p.bPlayed = False
            Next
            For Each p In seqPlayList
                p.bPlayed = True
                If p.movieFilePath = playingMovieInfo.playingMovieFilePath Then
                    Exit For
                End If
            Next
            If frmPlayList.isInstance = True Then
                frmPlayList.Instance.bDrawPlayingFileList = True
            End If


            playListBmp = Nothing
            ' The message is chosen before the flag is flipped below, so it describes the
            ' direction just used.
            If bNicoIdSort = True Then
                If bSortNicoIdAscending = True Then
                    createPlayListMessage = "プレイリストをニコニコ動画IDを昇順でソートしました。"
                Else
                    createPlayListMessage = "プレイリストをニコニコ動画IDを降順でソートしました。"
                End If
            Else
                If bSortFileNameAscending = True Then
                    createPlayListMessage = "プレイリストをファイル名を昇順でソートしました。"
                Else
                    createPlayListMessage = "プレイリストをファイル名を降順でソートしました。"
                End If
            End If
            bCreatedPlayListInFolder = True
            createPlayListShowTime = fpsTimer.ElapsedMilliseconds
            ' Scroll position is reset to the top because the displayed order has changed.
            playListScrollPos = 0

            If bNicoIdSort = True Then
                bSortNicoIdAscending = Not bSortNicoIdAscending
            Else
                bSortFileNameAscending = Not bSortFileNameAscending
            End If

            System.Threading.Monitor.Exit(syncPlayNext)
        Catch ex As Exception
            If bLocked = True Then
                System.Threading.Monitor.Exit(syncPlayNext)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Update-date counterpart of playingListSort, also run on a background STA thread.
    ''' </summary>
    Public Sub playingListSortUpdateDate()
        Dim t As New System.Threading.Thread(AddressOf playingListSortUpdateDateThread)
        t.IsBackground = True
        t.SetApartmentState(System.Threading.ApartmentState.STA)
        t.Start()
    End Sub

    ''' <summary>
    ''' Same lock, rebuild and played-mark steps as playingListSortThread, but ordered with
    ''' clsFileUpdateDateSorter and driven by bSortUpdateDateAscending.
    ''' </summary>
    Private Sub playingListSortUpdateDateThread()
        Dim bLocked As Boolean = False
        Try
            System.Threading.Monitor.Enter(syncPlayNext, bLocked)

            Dim lst As New List(Of clsPlayList)
            For Each p In seqPlayList
                lst.Add(p)
            Next
            Dim sorter As New clsFileUpdateDateSorter()
            sorter.bAscending = bSortUpdateDateAscending
            Dim arr() = lst.ToArray()
            Array.Sort(arr, sorter)

            Dim sortPlayList As New List(Of clsPlayList)
            For Each p In arr
                sortPlayList.Add(p)
            Next
            seqPlayList.Clear()
            For Each p In sortPlayList
                seqPlayList.Add(p)
            Next
            For Each p In seqPlayList
                p.bPlayed = False
            Next
            For Each p In seqPlayList
                p.bPlayed = True
                If p.movieFilePath = playingMovieInfo.playingMovieFilePath Then
                    Exit For
                End If
            Next
            If frmPlayList.isInstance = True Then
                frmPlayList.Instance.bDrawPlayingFileList = True
            End If

            playListBmp = Nothing
            If bSortUpdateDateAscending = True Then
                createPlayListMessage = "プレイリストを更新日時を昇順でソートしました。"
            Else
                createPlayListMessage = "プレイリストを更新日時を降順でソートしました。"
            End If
            bCreatedPlayListInFolder = True
            createPlayListShowTime = fpsTimer.ElapsedMilliseconds
            playListScrollPos = 0

            bSortUpdateDateAscending = Not bSortUpdateDateAscending

            System.Threading.Monitor.Exit(syncPlayNext)
        Catch ex As Exception
            If bLocked = True Then
                System.Threading.Monitor.Exit(syncPlayNext)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Starts the shuffle on a background STA thread.
    ''' </summary>
    Public Sub playingListShufful()
        Dim t As New System.Threading.Thread(AddressOf playingListShuffulThread)
        t.IsBackground = True
        t.SetApartmentState(System.Threading.ApartmentState.STA)
        t.Start()
    End Sub

    ''' <summary>
    ''' Unlike the sorts, the shuffle does nothing unless sequential play is on and the list has
    ''' entries; in that early return the lock is released before leaving.
    ''' </summary>
    Private Sub playingListShuffulThread()
        Dim bLocked As Boolean = False
        Try
            System.Threading.Monitor.Enter(syncPlayNext, bLocked)

            If seqPlayFlg = False OrElse
                seqPlayList Is Nothing OrElse seqPlayList.Count <= 0 Then
                System.Threading.Monitor.Exit(syncPlayNext)
                Return
            End If

            Dim lst As New List(Of clsPlayList)
            For Each p In seqPlayList
                lst.Add(p)
            Next
            Dim arr() = lst.ToArray()

            ' Ordering by a fresh Guid for each element gives every entry a random key, which
            ' produces a random order.
            Dim arr2() = arr.OrderBy(Function(i) Guid.NewGuid()).ToArray()

            Dim sortPlayList As New List(Of clsPlayList)
            For Each p In arr2
                sortPlayList.Add(p)
            Next
            seqPlayList.Clear()
            For Each p In sortPlayList
                seqPlayList.Add(p)
            Next
            ' Played marks are recomputed for the new order: everything before the playing file
            ' and the playing file itself count as played.
            For Each p In seqPlayList
                p.bPlayed = False
            Next
            For Each p In seqPlayList
                p.bPlayed = True
                If p.movieFilePath = playingMovieInfo.playingMovieFilePath Then
                    Exit For
                End If
            Next
            If frmPlayList.isInstance = True Then
                frmPlayList.Instance.bDrawPlayingFileList = True
            End If


            playListBmp = Nothing
            createPlayListMessage = "プレイリストをシャッフルしました。"
            bCreatedPlayListInFolder = True
            createPlayListShowTime = fpsTimer.ElapsedMilliseconds
            playListScrollPos = 0

            System.Threading.Monitor.Exit(syncPlayNext)
        Catch ex As Exception
            If bLocked = True Then
                System.Threading.Monitor.Exit(syncPlayNext)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Starts a drag-scroll: it records the pointer Y and captures the mouse on g_bdr so move and
    ''' up events keep arriving while the pointer is outside it.
    ''' </summary>
    Private Sub sv_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs)
        bdrMouseDown = True
        bdrPrevY = e.GetPosition(Me).Y
        If g_bdr IsNot Nothing Then
            g_bdr.CaptureMouse()
        End If
    End Sub

    Private Sub sv_MouseMove(sender As Object, e As MouseEventArgs)
        If bdrMouseDown = True Then
            If g_sv IsNot Nothing Then
                ' The offset moves opposite to the pointer so the content follows it. Going from Y
                ' 100 to 120 lowers VerticalOffset by 20.
                g_sv.ScrollToVerticalOffset(g_sv.VerticalOffset - (e.GetPosition(Me).Y - bdrPrevY))
            End If
            ' Storing the new Y makes each move scroll only by the distance since the previous
            ' event.
            bdrPrevY = e.GetPosition(Me).Y
        End If
    End Sub

    ''' <summary>
    ''' Capture is released before the drag flag is cleared, which ends the drag.
    ''' </summary>
    Private Sub sv_MouseLeftButtonUp(sender As Object, e As MouseButtonEventArgs)
        If g_bdr IsNot Nothing Then
            g_bdr.ReleaseMouseCapture()
        End If
        bdrMouseDown = False
    End Sub

    Private Sub btnOpenPlayList_Click(sender As Object, e As RoutedEventArgs) Handles btnOpenPlayList.Click
        ' Selects tab index 3 and sets the selection flag before openPlayList runs.
        playListSelectTab = 3
        bPlayListTabSelect = True
        openPlayList()
    End Sub

    Private Sub btnOpenPlayList_MouseEnter(sender As Object, e As MouseEventArgs) Handles btnOpenPlayList.MouseEnter
        ' Hover feedback used by every panel button here: half-transparent gray (alpha 128) on
        ' enter, back to half-transparent black on leave.
        btnOpenPlayList.Background = New SolidColorBrush(Color.FromArgb(128, 128, 128, 128))
    End Sub

    Private Sub btnOpenPlayList_MouseLeave(sender As Object, e As MouseEventArgs) Handles btnOpenPlayList.MouseLeave
        btnOpenPlayList.Background = New SolidColorBrush(Color.FromArgb(128, 0, 0, 0))
    End Sub

    Private Sub btnClearPlayList_Click(sender As Object, e As RoutedEventArgs) Handles btnClearPlayList.Click
        ' Clearing is only available while sequential play is on.
        If seqPlayFlg = True Then
            removePlayListInFolder()
        End If
    End Sub

    Private Sub btnClearPlayList_MouseEnter(sender As Object, e As MouseEventArgs) Handles btnClearPlayList.MouseEnter
        btnClearPlayList.Background = New SolidColorBrush(Color.FromArgb(128, 128, 128, 128))
    End Sub

    Private Sub btnClearPlayList_MouseLeave(sender As Object, e As MouseEventArgs) Handles btnClearPlayList.MouseLeave
        btnClearPlayList.Background = New SolidColorBrush(Color.FromArgb(128, 0, 0, 0))
    End Sub

    Private Sub btnSortFileNamePlayList_Click(sender As Object, e As RoutedEventArgs) Handles btnSortFileNamePlayList.Click
        ' False sorts by file name; btnSortNicoIdPlayList passes True to sort by ID.
        playingListSort(False)
    End Sub

    Private Sub btnSortFileNamePlayList_MouseEnter(sender As Object, e As MouseEventArgs) Handles btnSortFileNamePlayList.MouseEnter
        btnSortFileNamePlayList.Background = New SolidColorBrush(Color.FromArgb(128, 128, 128, 128))
    End Sub

    Private Sub btnSortFileNamePlayList_MouseLeave(sender As Object, e As MouseEventArgs) Handles btnSortFileNamePlayList.MouseLeave
        btnSortFileNamePlayList.Background = New SolidColorBrush(Color.FromArgb(128, 0, 0, 0))
    End Sub

    Private Sub btnSortNicoIdPlayList_Click(sender As Object, e As RoutedEventArgs) Handles btnSortNicoIdPlayList.Click
        playingListSort(True)
    End Sub

    Private Sub btnSortNicoIdPlayList_MouseEnter(sender As Object, e As MouseEventArgs) Handles btnSortNicoIdPlayList.MouseEnter
        btnSortNicoIdPlayList.Background = New SolidColorBrush(Color.FromArgb(128, 128, 128, 128))
    End Sub

    Private Sub btnSortNicoIdPlayList_MouseLeave(sender As Object, e As MouseEventArgs) Handles btnSortNicoIdPlayList.MouseLeave
        btnSortNicoIdPlayList.Background = New SolidColorBrush(Color.FromArgb(128, 0, 0, 0))
    End Sub

    Private Sub btnShufflePlayList_Click(sender As Object, e As RoutedEventArgs) Handles btnShufflePlayList.Click
        playingListShufful()
    End Sub

    Private Sub btnShufflePlayList_MouseEnter(sender As Object, e As MouseEventArgs) Handles btnShufflePlayList.MouseEnter
        btnShufflePlayList.Background = New SolidColorBrush(Color.FromArgb(128, 128, 128, 128))
    End Sub

    Private Sub btnShufflePlayList_MouseLeave(sender As Object, e As MouseEventArgs) Handles btnShufflePlayList.MouseLeave
        btnShufflePlayList.Background = New SolidColorBrush(Color.FromArgb(128, 0, 0, 0))
    End Sub

    Private Sub btnSortUpdateDatePlayList_Click(sender As Object, e As RoutedEventArgs) Handles btnSortUpdateDatePlayList.Click
        playingListSortUpdateDate()
    End Sub

    Private Sub btnSortUpdateDatePlayList_MouseEnter(sender As Object, e As MouseEventArgs) Handles btnSortUpdateDatePlayList.MouseEnter
        btnSortUpdateDatePlayList.Background = New SolidColorBrush(Color.FromArgb(128, 128, 128, 128))
    End Sub

    Private Sub btnSortUpdateDatePlayList_MouseLeave(sender As Object, e As MouseEventArgs) Handles btnSortUpdateDatePlayList.MouseLeave
        btnSortUpdateDatePlayList.Background = New SolidColorBrush(Color.FromArgb(128, 0, 0, 0))
    End Sub

    Private Sub UserIconBtn_Click(sender As Object, e As RoutedEventArgs)
        ' The button's Tag supplies the value passed to openWebBrowser; thumbImageBtn_Click does
        ' the same.
        openWebBrowser(CType(sender, Button).Tag)
    End Sub

    Private Sub thumbImageBtn_Click(sender As Object, e As RoutedEventArgs)
        openWebBrowser(CType(sender, Button).Tag)
    End Sub

    ''' <summary>
    ''' Drops the cached bitmaps, then copies the new WindowState to mainWindow and calls its
    ''' handler directly with Nothing arguments.
    ''' </summary>
    Private Sub CommentPlayer_StateChanged(sender As Object, e As EventArgs) Handles Me.StateChanged
        bForceBmpRedraw = True
        bThumbBlockRefresh = True
        playListBmp = Nothing
        commentCountBmp = Nothing
        ' With bWindowResizeBorder set, the control panel is refreshed, savePointCnt records the
        ' current time, and both windows get back a single border whenever the window is not
        ' maximized.
        If bWindowResizeBorder = True Then
            refreshControlPanel(True)
            savePointCnt = fpsTimer.ElapsedMilliseconds
            If Me.WindowState <> WindowState.Maximized Then
                Me.WindowStyle = WindowStyle.SingleBorderWindow
                mainWindow.WindowStyle = WindowStyle.SingleBorderWindow
            End If
        End If
        mainWindow.WindowState = WindowState
        mainWindow.MainWindow_StateChanged(Nothing, Nothing)
        postCommentListWindowMove()
    End Sub

    ''' <summary>
    ''' Keeps mainWindow at the same Left and Top as this window, then runs its location handler and
    ''' moves the post-comment list window to match.
    ''' </summary>
    Private Sub CommentPlayer_LocationChanged(sender As Object, e As EventArgs) Handles Me.LocationChanged
        bForceBmpRedraw = True
        bThumbBlockRefresh = True
        playListBmp = Nothing
        commentCountBmp = Nothing
        mainWindow.Left = Me.Left
        mainWindow.Top = Me.Top
        mainWindow.MainWindow_LocationChanged(Nothing, Nothing)
        postCommentListWindowMove()
    End Sub

    ''' <summary>
    ''' Copies the new size to mainWindow. The aspect zoom runs only when WINDOW_ASPECT_FIXED is
    ''' set, and controlReset comes last so it sees the final size.
    ''' </summary>
    Private Sub CommentPlayer_SizeChanged(sender As Object, e As SizeChangedEventArgs) Handles Me.SizeChanged
        bForceBmpRedraw = True
        bThumbBlockRefresh = True
        playListBmp = Nothing
        commentCountBmp = Nothing
        mainWindow.Width = Me.Width
        mainWindow.Height = Me.Height

        mainWindow.MainWindow_SizeChanged(Nothing, Nothing)
        postCommentListWindowMove()
        If WINDOW_ASPECT_FIXED = True Then
            zoomVideoAspect()
        End If
        controlReset()
    End Sub

End Class
