' Renders one chat or video comment into a frozen WPF bitmap that the player window can show,
' adding this worker routine to the CommentPlayerWindow partial class. The work runs in a fixed
' order. Colors and sizes are set up first. Then come the optional name bitmap, per-run text
' bitmaps with cached emoji and sticker images, the user icon, the badge, and the nicoru count.
' Everything is painted into up to three DrawingVisual layers, flattened into one
' RenderTargetBitmap and handed to adjustCommentSize. Shared state includes the configuration
' flags, nickNameList, userColorList, on-disk image caches under CONFIG_FOLDER, and the
' syncYoutubeImageDownload and syncJpengPngSave locks.
Imports System.Windows.Controls.Primitives
Imports System.Windows.Threading

Imports System.Net.Sockets
Imports System.Net.WebSockets
Imports System.Net.Security
Imports System.Threading

Imports System.Text
Imports System.IO
Imports System.IO.Path
Imports System.IO.Compression

Imports System.Web

Imports System.Windows.Interop
Imports System.Windows.Media
Imports System.Windows.Media.Effects
Imports System.Windows.Media.Animation
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization.Formatters
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Runtime.Remoting.Messaging
Imports System.Timers
Imports System.Diagnostics.Process
Imports System.Collections.Concurrent
Imports System.Security.AccessControl
Imports MFSDK.MFReadWrite
Imports MFSDK.MFIdl

Imports System.Windows.Interop.WindowsFormsHost
Imports System.Windows.Forms
Imports System.Windows.Forms.Integration

Imports Microsoft.Web.WebView2.Core
Imports Microsoft.Web.WebView2.Wpf

Imports movieList
Imports movieFolder
Imports controlPanels
Imports JikkyouList
Imports JikkyouChecklist

Partial Public Class CommentPlayerWindow
    Inherits System.Windows.Window

    ''' <summary>
    ''' Builds comment.imgSrc, comment.width and comment.height for one comment. The Object
    ''' parameter fits a WaitCallback, so the routine can run off the UI thread. Every WPF object it
    ''' hands out is frozen for that reason.
    ''' </summary>
    Private Sub direct2DMojiDrawThread(ByVal state As Object)
        ' The state argument must be a clsComment. Any other type throws before the Try, so the
        ' Finally fallback and the bDrawing reset would not run.
        Dim comment As clsComment = CType(state, clsComment)

        ' Every exit from here, including the early Exit Sub lines and any swallowed exception,
        ' passes through the Finally block below. That block always leaves imgSrc non-null and
        ' bDrawing False.
        Try
            ' When a cancel is pending, the routine stops before any drawing, and the Finally
            ' block then supplies the 1x1 placeholder bitmap.
            If (bCommentDrawCancel = True) Then
                Exit Sub
            End If

            ' Any value above -1 ends the draw at once, again falling through to the placeholder
            ' in Finally.
            If (mouseWheelStartElapsedMilliseconds > -1) Then
                Exit Sub
            End If

            ' These two calls run before any read of comment.colorRGB or comment.fontSize below.
            getCommentColor(comment, False)

            getCommentSize(comment)

            ' method0 (DRAW_TYPE 0) selects the simpler path. No separate shadow bitmaps are
            ' rendered, the kage offset is forced to 0, and the optional blurred under-layer
            ' further down becomes possible.
            Dim method0 As Boolean = False

            If (DRAW_TYPE = 0) Then
                method0 = True
            End If

            ' When both the comment color and the configured outline color are pure black, light
            ' grey replaces the outline so the text stays visible. Otherwise the outline color is
            ' used, forced to full alpha.
            Dim outlineC As System.Drawing.Color
            If (comment.colorRGB.R = 0 And comment.colorRGB.G = 0 And comment.colorRGB.B = 0 And outlineColor.R = 0 And outlineColor.G = 0 And outlineColor.B = 0) Then
                outlineC = System.Drawing.Color.FromArgb(255, 192, 192, 192)
            Else
                outlineC = System.Drawing.Color.FromArgb(255, outlineColor.R, outlineColor.G, outlineColor.B)
            End If

            ' outlineC2 follows the same rule with a darker grey. It is what every
            ' createDirect2DMoji call below receives as its outline argument.
            Dim outlineC2 As System.Drawing.Color
            If (comment.colorRGB.R = 0 And comment.colorRGB.G = 0 And comment.colorRGB.B = 0 And outlineColor.R = 0 And outlineColor.G = 0 And outlineColor.B = 0) Then
                outlineC2 = System.Drawing.Color.FromArgb(255, 128, 128, 128)
            Else
                outlineC2 = System.Drawing.Color.FromArgb(255, outlineColor.R, outlineColor.G, outlineColor.B)
            End If

            ' kage and fuchi scale with commentDrawHeight against a 1080 base. For example,
            ' COMMENT_KAGE_KYORI 4 at commentDrawHeight 540 gives kage 2.
            Dim kage As Double = COMMENT_KAGE_KYORI * commentDrawHeight / 1080.0#

            Dim fuchi As Single = CType((COMMENT_FUCHI * commentDrawHeight / 1080.0#), Single)

            If (method0 = True) Then
                kage = 0
            End If

            ' name stays Nothing unless a nickname is found. The blurred layer further down reuses
            ' it, but only when bmpNameEdge was built.
            Dim name As String = Nothing

            ' bmpNameEdgeKage is the name rendered in the outline color, used as its shadow.
            ' bmpNameEdge is the visible name. nameWidth is the horizontal space reserved for the
            ' name before the badge and comment body.
            Dim bmpNameEdge As System.Windows.Media.Imaging.BitmapSource = Nothing
            Dim bmpNameEdgeKage As System.Windows.Media.Imaging.BitmapSource = Nothing
            Dim nameWidth As Double = 0

            ' A name is drawn when the global option is on, or for any of the listed special
            ' comment kinds even with the option off.
            If (USER_NAME_DISPLAY = True OrElse comment.isSuperChat = True OrElse comment.isNewSponsor = True OrElse comment.isModerator = True OrElse comment.isOwner = True OrElse comment.isVerified = True OrElse comment.isGiftSend = True OrElse comment.isGiftRecv = True) Then
                ' Comments whose fork is "1" never show a name. The icon and nicoru code below
                ' apply the same exclusion.
                If (comment.fork <> "1") Then
                    ' Names come only from nickNameList keyed by userId. A missing key, a Nothing
                    ' value or an empty string leaves the name out entirely.
                    If (nickNameList.ContainsKey(comment.userId) = True) Then
                        name = nickNameList(comment.userId)
                        If (name IsNot Nothing) Then
                            If (name.Length > 0) Then
                                ' The shadow copy of the name is skipped on the method0 path,
                                ' where no kage bitmaps exist.
                                If (method0 = False) Then
                                    bmpNameEdgeKage = createDirect2DMoji(comment, name, outlineC, method0, outlineC2, fuchi)
                                End If

                                ' Sponsors get memberNameColor and everyone else userNameColor.
                                ' The outline color is shared with the comment body.
                                If (comment.isSponsor = True) Then
                                    bmpNameEdge = createDirect2DMoji(comment, name, memberNameColor, method0, outlineC2, fuchi)
                                Else
                                    bmpNameEdge = createDirect2DMoji(comment, name, userNameColor, method0, outlineC2, fuchi)
                                End If

                                ' The name's width in device-independent units becomes the x
                                ' offset where the badge and comment body start. It is enlarged by
                                ' kage further down when a name shadow exists.
                                nameWidth = bmpNameEdge.Width
                            End If
                        End If
                    End If
                End If
            End If

            ' blGet records that at least one emoji or sticker image loaded, and blError that any
            ' load threw. The combined image path further down is used only when the first is True
            ' and the second False.
            Dim blError As Boolean = False
            Dim blGet As Boolean = False
            ' Holds the comment as an ordered sequence of pieces, each either an image (isEmoji
            ' True) or a text bitmap with an optional shadow bitmap. Pieces are later laid left to
            ' right in list order.
            Dim bmpEmojiList As New List(Of clsYoutubeEmojiImage)

            ' With custom emoji drawing off, this whole block is skipped, blGet stays False, and
            ' the comment is rendered as one plain text bitmap from comment.comment.
            If (DRAW_CUSTOM_EMOJI = True) Then
                For Each run In comment.runs
                    If (run.emojiId IsNot Nothing) Then

                        If (run.emojiId.Length > 0) Then

                            ' Emoji files are cached per emojiId, with "/" replaced by "_", so an
                            ' id such as "a/b" maps to a_b.png in this folder.
                            Dim folderYoutube As String = CONFIG_FOLDER & "\" & appFileName & "_emoji_youtube"

                            ' Holding the lock across the existence check and the download keeps
                            ' two draw threads from fetching the same emoji file at the same time.
                            SyncLock (syncYoutubeImageDownload)
                                If (run.emojiUrl.EndsWith(".svg") = True) Then
                                    If (System.IO.File.Exists(folderYoutube & "\" & run.emojiId.Replace("/", "_") & ".svg") = False) Then
                                        getEmojiForYoutube(run)
                                    End If
                                Else
                                    If (System.IO.File.Exists(folderYoutube & "\" & run.emojiId.Replace("/", "_") & ".png") = False) Then
                                        getEmojiForYoutube(run)
                                    End If
                                End If
                            End SyncLock

                            ' A load failure marks blError, which makes the whole comment fall
                            ' back to plain text even if other pieces loaded.
                            Try
                                Dim bmp As New System.Windows.Media.Imaging.BitmapImage(New Uri(folderYoutube & "\" & run.emojiId.Replace("/", "_") & ".png", UriKind.Absolute))

                                ' The wait for an asynchronous image load is bounded to about 1000
                                ' one-millisecond sleeps. After that the image is used in whatever
                                ' state it has reached.
                                Dim j As Integer = 0
                                While (bmp.IsDownloading = True)
                                    Thread.Sleep(1)
                                    j = j + 1

                                    If (j > 1000) Then
                                        Exit While
                                    End If
                                End While

                                Dim stImage As New clsYoutubeEmojiImage
                                stImage.isEmoji = True
                                stImage.emojiImage = bmp
                                bmpEmojiList.Add(stImage)

                                blGet = True
                            Catch ex As Exception
                                blError = True
                            End Try
                        End If
                    End If

                    ' A run can carry both an emoji and text. The emoji piece is added first, so
                    ' it is placed to the left of that run's text.
                    If (run.text IsNot Nothing) Then
                        If (run.text.Length > 0) Then
                            Dim bmp As System.Windows.Media.Imaging.BitmapSource

                            ' Super Chats, new sponsors and gift messages always draw white text
                            ' with a black shadow, ignoring the comment's own color. Other
                            ' comments use colorRGB with the outline color as shadow.
                            If (comment.isSuperChat = True OrElse comment.isNewSponsor = True OrElse comment.isGiftSend = True OrElse comment.isGiftRecv = True) Then
                                bmp = createDirect2DMoji(comment, run.text, System.Drawing.Color.White, method0, outlineC2, fuchi)
                            Else
                                bmp = createDirect2DMoji(comment, run.text, comment.colorRGB, method0, outlineC2, fuchi)
                            End If

                            Dim stImageDict As New clsYoutubeEmojiImage
                            stImageDict.isEmoji = False
                            stImageDict.commentImage = bmp

                            ' commentKageImage is only set on the non-method0 path. The shadow
                            ' composition below, which runs only when method0 is False, is the
                            ' only reader of it.
                            If (method0 = False) Then
                                Dim bmpKage As System.Windows.Media.Imaging.BitmapSource

                                If (comment.isSuperChat = True OrElse comment.isNewSponsor = True OrElse comment.isGiftSend = True OrElse comment.isGiftRecv = True) Then
                                    bmpKage = createDirect2DMoji(comment, run.text, System.Drawing.Color.Black, method0, outlineC2, fuchi)
                                Else
                                    bmpKage = createDirect2DMoji(comment, run.text, outlineC, method0, outlineC2, fuchi)
                                End If

                                stImageDict.commentKageImage = bmpKage
                            End If

                            bmpEmojiList.Add(stImageDict)
                        End If
                    End If
                Next

                ' A sticker comment appends its amount text first and then the sticker image, so
                ' the amount reads to the left of the sticker.
                If (comment.youtubeStickerUrl IsNot Nothing) Then
                    If (comment.youtubeStickerUrl.Length > 0) Then

                        If (comment.amountText IsNot Nothing) Then
                            If (comment.amountText.Length > 0) Then
                                Dim bmp As System.Windows.Media.Imaging.BitmapSource

                                If (comment.isSuperChat = True OrElse comment.isNewSponsor = True OrElse comment.isGiftSend = True OrElse comment.isGiftRecv = True) Then
                                    bmp = createDirect2DMoji(comment, comment.amountText, System.Drawing.Color.White, method0, outlineC2, fuchi)
                                Else
                                    bmp = createDirect2DMoji(comment, comment.amountText, comment.colorRGB, method0, outlineC2, fuchi)
                                End If

                                Dim stImageSticker As New clsYoutubeEmojiImage
                                stImageSticker.isEmoji = False
                                stImageSticker.commentImage = bmp

                                If (method0 = False) Then
                                    Dim bmpKage As System.Windows.Media.Imaging.BitmapSource

                                    If (comment.isSuperChat = True OrElse comment.isNewSponsor = True OrElse comment.isGiftSend = True OrElse comment.isGiftRecv = True) Then
                                        bmpKage = createDirect2DMoji(comment, comment.amountText, System.Drawing.Color.Black, method0, outlineC2, fuchi)
                                    Else
                                        bmpKage = createDirect2DMoji(comment, comment.amountText, outlineC, method0, outlineC2, fuchi)
                                    End If

                                    stImageSticker.commentKageImage = bmpKage
                                End If

                                bmpEmojiList.Add(stImageSticker)
                            End If
                        End If

                        ' Stickers are cached as .webp keyed by the URL with "/" replaced by "_".
                        ' A .png copy is written next to it once.
                        Dim folderYoutube As String = CONFIG_FOLDER & "\" & appFileName & "_sticker_youtube"

                        SyncLock (syncYoutubeImageDownload)
                            If (System.IO.File.Exists(folderYoutube & "\" & comment.youtubeStickerUrl.Replace("/", "_") & ".webp") = False) Then
                                getStickerForYoutube(comment)
                            End If
                        End SyncLock

                        Try
                            Dim bmp As New System.Windows.Media.Imaging.BitmapImage(New Uri(folderYoutube & "\" & comment.youtubeStickerUrl.Replace("/", "_") & ".webp", UriKind.Absolute))

                            Dim j As Integer = 0
                            While (bmp.IsDownloading = True)
                                Thread.Sleep(1)
                                j = j + 1

                                If (j > 1000) Then
                                    Exit While
                                End If
                            End While

                            ' syncJpengPngSave serialises the check and write of the .png copy, so
                            ' concurrent draws of the same sticker do not write the file twice at
                            ' once.
                            SyncLock (syncJpengPngSave)
                                If (System.IO.File.Exists(folderYoutube & "\" & comment.youtubeStickerUrl.Replace("/", "_") & ".png") = False) Then
                                    Using fs As New IO.FileStream(folderYoutube & "\" & comment.youtubeStickerUrl.Replace("/", "_") & ".png", FileMode.Create)
                                        Dim encoder As New System.Windows.Media.Imaging.PngBitmapEncoder()

                                        encoder.Frames.Add(System.Windows.Media.Imaging.BitmapFrame.Create(bmp))
                                        encoder.Save(fs)
                                    End Using
                                End If
                            End SyncLock

                            Dim stImage As New clsYoutubeEmojiImage
                            stImage.isEmoji = True
                            stImage.emojiImage = bmp
                            bmpEmojiList.Add(stImage)

                            blGet = True
                        Catch ex As Exception
                            blError = True
                        End Try
                    End If
                End If
            End If

            ' bmpEdgeEmoji is the shadow bitmap of the comment body and bmpEmoji the visible body.
            ' Both are built by one of the two paths below.
            Dim bmpEdgeEmoji As System.Windows.Media.Imaging.BitmapSource = Nothing
            Dim bmpEmoji As System.Windows.Media.Imaging.BitmapSource = Nothing

            ' Combined path: every piece is scaled to the same height, comment.fontSize, and
            ' placed edge to edge at y 0.
            If (blGet = True AndAlso blError = False) Then
                If (method0 = False) Then
                    ' Emoji pieces contribute only their width and height to the shadow layer and
                    ' are not drawn there, so emoji cast no shadow. Widths still advance so text
                    ' shadows line up with the visible text.
                    Dim drawingVisualGroupKageEmoji As New System.Windows.Media.DrawingVisual
                    Dim drawingContextGroupKageEmoji As System.Windows.Media.DrawingContext = drawingVisualGroupKageEmoji.RenderOpen()

                    Dim iOffsetKage As Double = 0
                    Dim iOffsetYKage As Double = 0
                    For Each emoji In bmpEmojiList
                        If (emoji.isEmoji = True) Then
                            ' rate makes each piece exactly fontSize tall. For example, a 48-pixel
                            ' emoji with fontSize 24 gives rate 0.5 and is drawn 24 wide if
                            ' square.
                            Dim rate As Double = comment.fontSize / emoji.emojiImage.Height

                            iOffsetKage = iOffsetKage + emoji.emojiImage.Width * rate

                            If (iOffsetYKage < emoji.emojiImage.Height * rate) Then
                                iOffsetYKage = emoji.emojiImage.Height * rate
                            End If
                        Else
                            Dim rate As Double = comment.fontSize / emoji.commentKageImage.Height

                            drawingContextGroupKageEmoji.DrawImage(emoji.commentKageImage, New System.Windows.Rect(iOffsetKage, 0, emoji.commentKageImage.Width * rate, emoji.commentKageImage.Height * rate))

                            iOffsetKage = iOffsetKage + emoji.commentKageImage.Width * rate

                            If (iOffsetYKage < emoji.commentKageImage.Height * rate) Then
                                iOffsetYKage = emoji.commentKageImage.Height * rate
                            End If
                        End If
                    Next

                    drawingContextGroupKageEmoji.Close()
                    drawingContextGroupKageEmoji = Nothing

                    ' Pixel size is the layout size times windowDpi and the DPI is 96 times
                    ' windowDpi, so the bitmap's Width and Height come back in the same units as
                    ' the layout. For example, 200 units at windowDpi 1.5 gives 300 pixels at 144
                    ' DPI, reported as 200 wide.
                    Dim bmpEdgeEmojiRTB As New System.Windows.Media.Imaging.RenderTargetBitmap(CType(iOffsetKage * windowDpi, Integer), CType(iOffsetYKage * windowDpi, Integer), 96 * windowDpi, 96 * windowDpi, System.Windows.Media.PixelFormats.Pbgra32)
                    bmpEdgeEmojiRTB.Render(drawingVisualGroupKageEmoji)
                    bmpEdgeEmojiRTB.Freeze()
                    bmpEdgeEmoji = bmpEdgeEmojiRTB
                End If

                ' Same layout as the shadow pass, but emoji are drawn too. iOffset ends as the
                ' total scaled width and iOffsetY as the tallest scaled piece.
                Dim drawingVisualGroupEmoji As New System.Windows.Media.DrawingVisual
                Dim drawingContextGroupEmoji As System.Windows.Media.DrawingContext = drawingVisualGroupEmoji.RenderOpen()

                Dim iOffset As Double = 0
                Dim iOffsetY As Double = 0
                For Each emoji In bmpEmojiList
                    If (emoji.isEmoji = True) Then
                        Dim rate As Double = comment.fontSize / emoji.emojiImage.Height

                        drawingContextGroupEmoji.DrawImage(emoji.emojiImage, New System.Windows.Rect(iOffset, 0, emoji.emojiImage.Width * rate, emoji.emojiImage.Height * rate))

                        iOffset = iOffset + emoji.emojiImage.Width * rate

                        If (iOffsetY < emoji.emojiImage.Height * rate) Then
                            iOffsetY = emoji.emojiImage.Height * rate
                        End If
                    Else
                        Dim rate As Double = comment.fontSize / emoji.commentImage.Height

                        drawingContextGroupEmoji.DrawImage(emoji.commentImage, New System.Windows.Rect(iOffset, 0, emoji.commentImage.Width * rate, emoji.commentImage.Height * rate))

                        iOffset = iOffset + emoji.commentImage.Width * rate

                        If (iOffsetY < emoji.commentImage.Height * rate) Then
                            iOffsetY = emoji.commentImage.Height * rate
                        End If
                    End If
                Next

                drawingContextGroupEmoji.Close()
                drawingContextGroupEmoji = Nothing

                ' Freezing lets the bitmap be read by the UI thread after this worker thread
                ' finishes.
                Dim bmpEmojiRTB As New System.Windows.Media.Imaging.RenderTargetBitmap(CType(iOffset * windowDpi, Integer), CType(iOffsetY * windowDpi, Integer), 96 * windowDpi, 96 * windowDpi, System.Windows.Media.PixelFormats.Pbgra32)
                bmpEmojiRTB.Render(drawingVisualGroupEmoji)
                bmpEmojiRTB.Freeze()
                bmpEmoji = bmpEmojiRTB
            Else

                ' Plain path, also taken when any emoji or sticker failed to load: the full
                ' comment text is rendered as a single bitmap. The special-comment color rule from
                ' above still applies.
                If (comment.isSuperChat = True OrElse comment.isNewSponsor = True OrElse comment.isGiftSend = True OrElse comment.isGiftRecv = True) Then
                    If (method0 = False) Then
                        bmpEdgeEmoji = createDirect2DMoji(comment, comment.comment, System.Drawing.Color.Black, method0, outlineC2, fuchi)
                    End If

                    bmpEmoji = createDirect2DMoji(comment, comment.comment, System.Drawing.Color.White, method0, outlineC2, fuchi)
                Else
                    If (method0 = False) Then
                        bmpEdgeEmoji = createDirect2DMoji(comment, comment.comment, outlineC, method0, outlineC2, fuchi)
                    End If

                    bmpEmoji = createDirect2DMoji(comment, comment.comment, comment.colorRGB, method0, outlineC2, fuchi)
                End If
            End If

            ' height starts as the body height and grows to the name height if the name is taller.
            ' The smaller item is then centred within the first row of the other.
            Dim height As Double = bmpEmoji.Height
            Dim heightOffset1 As Double = 0
            Dim heightOffset2 As Double = 0

            If (bmpNameEdge IsNot Nothing) Then
                If (bmpNameEdge.Height > height) Then
                    height = bmpNameEdge.Height

                    ' Name taller than one body row: the body moves down. For example, name 40,
                    ' body 30 with 1 row gives height 40 and heightOffset2 (40 - 30) / 2 = 5.
                    heightOffset2 = (bmpNameEdge.Height - bmpEmoji.Height / comment.rows) / 2
                Else
                    ' Name shorter: the name moves down to centre within the first body row. For
                    ' example, body 60 with 2 rows and name 20 gives (30 - 20) / 2 = 5.
                    heightOffset1 = (bmpEmoji.Height / comment.rows - bmpNameEdge.Height) / 2
                End If
            End If

            Dim commentSizeWidth As Double = 0
            Dim tFText As System.Windows.Media.FormattedText = Nothing
            Dim tFTextKage As System.Windows.Media.FormattedText = Nothing

            ' The nicoru count is drawn as "(n)" after the comment body. Its width plus 1 is
            ' reserved in the final bitmap through commentSizeWidth.
            If (NICORU_TEXT_DRAW = True) Then
                If (comment.fork <> "1") Then
                    If (comment.nicoru > 0) Then
                        Dim nicoruflg As Boolean = True

                        ' With this option on, comments flagged isUe or isShita get no count text,
                        ' although the nicoru background further down still applies to them.
                        If (NICORU_TEXT_DRAW_NO_DISPLAY = True AndAlso (comment.isUe = True OrElse comment.isShita = True)) Then
                            nicoruflg = False
                        End If

                        If (nicoruflg = True) Then
                            Dim nicoruText As String = ""
                            nicoruText = "(" & comment.nicoru & ")"

                            ' The count uses half the comment font size, clamped to at least 1.
                            ' For example, fontSize 36 gives 18.
                            Dim size As Single = comment.fontSize / 2
                            If (size < 1) Then
                                size = 1
                            End If

                            ' The visible count and its shadow copy share font, size and the
                            ' comment's alpha. The shadow color is no lighter than the visible
                            ' color in any channel.
                            tFText = New System.Windows.Media.FormattedText(nicoruText, System.Globalization.CultureInfo.CurrentCulture, System.Windows.FlowDirection.LeftToRight, New System.Windows.Media.Typeface(New System.Windows.Media.FontFamily(getDrawFont(comment)), getDrawFontStyle(comment), getDrawFontBold(comment), System.Windows.FontStretches.Normal), size, New System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromArgb(comment.colorRGB.A, CType(&HFF, Byte), CType(&HC0, Byte), CType(&H0, Byte))), System.Windows.Media.VisualTreeHelper.GetDpi(Me).PixelsPerDip)
                            tFTextKage = New System.Windows.Media.FormattedText(nicoruText, System.Globalization.CultureInfo.CurrentCulture, System.Windows.FlowDirection.LeftToRight, New System.Windows.Media.Typeface(New System.Windows.Media.FontFamily(getDrawFont(comment)), getDrawFontStyle(comment), getDrawFontBold(comment), System.Windows.FontStretches.Normal), size, New System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromArgb(comment.colorRGB.A, CType(&HC0, Byte), CType(&H80, Byte), CType(&H0, Byte))), System.Windows.Media.VisualTreeHelper.GetDpi(Me).PixelsPerDip)

                            commentSizeWidth = tFText.WidthIncludingTrailingWhitespace + 1
                        End If
                    End If
                End If
            End If

            ' When a name shadow exists, the name area widens by kage so the offset shadow does
            ' not run into the badge or body.
            If (bmpNameEdgeKage IsNot Nothing) Then
                nameWidth = nameWidth + kage
            End If

            Dim bmpUserIcon As System.Windows.Media.Imaging.BitmapImage = Nothing
            Dim heightOffset3 As Double = 0

            ' Icon sources are tried in order: inline Base64 data, the local icon cache, then the
            ' YouTube icon cache, which can replace the local one. A decode or load failure leaves
            ' no icon and zero reserved width.
            If (USER_ICON_DISPLAY = True AndAlso comment.fork <> "1") Then
                If (comment.userIconBase64 IsNot Nothing) Then
                    If (comment.userIconBase64.Length > 0) Then
                        ' The icon is a square whose side is one row height plus kage. For
                        ' example, height 60 with 2 rows and kage 2 gives 32, which is also the x
                        ' shift for everything after it.
                        heightOffset3 = height / comment.rows + kage
                        Try
                            bmpUserIcon = Base64ToImage(comment.userIconBase64)
                        Catch ex As Exception
                            heightOffset3 = 0
                            bmpUserIcon = Nothing
                        End Try
                        ' With inline icon data present, both file-based sources are skipped. The
                        ' jump lands before the badge code, so badges are still processed.
                        GoTo skip0
                    End If
                End If

                ' Comments with is184 set never use the local icon cache.
                If (comment.is184 = False) Then
                    Dim folderSub As String = CONFIG_FOLDER & "\" & appFileName & "_usericon"

                    ' Icons are spread over subfolders named by the last character of userId. For
                    ' example, userId "12345" is looked up under the subfolder "5".
                    folderSub = folderSub & "\" & Right(comment.userId, 1)

                    ' The .jpg must exist before anything is shown, but a .png copy is preferred
                    ' when present. After the first successful load, the .png copy is written once
                    ' under syncJpengPngSave.
                    If (System.IO.File.Exists(folderSub & "\" & comment.userId & ".jpg") = True) Then
                        heightOffset3 = height / comment.rows + kage

                        Try
                            If (System.IO.File.Exists(folderSub & "\" & comment.userId & ".png") = True) Then
                                bmpUserIcon = New System.Windows.Media.Imaging.BitmapImage(New Uri(folderSub & "\" & comment.userId & ".png", UriKind.Absolute))
                            Else
                                bmpUserIcon = New System.Windows.Media.Imaging.BitmapImage(New Uri(folderSub & "\" & comment.userId & ".jpg", UriKind.Absolute))
                            End If

                            Dim j As Integer = 0
                            While (bmpUserIcon.IsDownloading = True)
                                Thread.Sleep(1)
                                j = j + 1

                                If (j > 1000) Then
                                    Exit While
                                End If
                            End While

                            SyncLock (syncJpengPngSave)
                                If (System.IO.File.Exists(folderSub & "\" & comment.userId & ".png") = False) Then
                                    Using fs As New IO.FileStream(folderSub & "\" & comment.userId & ".png", FileMode.Create)
                                        Dim encoder As New System.Windows.Media.Imaging.PngBitmapEncoder()

                                        encoder.Frames.Add(System.Windows.Media.Imaging.BitmapFrame.Create(bmpUserIcon))
                                        encoder.Save(fs)
                                    End Using
                                End If
                            End SyncLock
                        Catch ex As Exception
                            heightOffset3 = 0
                            bmpUserIcon = Nothing
                        End Try
                    Else
                        ' When no cached .jpg exists, getUserIcon is called and this draw goes
                        ' without an icon, so heightOffset3 stays 0.
                        getUserIcon(comment)
                    End If
                End If

                If (comment.youtubeIconUrl IsNot Nothing) Then
                    If (comment.youtubeIconUrl.Length > 0) Then
                        Dim folderSubYoutube As String = CONFIG_FOLDER & "\" & appFileName & "_usericon_youtube"

                        ' The existence check and getUserIconForYoutube run under the shared
                        ' download lock. heightOffset3 is reserved whether or not the fetch
                        ' produced a file, and is reset only if the load below throws.
                        SyncLock (syncYoutubeImageDownload)
                            If (System.IO.File.Exists(folderSubYoutube & "\" & comment.userId & ".jpg") = False) Then
                                getUserIconForYoutube(comment)
                            End If
                        End SyncLock

                        heightOffset3 = height / comment.rows + kage

                        Try
                            If (System.IO.File.Exists(folderSubYoutube & "\" & comment.userId & ".png") = True) Then
                                bmpUserIcon = New System.Windows.Media.Imaging.BitmapImage(New Uri(folderSubYoutube & "\" & comment.userId & ".png", UriKind.Absolute))
                            Else
                                bmpUserIcon = New System.Windows.Media.Imaging.BitmapImage(New Uri(folderSubYoutube & "\" & comment.userId & ".jpg", UriKind.Absolute))
                            End If

                            Dim j As Integer = 0
                            While (bmpUserIcon.IsDownloading = True)
                                Thread.Sleep(1)
                                j = j + 1

                                If (j > 1000) Then
                                    Exit While
                                End If
                            End While

                            SyncLock (syncJpengPngSave)
                                If (System.IO.File.Exists(folderSubYoutube & "\" & comment.userId & ".png") = False) Then
                                    Using fs As New IO.FileStream(folderSubYoutube & "\" & comment.userId & ".png", FileMode.Create)
                                        Dim encoder As New System.Windows.Media.Imaging.PngBitmapEncoder()

                                        encoder.Frames.Add(System.Windows.Media.Imaging.BitmapFrame.Create(bmpUserIcon))
                                        encoder.Save(fs)
                                    End Using
                                End If
                            End SyncLock
                        Catch ex As Exception
                            heightOffset3 = 0
                            bmpUserIcon = Nothing
                        End Try
                    End If
                End If
            End If
skip0:

            ' heightOffset4 is the badge's square side and also the extra x offset before the
            ' comment body. It stays 0 when badges are off or missing.
            Dim heightOffset4 As Double = 0
            Dim bmpBadgeImage As System.Windows.Media.Imaging.BitmapImage = Nothing

            If (BADGE_IMAGE_DISPLAY = True AndAlso comment.badgeImaegUrl IsNot Nothing) Then
                If (comment.badgeImaegUrl.Length > 0) Then
                    Dim folderYoutube As String = CONFIG_FOLDER & "\" & appFileName & "_badge_image_youtube"

                    SyncLock (syncYoutubeImageDownload)
                        ' Badge files are named after the last "/" segment of the URL. For
                        ' example, "x/y/badge1" maps to badge1.png.
                        If (System.IO.File.Exists(folderYoutube & "\" & comment.badgeImaegUrl.Split("/"c)(comment.badgeImaegUrl.Split("/"c).Length - 1) & ".png") = False) Then
                            getBadgeImageForYoutube(comment)
                        End If
                    End SyncLock

                    ' The badge starts at one row height plus kage. It is then capped to the
                    ' loaded image's width, so a small badge image is never scaled up past it.
                    heightOffset4 = height / comment.rows + kage

                    Try
                        bmpBadgeImage = New System.Windows.Media.Imaging.BitmapImage(New Uri(folderYoutube & "\" & comment.badgeImaegUrl.Split("/"c)(comment.badgeImaegUrl.Split("/"c).Length - 1) & ".png", UriKind.Absolute))

                        Dim j As Integer = 0
                        While (bmpBadgeImage.IsDownloading = True)
                            Thread.Sleep(1)
                            j = j + 1

                            If (j > 1000) Then
                                Exit While
                            End If
                        End While

                        If (heightOffset4 > bmpBadgeImage.Width) Then
                            heightOffset4 = bmpBadgeImage.Width
                        End If
                    Catch ex As Exception
                        heightOffset4 = 0
                        bmpBadgeImage = Nothing
                    End Try
                End If
            End If

            ' With this option on, getUserNickName is called for every drawn comment. A result can
            ' only show up on a later draw, since the name was looked up above.
            If (NICKNAME_AUTO_GET = True) Then
                getUserNickName(comment)
            End If

            ' Three layers are built. "Back" holds panels and shadows, "Gakuage" holds the icon,
            ' name, badge, body and count, and an optional blurred "Kage" layer is composited
            ' underneath both.
            Dim drawingVisualGroupBack As New System.Windows.Media.DrawingVisual
            Dim drawingContextGroupBack As System.Windows.Media.DrawingContext = drawingVisualGroupBack.RenderOpen()

            Dim drawingVisualGroupGakuage As New System.Windows.Media.DrawingVisual
            Dim drawingContextGroupGakuage As System.Windows.Media.DrawingContext = drawingVisualGroupGakuage.RenderOpen()
            Dim drawingVisualGroupKage As System.Windows.Media.DrawingVisual = Nothing
            Dim drawingContextGroupKage As System.Windows.Media.DrawingContext = Nothing

            ' Only one of these three background panels is drawn. All of them start after the icon
            ' at heightOffset3 and span name, badge, body and kage.
            If (comment.isYoutubeCaption = True) Then
                drawingContextGroupBack.DrawRectangle(New SolidColorBrush(Color.FromArgb(64, 0, 0, 0)), Nothing, New System.Windows.Rect(0 + heightOffset3, 0, nameWidth + heightOffset4 + bmpEmoji.Width + kage, height + kage))

            ElseIf (userColorList.ContainsKey(comment.userId)) Then
                ' The panel uses the user's assigned color with each channel halved at half alpha.
                ' For example, R 200 becomes 100.
                drawingContextGroupBack.DrawRoundedRectangle(New SolidColorBrush(Color.FromArgb(128, CType(userColorList(comment.userId).R / 2, Byte), CType(userColorList(comment.userId).G / 2, Byte), CType(userColorList(comment.userId).B / 2, Byte))), Nothing, New System.Windows.Rect(0 + heightOffset3, 0, nameWidth + heightOffset4 + bmpEmoji.Width + kage, height + kage), 5, 5)

            ElseIf (BACK_PANEL = True) Then
                drawingContextGroupBack.DrawRoundedRectangle(New SolidColorBrush(Color.FromArgb(128, CType(comment.colorRGB.R / 2, Byte), CType(comment.colorRGB.G / 2, Byte), CType(comment.colorRGB.B / 2, Byte))), Nothing, New System.Windows.Rect(0 + heightOffset3, 0, nameWidth + heightOffset4 + bmpEmoji.Width + kage, height + kage), 5, 5)
            End If

            If (OWNER_DELETED_COMMENT_EFFECT = True) Then
                If (comment.isDeleted = True) Then
                    drawingContextGroupBack.DrawRoundedRectangle(New System.Windows.Media.LinearGradientBrush(Color.FromArgb(0, comment.colorRGB.R, comment.colorRGB.G, comment.colorRGB.B), Color.FromArgb(128, comment.colorRGB.R, comment.colorRGB.G, comment.colorRGB.B), 90), Nothing, New System.Windows.Rect(0 + heightOffset3, 0, nameWidth + heightOffset4 + bmpEmoji.Width + kage, height + kage), 5, 5)
                End If
            End If

            ' The nicoru highlight alpha comes from getNicoruColorAlpha and is clamped to 255 so
            ' the CByte conversion cannot overflow. Multi-line comments can be excluded by option.
            If (NICORU_COMMENT_EFFECT = True) Then
                If (comment.nicoru > 0) Then
                    If (NICORU_COMMENT_MULTI_LINE_NO_EFFECT = False OrElse comment.rows <= 1) Then
                        Dim iA As Integer = getNicoruColorAlpha(comment.nicoru)
                        If (iA > 255) Then
                            iA = 255
                        End If

                        drawingContextGroupBack.DrawRoundedRectangle(New SolidColorBrush(Color.FromArgb(CByte(iA), &HFF, &HC0, &H0)), Nothing, New System.Windows.Rect(0 + heightOffset3, 0, nameWidth + heightOffset4 + bmpEmoji.Width + kage, height + kage), 5, 5)
                    End If
                End If
            End If

            ' Panels drawn above this point stay at full opacity. Only what is drawn between this
            ' push and the matching Pop calls is faded.
            Dim opacity As Integer = getCommentOpacity(comment)

            If (opacity < 100) Then
                drawingContextGroupBack.PushOpacity(opacity / 100)
                drawingContextGroupGakuage.PushOpacity(opacity / 100)
            End If

            ' BSP comments get a tinted or light box with a thin border. Special comment kinds use
            ' their own color, info comments use dark grey, and all others use a translucent white
            ' box.
            If (comment.isBSP = True) Then
                If (comment.isSuperChat = True OrElse comment.isNewSponsor = True OrElse comment.isGiftSend = True OrElse comment.isGiftRecv = True) Then
                    drawingContextGroupBack.DrawRectangle(New SolidColorBrush(Color.FromArgb(64, comment.colorRGB.R, comment.colorRGB.G, comment.colorRGB.B)), Nothing, New System.Windows.Rect(0 + heightOffset3, 0, nameWidth + heightOffset4 + bmpEmoji.Width + kage, height + kage))
                    drawingContextGroupBack.DrawRectangle(Nothing, New System.Windows.Media.Pen(New SolidColorBrush(Color.FromArgb(64, CByte(comment.colorRGB.R / 2), CByte(comment.colorRGB.G / 2), CByte(comment.colorRGB.B / 2))), 1), New System.Windows.Rect(0 + heightOffset3, 0, nameWidth + heightOffset4 + bmpEmoji.Width + kage, height + kage))
                Else
                    If (comment.isNiconamaInfo = True) Then
                        drawingContextGroupBack.DrawRectangle(New SolidColorBrush(Color.FromArgb(64, 0, 0, 0)), Nothing, New System.Windows.Rect(0 + heightOffset3, 0, nameWidth + heightOffset4 + bmpEmoji.Width + kage, height + kage))
                        drawingContextGroupBack.DrawRectangle(Nothing, New System.Windows.Media.Pen(New SolidColorBrush(Color.FromArgb(64, 0, 0, 0)), 1), New System.Windows.Rect(0 + heightOffset3, 0, nameWidth + heightOffset4 + bmpEmoji.Width + kage, height + kage))
                    Else
                        drawingContextGroupBack.DrawRectangle(New SolidColorBrush(Color.FromArgb(192, 255, 255, 255)), Nothing, New System.Windows.Rect(0 + heightOffset3, 0, nameWidth + heightOffset4 + bmpEmoji.Width + kage, height + kage))
                        drawingContextGroupBack.DrawRectangle(Nothing, New System.Windows.Media.Pen(New SolidColorBrush(Colors.DarkGray), 1), New System.Windows.Rect(0 + heightOffset3, 0, nameWidth + heightOffset4 + bmpEmoji.Width + kage, height + kage))
                    End If
                End If
            End If

            If (comment.isVoteStart = True) Then
                drawingContextGroupBack.DrawRectangle(New SolidColorBrush(Color.FromArgb(32, 0, 0, 255)), Nothing, New System.Windows.Rect(0 + heightOffset3, 0, nameWidth + heightOffset4 + bmpEmoji.Width + kage, height + kage))
                drawingContextGroupBack.DrawRectangle(Nothing, New System.Windows.Media.Pen(New SolidColorBrush(Colors.DarkGray), 1), New System.Windows.Rect(0 + heightOffset3, 0, nameWidth + heightOffset4 + bmpEmoji.Width + kage, height + kage))
            End If

            ' The icon is drawn at the origin in the front layer, filling the square reserved by
            ' heightOffset3.
            If (bmpUserIcon IsNot Nothing) Then
                drawingContextGroupGakuage.DrawImage(bmpUserIcon, New System.Windows.Rect(0, 0, heightOffset3, heightOffset3))
            End If

            ' On the non-method0 path, shadows go in the back layer with a blur of radius fuchi.
            ' The effect applies to the whole visual, panels included.
            If (method0 = False) Then
                Dim renderEffect_kage As New System.Windows.Media.Effects.BlurEffect
                renderEffect_kage.Radius = fuchi
                drawingVisualGroupBack.Effect = renderEffect_kage

                ' Name and body shadows are drawn displaced by kage right and down, behind the
                ' visible name and body.
                If (bmpNameEdgeKage IsNot Nothing) Then
                    drawingContextGroupBack.DrawImage(bmpNameEdgeKage, New System.Windows.Rect(kage + heightOffset3, kage + heightOffset1, bmpNameEdge.Width, bmpNameEdge.Height))
                End If

                drawingContextGroupBack.DrawImage(bmpEdgeEmoji, New System.Windows.Rect(kage + heightOffset3 + nameWidth + heightOffset4, kage + heightOffset2, bmpEdgeEmoji.Width, bmpEdgeEmoji.Height))

                ' This style adds a second shadow copy one unit up and left of the visible text,
                ' giving an outline on both sides.
                If (COMMENT_EDGING_STYLE = True) Then
                    If (bmpNameEdgeKage IsNot Nothing) Then
                        drawingContextGroupBack.DrawImage(bmpNameEdgeKage, New System.Windows.Rect(0 + heightOffset3 - 1, 0 + heightOffset1 - 1, bmpNameEdge.Width, bmpNameEdge.Height))
                    End If

                    drawingContextGroupBack.DrawImage(bmpEdgeEmoji, New System.Windows.Rect(0 + heightOffset3 + nameWidth + heightOffset4 - 1, 0 + heightOffset2 - 1, bmpEmoji.Width, bmpEmoji.Height))
                End If
            End If

            ' Closes the opacity push on the back layer. Push and Pop stay paired because both
            ' depend on the same opacity test.
            If (opacity < 100) Then
                drawingContextGroupBack.Pop()
            End If


            drawingContextGroupBack.Close()
            drawingContextGroupBack = Nothing

            ' On the method0 path, the blurred under-layer is only drawn when
            ' COMMENT_FUCHI_BOKASHI is on. Its blur radius adds 5 units scaled by
            ' commentDrawHeight / 1080 to fuchi, e.g. 2.5 extra at 540.
            If (method0 = True AndAlso COMMENT_FUCHI_BOKASHI = True) Then
                drawingVisualGroupKage = New System.Windows.Media.DrawingVisual
                drawingContextGroupKage = drawingVisualGroupKage.RenderOpen()

                If (opacity < 100) Then
                    drawingContextGroupKage.PushOpacity(opacity / 100)
                End If

                Dim renderEffect_kage As New System.Windows.Media.Effects.BlurEffect
                renderEffect_kage.Radius = fuchi + 5 * commentDrawHeight / 1080.0#
                drawingVisualGroupKage.Effect = renderEffect_kage

                If (bmpNameEdge IsNot Nothing) Then
                    ' The name is redrawn in the outline color at the same position as the visible
                    ' name, so the blur forms a glow around it.
                    Dim bmp As System.Windows.Media.Imaging.BitmapSource = createDirect2DMoji(comment, name, outlineC, method0, outlineC2, fuchi)
                    drawingContextGroupKage.DrawImage(bmp, New System.Windows.Rect(0 + heightOffset3, 0 + heightOffset1, bmpNameEdge.Width, bmpNameEdge.Height))
                End If

                ' The under-layer body is re-rendered from comment.comment in the comment color
                ' and placed where the visible body sits.
                Dim bmpKage As System.Windows.Media.Imaging.BitmapSource = createDirect2DMoji(comment, comment.comment, comment.colorRGB, method0, outlineC2, fuchi)
                drawingContextGroupKage.DrawImage(bmpKage, New System.Windows.Rect(0 + heightOffset3 + nameWidth + heightOffset4, 0 + heightOffset2, bmpKage.Width, bmpKage.Height))


                If (opacity < 100) Then
                    drawingContextGroupKage.Pop()
                End If

                drawingContextGroupKage.Close()
                drawingContextGroupKage = Nothing
            End If

            ' Front-layer order is name, badge, body, then count, so later items paint over
            ' earlier ones where they overlap.
            If (bmpNameEdge IsNot Nothing) Then
                drawingContextGroupGakuage.DrawImage(bmpNameEdge, New System.Windows.Rect(0 + heightOffset3, 0 + heightOffset1, bmpNameEdge.Width, bmpNameEdge.Height))
            End If

            If (bmpBadgeImage IsNot Nothing) Then
                ' The badge sits right after the name, vertically centred on the full height and
                ' shifted by the name offset.
                drawingContextGroupGakuage.DrawImage(bmpBadgeImage, New System.Windows.Rect(0 + heightOffset3 + nameWidth, (height - heightOffset4) / 2 + heightOffset1, heightOffset4, heightOffset4))
            End If

            drawingContextGroupGakuage.DrawImage(bmpEmoji, New System.Windows.Rect(0 + heightOffset3 + nameWidth + heightOffset4, 0 + heightOffset2, bmpEmoji.Width, bmpEmoji.Height))

            If (tFText IsNot Nothing) Then
                ' The shadow copy is drawn first, one unit right of the visible count, and the
                ' visible copy one unit higher. Both are bottom-aligned to height.
                drawingContextGroupGakuage.DrawText(tFTextKage, New System.Windows.Point(0 + heightOffset3 + nameWidth + heightOffset4 + bmpEmoji.Width + 1, height - tFText.Height - 0))
                drawingContextGroupGakuage.DrawText(tFText, New System.Windows.Point(0 + heightOffset3 + nameWidth + heightOffset4 + bmpEmoji.Width, height - tFText.Height - 0 - 1))
            End If

            If (opacity < 100) Then
                drawingContextGroupGakuage.Pop()
            End If

            drawingContextGroupGakuage.Close()
            drawingContextGroupGakuage = Nothing

            ' Final size: body width plus kage, icon, name, badge and count widths, by height plus
            ' kage. Both are converted to pixels with the same windowDpi scaling as above.
            Dim destBmp As New System.Windows.Media.Imaging.RenderTargetBitmap(CType(((bmpEmoji.Width + kage + heightOffset3 + nameWidth + heightOffset4 + commentSizeWidth) * windowDpi), Integer), CType(((height + kage) * windowDpi), Integer), 96 * windowDpi, 96 * windowDpi, System.Windows.Media.PixelFormats.Pbgra32)

            ' Layers render bottom to top: the optional blurred layer, then panels and shadows,
            ' then the visible content.
            If (drawingVisualGroupKage IsNot Nothing) Then
                destBmp.Render(drawingVisualGroupKage)
            End If

            destBmp.Render(drawingVisualGroupBack)
            destBmp.Render(drawingVisualGroupGakuage)
            ' The frozen bitmap can then be shared with the UI thread.
            destBmp.Freeze()

            ' width and height are recorded from the full bitmap before adjustCommentSize. imgSrc
            ' takes whatever that call returns.
            comment.width = destBmp.Width
            comment.height = destBmp.Height

            comment.imgSrc = adjustCommentSize(comment, destBmp)
        Catch ex As Exception

        Finally
            ' Reached after cancellation, any swallowed exception, or an early exit. A 1x1
            ' transparent bitmap keeps imgSrc non-null with matching width and height. An imgSrc
            ' that was already set is left as it is.
            If (comment.imgSrc Is Nothing) Then
                Dim destBmp As New System.Windows.Media.Imaging.RenderTargetBitmap(1, 1, 96 * windowDpi, 96 * windowDpi, System.Windows.Media.PixelFormats.Pbgra32)
                destBmp.Freeze()

                comment.width = destBmp.Width
                comment.height = destBmp.Height

                comment.imgSrc = destBmp
            End If

            ' Cleared on every path, success or failure, after imgSrc is final.
            comment.bDrawing = False
        End Try
    End Sub


End Class
