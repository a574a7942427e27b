' Handles the player window's right-click menu and a set of actions that the menu or the window
' triggers. Each right-button release refreshes the shared popupMenu from global state in
' clsCommon and from the DirectShow filter graph held by mainWindow, then assigns it to
' ContextMenu so it opens. A release that ends a comment-pause, or that follows a horizontal move
' of more than 10 pixels, leaves no menu. Selectable streams are found by walking every filter in
' mainWindow.gb for IAMStreamSelect, and the menu, createTrackInfo and trackSelect all name a
' stream by the same "filterName:index:group" string, so the three walks must stay in step. The
' remaining members set A-B repeat points, seek to the start, re-time comments against a TS file's
' clock, toggle mute and open tool windows.
Imports System.IO
Imports System.Threading
Imports System.Runtime.InteropServices.Marshal
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports DirectShowLib

Partial Public Class CommentPlayerWindow
    Inherits Window

    ''' <summary>
    ''' Both this flag and bZoomLine are reset to False on each right-button release.
    ''' </summary>
    Private bMouseRightDown As Boolean

    Dim bZoomLine As Boolean
    ''' <summary>
    ''' Public so code outside this file can read it; muteVolume sets it to True on every mute
    ''' toggle.
    ''' </summary>
    Public bVolumeDisplay As Boolean


    ''' <summary>
    ''' Assigned to ContextMenu at the end of a right-button release. The items below are reused
    ''' from one opening to the next, and each release refreshes their visibility, check marks and
    ''' headers.
    ''' </summary>
    Private popupMenu As New ContextMenu
    Private ngUserMenu As New MenuItem
    Private ngCommentMenu As New MenuItem
    Private userCommentListMenu As New MenuItem
    Private commentDetailMenu As New MenuItem
    Private nicoruMenu As New MenuItem
    Private noActionMenu As New MenuItem
    Private repeatMenu As New MenuItem
    Private appCloseMenu As New MenuItem
    Private fullScreenCancelMenu As New MenuItem
    Private openBrowserMenu As New MenuItem
    Private tagMenu As New MenuItem
    Private openFolderMenu As New MenuItem
    ''' <summary>
    ''' Its children are rebuilt on each opening from the graph's selectable streams, plus a balance
    ''' item when mainWindow.ba exists.
    ''' </summary>
    Private trackSelectMenu As New MenuItem
    ''' <summary>
    ''' Its children are rebuilt on each opening, one item per clsFilter in
    ''' playingMovieInfo.filterList, each carrying its filter in Tag.
    ''' </summary>
    Private filterMenu As New MenuItem

    Private commentDrawVideoSizeMenu As New MenuItem
    Private commentSiteSwitchSeparator As New Separator
    Private commentSiteSwitchMenu As New MenuItem
    Private commentDisplayLimitAllMenu As New MenuItem
    Private danmakuModeNoDisplayMenu As New MenuItem
    Private ngAllCancelMenu As New MenuItem
    Private commentDisplayAreaSettingModeMenu As New MenuItem
    Private commentDisplayLimit100Menu As New MenuItem
    Private commentDisplayLimit300Menu As New MenuItem
    Private commentDisplayLimit500Menu As New MenuItem
    Private commentDisplayLimit1000Menu As New MenuItem
    Private tsAspect169Menu As New MenuItem
    Private allAspect169Menu As New MenuItem
    Private zoomFitMenu As New MenuItem
    Private videoTransparentMenu As New MenuItem
    Private windowAspectFixedMenu As New MenuItem

    ''' <summary>
    ''' Window bounds in device pixels, computed by balanceConfig as DIPs times the M11 scale, and
    ''' used to centre the balance dialog.
    ''' </summary>
    Private commentWindowLeft As Double, commentWindowTop As Double, commentWindowWidth As Double, commentWindowHeight As Double

    ''' <summary>
    ''' Compared with the X position at release; a difference above 10 pixels (for example 100
    ''' against 115) suppresses the menu.
    ''' </summary>
    Private saveMousePointX As Double
    ''' <summary>
    ''' Set while a comment post history window is being started, so that a second call cannot start
    ''' another thread before the first has shown its form.
    ''' </summary>
    Private isCommentPostHistoryFormCreating As Boolean

    ''' <summary>
    ''' When True at right-button release, the release only ends this state: it saves the comment
    ''' shift value and opens no menu.
    ''' </summary>
    Private isCommentPause As Boolean

    Friend WithEvents lblVolume As Label

    ''' <summary>
    ''' Decides on each right-button release whether the popup opens. It exits early with
    ''' ContextMenu cleared when a comment-pause ends or the pointer moved; otherwise it refreshes
    ''' every item from current state and assigns popupMenu last.
    ''' </summary>
    Private Sub CommentPlayer_MouseRightButtonUp(sender As Object, e As MouseButtonEventArgs) Handles Me.MouseRightButtonUp
        bMouseRightDown = False
        bZoomLine = False

        ' Released before any early exit, so every path out of this handler leaves the mouse
        ' uncaptured.
        ReleaseMouseCapture()

        If isCommentPause Then
            isCommentPause = False
            clsCommon.saveCommentShiftValue()
            ' Clearing ContextMenu keeps WPF from opening the menu for this release, and the
            ' selected comment is dropped too.
            ContextMenu = Nothing
            clsCommon.selectComment = Nothing
            Exit Sub
        End If

        ' Only the horizontal distance counts. Releasing at X=212 after a stored X of 200 (12 >
        ' 10) counts as a drag and shows no menu, while X=208 still opens it.
        If Math.Abs(e.GetPosition(Me).X - saveMousePointX) > 10 Then
            ContextMenu = Nothing
            clsCommon.selectComment = Nothing
            Exit Sub
        End If

        ' When bCommentBtn is set, the selection is dropped, so the comment-specific items below
        ' are hidden.
        If bCommentBtn Then
            clsCommon.selectComment = Nothing
        End If
        ' Pumps the WinForms message queue until clsCommon.bSelectComment turns False, so
        ' selectComment is read only after a pending selection has settled.
        Do While clsCommon.bSelectComment = True
            Windows.Forms.Application.DoEvents()
        Loop

        ' The five comment-specific items are shown or hidden as one group, depending on whether a
        ' comment is selected.
        If clsCommon.selectComment Is Nothing Then
            ngUserMenu.Visibility = Visibility.Collapsed
            ngCommentMenu.Visibility = Visibility.Collapsed
            userCommentListMenu.Visibility = Visibility.Collapsed
            nicoruMenu.Visibility = Visibility.Collapsed
            commentDetailMenu.Visibility = Visibility.Collapsed
        Else
            ngUserMenu.Visibility = Visibility.Visible
            ngCommentMenu.Visibility = Visibility.Visible
            userCommentListMenu.Visibility = Visibility.Visible
            nicoruMenu.Visibility = Visibility.Visible
            commentDetailMenu.Visibility = Visibility.Visible

            ' The header shows the comment's count, so nicoru = 3 gives "(3)"; zero or negative
            ' counts print as (0).
            If clsCommon.selectComment.nicoru > 0 Then
                nicoruMenu.Header = "このコメントをニコる (" & clsCommon.selectComment.nicoru & ")"
            Else
                nicoruMenu.Header = "このコメントをニコる (0)"
            End If
        End If

        ' Even with a comment selected, the nicoru item stays hidden unless nicoInfo.id is
        ' non-empty.
        If clsCommon.nicoInfo.id Is Nothing OrElse clsCommon.nicoInfo.id.Length <= 0 Then
            nicoruMenu.Visibility = Visibility.Collapsed
        End If

        ' The browser item is hidden only when all four sources lack a connectUrl.
        If clsCommon.nicoInfo.connectUrl Is Nothing AndAlso clsCommon.himaInfo.connectUrl Is Nothing AndAlso clsCommon.youtubeInfo.connectUrl Is Nothing AndAlso clsCommon.nicoLiveInfo.connectUrl Is Nothing Then
            openBrowserMenu.Visibility = Visibility.Collapsed
        Else
            openBrowserMenu.Visibility = Visibility.Visible
            ' Sources are checked in a fixed order and each non-null URL overwrites the header, so
            ' the last one wins. With both nicoInfo and youtubeInfo set, the youtubeInfo URL is
            ' shown.
            If clsCommon.nicoInfo.connectUrl IsNot Nothing Then
                openBrowserMenu.Header = clsCommon.nicoInfo.connectUrl & " を開く"
            End If
            If clsCommon.himaInfo.connectUrl IsNot Nothing Then
                openBrowserMenu.Header = clsCommon.himaInfo.connectUrl & " を開く"
            End If
            If clsCommon.youtubeInfo.connectUrl IsNot Nothing Then
                openBrowserMenu.Header = clsCommon.youtubeInfo.connectUrl & " を開く"
            End If
            If clsCommon.nicoLiveInfo.connectUrl IsNot Nothing Then
                openBrowserMenu.Header = clsCommon.nicoLiveInfo.connectUrl & " を開く"
            End If
        End If

        ' tagMenu is collapsed on every opening, whatever the state.
        tagMenu.Visibility = Visibility.Collapsed

        ' When mainWindow is Nothing, openFolderMenu keeps the visibility it had from the previous
        ' opening.
        If mainWindow IsNot Nothing Then
            If clsCommon.playingMovieInfo.playingMovieFilePath Is Nothing Then
                openFolderMenu.Visibility = Visibility.Collapsed
            ElseIf clsCommon.playingMovieInfo.playingMovieFilePath = "" Then
                openFolderMenu.Visibility = Visibility.Collapsed
            Else
                openFolderMenu.Visibility = Visibility.Visible
            End If
        End If

        ' The items are cleared on both branches, so entries from a previous file never linger.
        ' Each new item gets its own Click handler, and the clsFilter in Tag tells
        ' openFilterPropertyDialog which filter was chosen.
        If clsCommon.playingMovieInfo.filterList.Count > 0 Then
            filterMenu.Items.Clear()
            For Each filter As clsFilter In clsCommon.playingMovieInfo.filterList
                Dim subitem As New MenuItem()
                subitem.Tag = filter
                subitem.Header = filter.filterName
                AddHandler subitem.Click, AddressOf openFilterPropertyDialog
                filterMenu.Items.Add(subitem)
            Next
        Else
            filterMenu.Items.Clear()
        End If
        commentSiteSwitchSeparator.Visibility = Visibility.Collapsed
        commentSiteSwitchMenu.Visibility = Visibility.Collapsed

        ' All five limit checks are cleared, then exactly one is set by range: <=0 checks All,
        ' 1-100 checks 100, 101-300 checks 300, 301-500 checks 500, and anything higher checks
        ' 1000. A limit of 250 therefore checks the 300 item.
        commentDisplayLimitAllMenu.IsChecked = False
        commentDisplayLimit100Menu.IsChecked = False
        commentDisplayLimit300Menu.IsChecked = False
        commentDisplayLimit500Menu.IsChecked = False
        commentDisplayLimit1000Menu.IsChecked = False
        If clsCommon.COMMENT_DISPLAY_LIMIT_PER_MIN <= 0 Then
            commentDisplayLimitAllMenu.IsChecked = True
        ElseIf clsCommon.COMMENT_DISPLAY_LIMIT_PER_MIN <= 100 Then
            commentDisplayLimit100Menu.IsChecked = True
        ElseIf clsCommon.COMMENT_DISPLAY_LIMIT_PER_MIN <= 300 Then
            commentDisplayLimit300Menu.IsChecked = True
        ElseIf clsCommon.COMMENT_DISPLAY_LIMIT_PER_MIN <= 500 Then
            commentDisplayLimit500Menu.IsChecked = True
        Else
            commentDisplayLimit1000Menu.IsChecked = True
        End If

        allAspect169Menu.IsChecked = clsCommon.ALL_FILE_AUTO_ASPECT
        tsAspect169Menu.IsChecked = clsCommon.TS_FILE_AUTO_ASPECT
        zoomFitMenu.IsChecked = clsCommon.ZOOM_FIT
        videoTransparentMenu.IsChecked = clsCommon.VIDEO_TRANSPARENT
        windowAspectFixedMenu.IsChecked = clsCommon.WINDOW_ASPECT_FIXED

        danmakuModeNoDisplayMenu.IsChecked = clsCommon.DANMAKU_MODE_NO_DISPLAY

        ngAllCancelMenu.IsChecked = clsCommon.NG_ALL_CANCEL

        commentDisplayAreaSettingModeMenu.IsChecked = clsCommon.COMMENT_DISPLAY_AREA_SETTING_MODE
        commentDrawVideoSizeMenu.IsChecked = clsCommon.COMMENT_DRAW_VIDEO_SIZE

        ' playListEnd values 0, 1 and 2 map to the three end-of-playlist items; any other value
        ' leaves all three unchecked.
        noActionMenu.IsChecked = False
        repeatMenu.IsChecked = False
        appCloseMenu.IsChecked = False
        If clsCommon.playListEnd = 0 Then
            noActionMenu.IsChecked = True
        ElseIf clsCommon.playListEnd = 1 Then
            repeatMenu.IsChecked = True
        ElseIf clsCommon.playListEnd = 2 Then
            appCloseMenu.IsChecked = True
        End If
        fullScreenCancelMenu.IsChecked = clsCommon.fullScreenCancel

        Try
            ' -1 means no group has been seen yet. The first stream's group replaces it, and each
            ' later change of group inserts a separator.
            Dim lastVerticalPos As Integer = -1
            If mainWindow IsNot Nothing Then
                trackSelectMenu.Items.Clear()
                If mainWindow.gb IsNot Nothing Then
                    Dim ppEnum As IEnumFilters = Nothing
                    ' EnumFilters returns 0 on success. ppEnum then yields one filter per Next
                    ' call until Next stops returning 0.
                    Dim hr = mainWindow.gb.EnumFilters(ppEnum)

                    If hr = 0 Then
                        Dim pps(0) As IBaseFilter
                        Dim fetched As IntPtr

                        While ppEnum.Next(1, pps, fetched) = 0
                            Dim fi As New FilterInfo()
                            If pps(0).QueryFilterInfo(fi) = 0 Then
                                ' QueryFilterInfo hands back a counted reference to the graph in
                                ' pGraph, so it is released at once to keep the graph's reference
                                ' count balanced.
                                If fi.pGraph IsNot Nothing Then ReleaseComObject(fi.pGraph)
                                Try
                                    ' The cast throws for filters that don't expose
                                    ' IAMStreamSelect. The empty Catch below skips such a filter,
                                    ' and the enumeration moves on to the next one.
                                    Dim ppStreamSelect As DirectShowLib.IAMStreamSelect = pps(0)

                                    Dim _iCount As Integer
                                    Dim pdwGroups As Integer
                                    Dim pmt As DirectShowLib.AMMediaType
                                    Dim pdwFlags As DirectShowLib.AMStreamSelectInfoFlags
                                    Dim pdwSelectGroup As Integer
                                    Dim pszName As System.String
                                    Dim ppObject As Object
                                    Dim ppUnk As Object
                                    If ppStreamSelect.Count(_iCount) = 0 Then
                                        For _i As Integer = 0 To _iCount - 1
                                            ' The out-parameters are reset before each Info call,
                                            ' so the cleanup after it never frees values left over
                                            ' from the previous stream.
                                            pmt = Nothing
                                            pdwFlags = Nothing
                                            pdwSelectGroup = Nothing
                                            pszName = Nothing
                                            ppUnk = Nothing
                                            ppObject = Nothing
                                            If ppStreamSelect.Info(_i, pmt, pdwFlags, pdwGroups, pdwSelectGroup, pszName, ppObject, ppUnk) = 0 Then


                                                If lastVerticalPos = -1 Then
                                                    lastVerticalPos = pdwSelectGroup
                                                End If

                                                ' Streams in groups 0, 0, 1 produce item, item,
                                                ' separator, item.
                                                If lastVerticalPos <> pdwSelectGroup Then
                                                    trackSelectMenu.Items.Add(New Separator())
                                                    lastVerticalPos = pdwSelectGroup
                                                End If

                                                Dim appitem As New MenuItem()
                                                appitem.IsCheckable = True
                                                ' Only a Disabled flag shows as unchecked; any other
                                                ' flag value, such as Enabled or Exclusive, shows a
                                                ' check.
                                                If pdwFlags = AMStreamSelectInfoFlags.Disabled Then
                                                    appitem.IsChecked = False
                                                Else
                                                    appitem.IsChecked = True
                                                End If
                                                appitem.Header = pszName
                                                ' The tag holds the filter's name (unique in a graph),
                                                ' stream index and group. trackSelect enables the
                                                ' stream only on the filter of that name.
                                                appitem.Tag = fi.achName & ":" & _i & ":" & pdwSelectGroup
                                                AddHandler appitem.Click, AddressOf trackSelect
                                                trackSelectMenu.Items.Add(appitem)
                                            End If
                                            ' A successful Info call hands back a media type and
                                            ' COM objects that the caller must free. They are
                                            ' freed here for every stream, whether or not an item
                                            ' was added.
                                            If pmt IsNot Nothing Then DsUtils.FreeAMMediaType(pmt)
                                            If ppObject IsNot Nothing Then ReleaseComObject(ppObject)
                                            If ppUnk IsNot Nothing Then ReleaseComObject(ppUnk)
                                        Next
                                    End If
                                Catch ex As Exception
                                End Try
                            End If
                            ' Every filter returned by Next is released here, including filters
                            ' without stream selection.
                            ReleaseComObject(pps(0))
                        End While

                        ReleaseComObject(ppEnum)
                    End If
                End If
                ' The balance item is appended after the stream list, behind a separator, whenever
                ' mainWindow.ba is set.
                If mainWindow.ba IsNot Nothing Then
                    trackSelectMenu.Items.Add(New Separator())

                    Dim appitem As New MenuItem()
                    appitem.Header = "音量バランス"
                    AddHandler appitem.Click, AddressOf balanceConfig
                    trackSelectMenu.Items.Add(appitem)
                End If
            End If
        Catch ex As Exception
        End Try

        ' Assigned last, after every item is updated, so the menu WPF opens for this release shows
        ' the current state.
        ContextMenu = popupMenu
    End Sub

    ''' <summary>
    ''' Builds a text summary of every selectable stream, one line each, prefixed ■ when enabled and
    ''' □ when Disabled, followed by the file size. It walks the graph the same way as the menu and,
    ''' on every call, appends each stream's "filterName:index:group" key to
    ''' playingMovieInfo.trackInfoTag.
    ''' </summary>
    Private Function createTrackInfo() As String
        Dim trackInfoStr As String = ""
        Try
            Dim lastVerticalPos As Integer = -1
            If mainWindow IsNot Nothing AndAlso mainWindow.gb IsNot Nothing Then
                Dim ppEnum As IEnumFilters = Nothing
                Dim hr = mainWindow.gb.EnumFilters(ppEnum)

                If hr = 0 Then
                    Dim pps(0) As IBaseFilter
                    Dim fetched As IntPtr

                    While ppEnum.Next(1, pps, fetched) = 0
                        Dim fi As New FilterInfo()
                        If pps(0).QueryFilterInfo(fi) = 0 Then
                            If fi.pGraph IsNot Nothing Then ReleaseComObject(fi.pGraph)
                            Try
                                Dim ppStreamSelect As DirectShowLib.IAMStreamSelect = pps(0)

                                Dim _iCount As Integer
                                Dim pdwGroups As Integer
                                Dim pmt As DirectShowLib.AMMediaType
                                Dim pdwFlags As DirectShowLib.AMStreamSelectInfoFlags
                                Dim pdwSelectGroup As Integer
                                Dim pszName As System.String
                                Dim ppObject As Object
                                Dim ppUnk As Object
                                If ppStreamSelect.Count(_iCount) = 0 Then
                                    For _i As Integer = 0 To _iCount - 1
                                        pmt = Nothing
                                        pdwFlags = Nothing
                                        pdwSelectGroup = Nothing
                                        pszName = Nothing
                                        ppUnk = Nothing
                                        ppObject = Nothing
                                        If ppStreamSelect.Info(_i, pmt, pdwFlags, pdwGroups, pdwSelectGroup, pszName, ppObject, ppUnk) = 0 Then
                                            clsCommon.playingMovieInfo.trackInfoTag.Add(fi.achName & ":" & _i & ":" & pdwSelectGroup)
                                            If lastVerticalPos = -1 Then lastVerticalPos = pdwSelectGroup
                                            If lastVerticalPos <> pdwSelectGroup Then
                                                lastVerticalPos = pdwSelectGroup
                                            End If

                                            If pdwFlags = AMStreamSelectInfoFlags.Disabled Then
                                                trackInfoStr &= "□" & " "
                                            Else
                                                trackInfoStr &= "■" & " "
                                            End If
                                            trackInfoStr &= pszName & vbNewLine
                                        End If
                                        If pmt IsNot Nothing Then DsUtils.FreeAMMediaType(pmt)
                                        If ppObject IsNot Nothing Then ReleaseComObject(ppObject)
                                        If ppUnk IsNot Nothing Then ReleaseComObject(ppUnk)
                                    Next
                                End If
                            Catch ex As Exception
                            End Try
                        End If
                        ReleaseComObject(pps(0))
                    End While

                    ReleaseComObject(ppEnum)
                End If
            End If
        Catch ex As Exception
        End Try
        ' The size line has its own Try, so a graph failure still yields the size, and a missing
        ' or Nothing path only omits this line.
        Try
            Dim fi As FileInfo = New FileInfo(clsCommon.playingMovieInfo.playingMovieFilePath)
            Dim fSize As Long = fi.Length

            ' MB is bytes / 1024 / 1024, rounded to a whole number by CType; 1,572,864 bytes
            ' prints as "1,572,864 byte (2 MB)".
            trackInfoStr &= "    FILE SIZE: " & fSize.ToString("#,0") & " byte" & " (" & CType(fSize / 1024 / 1024, Long).ToString("#,0") & " MB)" & vbNewLine
        Catch ex As Exception
        End Try
        Return trackInfoStr
    End Function

    ''' <summary>
    ''' Shows frmBalance centred over this window and puts the previous balance back unless the
    ''' dialog returns OK.
    ''' </summary>
    Private Sub balanceConfig(sender As Object, e As RoutedEventArgs)
        ' M11 of TransformToDevice is the horizontal DIP-to-pixel scale and is applied to both
        ' axes. At 150% scaling, a Left of 100 becomes 150 pixels.
        Dim pct = PresentationSource.FromVisual(Me).CompositionTarget
        Dim m11 = pct.TransformToDevice.M11
        commentWindowLeft = Left * m11
        commentWindowTop = Top * m11
        commentWindowWidth = ActualWidth * m11
        commentWindowHeight = ActualHeight * m11

        Dim v As Integer
        ' The current balance is read before the dialog opens, so that it can be restored on
        ' cancel.
        mainWindow.ba.get_Balance(v)

        Dim frmBalance As New frmBalance()
        frmBalance.fMain = mainWindow
        frmBalance.Left = commentWindowLeft + (commentWindowWidth - frmBalance.Width) / 2
        frmBalance.Top = commentWindowTop + (commentWindowHeight - frmBalance.Height) / 2

        Dim ret = frmBalance.ShowDialog()
        If ret <> Windows.Forms.DialogResult.OK Then
            '元に戻す
            mainWindow.ba.put_Balance(v)
        End If
    End Sub


    ''' <summary>
    ''' Runs when a stream item is clicked. It walks the graph again and enables the stream whose
    ''' "filterName:index:group" key equals the item's Tag, the same key that the menu built.
    ''' </summary>
    Private Sub trackSelect(sender As Object, e As RoutedEventArgs)
        Dim appitem As MenuItem = CType(sender, MenuItem)
        Try
            If mainWindow.gb IsNot Nothing Then
                Dim ppEnum As IEnumFilters = Nothing
                Dim hr = mainWindow.gb.EnumFilters(ppEnum)

                If hr = 0 Then
                    Dim pps(0) As IBaseFilter
                    Dim fetched As IntPtr

                    While ppEnum.Next(1, pps, fetched) = 0
                        Dim fi As New FilterInfo()
                        If pps(0).QueryFilterInfo(fi) = 0 Then
                            If fi.pGraph IsNot Nothing Then ReleaseComObject(fi.pGraph)
                            Try
                                Dim ppStreamSelect As DirectShowLib.IAMStreamSelect = pps(0)

                                Dim _iCount As Integer
                                Dim pdwGroups As Integer
                                Dim pmt As DirectShowLib.AMMediaType
                                Dim pdwFlags As DirectShowLib.AMStreamSelectInfoFlags
                                Dim pdwSelectGroup As Integer
                                Dim pszName As System.String
                                Dim ppObject As Object
                                Dim ppUnk As Object
                                If ppStreamSelect.Count(_iCount) = 0 Then
                                    For _i As Integer = 0 To _iCount - 1
                                        pmt = Nothing
                                        pdwFlags = Nothing
                                        pdwSelectGroup = Nothing
                                        pszName = Nothing
                                        ppUnk = Nothing
                                        ppObject = Nothing
                                        If ppStreamSelect.Info(_i, pmt, pdwFlags, pdwGroups, pdwSelectGroup, pszName, ppObject, ppUnk) = 0 Then

                                            ' Enable is called only for the stream whose key
                                            ' matches; no other stream is touched here.
                                            If appitem.Tag = fi.achName & ":" & _i & ":" & pdwSelectGroup Then
                                                ppStreamSelect.Enable(_i, DirectShowLib.AMStreamSelectEnableFlags.Enable)
                                            End If
                                        End If
                                        If pmt IsNot Nothing Then DsUtils.FreeAMMediaType(pmt)
                                        If ppObject IsNot Nothing Then ReleaseComObject(ppObject)
                                        If ppUnk IsNot Nothing Then ReleaseComObject(ppUnk)
                                    Next
                                End If
                            Catch ex As Exception
                            End Try
                        End If
                        ReleaseComObject(pps(0))
                    End While

                    ReleaseComObject(ppEnum)
                End If
            End If
        Catch ex As Exception
        Finally
            ' These are cleared in Finally on every call, even when nothing matched or an
            ' exception occurred, so the stored track text and bitmap don't outlive a selection
            ' attempt.
            clsCommon.playingMovieInfo.trackInfoStr = Nothing
            clsCommon.playingMovieInfo.trackInfoBmp = Nothing
        End Try
    End Sub


    Private Sub CommentPlayer_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
    End Sub

    ''' <summary>
    ''' Sets the A point of A-B repeat at the current position. If no B point exists yet, B defaults
    ''' to movieTimeMax, so an A point on its own repeats to the end.
    ''' </summary>
    Private Sub repeatHome()
        If clsCommon.playingMovieInfo.playingMovieFilePath IsNot Nothing OrElse clsCommon.playingMovieInfo.isCommentOnlyPlaying Then
            clsCommon.playingMovieInfo.bABRepeatStart = True
            If clsCommon.playingMovieInfo.playingMovieFilePath IsNot Nothing Then
                If mainWindow IsNot Nothing Then
                    If mainWindow.ms IsNot Nothing Then
                        Dim timeNow As Long

                        clsCommon.getCurrentPosition(timeNow)
                        ' The position is divided by 10,000,000, so 50,000,000 gives 5.
                        clsCommon.playingMovieInfo.ABRepeatStartTime = timeNow / 1000 / 1000 / 10
                    End If
                End If
            Else
                If mainWindow IsNot Nothing Then
                    ' Comment-only playback has no graph position, so the seek bar value is used.
                    clsCommon.playingMovieInfo.ABRepeatStartTime = seekBarValue
                End If
            End If
            If clsCommon.playingMovieInfo.bABRepeatEnd = False Then
                clsCommon.playingMovieInfo.bABRepeatEnd = True
                clsCommon.playingMovieInfo.ABRepeatEndTime = clsCommon.playingMovieInfo.movieTimeMax
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the B point the same way repeatHome sets the A point. A missing A point defaults to 0,
    ''' so the repeat runs from the beginning.
    ''' </summary>
    Private Sub repeatEnd()
        If clsCommon.playingMovieInfo.playingMovieFilePath IsNot Nothing OrElse clsCommon.playingMovieInfo.isCommentOnlyPlaying Then
            clsCommon.playingMovieInfo.bABRepeatEnd = True
            If clsCommon.playingMovieInfo.playingMovieFilePath IsNot Nothing Then
                If mainWindow IsNot Nothing Then
                    If mainWindow.ms IsNot Nothing Then
                        Dim timeNow As Long

                        clsCommon.getCurrentPosition(timeNow)
                        clsCommon.playingMovieInfo.ABRepeatEndTime = timeNow / 1000 / 1000 / 10
                    End If
                End If
            Else
                If mainWindow IsNot Nothing Then
                    clsCommon.playingMovieInfo.ABRepeatEndTime = seekBarValue
                End If
            End If
            If clsCommon.playingMovieInfo.bABRepeatStart = False Then
                clsCommon.playingMovieInfo.bABRepeatStart = True
                clsCommon.playingMovieInfo.ABRepeatStartTime = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears both flags only; the stored start and end times are left as they are.
    ''' </summary>
    Private Sub repeatDelete()
        If clsCommon.playingMovieInfo.playingMovieFilePath IsNot Nothing OrElse clsCommon.playingMovieInfo.isCommentOnlyPlaying Then
            clsCommon.playingMovieInfo.bABRepeatStart = False
            clsCommon.playingMovieInfo.bABRepeatEnd = False
        End If
    End Sub

    ''' <summary>
    ''' Each tool window runs on its own background STA thread with its own WinForms message loop,
    ''' so it responds independently of the player window and doesn't keep the process alive on
    ''' exit.
    ''' </summary>
    Private Sub openToGif()
        Dim newThread As New System.Threading.Thread(AddressOf openToGifThread)
        newThread.IsBackground = True
        newThread.SetApartmentState(ApartmentState.STA)
        newThread.Start()
    End Sub

    Private Sub openToGifThread()
        Dim frmToGif As New frmToGif
        frmToGif.Show()
        System.Windows.Forms.Application.Run(frmToGif)
    End Sub

    Private Sub openMovieCut()
        Dim newThread As New System.Threading.Thread(AddressOf openMovieCutThread)
        newThread.IsBackground = True
        newThread.SetApartmentState(ApartmentState.STA)
        newThread.Start()
    End Sub

    Private Sub openMovieCutThread()
        Dim frmMovieCut As New frmMovieCut
        frmMovieCut.Show()
        System.Windows.Forms.Application.Run(frmMovieCut)
    End Sub

    ''' <summary>
    ''' The flag blocks a second call while the thread is still starting. If the form already
    ''' exists, it is only brought forward through bTopMost.
    ''' </summary>
    Public Sub openCommentPostHistory()
        If isCommentPostHistoryFormCreating Then Exit Sub
        isCommentPostHistoryFormCreating = True

        If frmCommentPostHistory.isInstance Then
            frmCommentPostHistory.Instance.bTopMost = True
            isCommentPostHistoryFormCreating = False
            Exit Sub
        End If

        Dim newThread As New System.Threading.Thread(AddressOf openCommentPostHistoryThread)
        newThread.IsBackground = True
        newThread.SetApartmentState(ApartmentState.STA)
        newThread.Start()
    End Sub

    Private Sub openCommentPostHistoryThread()
        Dim frmCommentPostHistory As frmCommentPostHistory = frmCommentPostHistory.Instance
        frmCommentPostHistory.mainWindow = mainWindow
        frmCommentPostHistory.Show()
        ' Cleared once Show has returned, so the next call is no longer blocked.
        isCommentPostHistoryFormCreating = False
        System.Windows.Forms.Application.Run(frmCommentPostHistory)
    End Sub

    Public Sub openCommentStatistics()
        Dim newThread As New System.Threading.Thread(AddressOf openCommentStatisticsThread)
        newThread.IsBackground = True
        newThread.SetApartmentState(ApartmentState.STA)
        newThread.Start()
    End Sub

    ''' <summary>
    ''' The statistics form receives both mainWindow and this window.
    ''' </summary>
    Public Sub openCommentStatisticsThread()
        Dim frmStatistics As New frmStatistics()
        frmStatistics.mainWindow = mainWindow
        frmStatistics.commentPlayer = Me
        frmStatistics.Show()
        System.Windows.Forms.Application.Run(frmStatistics)
    End Sub

    ''' <summary>
    ''' Seeks the graph to the position returned by clsCommon.limitCurrentPostion for a start of 0,
    ''' then resyncs the comment clock: the stopwatch restarts when playing and resets otherwise.
    ''' </summary>
    Private Sub setStartPosition()
        If clsCommon.playingMovieInfo.playingMovieFilePath IsNot Nothing OrElse clsCommon.playingMovieInfo.isCommentOnlyPlaying Then
            Try
                If clsCommon.playingMovieInfo.playingMovieFilePath IsNot Nothing Then
                    Dim seekOption As AMSeekingSeekingFlags
                    ' With SEEK_TO_KEYFRAME set, the seek snaps to a keyframe instead of the exact
                    ' position.
                    If clsCommon.SEEK_TO_KEYFRAME Then
                        seekOption = AMSeekingSeekingFlags.AbsolutePositioning Or AMSeekingSeekingFlags.SeekToKeyFrame
                    Else
                        seekOption = AMSeekingSeekingFlags.AbsolutePositioning
                    End If

                    If mainWindow.ms Is Nothing Then Exit Sub
                    Dim llPos As Long = 0
                    clsCommon.limitCurrentPostion(llPos)
                    ' NoPositioning for the stop position leaves it unchanged.
                    mainWindow.ms.SetPositions(llPos, seekOption, Nothing, AMSeekingSeekingFlags.NoPositioning)
                    ' Dividing by 10,000 gives milliseconds, so a seek position of 50,000,000
                    ' becomes 5,000.
                    clsCommon.currentPositionMilliseconds = llPos / 1000 / 10
                Else
                    ' Comment-only playback always restarts at 0 ms.
                    clsCommon.currentPositionMilliseconds = 0
                End If
                If bPlaying = PLAY_STAT.PLAYING Then
                    clsCommon.sw.Restart()
                Else
                    clsCommon.sw.Reset()
                End If
                mouseWheelStartElapsedMilliseconds = fpsTimer.ElapsedMilliseconds
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Re-times every comment against the broadcast clock that getTOT reads from a .ts file, then
    ''' re-sorts the comments, resets timing and asks open comment windows to reload.
    ''' </summary>
    Private Sub adjustTOT()
        Try
            If clsCommon.playingMovieInfo.playingMovieFilePath IsNot Nothing AndAlso clsCommon.playingMovieInfo.playingMovieFilePath.Length > 0 Then
                ' Works only on .ts files, compared case-insensitively, and only when getTOT
                ' succeeds.
                If Path.GetExtension(clsCommon.playingMovieInfo.playingMovieFilePath).ToLower() = ".ts" Then
                    Dim unixTOT As Long
                    If clsCommon.getTOT(clsCommon.playingMovieInfo.playingMovieFilePath, unixTOT) = True Then
                        Dim r As New Random()

                        Dim rCnt As Integer = 0
                        For Each item In clsCommon.commentList
                            If item.dateUsec IsNot Nothing AndAlso item.dateUsec.Length > 0 Then
                                ' vpos is counted in hundredths of a second after the TOT. A
                                ' comment posted 12 s after it, with a dateUsec of 250000, gets
                                ' (12 + 0.25) * 100 = 1225.
                                item.vpos = (item.postDate - unixTOT + item.dateUsec / 1000000) * 100
                            Else
                                ' Without a microsecond part, a random 0-89 is added, so a comment
                                ' posted 12 s after the TOT gets 1200 to 1289, which spreads
                                ' comments posted in the same second.
                                item.vpos = (item.postDate - unixTOT) * 100 + r.Next(90)
                            End If
                            ' After more than 10,000 comments, the generator is replaced by one
                            ' seeded with Environment.TickCount and the counter starts again.
                            If rCnt > 10000 Then
                                r = New Random(Environment.TickCount)
                                rCnt = 0
                            End If
                            rCnt += 1
                        Next

                        ' The list is re-sorted because every vpos changed. The steps after it
                        ' re-read the player position and restart timing, so drawing uses the new
                        ' values.
                        commentListSort()

                        clsCommon.logElapsedMilliseconds = 0
                        clsCommon.saveCommentShiftValue()

                        Dim posMilliseconds As Long
                        clsCommon.getCurrentPosition(posMilliseconds)
                        clsCommon.currentPositionMilliseconds = posMilliseconds / 1000 / 10

                        If bPlaying = PLAY_STAT.PLAYING Then
                            clsCommon.sw.Restart()
                        Else
                            clsCommon.sw.Reset()
                        End If
                        bForceRecompute = True
                        mouseWheelStartElapsedMilliseconds = fpsTimer.ElapsedMilliseconds

                        ' Open comment list and comment edit windows are flagged to reload the
                        ' changed comments.
                        If frmCommentList.isInstance Then
                            frmCommentList.Instance.bCommentReload = True
                        End If
                        If frmCommentEdit.isInstance Then
                            frmCommentEdit.Instance.bCommentReload = True
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any failure here is shown in a message box rather than ignored.
            MsgBox(ex.Message, vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles mute, sets the volume display flag and swaps the volume label's icon to match the
    ''' new state.
    ''' </summary>
    Private Sub muteVolume()
        mainWindow.saveVolumeCnt = 0
        bVolumeDisplay = True

        If clsCommon.bMute = True Then
            clsCommon.bMute = False
            If mainWindow IsNot Nothing Then
                If mainWindow.ba IsNot Nothing Then
                    mainWindow.ba.put_Volume(clsCommon.volume)
                End If
            End If

            Dim img As New Controls.Image()
            img.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("Resources/sound2.ico", UriKind.Relative))
            lblVolume.Content = img
        Else
            clsCommon.bMute = True
            If mainWindow IsNot Nothing Then
                If mainWindow.ba IsNot Nothing Then
                    ' -10000 is IBasicAudio's silent level, in hundredths of a decibel; unmuting
                    ' puts back clsCommon.volume.
                    mainWindow.ba.put_Volume(-10000)
                End If
            End If

            Dim img As New Controls.Image()
            img.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("Resources/myu01.ico", UriKind.Relative))
            lblVolume.Content = img
        End If
    End Sub

End Class
