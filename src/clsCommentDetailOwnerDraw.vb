' Renders a chat comment into a System.Drawing image for a detail view. When the color-emoji
' setting is on and the comment has runs or a sticker URL, DrawComment collects pieces in display
' order: cached PNG emoji and sticker files, plus text runs and the amount text rendered through
' createDirect2DMojiForCommentDetail. If at least one image file was found and none was missing,
' the pieces are scaled to the textbox font height and drawn left to right onto one bitmap.
' Otherwise the pieces are disposed and the whole comment text is rendered in one pass. Every text
' render goes through Direct2D and WIC, then GDI+, then a WPF BitmapSource, and back to GDI+
' through a PNG stream.
Imports SharpDX
Imports SharpDX.Direct2D1
Imports SharpDX.DirectWrite
Imports SharpDX.Mathematics.Interop
Imports System.Runtime.InteropServices
Imports System.Windows
Imports AlphaMode = SharpDX.Direct2D1.AlphaMode

''' <summary>
''' Holds no state, and the empty constructor does nothing; all work is in the shared functions.
''' </summary>
Public Class clsCommentDetailOwnerDraw
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Returns a new image that the caller owns and should dispose. The bottom plain path is
    ''' reached only when the setting is off or the comment has neither runs nor a sticker URL,
    ''' because both composite branches return early.
    ''' </summary>
    Public Shared Function DrawComment(comment As clsComment, textBox As TextBox) As System.Drawing.Image
        Dim result As System.Drawing.Image = Nothing

        ' When this shared setting is off, control skips straight to the plain rendering at the
        ' end of the function.
        If clsCommon.COMMENT_LIST_COLOR_EMOJI Then '絵文字カラー使用
            If (comment.runs IsNot Nothing AndAlso comment.runs.Count > 0) OrElse (comment.youtubeStickerUrl IsNot Nothing AndAlso comment.youtubeStickerUrl.Length > 0) Then
                Dim fontColor As System.Drawing.Color = textBox.ForeColor
                ' totalWidth sums the scaled width of each piece, and maxHeight is the font height
                ' that every piece is scaled to, so together they size the composite bitmap.
                Dim totalWidth As Integer = 0
                Dim maxHeight As Integer = textBox.Font.Height

                ' A single missing emoji or sticker file sets direct2dOnly, and that sends the
                ' whole comment to the plain-text fallback instead of a partial composite.
                Dim direct2dOnly As Boolean = False '文字だけの時　true
                Dim haveEmojiImage As Boolean = False 'runsの中に絵文字画像がある時　trueにする

                ' Keeps the pieces in the order they are drawn; each entry fills
                ' emojiImageOwnerDraw when isEmoji is True, or commentImageOwnerDraw otherwise,
                ' and the later loops read the matching field.
                Dim emojiImageOwnerDrawList As New List(Of clsYoutubeEmojiImage)

                'runs
                For Each row As clsRuns In comment.runs
                    '絵文字
                    If row.emojiId IsNot Nothing AndAlso row.emojiId.Length > 0 Then
                        ' The cache file name is the emoji id with slashes turned into
                        ' underscores, so an id such as "a/b" is looked up as "a_b.png" in this
                        ' folder.
                        Dim imageFolderYoutube As String = clsCommon.CONFIG_FOLDER + "\" + clsCommon.appFileName + "_emoji_youtube"

                        If System.IO.File.Exists(imageFolderYoutube + "\" + row.emojiId.Replace("/", "_") + ".png") Then
                            ' Image.FromFile keeps the file open until the image is disposed,
                            ' which happens in whichever loop below consumes the list.
                            Dim emojiImage As System.Drawing.Image = System.Drawing.Image.FromFile(imageFolderYoutube + "\" + row.emojiId.Replace("/", "_") + ".png")

                            Dim clsDto As New clsYoutubeEmojiImage
                            clsDto.isEmoji = True
                            clsDto.emojiImageOwnerDraw = emojiImage
                            emojiImageOwnerDrawList.Add(clsDto)

                            haveEmojiImage = True
                            'テキスト文字のフォントサイズに合わせてリサイズ
                            Dim imageScale As Double = textBox.Font.Height / emojiImage.Height
                            totalWidth = CInt(totalWidth + emojiImage.Width * imageScale)
                        Else
                            '絵文字画像が見つからない時は文字のみとする
                            direct2dOnly = True
                        End If
                    End If
                    'テキスト
                    If row.text IsNot Nothing AndAlso row.text.Length > 0 Then
                        Dim targetString As String = ""
                        If row.text IsNot Nothing Then
                            targetString = row.text
                        End If
                        ' Bold is mapped to ExtraBold and italic to Italic; the same mapping is
                        ' repeated for every text render in this function.
                        Dim d2dFontWeight As DirectWrite.FontWeight = DirectWrite.FontWeight.Normal
                        If textBox.Font.Bold Then
                            d2dFontWeight = DirectWrite.FontWeight.ExtraBold
                        End If
                        Dim d2dFontStyle As DirectWrite.FontStyle = DirectWrite.FontStyle.Normal
                        If textBox.Font.Italic Then
                            d2dFontStyle = DirectWrite.FontStyle.Italic
                        End If

                        ' Passes the font's Height (its line spacing in pixels), not its point
                        ' size, as the DirectWrite size.
                        Dim bitmapSource As System.Windows.Media.Imaging.BitmapSource = createDirect2DMojiForCommentDetail(targetString, textBox.Font.FontFamily.Name, d2dFontWeight, d2dFontStyle, textBox.Font.Height, fontColor)
                        ' The PNG round trip turns the WPF BitmapSource into a GDI+ Bitmap.
                        ' Copying it into a new Bitmap detaches the result from the MemoryStream,
                        ' which a stream-based GDI+ bitmap needs to keep open, so the copy
                        ' outlives the Using block.
                        Using ms = New System.IO.MemoryStream
                            Dim pngEncoder = New System.Windows.Media.Imaging.PngBitmapEncoder
                            pngEncoder.Frames.Add(System.Windows.Media.Imaging.BitmapFrame.Create(bitmapSource))
                            pngEncoder.Save(ms)
                            Dim bmp As System.Drawing.Bitmap
                            Using streamBmp = New System.Drawing.Bitmap(ms)
                                bmp = New System.Drawing.Bitmap(streamBmp)
                            End Using

                            Dim clsDto As New clsYoutubeEmojiImage
                            clsDto.isEmoji = False
                            clsDto.commentImageOwnerDraw = bmp
                            emojiImageOwnerDrawList.Add(clsDto)

                            ' Text bitmaps are scaled to maxHeight as well; for example, a 120x27
                            ' render with maxHeight 20 adds CInt(120 * 20 / 27) = CInt(88.9) = 89.
                            totalWidth = CInt(totalWidth + bmp.Width * (maxHeight / bmp.Height))
                        End Using
                    End If
                Next
                'スパチャ金額
                If comment.youtubeStickerUrl IsNot Nothing AndAlso comment.youtubeStickerUrl.Length > 0 Then
                    If comment.amountText IsNot Nothing AndAlso comment.amountText.Length > 0 Then
                        Dim targetString As String = ""
                        If comment.amountText IsNot Nothing Then
                            targetString = comment.amountText
                        End If
                        Dim d2dFontWeight As DirectWrite.FontWeight = DirectWrite.FontWeight.Normal
                        If textBox.Font.Bold Then
                            d2dFontWeight = DirectWrite.FontWeight.ExtraBold
                        End If
                        Dim d2dFontStyle As DirectWrite.FontStyle = DirectWrite.FontStyle.Normal
                        If textBox.Font.Italic Then
                            d2dFontStyle = DirectWrite.FontStyle.Italic
                        End If

                        Dim bitmapSource As System.Windows.Media.Imaging.BitmapSource = createDirect2DMojiForCommentDetail(targetString, textBox.Font.FontFamily.Name, d2dFontWeight, d2dFontStyle, textBox.Font.Height, fontColor)
                        Using ms = New System.IO.MemoryStream
                            Dim pngEncoder = New System.Windows.Media.Imaging.PngBitmapEncoder
                            pngEncoder.Frames.Add(System.Windows.Media.Imaging.BitmapFrame.Create(bitmapSource))
                            pngEncoder.Save(ms)
                            Dim bmp As System.Drawing.Bitmap
                            Using streamBmp = New System.Drawing.Bitmap(ms)
                                bmp = New System.Drawing.Bitmap(streamBmp)
                            End Using

                            Dim clsDto As New clsYoutubeEmojiImage
                            clsDto.isEmoji = False
                            clsDto.commentImageOwnerDraw = bmp
                            emojiImageOwnerDrawList.Add(clsDto)

                            totalWidth = CInt(totalWidth + bmp.Width * (maxHeight / bmp.Height))
                        End Using
                    End If

                    'スパチャステッカー
                    Dim imageFolderYoutube As String = clsCommon.CONFIG_FOLDER + "\" + clsCommon.appFileName + "_sticker_youtube"
                    ' The sticker file is found the same way as emoji, from the URL with slashes
                    ' replaced, in a separate sticker folder; a missing file forces the plain-text
                    ' fallback.
                    If System.IO.File.Exists(imageFolderYoutube + "\" + comment.youtubeStickerUrl.Replace("/", "_") + ".png") Then
                        Dim stickerImage As System.Drawing.Image = System.Drawing.Image.FromFile(imageFolderYoutube + "\" + comment.youtubeStickerUrl.Replace("/", "_") + ".png")

                        Dim clsDto As New clsYoutubeEmojiImage
                        clsDto.isEmoji = True
                        clsDto.emojiImageOwnerDraw = stickerImage
                        emojiImageOwnerDrawList.Add(clsDto)

                        haveEmojiImage = True
                        'テキスト文字のフォントサイズに合わせてリサイズ
                        Dim imageScale As Double = textBox.Font.Height / stickerImage.Height
                        totalWidth = CInt(totalWidth + stickerImage.Width * imageScale)
                    Else
                        '絵文字画像が見つからない時は文字のみとする
                        direct2dOnly = True
                    End If
                End If

                ' A comment whose runs are only text has no image, so it also takes the else
                ' branch even though its pieces were already rendered.
                If haveEmojiImage AndAlso (Not direct2dOnly) Then
                    Dim posX As Single = 0
                    ' The canvas is totalWidth by the font height, so each piece is drawn at full
                    ' height and the widths fill it from the left.
                    Dim result2 As System.Drawing.Bitmap = New System.Drawing.Bitmap(totalWidth, maxHeight)
                    Dim g As Graphics = Graphics.FromImage(result2)
                    For Each clsDto As clsYoutubeEmojiImage In emojiImageOwnerDrawList
                        'テキスト文字のフォントサイズに合わせてリサイズ
                        If clsDto.isEmoji Then
                            ' posX is kept as a Single so that fractional scaled widths
                            ' accumulate, and it is cast to Integer only for each destination
                            ' rectangle.
                            Dim imageScale As Double = maxHeight / clsDto.emojiImageOwnerDraw.Height
                            g.DrawImage(clsDto.emojiImageOwnerDraw, New System.Drawing.Rectangle(CInt(posX), 0, CInt(clsDto.emojiImageOwnerDraw.Width * imageScale), CInt(clsDto.emojiImageOwnerDraw.Height * imageScale)))
                            posX = CSng(posX + clsDto.emojiImageOwnerDraw.Width * imageScale)
                            ' Each source is disposed right after it is drawn, which releases the
                            ' cached file's lock; the list can't be drawn again after this loop.
                            clsDto.emojiImageOwnerDraw.Dispose()
                        Else
                            Dim imageScale As Double = maxHeight / clsDto.commentImageOwnerDraw.Height
                            g.DrawImage(clsDto.commentImageOwnerDraw, New System.Drawing.Rectangle(CInt(posX), 0, CInt(clsDto.commentImageOwnerDraw.Width * imageScale), CInt(clsDto.commentImageOwnerDraw.Height * imageScale)))
                            posX = CSng(posX + clsDto.commentImageOwnerDraw.Width * imageScale)
                            clsDto.commentImageOwnerDraw.Dispose()
                        End If
                    Next
                    ' Only the Graphics is released here; result2 passes to the caller.
                    g.Dispose()

                    result = result2
                    Return result

                Else
                    ' Disposes every collected piece, including text already rendered, because the
                    ' fallback renders comment.comment as a whole, where color-font glyphs stand
                    ' in for the missing images.
                    For Each clsDto As clsYoutubeEmojiImage In emojiImageOwnerDrawList
                        If clsDto.isEmoji Then
                            clsDto.emojiImageOwnerDraw.Dispose()
                        Else
                            clsDto.commentImageOwnerDraw.Dispose()
                        End If
                    Next

                    Dim targetString As String = ""
                    ' A Nothing comment text becomes an empty string before it is rendered.
                    If comment.comment IsNot Nothing Then
                        targetString = comment.comment
                    End If
                    Dim d2dFontWeight As DirectWrite.FontWeight = DirectWrite.FontWeight.Normal
                    If textBox.Font.Bold Then
                        d2dFontWeight = DirectWrite.FontWeight.ExtraBold
                    End If
                    Dim d2dFontStyle As DirectWrite.FontStyle = DirectWrite.FontStyle.Normal
                    If textBox.Font.Italic Then
                        d2dFontStyle = DirectWrite.FontStyle.Italic
                    End If

                    Dim bitmapSource As System.Windows.Media.Imaging.BitmapSource = createDirect2DMojiForCommentDetail(targetString, textBox.Font.FontFamily.Name, d2dFontWeight, d2dFontStyle, textBox.Font.Height, fontColor)

                    Using ms = New System.IO.MemoryStream
                        Dim pngEncoder = New System.Windows.Media.Imaging.PngBitmapEncoder
                        pngEncoder.Frames.Add(System.Windows.Media.Imaging.BitmapFrame.Create(bitmapSource))
                        pngEncoder.Save(ms)
                        Using streamBmp = New System.Drawing.Bitmap(ms)
                            result = New System.Drawing.Bitmap(streamBmp)
                        End Using
                    End Using
                    Return result

                End If
            End If
        End If

        '通常描画
        Dim fontColor2 As System.Drawing.Color = textBox.ForeColor
        Dim targetString2 As String = ""
        If comment.comment IsNot Nothing Then
            targetString2 = comment.comment
        End If
        Dim d2dFontWeight2 As DirectWrite.FontWeight = DirectWrite.FontWeight.Normal
        If textBox.Font.Bold Then
            d2dFontWeight2 = DirectWrite.FontWeight.ExtraBold
        End If
        Dim d2dFontStyle2 As DirectWrite.FontStyle = DirectWrite.FontStyle.Normal
        If textBox.Font.Italic Then
            d2dFontStyle2 = DirectWrite.FontStyle.Italic
        End If

        Dim bitmapSource2 As System.Windows.Media.Imaging.BitmapSource = createDirect2DMojiForCommentDetail(targetString2, textBox.Font.FontFamily.Name, d2dFontWeight2, d2dFontStyle2, textBox.Font.Height, fontColor2)
        Using ms = New System.IO.MemoryStream
            Dim pngEncoder = New System.Windows.Media.Imaging.PngBitmapEncoder
            pngEncoder.Frames.Add(System.Windows.Media.Imaging.BitmapFrame.Create(bitmapSource2))
            pngEncoder.Save(ms)
            Using streamBmp = New System.Drawing.Bitmap(ms)
                result = New System.Drawing.Bitmap(streamBmp)
            End Using
        End Using

        Return result
    End Function

    '-------------------------------------
    '詳細表示用に文字列からDirect2Dビットマップを取得する関数（絵文字カラー対応）
    Private Shared Function createDirect2DMojiForCommentDetail(textString As String, fontName As String, fontWeight As DirectWrite.FontWeight, fontStyle As DirectWrite.FontStyle, fontSize As Single, fontColor As System.Drawing.Color) As System.Windows.Media.Imaging.BitmapSource
        Try
            Using factory As New DirectWrite.Factory()
                Using textFormat As New DirectWrite.TextFormat(factory, fontName, fontWeight, fontStyle, fontSize) '.Trimming かけると三点リーダーになる

                    'テキストレイアウト
                    Using textLayout As New DirectWrite.TextLayout(factory, textString, textFormat, Single.MaxValue, Single.MaxValue)
                        'Widthはスペース1個に対して1になるので使わない
                        Dim tmpWidth As Integer = CInt(textLayout.Metrics.WidthIncludingTrailingWhitespace)
                        Dim tmpHeight As Integer = CInt(textLayout.Metrics.Height)

                        ' RenderTargetのプロパティ
                        Dim renderTargetProp As New RenderTargetProperties() With {
                        .Type = RenderTargetType.Software,
                        .PixelFormat = New Direct2D1.PixelFormat() With {
                            .Format = SharpDX.DXGI.Format.Unknown,
                            .AlphaMode = AlphaMode.Unknown
                        },
                        .Usage = RenderTargetUsage.None,
                        .MinLevel = FeatureLevel.Level_DEFAULT
                    }

                        ' 描画操作に使用されるメソッドのファクトリオブジェクトを生成する
                        Using d2dFactory As New Direct2D1.Factory()
                            'WICイメージングファクトリーを生成
                            Using wicImagingFactory As New SharpDX.WIC.ImagingFactory()

                                '設定
                                Using wicBitmap As New SharpDX.WIC.Bitmap(wicImagingFactory, tmpWidth, tmpHeight, SharpDX.WIC.PixelFormat.Format32bppPBGRA, SharpDX.WIC.BitmapCreateCacheOption.CacheOnLoad)
                                    Dim buffer As Byte()

                                    'ターゲットの生成
                                    Using wicBitmapTarget As New WicRenderTarget(d2dFactory, wicBitmap, renderTargetProp)
                                        '描画開始
                                        wicBitmapTarget.BeginDraw()

                                        '描画　color1 文字色
                                        Using pBrushWhite As New SolidColorBrush(wicBitmapTarget, New RawColor4(CSng(fontColor.R / 255), CSng(fontColor.G / 255), CSng(fontColor.B / 255), CSng(fontColor.A / 255)))
                                            ' EnableColorFont lets color emoji glyphs keep their
                                            ' own colors; without it, every glyph is filled with
                                            ' the brush color.
                                            If clsCommon.COMMENT_LIST_COLOR_EMOJI Then
                                                wicBitmapTarget.DrawTextLayout(New RawVector2(0, 0), textLayout, pBrushWhite, DrawTextOptions.EnableColorFont)
                                            Else
                                                wicBitmapTarget.DrawTextLayout(New RawVector2(0, 0), textLayout, pBrushWhite, DrawTextOptions.None)
                                            End If
                                        End Using

                                        '描画終了
                                        wicBitmapTarget.EndDraw()


                                    End Using
                                    ' Four bytes per pixel with a stride of width times 4; for
                                    ' example, 100x20 gives an 8000-byte buffer and a 400-byte
                                    ' stride.
                                    buffer = New Byte(tmpWidth * tmpHeight * 4 - 1) {}
                                    'コピーする
                                    wicBitmap.CopyPixels(buffer, tmpWidth * 4)

                                    Using bmp As New System.Drawing.Bitmap(tmpWidth, tmpHeight)
                                        ' A 32bpp bitmap's stride is always width times 4, so the
                                        ' locked rows match the packed buffer and one Marshal.Copy
                                        ' fills the whole image.
                                        Dim bmpDate As System.Drawing.Imaging.BitmapData = bmp.LockBits(New System.Drawing.Rectangle(0, 0, tmpWidth, tmpHeight), System.Drawing.Imaging.ImageLockMode.WriteOnly, System.Drawing.Imaging.PixelFormat.Format32bppPArgb)
                                        System.Runtime.InteropServices.Marshal.Copy(buffer, 0, bmpDate.Scan0, buffer.Length)
                                        bmp.UnlockBits(bmpDate)

                                        ' GetHbitmap creates a GDI object that .NET does not free;
                                        ' it is deleted right after WPF has built its BitmapSource
                                        ' from it, so repeated calls don't use up GDI handles.
                                        Dim hbmp As System.IntPtr = bmp.GetHbitmap()
                                        Dim bitmapSource = System.Windows.Interop.Imaging.CreateBitmapSourceFromHBitmap(hbmp, IntPtr.Zero, Int32Rect.Empty, System.Windows.Media.Imaging.BitmapSizeOptions.FromEmptyOptions())
                                        DeleteObject(hbmp)

                                        Return bitmapSource
                                    End Using
                                End Using
                            End Using
                        End Using
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' The fallback stride is CInt((32 + 7) / 8) = CInt(4.875) = 5, and the five-element
            ' zero-filled array covers that one row.
            Dim pixelData(4) As Byte
            Dim stride As Integer = CInt((1 * System.Windows.Media.PixelFormats.Pbgra32.BitsPerPixel + 7) / 8)
            Return System.Windows.Media.Imaging.BitmapSource.Create(1, 1, 96, 96, System.Windows.Media.PixelFormats.Pbgra32, Nothing, pixelData, stride)
        End Try
    End Function

    ''' <summary>
    ''' Frees the HBITMAP made by GetHbitmap in the renderer above.
    ''' </summary>
    <DllImport("gdi32.dll")>
    Private Shared Function DeleteObject(hObject As IntPtr) As Boolean
    End Function
End Class
