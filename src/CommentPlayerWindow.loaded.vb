' Finishes setting up the player window once WPF has loaded it. It reads the display scale, can
' turn on DWM glass behind the window, scales the playback controls by a zoom setting, and builds
' its own caption buttons when the frame is removed. It then builds the whole right-click menu
' tree in code, wires each item to a handler in the partial class, and sets checkable items from
' the stored settings. Lastly it opens the side windows the settings ask for, starts the timer and
' chooses one of three ways to drive frames before starting the helper threads. Steps depend on
' earlier ones, so the order matters: controls are sized before the panel height is derived from
' them, and every control is on canvas1 before setControlOpacity and controlReset run.
Option Strict Off
Imports System.Threading
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports System.Windows.Interop

Partial Public Class CommentPlayerWindow
    Inherits Window

    ''' <summary>
    ''' Runs through the Handles clause after the window has a presentation source and a native
    ''' handle, which the DPI lookup and the interop calls below both need.
    ''' </summary>
    Private Sub CommentPlayer_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        ' PresentationSource.FromVisual gives the source the window is shown in, and its
        ' CompositionTarget transform maps device-independent units to physical pixels.
        Dim _source As PresentationSource = PresentationSource.FromVisual(Me)
        ' M11 is the horizontal scale factor, so windowDpi holds a ratio, not a DPI count: 1.0 at
        ' 96 DPI, 1.5 at 144 DPI, 2.0 at 192 DPI.
        windowDpi = _source.CompositionTarget.TransformToDevice.M11 'M11は変数名じゃない
        removeFrame()

        'Aeroガラス有効化
        If bAeroGlass = True Then
            ' Any failure in the interop calls is caught. The message is shown and bAeroGlass is
            ' set to False, so after this block the flag is True only if every call went through.
            Try
                Dim hwnd = (New WindowInteropHelper(Me)).Handle
                ' Both the WPF background and the HwndSource composition background are made
                ' transparent. If either stayed opaque, it would paint over the area that DWM is
                ' asked to show through.
                Me.Background = Brushes.Transparent
                Dim hwndSrc = HwndSource.FromHwnd(hwnd)
                hwndSrc.CompositionTarget.BackgroundColor = Colors.Transparent
                Dim bb As New DWM_BLURBEHIND
                bb.fEnable = True
                ' A value of 3 sets both the enable flag and the blur-region flag of the DWM_BB
                ' flags, so the call uses both fEnable and hRgnBlur.
                bb.dwFlags = 3
                ' A zero-sized elliptic region, from 0,0 to 0,0, is passed as the blur region, so
                ' that region covers no area of the window.
                Dim hRgn As IntPtr = CreateEllipticRgn(0, 0, 0, 0)
                bb.hRgnBlur = hRgn
                DwmEnableBlurBehindWindow(hwnd, bb)
            Catch ex As Exception
                MsgBox(ex.Message)
                ' Clearing the flag here lets any later check of bAeroGlass see that glass is not
                ' active, even though the background may already have been set transparent above.
                bAeroGlass = False
            End Try
        End If

        ' The seek-bar surface is a Windows Forms PictureBox hosted in a WindowsFormsHost. It
        ' starts at 1x1 pixel at the origin with its host collapsed, and the pair is kept in
        ' picSeekBar and picSeekBarHost.
        Dim CanvasHost As New Forms.Integration.WindowsFormsHost
        Dim pw As New Forms.PictureBox
        CanvasHost.Child = pw
        pw.Left = 0
        pw.Top = 0
        pw.Width = 1
        pw.Height = 1
        CanvasHost.HorizontalAlignment = HorizontalAlignment.Left
        CanvasHost.VerticalAlignment = VerticalAlignment.Top
        ' Turning Focusable off keeps the WPF host from taking keyboard focus for the hosted
        ' control.
        CanvasHost.Focusable = False
        canvas1.Children.Add(CanvasHost)

        picSeekBar = pw
        picSeekBarHost = CanvasHost
        ' Collapsed takes no layout space at all, whereas the Hidden used for txtComment further
        ' down keeps the element's space.
        picSeekBarHost.Visibility = Visibility.Collapsed

        HorizontalAlignment = HorizontalAlignment.Left
        VerticalAlignment = VerticalAlignment.Top

        ' A controlZoom below 1 is raised to 1, so controls can only grow. With 1.5, a 24-unit
        ' button becomes 36; with 0.8, it stays at 24.
        If controlZoom < 1 Then controlZoom = 1
        ' Each width and height is multiplied in place from its current value. The results are
        ' right only if the controls still have their declared sizes when this runs.
        btnPlay.Width = btnPlay.Width * controlZoom
        btnPlay.Height = btnPlay.Height * controlZoom
        btnStop.Width = btnStop.Width * controlZoom
        btnStop.Height = btnStop.Height * controlZoom
        btnPrev.Width = btnPrev.Width * controlZoom
        btnPrev.Height = btnPrev.Height * controlZoom
        btnNext.Width = btnNext.Width * controlZoom
        btnNext.Height = btnNext.Height * controlZoom
        btnPrevFile.Width = btnPrevFile.Width * controlZoom
        btnPrevFile.Height = btnPrevFile.Height * controlZoom
        btnNextFile.Width = btnNextFile.Width * controlZoom
        btnNextFile.Height = btnNextFile.Height * controlZoom
        btnSpeed.Width = btnSpeed.Width * controlZoom
        btnSpeed.Height = btnSpeed.Height * controlZoom
        lblTime.Width = lblTime.Width * controlZoom
        lblTime.Height = lblTime.Height * controlZoom
        'フォント拡大率はbtnPlayの縮小率とは分けないと見栄えが良くないかも
        lblTime.FontSize = lblTime.FontSize * controlZoom
        ' The comment toggle, the volume label and the volume slider scale by the same factor.
        ' lblTime, above, also scales its font size.
        tbComment.Width = tbComment.Width * controlZoom
        tbComment.Height = tbComment.Height * controlZoom
        lblVolume.Width = lblVolume.Width * controlZoom
        lblVolume.Height = lblVolume.Height * controlZoom
        slVolume.Width = slVolume.Width * controlZoom
        slVolume.Height = slVolume.Height * controlZoom
        ' Slider1 only takes its height, copied from the play button after scaling, so this line
        ' must stay below the scaling lines.
        Slider1.Height = btnPlay.Height
        ' Worked example: a 24-unit play button at zoom 1.5 becomes 36, so CONTROL_PANEL_HEIGHT is
        ' CInt(42) = 42. A fractional sum is rounded by CInt using banker's rounding, so 37.5
        ' becomes 38 and 36.5 becomes 36.
        CONTROL_PANEL_HEIGHT = CInt(btnPlay.Height + 6) 'デバイスに依存しないピクセル(DIP)
        ' CAPTION_HEIGHT comes from clsCommon and is used as both width and height for each of the
        ' three custom caption buttons.
        CAPTION_HEIGHT = clsCommon.CAPTION_HEIGHT

        ' Without the standard frame, the window draws its own close, maximize and minimize
        ' buttons on canvas1. Each is a Label holding an icon at 0.6 opacity, with four mouse
        ' handlers attached here through AddHandler rather than a Handles clause.
        If bWindowFramRemove Then

            '閉じるボタンを追加
            Dim Img_close As New Image
            Img_close.Source = New BitmapImage(New Uri("Resources/close.ico", UriKind.Relative))
            Img_close.Stretch = Stretch.Fill
            ' The image fills the label, and zero padding makes the icon cover the whole
            ' CAPTION_HEIGHT square.
            lblCloseBtn.Content = Img_close
            lblCloseBtn.Padding = New Thickness(0.0F)
            lblCloseBtn.Opacity = 0.6
            lblCloseBtn.Width = CAPTION_HEIGHT
            lblCloseBtn.Height = CAPTION_HEIGHT
            ' A non-focusable label leaves keyboard focus where it was when the caption button is
            ' clicked.
            lblCloseBtn.Focusable = False
            AddHandler lblCloseBtn.MouseLeftButtonDown, AddressOf lblCloseBtn_MouseLeftButtonDown
            AddHandler lblCloseBtn.MouseLeftButtonUp, AddressOf lblCloseBtn_MouseLeftButtonUp
            AddHandler lblCloseBtn.MouseEnter, AddressOf lblCloseBtn_MouseEnter
            AddHandler lblCloseBtn.MouseLeave, AddressOf lblCloseBtn_MouseLeave
            canvas1.Children.Add(lblCloseBtn)

            '最大化ボタンを追加
            Dim Img_max As New Image
            Img_max.Source = New BitmapImage(New Uri("Resources/max.ico", UriKind.Relative))
            Img_max.Stretch = Stretch.Fill
            ' Same construction as the close button: icon content, zero padding, 0.6 opacity, a
            ' square of CAPTION_HEIGHT and the same four mouse events.
            lblMaxBtn.Content = Img_max
            lblMaxBtn.Padding = New Thickness(0.0F)
            lblMaxBtn.Opacity = 0.6
            lblMaxBtn.Width = CAPTION_HEIGHT
            lblMaxBtn.Height = CAPTION_HEIGHT
            lblMaxBtn.Focusable = False
            AddHandler lblMaxBtn.MouseLeftButtonDown, AddressOf lblMaxBtn_MouseLeftButtonDown
            AddHandler lblMaxBtn.MouseLeftButtonUp, AddressOf lblMaxBtn_MouseLeftButtonUp
            AddHandler lblMaxBtn.MouseEnter, AddressOf lblMaxBtn_MouseEnter
            AddHandler lblMaxBtn.MouseLeave, AddressOf lblMaxBtn_MouseLeave
            canvas1.Children.Add(lblMaxBtn)

            '最小化ボタンを追加
            Dim Img_min As New Image
            Img_min.Source = New BitmapImage(New Uri("Resources/min.ico", UriKind.Relative))
            Img_min.Stretch = Stretch.Fill
            ' Third caption button, built in the same way as the two above.
            lblMinBtn.Content = Img_min
            lblMinBtn.Padding = New Thickness(0.0F)
            lblMinBtn.Opacity = 0.6
            lblMinBtn.Width = CAPTION_HEIGHT
            lblMinBtn.Height = CAPTION_HEIGHT
            lblMinBtn.Focusable = False
            AddHandler lblMinBtn.MouseLeftButtonDown, AddressOf lblMinBtn_MouseLeftButtonDown
            AddHandler lblMinBtn.MouseLeftButtonUp, AddressOf lblMinBtn_MouseLeftButtonUp
            AddHandler lblMinBtn.MouseEnter, AddressOf lblMinBtn_MouseEnter
            AddHandler lblMinBtn.MouseLeave, AddressOf lblMinBtn_MouseLeave
            canvas1.Children.Add(lblMinBtn)

            'リサイズボーダー時はWindow標準のものを使う
            If bWindowResizeBorder Then
                ' With a resize border, the three custom buttons are still created, wired and
                ' added to canvas1; they are only collapsed.
                lblCloseBtn.Visibility = Visibility.Collapsed
                lblMaxBtn.Visibility = Visibility.Collapsed
                lblMinBtn.Visibility = Visibility.Collapsed
            End If


        End If

        ' txtComment gets fixed absolute values instead of being multiplied by controlZoom, so its
        ' size and font stay the same at any zoom.
        txtComment.Width = 175
        txtComment.Height = 19
        txtComment.FontSize = 12
        txtComment.FontFamily = New FontFamily("MS UI Gothic")
        txtComment.Opacity = 0.8
        AddHandler txtComment.KeyDown, AddressOf txtComment_KeyDown
        AddHandler txtComment.TextChanged, AddressOf txtComment_TextChanged
        ' txtComment is added to canvas1 last among the controls, and it is in place before the
        ' two calls below run.
        canvas1.Children.Add(txtComment)

        ' setControlOpacity and controlReset are called only after every control above has been
        ' sized and added to canvas1.
        Call setControlOpacity()

        Call controlReset()

        '初期表示
        If COMMENT_AREA_DISPLAY = True Then
            ' With COMMENT_AREA_DISPLAY off, the box is Hidden rather than Collapsed, so it keeps
            ' its place in layout while not shown.
            txtComment.Visibility = Visibility.Visible
        Else
            txtComment.Visibility = Visibility.Hidden
        End If

        '速度変更メニューをセット
        currentSpeedMenu.Header = "現在の速度"
        ' The speed menu opens with the current-speed entry, then a separator and two step entries
        ' of plus or minus 0.1. After another separator come the presets parsed below.
        AddHandler currentSpeedMenu.Click, AddressOf speedInput

        speedMenu.Items.Add(currentSpeedMenu)

        speedMenu.Items.Add(New Separator)

        Dim speedUpperItem As New MenuItem()
        speedUpperItem.Header = "少し速く(+0.1倍)"
        AddHandler speedUpperItem.Click, AddressOf speedUp
        speedMenu.Items.Add(speedUpperItem)

        Dim speedLowerItem As New MenuItem()
        speedLowerItem.Header = "少し遅く(-0.1倍)"
        AddHandler speedLowerItem.Click, AddressOf speedDown
        speedMenu.Items.Add(speedLowerItem)

        speedMenu.Items.Add(New Separator)

        '定型サイズ
        Dim speedXList As New List(Of Double)
        ' SPEED_CHANGE_LIST is split on commas, and each piece is trimmed and kept only if it
        ' parses to a value above 0. For example, "0.5, 1,abc, -2 ,1.5" gives 0.5, 1 and 1.5 in
        ' that order, because TryParse leaves r at 0 for "abc".
        For Each item In Split(SPEED_CHANGE_LIST, ",")
            Dim r As Double = 0
            Double.TryParse(item.Trim, r)
            If r > 0 Then
                ' The piece is converted a second time with CDbl. It has just parsed under the
                ' same culture, so the value equals r.
                speedXList.Add(CDbl(item.Trim))
            End If
        Next

        ' Duplicates are not removed, so "1,1" gives two identical menu items. Items appear in the
        ' order they were listed.
        For Each speedValue In speedXList
            Dim speedXMenuItem As New MenuItem()
            speedXMenuItem.Header = speedValue & "倍"
            ' Tag carries the Double multiplier, so the one speedX handler shared by every preset
            ' item can get the value from whichever item raised Click. The items are also
            ' collected in speedXMenuList.
            speedXMenuItem.Tag = speedValue
            AddHandler speedXMenuItem.Click, AddressOf speedX
            speedMenu.Items.Add(speedXMenuItem)
            speedXMenuList.Add(speedXMenuItem)
        Next

        ' popupMenuClosed is attached to the context menu itself, not to any item.
        AddHandler popupMenu.Closed, AddressOf popupMenuClosed

        '-------------------------------

        'プレイリスト
        Dim playListMenu As New MenuItem
        ' Top-level items are added in this order: playlist, bookmark and section submenu,
        ' settings, browser and file items, comment-fetch submenu, tracks, filters, end-of-play
        ' submenu, toggles, size submenu, comment tools and per-comment actions.
        playListMenu.Header = "プレイリスト"
        Dim Img_playlist As New Image
        Img_playlist.Source = New BitmapImage(New Uri("Images/list07.png", UriKind.Relative))
        playListMenu.Icon = Img_playlist
        AddHandler playListMenu.Click, AddressOf openPlayListWindow
        popupMenu.Items.Add(playListMenu)

        '-------------------------------

        'ブックマーク/区間など
        Dim bookmarkRepeatMenu As New MenuItem
        ' bookmarkRepeatMenu has no Click handler; it only serves as the parent of the bookmark,
        ' section and history items below.
        bookmarkRepeatMenu.Header = "ブックマーク/区間/その他"
        Dim Img_bookmark As New Image
        Img_bookmark.Source = New BitmapImage(New Uri("Images/bkmark03.png", UriKind.Relative))
        bookmarkRepeatMenu.Icon = Img_bookmark
        ' The submenu is attached to popupMenu first and its children are added afterwards; since
        ' the same objects are shared, the order does not affect the result.
        popupMenu.Items.Add(bookmarkRepeatMenu)

        'ブックマーク
        Dim bookmarkFavFileMenu As New MenuItem
        bookmarkFavFileMenu.Header = "再生中のファイルをお気に入りへ追加"
        AddHandler bookmarkFavFileMenu.Click, AddressOf bookmarkFavFile
        bookmarkRepeatMenu.Items.Add(bookmarkFavFileMenu)

        Dim bookmarkFavMenu As New MenuItem
        bookmarkFavMenu.Header = "現在の再生位置をお気に入りへ追加"
        AddHandler bookmarkFavMenu.Click, AddressOf bookmarkFav
        bookmarkRepeatMenu.Items.Add(bookmarkFavMenu)

        Dim bookmarkSaveMenu As New MenuItem
        bookmarkSaveMenu.Header = "現在の再生位置を名前を付けて保存"
        AddHandler bookmarkSaveMenu.Click, AddressOf bookmarkSave
        bookmarkRepeatMenu.Items.Add(bookmarkSaveMenu)

        Dim bookmarkOpenMenu As New MenuItem
        bookmarkOpenMenu.Header = "保存したファイルから再生位置を復元"
        AddHandler bookmarkOpenMenu.Click, AddressOf bookmarkOpen
        bookmarkRepeatMenu.Items.Add(bookmarkOpenMenu)

        Dim bookmarkFavFolderMenu As New MenuItem
        bookmarkFavFolderMenu.Header = "お気に入りブックマーク保存フォルダを開く"
        Dim Img_bookmarkFolder As New Image
        Img_bookmarkFolder.Source = New BitmapImage(New Uri("Images/fileopen3.ico", UriKind.Relative))
        bookmarkFavFolderMenu.Icon = Img_bookmarkFolder
        AddHandler bookmarkFavFolderMenu.Click, AddressOf bookmarkFavFolder
        bookmarkRepeatMenu.Items.Add(bookmarkFavFolderMenu)
        bookmarkRepeatMenu.Items.Add(New Separator)

        '区間
        Dim repeatStartMenu As New MenuItem
        repeatStartMenu.Header = "区間開始位置"
        Dim Img_repeatStart As New Image
        Img_repeatStart.Source = New BitmapImage(New Uri("Images/a04.png", UriKind.Relative))
        repeatStartMenu.Icon = Img_repeatStart
        ' The section start and end items both use icons loaded from Images, and section removal
        ' follows them without an icon.
        AddHandler repeatStartMenu.Click, AddressOf repeatHome
        bookmarkRepeatMenu.Items.Add(repeatStartMenu)

        Dim repeatEndMenu As New MenuItem
        repeatEndMenu.Header = "区間終了位置"
        Dim Img_repeatEnd As New Image
        Img_repeatEnd.Source = New BitmapImage(New Uri("Images/b04.png", UriKind.Relative))
        repeatEndMenu.Icon = Img_repeatEnd
        AddHandler repeatEndMenu.Click, AddressOf repeatEnd
        bookmarkRepeatMenu.Items.Add(repeatEndMenu)

        Dim repeatDeleteMenu As New MenuItem
        repeatDeleteMenu.Header = "区間解除"
        AddHandler repeatDeleteMenu.Click, AddressOf repeatDelete
        bookmarkRepeatMenu.Items.Add(repeatDeleteMenu)

        bookmarkRepeatMenu.Items.Add(New Separator)

        '区間をGIF出力
        Dim repeatGifMenu As New MenuItem
        repeatGifMenu.Header = "区間をGIFに変換"
        AddHandler repeatGifMenu.Click, AddressOf openToGif
        ' Converting to GIF and cutting the section are separate entries with separate handlers,
        ' placed after the section controls they work on.
        bookmarkRepeatMenu.Items.Add(repeatGifMenu)

        '区間を切り抜いて出力
        Dim cutMovieMenu As New MenuItem
        cutMovieMenu.Header = "区間をカットして出力"
        AddHandler cutMovieMenu.Click, AddressOf openMovieCut
        bookmarkRepeatMenu.Items.Add(cutMovieMenu)

        bookmarkRepeatMenu.Items.Add(New Separator)
        'コメント投稿履歴
        Dim commentPostHistoryMenu As New MenuItem
        commentPostHistoryMenu.Header = "コメント投稿履歴"
        AddHandler commentPostHistoryMenu.Click, AddressOf openCommentPostHistory
        bookmarkRepeatMenu.Items.Add(commentPostHistoryMenu)

        'コメント統計情報
        Dim commentStaticticsMenu As New MenuItem
        Dim Img_commentStatistics As New Image
        Img_commentStatistics.Source = New BitmapImage(New Uri("Resources/toukei.ico", UriKind.Relative))
        commentStaticticsMenu.Header = "コメント統計情報"
        commentStaticticsMenu.Icon = Img_commentStatistics
        AddHandler commentStaticticsMenu.Click, AddressOf openCommentStatistics
        ' The statistics item is the last child of bookmarkRepeatMenu. The next top-level item is
        ' settings.
        bookmarkRepeatMenu.Items.Add(commentStaticticsMenu)

        '-------------------------------

        Dim configMenu As New MenuItem
        configMenu.Header = "設定"
        Dim Img_config As New Image
        Img_config.Source = New BitmapImage(New Uri("Images/setting3.png", UriKind.Relative))
        configMenu.Icon = Img_config
        AddHandler configMenu.Click, AddressOf openConfigWindow
        popupMenu.Items.Add(configMenu)

        '-------------------------------

        'ブラウザで開く
        Dim Img_link As New Image
        Img_link.Source = New BitmapImage(New Uri("Images/urlopen01.ico", UriKind.Relative))
        ' openBrowserMenu, tagMenu and openFolderMenu are fields rather than locals, so they stay
        ' reachable from other members after setup. Items held in locals cannot be reached once
        ' this method ends.
        openBrowserMenu.Header = "ブラウザで開く"
        openBrowserMenu.Icon = Img_link
        AddHandler openBrowserMenu.Click, AddressOf openBrowser
        popupMenu.Items.Add(openBrowserMenu)

        '動画情報内のニコニコのリンクを開く メニューを作成（追加は動的に）
        Dim Img_link2 As New Image
        Img_link2.Source = New BitmapImage(New Uri("Images/link02.ico", UriKind.Relative))
        tagMenu.Header = "動画情報内のリンクを開く"
        tagMenu.Icon = Img_link2
        ' tagMenu gets a header and an icon but no Click handler and no children here.
        popupMenu.Items.Add(tagMenu)

        Dim Img_folder As New Image
        Img_folder.Source = New BitmapImage(New Uri("Images/fileopen3.ico", UriKind.Relative))
        openFolderMenu.Header = "再生中ファイルのフォルダを開く"
        openFolderMenu.Icon = Img_folder
        AddHandler openFolderMenu.Click, AddressOf openFolder
        popupMenu.Items.Add(openFolderMenu)

        '動画/コメントファイルを開く
        Dim openCommentFileMenu As New MenuItem
        openCommentFileMenu.Header = "動画またはコメントファイルを開く"
        Dim Img_comefileOpen1 As New Image
        Img_comefileOpen1.Source = New BitmapImage(New Uri("Images/comeopen3.png", UriKind.Relative))
        openCommentFileMenu.Icon = Img_comefileOpen1
        AddHandler openCommentFileMenu.Click, AddressOf openCommentFile
        popupMenu.Items.Add(openCommentFileMenu)

        '-------------------------------

        'コメント取得
        Dim getCommentMenu As New MenuItem
        getCommentMenu.Header = "コメント取得/コメント表示制限"
        Dim Img_comedown As New Image
        Img_comedown.Source = New BitmapImage(New Uri("Images/comedown3.png", UriKind.Relative))
        getCommentMenu.Icon = Img_comedown
        ' getCommentMenu is only a parent. Its children are, in order: recent fetch, five
        ' past-count fetches, dated and parameter or offset fetches, the past-log fetch, site
        ' switch, display limits, the NG toggle and drawing-area settings.
        popupMenu.Items.Add(getCommentMenu)

        Dim getNewCommentMenu As New MenuItem
        getNewCommentMenu.Header = "直近のコメントを取得"
        AddHandler getNewCommentMenu.Click, AddressOf getNewComment
        getCommentMenu.Items.Add(getNewCommentMenu)

        'コメントを過去方向に遡って取得
        getCommentMenu.Items.Add(New Separator)
        '過去コメント取得ボタン
        Dim getLogComment1000Menu As New MenuItem
        getLogComment1000Menu.Header = "過去のコメントを1000件取得"
        ' Each of the five past-comment counts, from 1000 to 5000, has its own handler rather than
        ' one handler reading a Tag as the speed presets do.
        AddHandler getLogComment1000Menu.Click, AddressOf getLogComment1000
        getCommentMenu.Items.Add(getLogComment1000Menu)

        '過去コメント取得ボタン
        Dim getLogComment2000Menu As New MenuItem
        getLogComment2000Menu.Header = "過去のコメントを2000件取得"
        AddHandler getLogComment2000Menu.Click, AddressOf getLogComment2000
        getCommentMenu.Items.Add(getLogComment2000Menu)

        '過去コメント取得ボタン
        Dim getLogComment3000Menu As New MenuItem
        getLogComment3000Menu.Header = "過去のコメントを3000件取得"
        AddHandler getLogComment3000Menu.Click, AddressOf getLogComment3000
        getCommentMenu.Items.Add(getLogComment3000Menu)

        '過去コメント取得ボタン
        Dim getLogComment4000Menu As New MenuItem
        getLogComment4000Menu.Header = "過去のコメントを4000件取得"
        AddHandler getLogComment4000Menu.Click, AddressOf getLogComment4000
        getCommentMenu.Items.Add(getLogComment4000Menu)

        '過去コメント取得ボタン
        Dim getLogComment5000Menu As New MenuItem
        getLogComment5000Menu.Header = "過去のコメントを5000件取得"
        AddHandler getLogComment5000Menu.Click, AddressOf getLogComment5000
        getCommentMenu.Items.Add(getLogComment5000Menu)

        '日時指定でコメント取得
        getCommentMenu.Items.Add(New Separator)
        commentGetLogMinDateMenu.Header = "日時を指定して過去のコメントを取得(ニコ動)"
        Dim Img_calendar3 As New Image
        Img_calendar3.Source = New BitmapImage(New Uri("Images/calend033.ico", UriKind.Relative))
        commentGetLogMinDateMenu.Icon = Img_calendar3
        AddHandler commentGetLogMinDateMenu.Click, AddressOf getLogCommentMinDate
        getCommentMenu.Items.Add(commentGetLogMinDateMenu)

        'パラメータを指定してコメント取得(commeon_dll)
        If commeon_dll = True Then
            commentGetParamMenu.Header = "パラメータを指定してコメントを取得(ひま動)"
            AddHandler commentGetParamMenu.Click, AddressOf getParamComment
            getCommentMenu.Items.Add(commentGetParamMenu)
        End If

        'オフセットを指定してコメント取得(YouTube)
        commentGetYoutubeOffsetMenu.Header = "動画再生位置からリプレイチャットを取得(YouTube)"
        AddHandler commentGetYoutubeOffsetMenu.Click, AddressOf getOffsetYoutubeComment
        ' The offset-based fetch item is always added, whatever the settings.
        getCommentMenu.Items.Add(commentGetYoutubeOffsetMenu)

        getCommentMenu.Items.Add(New Separator)
        Dim getNicoJikkyoLogMenu As New MenuItem
        getNicoJikkyoLogMenu.Header = "ニコニコ実況の過去ログコメントを取得"
        Dim Img_nico As New Image
        Img_nico.Source = New BitmapImage(New Uri("Resources/nico.ico", UriKind.Relative))
        getNicoJikkyoLogMenu.Icon = Img_nico
        AddHandler getNicoJikkyoLogMenu.Click, AddressOf getNicoJikkyoLog
        getCommentMenu.Items.Add(getNicoJikkyoLogMenu)

        ' This separator is a field, unlike the New Separator instances elsewhere, so it can be
        ' referred to after setup together with commentSiteSwitchMenu.
        getCommentMenu.Items.Add(commentSiteSwitchSeparator)

        commentSiteSwitchMenu.Header = "コメントの取得先を変更"
        AddHandler commentSiteSwitchMenu.Click, AddressOf switchCommentGetSite
        getCommentMenu.Items.Add(commentSiteSwitchMenu)

        getCommentMenu.Items.Add(New Separator)

        commentDisplayLimitAllMenu.Header = "すべてのコメントを表示"
        AddHandler commentDisplayLimitAllMenu.Click, AddressOf displayCommentLimitAll
        ' The five display-limit items are separate fields with separate handlers. None of them is
        ' made checkable and no check state is set here.
        getCommentMenu.Items.Add(commentDisplayLimitAllMenu)

        commentDisplayLimit100Menu.Header = "コメント表示数を100/分に制限"
        AddHandler commentDisplayLimit100Menu.Click, AddressOf displayCommentLimit100
        getCommentMenu.Items.Add(commentDisplayLimit100Menu)

        commentDisplayLimit300Menu.Header = "コメント表示数を300/分に制限"
        AddHandler commentDisplayLimit300Menu.Click, AddressOf displayCommentLimit300
        getCommentMenu.Items.Add(commentDisplayLimit300Menu)

        commentDisplayLimit500Menu.Header = "コメント表示数を500/分に制限"
        AddHandler commentDisplayLimit500Menu.Click, AddressOf displayCommentLimit500
        getCommentMenu.Items.Add(commentDisplayLimit500Menu)

        commentDisplayLimit1000Menu.Header = "コメント表示数を1000/分に制限"
        AddHandler commentDisplayLimit1000Menu.Click, AddressOf displayCommentLimit1000
        getCommentMenu.Items.Add(commentDisplayLimit1000Menu)

        '弾幕モードになるコメントは表示しない
        danmakuModeNoDisplayMenu.Header = "弾幕モードになるコメントは表示しない"
        AddHandler danmakuModeNoDisplayMenu.Click, AddressOf danmakuModeNoDisplay
        ' The item that hides comments which would trigger the dense mode is also a field with no
        ' check state set here.
        getCommentMenu.Items.Add(danmakuModeNoDisplayMenu)

        '-------------------------------
        getCommentMenu.Items.Add(New Separator)

        'NG設定を使用しない
        ngAllCancelMenu.Header = "NG設定を使用しない"
        AddHandler ngAllCancelMenu.Click, AddressOf ngAllCencel
        ' ngAllCancelMenu sits between two separators, on its own, and is a field like the limit
        ' items.
        getCommentMenu.Items.Add(ngAllCancelMenu)

        '-------------------------------
        getCommentMenu.Items.Add(New Separator)

        'コメントを描画する範囲を変更
        commentDisplayAreaSettingModeMenu.Header = "コメント表示領域設定"
        AddHandler commentDisplayAreaSettingModeMenu.Click, AddressOf commentDisplayAreaSettingMode
        ' Both drawing-area items are fields added at the end of the comment submenu.
        getCommentMenu.Items.Add(commentDisplayAreaSettingModeMenu)
        'コメントの描画範囲を動画の高さに制限する
        commentDrawVideoSizeMenu.Header = "コメントの描画範囲を動画の高さに制限する"
        AddHandler commentDrawVideoSizeMenu.Click, AddressOf setCommentDrawVideoSize
        getCommentMenu.Items.Add(commentDrawVideoSizeMenu)

        '-------------------------------

        'トラックを選択
        trackSelectMenu.Header = "トラック/音量バランス"
        Dim Img_spk As New Image
        Img_spk.Source = New BitmapImage(New Uri("Images/audio03.png", UriKind.Relative))
        trackSelectMenu.Icon = Img_spk
        ' trackSelectMenu and filterMenu get icons and no handler or children in this method.
        popupMenu.Items.Add(trackSelectMenu)

        '-------------------------------

        'フィルタ
        filterMenu.Header = "フィルタ"
        Dim Img_filter As New Image
        Img_filter.Source = New BitmapImage(New Uri("Images/filter01.ico", UriKind.Relative))
        filterMenu.Icon = Img_filter
        popupMenu.Items.Add(filterMenu)

        popupMenu.Items.Add(New Separator)

        '再生終了時の動作
        playEndMenu.Header = "再生終了後の動作"
        popupMenu.Items.Add(playEndMenu)

        '何もしない
        noActionMenu.Header = "何もしない"
        ' The three end-of-play actions are checkable, but nothing here sets which one is checked
        ' or makes them exclusive of each other.
        noActionMenu.IsCheckable = True
        AddHandler noActionMenu.Click, AddressOf noActionSelect
        playEndMenu.Items.Add(noActionMenu)

        'リピート再生
        repeatMenu.Header = "リピート再生"
        repeatMenu.IsCheckable = True
        AddHandler repeatMenu.Click, AddressOf repeatPlaySelect
        playEndMenu.Items.Add(repeatMenu)

        'アプリケーションを終了
        appCloseMenu.Header = "アプリケーションを終了"
        appCloseMenu.IsCheckable = True
        AddHandler appCloseMenu.Click, AddressOf appCloseSelect
        playEndMenu.Items.Add(appCloseMenu)

        playEndMenu.Items.Add(New Separator)

        'フルスクリーンを解除
        fullScreenCancelMenu.Header = "フルスクリーンを解除"
        fullScreenCancelMenu.IsCheckable = True
        AddHandler fullScreenCancelMenu.Click, AddressOf fullScreenCancelSelect
        ' fullScreenCancelMenu follows a separator and can be checked on its own, apart from the
        ' three actions above.
        playEndMenu.Items.Add(fullScreenCancelMenu)

        'このウィンドウを常に最前面に
        topMostMenu.Header = "このウィンドウを常に最前面に"
        topMostMenu.IsCheckable = True
        AddHandler topMostMenu.Click, AddressOf commentPlayerTopMost
        ' COMMENT_PLAYER_TOP_MOST is applied to both this window and mainWindow and mirrored in
        ' the check mark, so the menu and both windows agree at startup.
        If COMMENT_PLAYER_TOP_MOST = True Then
            Me.mainWindow.Topmost = True
            Me.Topmost = True
            topMostMenu.IsChecked = True
        Else
            Me.Topmost = False
            Me.mainWindow.Topmost = False
            topMostMenu.IsChecked = False
        End If
        popupMenu.Items.Add(topMostMenu)

        '操作パネルを常に表示する
        controlPanelMenu.Header = "操作パネルを常に表示"
        controlPanelMenu.IsCheckable = True
        AddHandler controlPanelMenu.Click, AddressOf controlPanelDisplay
        ' The check mark only reflects CONTROL_PANEL_DISPLAY here. Showing or hiding the panel is
        ' not done in this method.
        If CONTROL_PANEL_DISPLAY = True Then
            controlPanelMenu.IsChecked = True
        Else
            controlPanelMenu.IsChecked = False
        End If
        popupMenu.Items.Add(controlPanelMenu)

        '棒読みちゃんと連携
        bouyomichanMenu.Header = "棒読みちゃんと連携"
        bouyomichanMenu.IsCheckable = True
        AddHandler bouyomichanMenu.Click, AddressOf bouyomichanClick
        ' BOUYOMICHAN_CONNECT sets only the check mark. The loop thread started at the end runs
        ' whatever this value is.
        If BOUYOMICHAN_CONNECT = True Then
            bouyomichanMenu.IsChecked = True
        Else
            bouyomichanMenu.IsChecked = False
        End If
        popupMenu.Items.Add(bouyomichanMenu)

        'サイズ/拡大率
        Dim zoomMenu As New MenuItem
        zoomMenu.Header = "サイズ・位置"
        Dim Img_zoom As New Image
        Img_zoom.Source = New BitmapImage(New Uri("Images/size4.png", UriKind.Relative))
        zoomMenu.Icon = Img_zoom
        ' The size and position submenu holds the percentage sizes, the fixed aspect ratios, the
        ' aspect-ratio settings, reset, fit and transparency.
        popupMenu.Items.Add(zoomMenu)

        'サイズ/拡大率 50%
        Dim zoom50Menu As New MenuItem
        zoom50Menu.Header = "ウィンドウサイズを動画の50%に変更"
        AddHandler zoom50Menu.Click, AddressOf zoom50
        ' The five percentage items each have their own handler, from zoom50 to zoom200.
        zoomMenu.Items.Add(zoom50Menu)

        'サイズ/拡大率 75%
        Dim zoom75Menu As New MenuItem
        zoom75Menu.Header = "ウィンドウサイズを動画の75%に変更"
        AddHandler zoom75Menu.Click, AddressOf zoom75
        zoomMenu.Items.Add(zoom75Menu)

        'サイズ/拡大率 100%
        Dim zoom100Menu As New MenuItem
        zoom100Menu.Header = "ウィンドウサイズを動画の100%に変更"
        AddHandler zoom100Menu.Click, AddressOf zoom100
        zoomMenu.Items.Add(zoom100Menu)

        'サイズ/拡大率 150%
        Dim zoom150Menu As New MenuItem
        zoom150Menu.Header = "ウィンドウサイズを動画の150%に変更"
        AddHandler zoom150Menu.Click, AddressOf zoom150
        zoomMenu.Items.Add(zoom150Menu)

        'サイズ/拡大率 200%
        Dim zoom200Menu As New MenuItem
        zoom200Menu.Header = "ウィンドウサイズを動画の200%に変更"
        AddHandler zoom200Menu.Click, AddressOf zoom200
        zoomMenu.Items.Add(zoom200Menu)

        'サイズ/拡大率 4:3
        Dim zoom43Menu As New MenuItem
        zoom43Menu.Header = "ウィンドウサイズを4:3に変更"
        AddHandler zoom43Menu.Click, AddressOf zoom43
        zoomMenu.Items.Add(zoom43Menu)

        'サイズ/拡大率 16:9
        Dim zoom169Menu As New MenuItem
        zoom169Menu.Header = "ウィンドウサイズを16:9に変更"
        AddHandler zoom169Menu.Click, AddressOf zoom169
        zoomMenu.Items.Add(zoom169Menu)

        'サイズ/拡大率 動画に合わせる
        Dim zoomVideoAspectMenu2 As New MenuItem
        zoomVideoAspectMenu2.Header = "ウィンドウサイズを動画のアスペクト比に変更"
        AddHandler zoomVideoAspectMenu2.Click, AddressOf zoomVideoAspect
        zoomMenu.Items.Add(zoomVideoAspectMenu2)

        'ウィンドウサイズを動画のアスペクト比に固定
        windowAspectFixedMenu.Header = "ウィンドウサイズを動画のアスペクト比に固定"
        AddHandler windowAspectFixedMenu.Click, AddressOf windowAspectFixed
        ' windowAspectFixedMenu is a field and is not made checkable here, unlike zoomFitMenu and
        ' videoTransparentMenu below.
        zoomMenu.Items.Add(windowAspectFixedMenu)

        zoomMenu.Items.Add(New Separator)

        '動画のアスペクト比を4:3に変更
        Dim aspect43Menu As New MenuItem
        aspect43Menu.Header = "動画のアスペクト比を4:3に変更"
        Dim Img_aspect43 As New Image
        Img_aspect43.Source = New BitmapImage(New Uri("Images/43_01.png", UriKind.Relative))
        aspect43Menu.Icon = Img_aspect43
        AddHandler aspect43Menu.Click, AddressOf aspect43
        zoomMenu.Items.Add(aspect43Menu)

        '動画のアスペクト比を16:9に変更
        Dim aspect169Menu As New MenuItem
        aspect169Menu.Header = "動画のアスペクト比を16:9に変更"
        Dim Img_aspect169 As New Image
        Img_aspect169.Source = New BitmapImage(New Uri("Images/169_01.png", UriKind.Relative))
        aspect169Menu.Icon = Img_aspect169
        AddHandler aspect169Menu.Click, AddressOf aspect169
        zoomMenu.Items.Add(aspect169Menu)

        'アスペクト比を自動設定
        Dim aspectAutoMenu As New MenuItem
        aspectAutoMenu.Header = "動画のアスペクト比を自動設定"
        ' aspectAutoMenu is a local parent with no handler. Its two children, allAspect169Menu and
        ' tsAspect169Menu, are fields with their own handlers.
        zoomMenu.Items.Add(aspectAutoMenu)

        allAspect169Menu.Header = "すべてのファイルで16:9に自動設定"
        AddHandler allAspect169Menu.Click, AddressOf allAspect169
        aspectAutoMenu.Items.Add(allAspect169Menu)

        tsAspect169Menu.Header = ".tsファイルのみ16:9に自動設定"
        AddHandler tsAspect169Menu.Click, AddressOf tsAspect169
        aspectAutoMenu.Items.Add(tsAspect169Menu)


        zoomMenu.Items.Add(New Separator)
        '拡大/位置リセット
        Dim zoomResetMenu As New MenuItem
        zoomResetMenu.Header = "動画の拡大/縮小・位置をリセット"
        Dim Img_reset As New Image
        Img_reset.Source = New BitmapImage(New Uri("Images/reset_01.png", UriKind.Relative))
        zoomResetMenu.Icon = Img_reset
        AddHandler zoomResetMenu.Click, AddressOf zoomReset
        zoomMenu.Items.Add(zoomResetMenu)

        '黒縁がなくなるように表示
        zoomFitMenu.Header = "黒縁が無くなるように動画を拡大"
        ' zoomFitMenu and videoTransparentMenu are checkable, but no initial check state is set
        ' here.
        zoomFitMenu.IsCheckable = True
        AddHandler zoomFitMenu.Click, AddressOf zoomFit
        zoomMenu.Items.Add(zoomFitMenu)

        'ビデオ透過
        videoTransparentMenu.Header = "動画を透明化"
        videoTransparentMenu.IsCheckable = True
        AddHandler videoTransparentMenu.Click, AddressOf videoTransparent
        zoomMenu.Items.Add(videoTransparentMenu)

        '-------------------------------

        popupMenu.Items.Add(New Separator)

        'コメントリストを表示
        Dim commentListMenu As New MenuItem
        commentListMenu.Header = "コメントリストを表示"
        AddHandler commentListMenu.Click, AddressOf openCommentList
        ' The comment list, search, edit, save and post items are locals with their own handlers.
        popupMenu.Items.Add(commentListMenu)

        'コメントを検索
        Dim commentSearchMenu As New MenuItem
        commentSearchMenu.Header = "コメントを検索"
        Dim Img_search As New Image
        Img_search.Source = New BitmapImage(New Uri("Images/comeserch.png", UriKind.Relative))
        commentSearchMenu.Icon = Img_search
        AddHandler commentSearchMenu.Click, AddressOf searchComment
        popupMenu.Items.Add(commentSearchMenu)

        'コメント編集
        Dim commentEditMenu As New MenuItem
        Dim Img_shift As New Image
        Img_shift.Source = New BitmapImage(New Uri("Images/comeshift4.png", UriKind.Relative))
        commentEditMenu.Icon = Img_shift
        commentEditMenu.Header = "コメントシフト/コメント編集"
        AddHandler commentEditMenu.Click, AddressOf openCommentEdit
        popupMenu.Items.Add(commentEditMenu)

        'コメントをファイルに保存
        Dim commentSaveMenu As New MenuItem
        commentSaveMenu.Header = "コメントをファイルに保存"
        AddHandler commentSaveMenu.Click, AddressOf saveCommentFile
        popupMenu.Items.Add(commentSaveMenu)

        'コメント投稿
        Dim commentPostMenu As New MenuItem
        commentPostMenu.Header = "コメント投稿ウィンドウを表示"
        Dim Img_commentPost As New Image
        Img_commentPost.Source = New BitmapImage(New Uri("Images/text3.png", UriKind.Relative))
        commentPostMenu.Icon = Img_commentPost
        AddHandler commentPostMenu.Click, AddressOf commentPost
        popupMenu.Items.Add(commentPostMenu)
        popupMenu.Items.Add(New Separator)

        'NGユーザー追加
        ngUserMenu.Header = "NGユーザーに追加"
        ' ngUserMenu, ngCommentMenu, userCommentListMenu, nicoruMenu and commentDetailMenu are
        ' fields, while ngEditMenu is a local.
        AddHandler ngUserMenu.Click, AddressOf ngUserAdd
        popupMenu.Items.Add(ngUserMenu)

        'NGコメント追加
        ngCommentMenu.Header = "NGコメントに追加"
        AddHandler ngCommentMenu.Click, AddressOf ngCommentAdd
        popupMenu.Items.Add(ngCommentMenu)

        'NG設定
        Dim ngEditMenu As New MenuItem
        ngEditMenu.Header = "NG設定"
        Dim Img_ng As New Image
        Img_ng.Source = New BitmapImage(New Uri("Images/ng3.png", UriKind.Relative))
        ngEditMenu.Icon = Img_ng
        AddHandler ngEditMenu.Click, AddressOf openNgConfig
        popupMenu.Items.Add(ngEditMenu)

        'このユーザーのコメントをリストに表示
        userCommentListMenu.Header = "このユーザーのコメントをリストアップ"
        AddHandler userCommentListMenu.Click, AddressOf openUserCommentList
        popupMenu.Items.Add(userCommentListMenu)

        'このコメントをニコる
        nicoruMenu.Header = "このコメントをニコる"
        Dim Img_nicoru As New Image
        Img_nicoru.Source = New BitmapImage(New Uri("Images/nicoru2.ico", UriKind.Relative))
        nicoruMenu.Icon = Img_nicoru
        AddHandler nicoruMenu.Click, AddressOf postNicoru
        popupMenu.Items.Add(nicoruMenu)

        'このコメントの詳細
        commentDetailMenu.Header = "このコメントの詳細"
        AddHandler commentDetailMenu.Click, AddressOf openCommentDetail
        popupMenu.Items.Add(commentDetailMenu)

        '-------------------------------

        '操作ボタンをセット
        Dim Img_play As New Image
        Img_play.Source = New BitmapImage(New Uri("Resources/play.ico", UriKind.Relative))
        ' Button icons go into Image content. The buttons were already resized by controlZoom, and
        ' an Image stretches uniformly to fit them.
        btnPlay.Content = Img_play

        Dim Img_stop As New Image
        Img_stop.Source = New BitmapImage(New Uri("Resources/stop.ico", UriKind.Relative))
        btnStop.Content = Img_stop

        Dim Img_prev As New Image
        Img_prev.Source = New BitmapImage(New Uri("Resources/prev.ico", UriKind.Relative))
        btnPrev.Content = Img_prev

        Dim Img_next As New Image
        Img_next.Source = New BitmapImage(New Uri("Resources/next.ico", UriKind.Relative))
        btnNext.Content = Img_next

        Dim Img_prevfile As New Image
        Img_prevfile.Source = New BitmapImage(New Uri("Resources/prevfile.ico", UriKind.Relative))
        btnPrevFile.Content = Img_prevfile

        Dim Img_nextfile As New Image
        Img_nextfile.Source = New BitmapImage(New Uri("Resources/nextfile.ico", UriKind.Relative))
        btnNextFile.Content = Img_nextfile

        Dim Img_1x2 As New Image
        Img_1x2.Source = New BitmapImage(New Uri("Resources/1x2.png", UriKind.Relative))
        btnSpeed.Content = Nothing

        Dim Img_come As New Image
        Img_come.Source = New BitmapImage(New Uri("Resources/come2.ico", UriKind.Relative))
        tbComment.Content = Img_come

        Dim Img_sound As New Image
        Img_sound.Source = New BitmapImage(New Uri("Resources/sound2.ico", UriKind.Relative))
        lblVolume.Content = Img_sound

        ' The playlist button panel starts hidden, whatever PLAY_LIST_DISPLAY says.
        playListWrapPanel.Visibility = Visibility.Hidden

        ' An alpha of &H80 is 128 out of 255, giving roughly half-transparent black. Each of the
        ' six buttons gets its own brush instance with the same color.
        btnOpenPlayList.Background = New SolidColorBrush(Color.FromArgb(&H80, &H0, &H0, &H0))
        btnClearPlayList.Background = New SolidColorBrush(Color.FromArgb(&H80, &H0, &H0, &H0))
        btnSortFileNamePlayList.Background = New SolidColorBrush(Color.FromArgb(&H80, &H0, &H0, &H0))
        btnSortNicoIdPlayList.Background = New SolidColorBrush(Color.FromArgb(&H80, &H0, &H0, &H0))
        btnShufflePlayList.Background = New SolidColorBrush(Color.FromArgb(&H80, &H0, &H0, &H0))
        btnSortUpdateDatePlayList.Background = New SolidColorBrush(Color.FromArgb(&H80, &H0, &H0, &H0))

        'プレイリストを開く/コメントリストを開くべきならば開く
        If PLAY_LIST_DISPLAY Then
            ' The side windows open only after the whole menu tree exists. The comment list opens
            ' if either COMMENT_LIST_DISPLAY or COMMENT_LIST_AUTO_OPEN is on.
            openPlayListWindow()
        End If

        If COMMENT_LIST_DISPLAY OrElse COMMENT_LIST_AUTO_OPEN Then
            openCommentList()
        End If

        ' Drag and drop is enabled on the window itself.
        Me.AllowDrop = True
        fpsTimer.Start()
        setTimerInterval()

        'スレッドの生成
        If VSYNC Then
            ' There are three outcomes. With VSYNC and USE_DWM_FLUSH, a background thread runs
            ' gameLoopForDwmFlush if composition is on. With VSYNC alone, render is attached to
            ' CompositionTarget.Rendering, which WPF raises on the UI thread once per frame. In
            ' every other case, a background thread runs gameLoop.
            Dim d3d11mode As Boolean = False
            If USE_DWM_FLUSH Then
                Try
                    Dim IsCompositionEnabled As Boolean 'DWM が有効か無効かを指定します。
                    ' The API call fills IsCompositionEnabled. If it is False, or the call throws
                    ' and the empty Catch swallows the error, d3d11mode stays False and the
                    ' gameLoop fallback below starts instead.
                    DwmIsCompositionEnabled(IsCompositionEnabled)
                    If IsCompositionEnabled = True Then
                        d3d11mode = True
                        Dim thLoop As New Thread(AddressOf gameLoopForDwmFlush)
                        thLoop.IsBackground = True
                        thLoop.Start()
                    End If
                Catch ex As Exception

                End Try
            Else
                d3d11mode = True
                ' In this branch no thread is created, because render is driven by WPF's own
                ' per-frame event.
                AddHandler CompositionTarget.Rendering, AddressOf render
            End If

            ' d3d11mode is False only in the DWM-flush branch when composition was reported off or
            ' the check failed.
            If d3d11mode = False Then
                Dim thLoop As New Thread(AddressOf gameLoop)
                thLoop.IsBackground = True
                thLoop.Start()
            End If
        Else
            ' Without VSYNC, gameLoop is always used.
            Dim thLoop As New Thread(AddressOf gameLoop)
            thLoop.IsBackground = True
            thLoop.Start()
        End If

        ' The GC-control and speech-loop threads start in every case, whatever the settings. Every
        ' thread in this method is a background thread, so none of them keeps the process alive
        ' after the foreground threads end.
        Dim thGCControl As New Thread(AddressOf gcControl)
        thGCControl.IsBackground = True
        thGCControl.Start()

        Dim thBouyomichanLoop As New Thread(AddressOf bouyomichanLoop)
        thBouyomichanLoop.IsBackground = True
        thBouyomichanLoop.Start()

    End Sub


End Class
