' Turns chat comments into frozen bitmaps on the thread pool and draws the finished bitmaps onto
' the window's DrawingContext. kageMoji and fuchiMoji are called per frame: on the first call they
' mark the comment busy, record the window size in it and queue a worker; on later calls, once the
' worker has filled comment.imgSrc, they draw it at the given position. kageMojiDrawThread builds
' two visuals, a blurred back layer with the background panels and offset text and a sharp front
' layer with icon, text, name and count. It renders both into one bitmap sized by windowDpi.
' adjustCommentSize rescales such a bitmap to a DPI-corrected or window-limited size, and the
' Base64 helpers convert icon images to and from strings.
Imports System.IO
Imports System.Threading
Imports System.Globalization
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports System.Windows.Media.Effects


Partial Public Class CommentPlayerWindow
    Inherits System.Windows.Window

    ''' <summary>
    ''' Height the comment layer is drawn at; the worker scales the offset and blur settings by this
    ''' value over 1080, and it is copied into each comment as windowHeight.
    ''' </summary>
    Private commentDrawHeight As Double
    ''' <summary>
    ''' While True, both draw methods skip painting finished comment images, though they still queue
    ''' rendering for comments that have none.
    ''' </summary>
    Private bCommentBtn As Boolean
    ''' <summary>
    ''' Scale factor where 1.0 means 96 DPI: bitmaps are allocated at windowDpi times their DIP size
    ''' with a DPI of 96 times windowDpi, so their Width and Height stay in DIPs.
    ''' </summary>
    Private windowDpi As Double

#Region "コメントサイズの調節"
    ''' <summary>
    ''' Mutates comment.width and comment.height to the target size and returns a new frozen bitmap
    ''' scaled to it, or imgSrc itself when no rule applied, in which case the comment is left
    ''' unchanged.
    ''' </summary>
    Private Function adjustCommentSize(ByVal comment As clsComment, ByVal imgSrc As RenderTargetBitmap) As RenderTargetBitmap
        Dim bRender As Boolean = False

        ' The stored size is divided by the DPI factor first, so the limits below compare
        ' DPI-corrected sizes; any factor other than 1.0 forces a re-render.
        If windowDpi <> 1.0 Then
            comment.width = comment.width / windowDpi
            comment.height = comment.height / windowDpi
            bRender = True
        End If

        ' Comments with isPerm or isBSP are shrunk to the window width with their aspect ratio
        ' kept, e.g. width 1000, height 50, windowWidth 800 gives height 40 and width 800;
        ' narrower ones keep their size.
        If comment.isPerm Or comment.isBSP Then
            If comment.windowWidth < comment.width Then
                comment.height = comment.height * (comment.windowWidth / comment.width)
                comment.width = comment.windowWidth
                bRender = True
            End If
        ElseIf comment.isDoubleResize Then
            ' Only the width is divided, so the image is squeezed horizontally: width 120 becomes
            ' 100 while the height stays.
            comment.width = comment.width / 1.2
            bRender = True
        End If

        If bRender Then
            Dim dv As New DrawingVisual()
            Dim dc As DrawingContext = dv.RenderOpen()

            ' Pixel size is the DIP size times windowDpi and the DPI is 96 times windowDpi, so
            ' renderTarget.Width and Height come back in DIPs, close to comment.width and
            ' comment.height apart from CInt rounding.
            Dim renderTarget As New RenderTargetBitmap(CInt(comment.width * windowDpi), CInt(comment.height * windowDpi), 96.0 * windowDpi, 96.0 * windowDpi, PixelFormats.Pbgra32)

            dc.DrawImage(imgSrc, New Rect(0, 0, renderTarget.Width, renderTarget.Height))

            ' The drawing context must be closed before Render, otherwise the visual has no
            ' content to render.
            dc.Close()

            renderTarget.Render(dv)

            ' Freezing makes the bitmap read-only and usable from threads other than the one that
            ' created it.
            renderTarget.Freeze()

            Return renderTarget
        Else
            Return imgSrc
        End If
    End Function
#End Region

#Region "影文字を生成"
    ''' <summary>
    ''' Delegate kept in a field so each queued render reuses one instance instead of allocating a
    ''' new WaitCallback.
    ''' </summary>
    Private waitCallbackKage As New WaitCallback(AddressOf kageMojiDrawThread)
    Private Sub kageMoji(ByVal drawingContext As DrawingContext, ByVal x As Double, ByVal y As Double, ByRef comment As clsComment)
        ' The imgSrc and bDrawing pair ensures a comment is queued only once: bDrawing stays True
        ' until the worker finishes, so frames arriving meanwhile don't queue it again. The window
        ' width and draw height are snapshotted into the comment on the UI thread.
        If comment.imgSrc Is Nothing AndAlso Not comment.bDrawing Then
            comment.bDrawing = True
            comment.windowWidth = Me.ActualWidth
            comment.windowHeight = commentDrawHeight

            ThreadPool.QueueUserWorkItem(waitCallbackKage, comment)
        End If

        ' The first call for a comment draws nothing; it appears on a later frame once the worker
        ' has set imgSrc and cleared bDrawing, drawn at the width and height the worker stored.
        If comment.imgSrc IsNot Nothing AndAlso Not comment.bDrawing AndAlso bCommentBtn = False Then
            drawingContext.DrawImage(comment.imgSrc, New Rect(x, y, comment.width, comment.height))
        End If

    End Sub

    ''' <summary>
    ''' Runs on a thread-pool thread with the clsComment passed as state, and ends by storing the
    ''' bitmap and its DIP size into that comment.
    ''' </summary>
    Private Sub kageMojiDrawThread(ByVal state As Object)
        Dim comment As clsComment = state

        Try
            '色を設定
            getCommentColor(comment, False)

            'コメントのサイズを取得
            getCommentSize(comment)

            Dim col As System.Windows.Media.Color
            ' Alpha is not compared here. When both the comment color and the outline color are
            ' pure black, the back-layer text uses a fixed opaque gray so it still contrasts;
            ' otherwise it uses the outline color at full alpha.
            If comment.colorRGB.R = 0 And comment.colorRGB.G = 0 And comment.colorRGB.B = 0 And clsCommon.outlineColor.R = 0 And clsCommon.outlineColor.G = 0 And clsCommon.outlineColor.B = 0 Then
                col = System.Windows.Media.Color.FromArgb(&HFF, &HC0, &HC0, &HC0)
            Else
                col = System.Windows.Media.Color.FromArgb(&HFF, clsCommon.outlineColor.R, clsCommon.outlineColor.G, clsCommon.outlineColor.B)
            End If

            Dim msg As String = comment.comment

            Dim formattedName As System.Windows.Media.FormattedText = Nothing
            If clsCommon.USER_NAME_DISPLAY OrElse comment.isSuperChat OrElse comment.isNewSponsor OrElse comment.isModerator OrElse comment.isOwner OrElse comment.isVerified Then
                If clsCommon.nickNameList.ContainsKey(comment.userId) Then
                    Dim nickname As String = clsCommon.nickNameList(comment.userId)
                    If nickname IsNot Nothing AndAlso nickname.Length > 0 Then
                        msg = nickname + msg

                        formattedName = New System.Windows.Media.FormattedText(nickname,
                                                                     CultureInfo.CurrentCulture,
                                                                     FlowDirection.LeftToRight,
                                                                     New Typeface(New System.Windows.Media.FontFamily(getDrawFont(comment)), getDrawFontStyle(comment), getDrawFontBold(comment), FontStretches.Normal),
                                                                     comment.fontSize,
                                                                     New System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromArgb(clsCommon.userNameColor.A, clsCommon.userNameColor.R, clsCommon.userNameColor.G, clsCommon.userNameColor.B)),
                                                                     VisualTreeHelper.GetDpi(Me).PixelsPerDip)
                    End If
                End If
            End If

            Dim formattedKage As System.Windows.Media.FormattedText
            Dim formattedFuchi As System.Windows.Media.FormattedText
            ' Super chat and new-sponsor comments get black back-layer text under white front
            ' text; all others use the outline-derived color under the comment's own color.
            If comment.isSuperChat OrElse comment.isNewSponsor Then
                formattedKage = New System.Windows.Media.FormattedText(msg,
                                                                       CultureInfo.CurrentCulture,
                                                                       FlowDirection.LeftToRight,
                                                                       New Typeface(New System.Windows.Media.FontFamily(getDrawFont(comment)), getDrawFontStyle(comment), getDrawFontBold(comment), FontStretches.Normal),
                                                                       comment.fontSize,
                                                                       New System.Windows.Media.SolidColorBrush(System.Windows.Media.Colors.Black),
                                                                       VisualTreeHelper.GetDpi(Me).PixelsPerDip)

                formattedFuchi = New System.Windows.Media.FormattedText(msg,
                                                                        CultureInfo.CurrentCulture,
                                                                        FlowDirection.LeftToRight,
                                                                        New Typeface(New System.Windows.Media.FontFamily(getDrawFont(comment)), getDrawFontStyle(comment), getDrawFontBold(comment), FontStretches.Normal),
                                                                        comment.fontSize,
                                                                        New System.Windows.Media.SolidColorBrush(System.Windows.Media.Colors.White),
                                                                        VisualTreeHelper.GetDpi(Me).PixelsPerDip)
            Else
                formattedKage = New System.Windows.Media.FormattedText(msg,
                                                                       CultureInfo.CurrentCulture,
                                                                       FlowDirection.LeftToRight,
                                                                       New Typeface(New System.Windows.Media.FontFamily(getDrawFont(comment)), getDrawFontStyle(comment), getDrawFontBold(comment), FontStretches.Normal),
                                                                       comment.fontSize,
                                                                       New System.Windows.Media.SolidColorBrush(col),
                                                                       VisualTreeHelper.GetDpi(Me).PixelsPerDip)

                formattedFuchi = New System.Windows.Media.FormattedText(msg,
                                                                        CultureInfo.CurrentCulture,
                                                                        FlowDirection.LeftToRight,
                                                                        New Typeface(New System.Windows.Media.FontFamily(getDrawFont(comment)), getDrawFontStyle(comment), getDrawFontBold(comment), FontStretches.Normal),
                                                                        comment.fontSize,
                                                                        New System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromArgb(comment.colorRGB.A, comment.colorRGB.R, comment.colorRGB.G, comment.colorRGB.B)),
                                                                        VisualTreeHelper.GetDpi(Me).PixelsPerDip)
            End If

            Dim formattedNicoruBorder As System.Windows.Media.FormattedText = Nothing
            Dim formattedNicoru As System.Windows.Media.FormattedText = Nothing
            Dim formattedNicoruWidth As Double = 0
            ' The count is drawn at half the comment font size, clamped to at least 1: size 30
            ' gives 15, size 1 gives 0.5 raised to 1.
            If clsCommon.NICORU_TEXT_DRAW AndAlso comment.nicoru > 0 Then
                Dim nicoruText As String = ""
                nicoruText = "(" & comment.nicoru & ")"

                Dim nicoruFontSize As Single = comment.fontSize / 2
                If nicoruFontSize < 1 Then nicoruFontSize = 1
                formattedNicoruBorder = New System.Windows.Media.FormattedText(nicoruText,
                                                                        CultureInfo.CurrentCulture,
                                                                        FlowDirection.LeftToRight,
                                                                        New Typeface(New System.Windows.Media.FontFamily(getDrawFont(comment)), getDrawFontStyle(comment), getDrawFontBold(comment), FontStretches.Normal),
                                                                        nicoruFontSize,
                                                                        New System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromArgb(comment.colorRGB.A, &HFF, &HC0, &H0)),
                                                                        VisualTreeHelper.GetDpi(Me).PixelsPerDip)

                formattedNicoru = New System.Windows.Media.FormattedText(nicoruText,
                                                                        CultureInfo.CurrentCulture,
                                                                        FlowDirection.LeftToRight,
                                                                        New Typeface(New System.Windows.Media.FontFamily(getDrawFont(comment)), getDrawFontStyle(comment), getDrawFontBold(comment), FontStretches.Normal),
                                                                        nicoruFontSize,
                                                                        New System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromArgb(comment.colorRGB.A, &HC0, &H80, &H0)),
                                                                        VisualTreeHelper.GetDpi(Me).PixelsPerDip)

                formattedNicoruWidth = formattedNicoruBorder.WidthIncludingTrailingWhitespace + 1
            End If

            ' Both settings are given for a 1080-high area and scale with commentDrawHeight: a
            ' value of 4 at height 540 becomes 2.
            Dim kageKyori As Double = clsCommon.COMMENT_KAGE_KYORI * commentDrawHeight / 1080.0
            Dim fuchi As Double = clsCommon.COMMENT_FUCHI * commentDrawHeight / 1080.0

            Dim userIconSize As Double = 0.0
            Dim userIconImage As BitmapImage = Nothing

            If clsCommon.USER_ICON_DISPLAY Then
                If comment.userIconBase64 IsNot Nothing AndAlso comment.userIconBase64.Length > 0 Then
                    ' The icon is a square one text row high plus the offset, e.g. text height 60
                    ' over 2 rows with offset 2 gives 32; a Base64 string that fails to decode
                    ' drops the icon and its space.
                    userIconSize = formattedFuchi.Height / comment.rows + kageKyori
                    Try
                        userIconImage = Base64ToImage(comment.userIconBase64)
                    Catch ex As Exception
                        userIconSize = 0.0
                        userIconImage = Nothing
                    End Try
                Else
                    If Not comment.is184 Then
                        ' Cached icons live in a subfolder named after the last character of the
                        ' user id, e.g. user "12345" resolves to ...\_usericon\5\12345.jpg.
                        Dim userIconFolderPath As String = clsCommon.CONFIG_FOLDER & "\" & clsCommon.appFileName & "_usericon"
                        userIconFolderPath = userIconFolderPath & "\" & Right(comment.userId, 1)

                        If System.IO.File.Exists(userIconFolderPath & "\" & comment.userId & ".jpg") Then
                            userIconSize = formattedFuchi.Height / comment.rows + kageKyori
                            Try
                                userIconImage = New BitmapImage(New Uri(userIconFolderPath & "\" & comment.userId & ".jpg", UriKind.Absolute))
                                Dim loopCount As Integer = 0
                                ' Waits in 1 ms sleeps while the bitmap reports it is downloading,
                                ' giving up after about 1000 iterations and continuing with the
                                ' image as it stands.
                                While userIconImage.IsDownloading
                                    Thread.Sleep(1)
                                    loopCount = loopCount + 1
                                    If loopCount > 1000 Then Exit While
                                End While
                            Catch ex As Exception
                                userIconSize = 0.0
                                userIconImage = Nothing
                            End Try
                        Else
                            'ユーザーアイコンを取得
                            getUserIcon(comment)
                        End If
                    End If

                    ' This check runs after the cache lookup above, so a YouTube icon file
                    ' replaces any icon found there. When the file is missing, the fetch is
                    ' followed by a second existence check, so a file written during that call is
                    ' used in this same pass.
                    If comment.youtubeIconUrl IsNot Nothing AndAlso comment.youtubeIconUrl.Length > 0 Then
                        Dim userIconFolderPath As String = clsCommon.CONFIG_FOLDER & "\" & clsCommon.appFileName & "_usericon_youtube"
                        userIconFolderPath = userIconFolderPath

                        If System.IO.File.Exists(userIconFolderPath & "\" & comment.userId & ".jpg") Then
                            userIconSize = formattedFuchi.Height / comment.rows + kageKyori
                            Try
                                userIconImage = New BitmapImage(New Uri(userIconFolderPath & "\" & comment.userId & ".jpg", UriKind.Absolute))
                                Dim loopCount As Integer = 0
                                While userIconImage.IsDownloading
                                    Thread.Sleep(1)
                                    loopCount = loopCount + 1
                                    If loopCount > 1000 Then Exit While
                                End While
                            Catch ex As Exception
                                userIconSize = 0.0
                                userIconImage = Nothing
                            End Try
                        Else
                            'ユーザーアイコンを取得
                            getUserIconForYoutube(comment)

                            If System.IO.File.Exists(userIconFolderPath & "\" & comment.userId & ".jpg") Then
                                userIconSize = formattedFuchi.Height / comment.rows + kageKyori
                                Try
                                    userIconImage = New BitmapImage(New Uri(userIconFolderPath & "\" & comment.userId & ".jpg", UriKind.Absolute))
                                    Dim loopCount As Integer = 0
                                    While userIconImage.IsDownloading
                                        Thread.Sleep(1)
                                        loopCount = loopCount + 1
                                        If loopCount > 1000 Then Exit While
                                    End While
                                Catch ex As Exception
                                    userIconSize = 0.0
                                    userIconImage = Nothing
                                End Try
                            End If
                        End If
                    End If
                End If
            End If

            ' The texts above are already formatted, so a nickname obtained here does not appear
            ' in this bitmap.
            If clsCommon.NICKNAME_AUTO_GET Then
                getUserNickName(comment)
            End If

            Dim kageDrawing As New DrawingVisual()
            Dim kageContext As DrawingContext = kageDrawing.RenderOpen()

            Dim fuchiDrawing As New DrawingVisual()
            Dim fuchiContext As DrawingContext = fuchiDrawing.RenderOpen()

            ' At most one base panel is drawn. A caption gets a faint black rectangle; otherwise a
            ' per-user color wins over BACK_PANEL, and both use the color with each channel halved
            ' at half alpha. Every panel starts after the icon and spans the text plus the offset.
            If comment.isYoutubeCaption Then
                '半透明の黒い矩形を描く
                kageContext.DrawRectangle(New System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromArgb(&H40, &H0, &H0, &H0)), Nothing,
                                   New Rect(0 + userIconSize, 0.0, formattedFuchi.WidthIncludingTrailingWhitespace + kageKyori, formattedFuchi.Height + kageKyori))
            Else
                If clsCommon.userColorList.ContainsKey(comment.userId) Then
                    kageContext.DrawRoundedRectangle(New System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromArgb(&H80, clsCommon.userColorList(comment.userId).R / 2, clsCommon.userColorList(comment.userId).G / 2, clsCommon.userColorList(comment.userId).B / 2)), Nothing,
                                   New Rect(0 + userIconSize, 0.0, formattedFuchi.WidthIncludingTrailingWhitespace + kageKyori, formattedFuchi.Height + kageKyori), 5, 5)
                Else
                    If clsCommon.BACK_PANEL Then
                        kageContext.DrawRoundedRectangle(New System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromArgb(&H80, comment.colorRGB.R / 2, comment.colorRGB.G / 2, comment.colorRGB.B / 2)), Nothing,
                                   New Rect(0 + userIconSize, 0.0, formattedFuchi.WidthIncludingTrailingWhitespace + kageKyori, formattedFuchi.Height + kageKyori), 5, 5)
                    End If
                End If
            End If

            ' The 90 degree gradient runs vertically, from transparent at the top to half alpha in
            ' the comment color at the bottom.
            If clsCommon.OWNER_DELETED_COMMENT_EFFECT AndAlso comment.isDeleted Then
                kageContext.DrawRoundedRectangle(New System.Windows.Media.LinearGradientBrush(System.Windows.Media.Color.FromArgb(&H0, comment.colorRGB.R, comment.colorRGB.G, comment.colorRGB.B), System.Windows.Media.Color.FromArgb(&H80, comment.colorRGB.R, comment.colorRGB.G, comment.colorRGB.B), 90), Nothing,
                                   New Rect(0 + userIconSize, 0.0, formattedFuchi.WidthIncludingTrailingWhitespace + kageKyori, formattedFuchi.Height + kageKyori), 5, 5)
            End If

            If clsCommon.NICORU_COMMENT_EFFECT AndAlso comment.nicoru > 0 Then
                If clsCommon.NICORU_COMMENT_MULTI_LINE_NO_EFFECT = False OrElse comment.rows <= 1 Then
                    ' Clamped because FromArgb takes a byte, so an alpha above 255 cannot be
                    ' passed.
                    Dim alpha As Integer = clsCommon.getNicoruColorAlpha(comment.nicoru)
                    If alpha > 255 Then alpha = 255
                    kageContext.DrawRoundedRectangle(New System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromArgb(alpha, &HFF, &HC0, &H0)), Nothing,
                                    New Rect(0 + userIconSize, 0.0, formattedFuchi.WidthIncludingTrailingWhitespace + kageKyori, formattedFuchi.Height + kageKyori), 5, 5)
                End If
            End If

            ' Opacity is a percentage, e.g. 60 pushes 0.6. Panels drawn before the push stay fully
            ' opaque, while the BSP and vote rectangles and all text are faded; each push is
            ' popped before its context is closed.
            Dim opacity As Integer = getCommentOpacity(comment)
            If opacity < 100 Then
                kageContext.PushOpacity(opacity / 100)
                fuchiContext.PushOpacity(opacity / 100)
            End If

            If comment.isBSP Then
                If comment.isSuperChat OrElse comment.isNewSponsor Then
                    'SC時の背景効果
                    kageContext.DrawRectangle(New System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromArgb(&H40, comment.colorRGB.R, comment.colorRGB.G, comment.colorRGB.B)), Nothing,
                                   New Rect(0 + userIconSize, 0.0, formattedFuchi.WidthIncludingTrailingWhitespace + kageKyori, formattedFuchi.Height + kageKyori))

                    'コメントの枠を描く
                    kageContext.DrawRectangle(Nothing, New Media.Pen(New System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromArgb(&H40, comment.colorRGB.R / 2, comment.colorRGB.G / 2, comment.colorRGB.B / 2)), 1), New Rect(0 + userIconSize, 0.0, formattedFuchi.WidthIncludingTrailingWhitespace + kageKyori, formattedFuchi.Height + kageKyori))
                Else
                    '半透明の白い大矩形を描く
                    kageContext.DrawRectangle(New System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromArgb(&HC0, &HFF, &HFF, &HFF)), Nothing,
                            New Rect(0 + userIconSize, 0.0, formattedFuchi.WidthIncludingTrailingWhitespace + kageKyori, formattedFuchi.Height + kageKyori))

                    'コメントの枠を描く
                    kageContext.DrawRectangle(Nothing, New Media.Pen(New System.Windows.Media.SolidColorBrush(System.Windows.Media.Colors.DarkGray), 1), New Rect(0 + userIconSize, 0.0, formattedFuchi.WidthIncludingTrailingWhitespace + kageKyori, formattedFuchi.Height + kageKyori))
                End If
            End If

            If comment.isVoteStart Then
                '半透明の青い大矩形を描く
                kageContext.DrawRectangle(New System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromArgb(&H20, &H0, &H0, &HFF)), Nothing,
                        New Rect(0 + userIconSize, 0.0, formattedFuchi.WidthIncludingTrailingWhitespace + kageKyori, formattedFuchi.Height + kageKyori))

                'コメントの枠を描く
                kageContext.DrawRectangle(Nothing, New Media.Pen(New System.Windows.Media.SolidColorBrush(System.Windows.Media.Colors.DarkGray), 1), New Rect(0 + userIconSize, 0.0, formattedFuchi.WidthIncludingTrailingWhitespace + kageKyori, formattedFuchi.Height + kageKyori))
            End If

            ' The radius is the scaled setting, and the blur also softens the panels and
            ' rectangles drawn into this visual.
            Dim effect As BlurEffect = New BlurEffect()
            effect.Radius = fuchi
            kageDrawing.Effect = effect

            ' The back-layer text is shifted right and down by the offset, which is why the bitmap
            ' and panels are that much larger than the text.
            kageContext.DrawText(formattedKage, New Point(kageKyori + userIconSize, kageKyori))
            If opacity < 100 Then
                kageContext.Pop()
            End If
            kageContext.Close()
            kageContext = Nothing

            ' The icon is drawn unblurred at the top-left corner, in the square reserved by
            ' userIconSize.
            If userIconImage IsNot Nothing Then
                fuchiContext.DrawImage(userIconImage, New System.Windows.Rect(0, 0, userIconSize, userIconSize))
            End If

            If clsCommon.COMMENT_EDGING_STYLE Then
                ' With this style the back-layer text is also drawn sharp, one unit up and left,
                ' under the front text, giving a hard edge.
                fuchiContext.DrawText(formattedKage, New Point(0 + userIconSize - 1, -1))
            End If
            fuchiContext.DrawText(formattedFuchi, New Point(0 + userIconSize, 0.0))
            If formattedName IsNot Nothing Then
                fuchiContext.DrawText(formattedName, New Point(0 + userIconSize, 0.0))
            End If
            If formattedNicoruBorder IsNot Nothing Then
                ' The count sits right after the message text, bottom-aligned to it; its second
                ' copy is drawn one unit left and up on top of the first.
                fuchiContext.DrawText(formattedNicoru, New Point(0 + userIconSize + formattedFuchi.WidthIncludingTrailingWhitespace + 1, formattedFuchi.Height - formattedNicoruBorder.Height - 0))
                fuchiContext.DrawText(formattedNicoruBorder, New Point(0 + userIconSize + formattedFuchi.WidthIncludingTrailingWhitespace, formattedFuchi.Height - formattedNicoruBorder.Height - 0 - 1))
            End If
            If opacity < 100 Then
                fuchiContext.Pop()
            End If
            fuchiContext.Close()
            fuchiContext = Nothing

            ' Width is text plus offset plus icon plus count, height is text plus offset, each
            ' times windowDpi: a width of 202 at factor 1.5 gives 303 pixels at 144 DPI, so
            ' renderTarget.Width reads back as 202 DIPs.
            Dim renderTarget As New RenderTargetBitmap(CInt((formattedFuchi.WidthIncludingTrailingWhitespace + kageKyori + userIconSize + formattedNicoruWidth) * windowDpi), CInt((formattedFuchi.Height + kageKyori) * windowDpi), 96 * windowDpi, 96 * windowDpi, PixelFormats.Pbgra32)
            renderTarget.Render(kageDrawing)
            renderTarget.Render(fuchiDrawing)

            ' Frozen so the UI thread can draw a bitmap created on this worker thread.
            renderTarget.Freeze()

            ' Width and height are stored before imgSrc, and bDrawing is cleared only afterwards,
            ' so the draw methods never pair a new image with an old size.
            comment.width = renderTarget.Width
            comment.height = renderTarget.Height
            comment.imgSrc = renderTarget
        Catch ex As Exception

        Finally
            ' Runs on success and failure; after an exception imgSrc is still Nothing, so the next
            ' kageMoji call queues the comment again.
            comment.bDrawing = False
        End Try
    End Sub

    ''' <summary>
    ''' An invalid Base64 string throws from FromBase64String, which the icon code above catches to
    ''' draw without an icon.
    ''' </summary>
    Private Function Base64ToImage(ByVal base64 As String) As BitmapImage
        Dim data As Byte() = Convert.FromBase64String(base64)

        Dim bmpImg As BitmapImage = New BitmapImage()

        ' StreamSource must be set between BeginInit and EndInit; the image is decoded from the
        ' in-memory bytes.
        bmpImg.BeginInit()

        bmpImg.StreamSource = New MemoryStream(data)

        bmpImg.EndInit()

        Return bmpImg
    End Function

    ''' <summary>
    ''' Re-encodes the image as JPEG via encode before converting the bytes to Base64, so the result
    ''' is lossy even if the source was not.
    ''' </summary>
    Private Function ImageToBase64(ByVal image As BitmapImage) As String
        Dim base64 As String

        Dim enc = encode(image)
        base64 = System.Convert.ToBase64String(enc)

        Return base64
    End Function

    Private Function encode(bitmapImage As BitmapImage) As Byte()
        Dim encoder As BitmapEncoder = New JpegBitmapEncoder()
        ' The bitmap is wrapped as a single frame; the encoder writes all its frames to the stream
        ' on Save.
        encoder.Frames.Add(BitmapFrame.Create(bitmapImage))
        Using ms = New MemoryStream()
            encoder.Save(ms)

            ms.Seek(0, SeekOrigin.Begin)
            Return ms.ToArray()
        End Using
    End Function
#End Region

#Region "縁文字を生成"
    ''' <summary>
    ''' Same queue-then-draw pattern as kageMoji, using waitCallbackDirect2D.
    ''' </summary>
    Private Sub fuchiMoji(ByVal drawingContext As DrawingContext, ByVal x As Double, ByVal y As Double, ByRef comment As clsComment)
        ' The window size is snapshotted into the comment and the comment is queued only once, as
        ' in kageMoji.
        If comment.imgSrc Is Nothing AndAlso Not comment.bDrawing Then
            comment.bDrawing = True
            comment.windowWidth = Me.ActualWidth
            comment.windowHeight = commentDrawHeight

            ' The comment goes to waitCallbackDirect2D, not waitCallbackKage, so this path renders
            ' through a different worker.
            ThreadPool.QueueUserWorkItem(waitCallbackDirect2D, comment)
        End If

        ' Draws only after that worker has stored imgSrc and cleared bDrawing, and only while
        ' bCommentBtn is False.
        If comment.imgSrc IsNot Nothing AndAlso Not comment.bDrawing AndAlso bCommentBtn = False Then
            drawingContext.DrawImage(comment.imgSrc, New Rect(x, y, comment.width, comment.height))
        End If
    End Sub

#End Region

End Class
