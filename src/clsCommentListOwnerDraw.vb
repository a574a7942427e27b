' Owner-draws the sub-items of a comment ListView. When color emoji drawing is on, the comment
' column is turned into a cached bitmap; every other cell, and the comment column when that option
' is off, is drawn as plain text. DrawSubItem is the entry point and reads a clsOwnerDrawItem from
' the item's Tag. For the comment column it builds one image by laying text pieces, rendered
' through createDirect2DMojiForCommentList, side by side with emoji and sticker PNG files from the
' config folder. The finished bitmap is stored back in the Tag with the selection state it was
' drawn for, so later paints reuse it until selection changes, and getCommentColor maps a
' comment's commands to a text color for the plain text paths.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Windows.Media.Imaging
Imports System.Drawing.Imaging

Public Class clsCommentListOwnerDraw

    ''' <summary>
    ''' Frees the GDI bitmap handle that createDirect2DMojiForCommentList gets from
    ''' Bitmap.GetHbitmap; GDI+ leaves releasing that handle to the caller, so skipping this call
    ''' would leak one GDI object per rendered string.
    ''' </summary>
    <DllImport("gdi32.dll")>
    Private Shared Function DeleteObject(ByVal hObject As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Handles one DrawSubItem event. bColorEmoji turns on the bitmap path for the column at
    ''' commentColIndex, and userIdColIndex picks the column whose text turns memberNameColor for
    ''' sponsors. Paint order is background, selection highlight, focus rectangle, then content, so
    ''' each later layer sits on top of the earlier ones.
    ''' </summary>
    Public Shared Sub DrawSubItem(ByVal sender As Object, ByVal e As DrawListViewSubItemEventArgs, ByVal bColorEmoji As Boolean, ByVal commentColIndex As Integer, userIdColIndex As Integer)
        Dim listView1 As ListView = CType(sender, ListView)

        Dim subItemRectangle As Rectangle = e.Bounds

        If e.ColumnIndex = 0 Then
            'Strange behaviour of DrawListViewSubItemEventArgs for SubItem 0
            Dim left As Integer = 0
            ' Sums the widths of every column displayed to the left of column 0. Example: if
            ' column 0 is shown third and the two columns before it are 100 and 50 wide, left
            ' becomes 150 and the rectangle is shifted right by that much.
            For Each col As ColumnHeader In listView1.Columns
                If listView1.Columns(e.ColumnIndex).DisplayIndex > col.DisplayIndex Then
                    left += col.Width
                End If
            Next
            subItemRectangle = New Rectangle(left + e.Bounds.Left, e.Bounds.Top, e.Bounds.Width, e.Bounds.Height)
        End If
        ' Fills the whole cell with the item's back color so the content below is drawn on a fresh
        ' background.
        Using bgBrush As New SolidBrush(e.Item.BackColor)
            e.Graphics.FillRectangle(bgBrush, subItemRectangle)
        End Using

        If e.Item.Selected Then
            e.Graphics.FillRectangle(SystemBrushes.Highlight, subItemRectangle)
        End If

        If e.Item.Focused Then
            ' The focus rectangle uses the full item bounds rather than the cell, so it is drawn
            ' again for each sub-item of the focused row.
            e.DrawFocusRectangle(e.Item.Bounds)
        End If

        If e.ColumnIndex = commentColIndex AndAlso bColorEmoji Then
            Dim listViewItem As clsOwnerDrawItem = e.Item.Tag
            Dim cachedBitmap As Drawing.Image = Nothing
            ' Rebuilds the image when there is no cached one or when the row's selection has
            ' flipped since it was built, because the text color baked into the bitmap depends on
            ' selection; otherwise the cached image is reused further down.
            If listViewItem Is Nothing OrElse listViewItem.commentImage Is Nothing OrElse listViewItem.isSelected <> e.Item.Selected Then
                ' Comments with runs or a sticker URL go through the composing path; comments with
                ' neither are rendered from the sub-item text alone in the Else branch.
                If listViewItem IsNot Nothing AndAlso listViewItem.comment IsNot Nothing AndAlso ((listViewItem.comment.runs IsNot Nothing AndAlso listViewItem.comment.runs.Count > 0) OrElse (listViewItem.comment.youtubeStickerUrl IsNot Nothing AndAlso listViewItem.comment.youtubeStickerUrl.Length > 0)) Then
                    Dim textColor As Color
                    If e.Item.Selected Then
                        textColor = SystemColors.HighlightText
                    Else
                        textColor = e.Item.ForeColor
                    End If

                    ' totalWidth grows as each piece is added, each scaled to totalHeight, the
                    ' font's line height; being an Integer, it is rounded at each addition.
                    Dim totalWidth As Integer = 0
                    Dim totalHeight As Integer = e.Item.Font.Height
                    ' bHasEmoji records that at least one image file was loaded and bMissingEmoji
                    ' that at least one expected file was absent; together they decide whether the
                    ' composed image is used.
                    Dim bMissingEmoji As Boolean = False
                    Dim bHasEmoji As Boolean = False
                    Dim listImage As List(Of clsYoutubeEmojiImage) = New List(Of clsYoutubeEmojiImage)


                    ' Pieces are appended to listImage in run order, which is also the
                    ' left-to-right order they are drawn in.
                    For Each clsRunsObj As clsRuns In listViewItem.comment.runs
                        If clsRunsObj.emojiId IsNot Nothing AndAlso clsRunsObj.emojiId.Length > 0 Then
                            Dim EMOJI_FOLDER As String = clsCommon.CONFIG_FOLDER & "\" & clsCommon.appFileName & "_emoji_youtube"
                            ' Emoji images are looked up by id with each slash turned into an
                            ' underscore, so an id containing slashes still maps to a single file
                            ' name in the emoji folder.
                            If IO.File.Exists(EMOJI_FOLDER & "\" & clsRunsObj.emojiId.Replace("/", "_") & ".png") = True Then

                                ' Image.FromFile keeps the file open until the image is disposed,
                                ' which happens after compositing or in the fallback below.
                                Dim tmpEmojiImage As Image = Image.FromFile(EMOJI_FOLDER & "\" & clsRunsObj.emojiId.Replace("/", "_") & ".png")

                                Dim clsYoutubeEmojiImageObj As clsYoutubeEmojiImage = New clsYoutubeEmojiImage
                                clsYoutubeEmojiImageObj.isEmoji = True
                                clsYoutubeEmojiImageObj.emojiImageOwnerDraw = tmpEmojiImage
                                listImage.Add(clsYoutubeEmojiImageObj)

                                bHasEmoji = True
                                ' Scales the emoji to the font height. Example: font height 16 and
                                ' a 24x24 image give a rate of about 0.667, adding 16 pixels to
                                ' totalWidth.
                                Dim displayEmojiRate2 As Double = e.Item.Font.Height / tmpEmojiImage.Height
                                totalWidth = totalWidth + tmpEmojiImage.Width * displayEmojiRate2
                            Else
                                bMissingEmoji = True
                            End If
                        End If
                        If clsRunsObj.text IsNot Nothing AndAlso clsRunsObj.text.Length > 0 Then
                            Dim str As String = ""

                            If clsRunsObj.text IsNot Nothing Then
                                ' Only the first line of the run's text is drawn, with any
                                ' carriage return removed, because the cell holds a single line.
                                str = clsRunsObj.text.Split(vbLf)(0)
                                str = str.Replace(vbCr, "")
                            End If

                            ' Bold and italic of the list font are carried over to DirectWrite,
                            ' bold being mapped to ExtraBold.
                            Dim fontWeight As SharpDX.DirectWrite.FontWeight = SharpDX.DirectWrite.FontWeight.Normal
                            If e.Item.Font.Bold Then
                                fontWeight = SharpDX.DirectWrite.FontWeight.ExtraBold
                            End If

                            Dim fontStyle As SharpDX.DirectWrite.FontStyle = SharpDX.DirectWrite.FontStyle.Normal
                            If e.Item.Font.Italic Then
                                fontStyle = SharpDX.DirectWrite.FontStyle.Italic
                            End If

                            Dim bmpSourceMargin As BitmapSource = createDirect2DMojiForCommentList(str, e.Item.Font.FontFamily.Name, fontWeight, fontStyle, e.Item.Font.Height, textColor)
                            ' The WPF image is round-tripped through PNG in memory into a GDI+
                            ' Bitmap; copying it with New Bitmap detaches it from the stream,
                            ' which GDI+ would otherwise need kept open and which is disposed at
                            ' the end of this block.
                            Using ms As New MemoryStream()
                                Dim encoder As New PngBitmapEncoder()
                                encoder.Frames.Add(BitmapFrame.Create(bmpSourceMargin))
                                encoder.Save(ms)
                                Dim js_bitmap As Bitmap
                                Using streamBmp As New Bitmap(ms)
                                    js_bitmap = New Bitmap(streamBmp)
                                End Using

                                Dim clsYoutubeEmojiImageObj As clsYoutubeEmojiImage = New clsYoutubeEmojiImage
                                clsYoutubeEmojiImageObj.isEmoji = False
                                clsYoutubeEmojiImageObj.commentImageOwnerDraw = js_bitmap
                                listImage.Add(clsYoutubeEmojiImageObj)

                                ' Adds the text piece's width after scaling it to totalHeight, the
                                ' same way emoji widths are scaled.
                                totalWidth = totalWidth + js_bitmap.Width * (totalHeight / js_bitmap.Height)
                            End Using
                        End If
                    Next

                    ' For a sticker comment the amount text is placed first and the sticker image
                    ' after it.
                    If listViewItem.comment.youtubeStickerUrl IsNot Nothing AndAlso listViewItem.comment.youtubeStickerUrl.Length > 0 Then
                        If listViewItem.comment.amountText IsNot Nothing AndAlso listViewItem.comment.amountText.Length > 0 Then
                            Dim str As String = ""

                            If listViewItem.comment.amountText IsNot Nothing Then
                                str = listViewItem.comment.amountText.Split(vbLf)(0)
                                str = str.Replace(vbCr, "")
                            End If

                            Dim fontWeight As SharpDX.DirectWrite.FontWeight = SharpDX.DirectWrite.FontWeight.Normal
                            If e.Item.Font.Bold Then
                                fontWeight = SharpDX.DirectWrite.FontWeight.ExtraBold
                            End If

                            Dim fontStyle As SharpDX.DirectWrite.FontStyle = SharpDX.DirectWrite.FontStyle.Normal
                            If e.Item.Font.Italic Then
                                fontStyle = SharpDX.DirectWrite.FontStyle.Italic
                            End If

                            Dim bmpSourceMargin As BitmapSource = createDirect2DMojiForCommentList(str, e.Item.Font.FontFamily.Name, fontWeight, fontStyle, e.Item.Font.Height, textColor)
                            Using ms As New MemoryStream()
                                Dim encoder As New PngBitmapEncoder()
                                encoder.Frames.Add(BitmapFrame.Create(bmpSourceMargin))
                                encoder.Save(ms)
                                Dim js_bitmap As Bitmap
                                Using streamBmp As New Bitmap(ms)
                                    js_bitmap = New Bitmap(streamBmp)
                                End Using

                                Dim clsYoutubeEmojiImageObj As clsYoutubeEmojiImage = New clsYoutubeEmojiImage
                                clsYoutubeEmojiImageObj.isEmoji = False
                                clsYoutubeEmojiImageObj.commentImageOwnerDraw = js_bitmap
                                listImage.Add(clsYoutubeEmojiImageObj)

                                totalWidth = totalWidth + js_bitmap.Width * (totalHeight / js_bitmap.Height)
                            End Using
                        End If
                        Dim STICKER_FOLDER As String = clsCommon.CONFIG_FOLDER & "\" & clsCommon.appFileName & "_sticker_youtube"
                        ' Sticker files are named from the sticker URL with slashes replaced by
                        ' underscores, in a sticker folder beside the emoji folder. A missing file
                        ' sends the whole comment to the plain text fallback.
                        If IO.File.Exists(STICKER_FOLDER & "\" & listViewItem.comment.youtubeStickerUrl.Replace("/", "_") & ".png") = True Then

                            Dim tmpEmojiImage As Image = Image.FromFile(STICKER_FOLDER & "\" & listViewItem.comment.youtubeStickerUrl.Replace("/", "_") & ".png")

                            Dim clsYoutubeEmojiImageObj As clsYoutubeEmojiImage = New clsYoutubeEmojiImage
                            clsYoutubeEmojiImageObj.isEmoji = True
                            clsYoutubeEmojiImageObj.emojiImageOwnerDraw = tmpEmojiImage
                            listImage.Add(clsYoutubeEmojiImageObj)

                            bHasEmoji = True
                            Dim displayEmojiRate2 As Double = e.Item.Font.Height / tmpEmojiImage.Height
                            totalWidth = totalWidth + tmpEmojiImage.Width * displayEmojiRate2
                        Else
                            bMissingEmoji = True
                        End If
                    End If

                    ' The composed image is used only when at least one image was loaded and none
                    ' was missing; a comment with text runs but no emoji also falls to the Else
                    ' branch and is drawn from the sub-item text.
                    If bHasEmoji = True AndAlso bMissingEmoji = False Then
                        Dim left As Single = 0

                        ' Creates the canvas at the summed width and font height, then draws each
                        ' piece left to right scaled to that height, disposing each piece once
                        ' drawn.
                        Dim js_bitmap As Bitmap = New Bitmap(totalWidth, totalHeight)
                        Dim bmp_graphics As Graphics = Graphics.FromImage(js_bitmap)
                        For Each clsYoutubeEmojiImageObj As clsYoutubeEmojiImage In listImage
                            If clsYoutubeEmojiImageObj.isEmoji = True Then
                                ' The rate is recomputed from totalHeight, which equals the font
                                ' height used while measuring, so each piece lands where
                                ' totalWidth reserved room for it, apart from rounding.
                                Dim displayEmojiRate2 As Double = totalHeight / clsYoutubeEmojiImageObj.emojiImageOwnerDraw.Height

                                bmp_graphics.DrawImage(clsYoutubeEmojiImageObj.emojiImageOwnerDraw, New Rectangle(left, 0, clsYoutubeEmojiImageObj.emojiImageOwnerDraw.Width * displayEmojiRate2, clsYoutubeEmojiImageObj.emojiImageOwnerDraw.Height * displayEmojiRate2))

                                left = left + clsYoutubeEmojiImageObj.emojiImageOwnerDraw.Width * displayEmojiRate2
                                clsYoutubeEmojiImageObj.emojiImageOwnerDraw.Dispose()
                            Else
                                Dim displayEmojiRate2 As Double = totalHeight / clsYoutubeEmojiImageObj.commentImageOwnerDraw.Height

                                bmp_graphics.DrawImage(clsYoutubeEmojiImageObj.commentImageOwnerDraw, New Rectangle(left, 0, clsYoutubeEmojiImageObj.commentImageOwnerDraw.Width * displayEmojiRate2, clsYoutubeEmojiImageObj.commentImageOwnerDraw.Height * displayEmojiRate2))

                                left = left + clsYoutubeEmojiImageObj.commentImageOwnerDraw.Width * displayEmojiRate2
                                clsYoutubeEmojiImageObj.commentImageOwnerDraw.Dispose()
                            End If
                        Next
                        bmp_graphics.Dispose()
                        cachedBitmap = js_bitmap
                    Else
                        ' Loaded pieces are not drawn in this case, so they are disposed to
                        ' release their image data and the file handles Image.FromFile holds.
                        For Each unusedImageObj As clsYoutubeEmojiImage In listImage
                            If unusedImageObj.isEmoji = True Then
                                unusedImageObj.emojiImageOwnerDraw.Dispose()
                            Else
                                unusedImageObj.commentImageOwnerDraw.Dispose()
                            End If
                        Next
                        ' Falls back to rendering the first line of the sub-item text as one
                        ' DirectWrite image in the selection-dependent text color.
                        Dim str As String = ""

                        If e.SubItem.Text IsNot Nothing Then
                            str = e.SubItem.Text.Split(vbLf)(0)
                            str = str.Replace(vbCr, "")
                        End If

                        Dim fontWeight As SharpDX.DirectWrite.FontWeight = SharpDX.DirectWrite.FontWeight.Normal
                        If e.Item.Font.Bold Then
                            fontWeight = SharpDX.DirectWrite.FontWeight.ExtraBold
                        End If

                        Dim fontStyle As SharpDX.DirectWrite.FontStyle = SharpDX.DirectWrite.FontStyle.Normal
                        If e.Item.Font.Italic Then
                            fontStyle = SharpDX.DirectWrite.FontStyle.Italic
                        End If

                        Dim bmpSourceMargin As BitmapSource = createDirect2DMojiForCommentList(str, e.Item.Font.FontFamily.Name, fontWeight, fontStyle, e.Item.Font.Height, textColor)
                        Using ms As New MemoryStream()
                            Dim encoder As New PngBitmapEncoder()
                            encoder.Frames.Add(BitmapFrame.Create(bmpSourceMargin))
                            encoder.Save(ms)
                            Using streamBmp As New Bitmap(ms)
                                cachedBitmap = New Bitmap(streamBmp)
                            End Using
                        End Using
                    End If

                    ' Disposes the previous cached image before replacing it, and records the
                    ' selection state it was drawn for, which the cache check compares on the next
                    ' paint.
                    If listViewItem.commentImage IsNot Nothing Then
                        listViewItem.commentImage.Dispose()
                    End If
                    listViewItem.commentImage = cachedBitmap
                    listViewItem.isSelected = e.Item.Selected
                Else

                    '絵文字処理が無いケース

                    Dim textColor As Color
                    ' Selection wins over everything; super chat and new sponsor rows keep the
                    ' item's fore color; otherwise the first color command of the comment is used
                    ' when the COMMENT_LIST_COLOR_COMMAND setting is on, and the item's fore color
                    ' when it yields none.
                    If e.Item.Selected Then
                        textColor = SystemColors.HighlightText
                    ElseIf listViewItem.comment.isSuperChat OrElse listViewItem.comment.isNewSponsor Then
                        textColor = e.Item.ForeColor
                    ElseIf clsCommon.COMMENT_LIST_COLOR_COMMAND = True Then
                        Dim clrColor As Color? = getCommentColor(listViewItem.comment)
                        If clrColor Is Nothing Then
                            textColor = e.Item.ForeColor
                        Else
                            textColor = clrColor.Value
                        End If
                    Else
                        textColor = e.Item.ForeColor
                    End If

                    Dim str As String = ""

                    If e.SubItem.Text IsNot Nothing Then
                        str = e.SubItem.Text.Split(vbLf)(0)
                        str = str.Replace(vbCr, "")
                    End If

                    Dim fontWeight As SharpDX.DirectWrite.FontWeight = SharpDX.DirectWrite.FontWeight.Normal
                    If e.Item.Font.Bold Then
                        fontWeight = SharpDX.DirectWrite.FontWeight.ExtraBold
                    End If
                    Dim fontStyle As SharpDX.DirectWrite.FontStyle = SharpDX.DirectWrite.FontStyle.Normal
                    If e.Item.Font.Italic Then
                        fontStyle = SharpDX.DirectWrite.FontStyle.Italic
                    End If

                    ' Even without emoji this path renders through DirectWrite rather than
                    ' TextRenderer, so the cell looks the same as in the emoji path and the result
                    ' is cached the same way.
                    Dim bmpSourceMargin As BitmapSource = createDirect2DMojiForCommentList(str, e.Item.Font.FontFamily.Name, fontWeight, fontStyle, e.Item.Font.Height, textColor)
                    Using ms As New MemoryStream()
                        Dim encoder As New PngBitmapEncoder()
                        encoder.Frames.Add(BitmapFrame.Create(bmpSourceMargin))
                        encoder.Save(ms)
                        Using streamBmp As New Bitmap(ms)
                            cachedBitmap = New Bitmap(streamBmp)
                        End Using
                    End Using
                    If listViewItem.commentImage IsNot Nothing Then
                        listViewItem.commentImage.Dispose()
                    End If
                    listViewItem.commentImage = cachedBitmap
                    listViewItem.isSelected = e.Item.Selected
                End If
            Else
                ' Cache hit: selection is unchanged, so the stored image is drawn again without
                ' rendering.
                cachedBitmap = listViewItem.commentImage
                listViewItem.isSelected = e.Item.Selected
            End If
            ' When the image is more than one pixel taller than the cell, the source rectangle is
            ' enlarged by the ratio of image height to font height so the line is scaled down to
            ' fit. Example: font height 16, image height 20 and a 200x18 cell give a 250x22.5
            ' source shrunk into 200x18. Otherwise the image is copied 1:1 and anything past the
            ' cell's width is cut off.
            If cachedBitmap.Height > e.Bounds.Height + 1 Then
                e.Graphics.DrawImage(cachedBitmap, New RectangleF(subItemRectangle.Left, subItemRectangle.Top, subItemRectangle.Width, subItemRectangle.Height), New RectangleF(0, 0, subItemRectangle.Width * (cachedBitmap.Height / e.Item.Font.Height), subItemRectangle.Height * (cachedBitmap.Height / e.Item.Font.Height)), GraphicsUnit.Pixel)
            Else
                e.Graphics.DrawImage(cachedBitmap, New RectangleF(subItemRectangle.Left, subItemRectangle.Top, subItemRectangle.Width, subItemRectangle.Height), New RectangleF(0, 0, subItemRectangle.Width, e.Bounds.Height), GraphicsUnit.Pixel)
            End If
        Else
            ' Plain text path for every column but the emoji comment column, including the comment
            ' column when bColorEmoji is off; zero-width cells are skipped.
            If subItemRectangle.Width > 0 Then
                Dim aryLines As String = ""

                If e.SubItem.Text IsNot Nothing Then
                    aryLines = e.SubItem.Text.Split(vbLf)(0)
                    aryLines = aryLines.Replace(vbCr, "")
                End If

                ' Alignment follows the column's TextAlign; NoPrefix keeps an ampersand in a
                ' comment from being treated as a mnemonic marker and hidden.
                Dim flags As TextFormatFlags = TextFormatFlags.Default
                If listView1.Columns(e.ColumnIndex).TextAlign = HorizontalAlignment.Right Then
                    flags = TextFormatFlags.Right
                ElseIf listView1.Columns(e.ColumnIndex).TextAlign = HorizontalAlignment.Center Then
                    flags = TextFormatFlags.HorizontalCenter
                End If
                flags = flags Or TextFormatFlags.NoPrefix

                Dim listViewItem As clsOwnerDrawItem = e.Item.Tag
                Dim textColor As Color
                ' The command color is worked out for every column but is used only in the comment
                ' column.
                If clsCommon.COMMENT_LIST_COLOR_COMMAND = True Then
                    Dim clrColor As Color? = getCommentColor(listViewItem.comment)
                    If clrColor Is Nothing Then
                        textColor = e.Item.ForeColor
                    Else
                        textColor = clrColor.Value
                    End If
                Else
                    textColor = e.Item.ForeColor
                End If

                ' Selected rows use the highlight text color in every column; otherwise the user
                ' ID column turns memberNameColor for sponsors, the comment column takes the
                ' command color, and other columns keep the item's fore color.
                If e.Item.Selected Then
                    TextRenderer.DrawText(e.Graphics, aryLines, e.Item.Font, subItemRectangle, SystemColors.HighlightText, flags)
                Else
                    If e.ColumnIndex = userIdColIndex Then
                        If listViewItem IsNot Nothing AndAlso listViewItem.comment.isSponsor = True Then
                            TextRenderer.DrawText(e.Graphics, aryLines, e.Item.Font, subItemRectangle, clsCommon.memberNameColor, flags)
                        Else
                            TextRenderer.DrawText(e.Graphics, aryLines, e.Item.Font, subItemRectangle, e.Item.ForeColor, flags)
                        End If
                    ElseIf e.ColumnIndex = commentColIndex Then
                        TextRenderer.DrawText(e.Graphics, aryLines, e.Item.Font, subItemRectangle, textColor, flags)
                    Else
                        TextRenderer.DrawText(e.Graphics, aryLines, e.Item.Font, subItemRectangle, e.Item.ForeColor, flags)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Renders a single line of text into a WPF BitmapSource with DirectWrite and Direct2D, so
    ''' color font glyphs such as color emoji come out in color. The bitmap is sized to the text
    ''' layout, and on any failure a 1x1 image with all bytes zero is returned so the caller still
    ''' has something to encode.
    ''' </summary>
    Private Shared Function createDirect2DMojiForCommentList(ByVal textString As String, ByVal fontName As String, ByVal fontWeight As SharpDX.DirectWrite.FontWeight, ByVal fontStyle As SharpDX.DirectWrite.FontStyle, ByVal fontSize As Single, ByVal fontColor As Color) As BitmapSource
        Try
            Using factory As New SharpDX.DirectWrite.Factory()
                Using textFormat As New SharpDX.DirectWrite.TextFormat(factory, fontName, fontWeight, fontStyle, fontSize)
                    ' Unbounded layout width and height keep DirectWrite from wrapping, so the
                    ' whole string stays on one line.
                    Using textLayout As New SharpDX.DirectWrite.TextLayout(factory, textString, textFormat, Single.MaxValue, Single.MaxValue)
                        ' The width includes trailing whitespace so trailing spaces keep their
                        ' room; both sizes are converted to whole pixels.
                        Dim bmpWidth As Integer = textLayout.Metrics.WidthIncludingTrailingWhitespace
                        Dim bmpHeight As Integer = textLayout.Metrics.Height

                        ' A software render target over a WIC bitmap draws off screen without
                        ' needing a GPU device.
                        Dim renderTargetProperties As New SharpDX.Direct2D1.RenderTargetProperties(SharpDX.Direct2D1.RenderTargetType.Software, New SharpDX.Direct2D1.PixelFormat(SharpDX.DXGI.Format.Unknown, SharpDX.Direct2D1.AlphaMode.Unknown), 0, 0, SharpDX.Direct2D1.RenderTargetUsage.None, SharpDX.Direct2D1.FeatureLevel.Level_DEFAULT)
                        Using factory2D As New SharpDX.Direct2D1.Factory
                            Using factoryIamging As New SharpDX.WIC.ImagingFactory
                                ' Premultiplied BGRA at 4 bytes a pixel matches the byte layout of
                                ' GDI+ Format32bppPArgb used below, so the bytes can be copied
                                ' across unchanged.
                                Using wicBitmap As New SharpDX.WIC.Bitmap(factoryIamging, bmpWidth, bmpHeight, SharpDX.WIC.PixelFormat.Format32bppPBGRA, SharpDX.WIC.BitmapCreateCacheOption.CacheOnLoad)
                                    Dim imgSourceData As Byte()

                                    ' Initializes a device context.
                                    Using renderTarget As New SharpDX.Direct2D1.WicRenderTarget(factory2D, wicBitmap, renderTargetProperties)
                                        ' Prepares to render.
                                        renderTarget.BeginDraw()
                                        ' Render the text.
                                        Dim argumentColor As New SharpDX.Mathematics.Interop.RawColor4(fontColor.R / 255, fontColor.G / 255, fontColor.B / 255, fontColor.A / 255)
                                        ' The brush color is the GDI color scaled to 0..1 per
                                        ' channel, for example 255 becomes 1.0 and 128 about
                                        ' 0.502; EnableColorFont lets color font glyphs keep their
                                        ' own colors while ordinary glyphs use this brush.
                                        Using colorBrush As New SharpDX.Direct2D1.SolidColorBrush(renderTarget, argumentColor)
                                            renderTarget.DrawTextLayout(New SharpDX.Mathematics.Interop.RawVector2(0, 0), textLayout, colorBrush, SharpDX.Direct2D1.DrawTextOptions.EnableColorFont)
                                        End Using
                                        ' Finalizes rendering.
                                        renderTarget.EndDraw()
                                    End Using

                                    ' Copy the offscreen DirectWrite render.
                                    imgSourceData = New Byte(bmpWidth * bmpHeight * 4 - 1) {}
                                    ' Copies the rendered pixels with a stride of width times 4,
                                    ' giving a tightly packed buffer of width*height*4 bytes.
                                    wicBitmap.CopyPixels(imgSourceData, bmpWidth * 4)
                                    ' A 32-bit row is always a multiple of 4 bytes, so the locked
                                    ' GDI+ stride equals width*4 and the single Marshal.Copy below
                                    ' fills the bitmap exactly.
                                    Using newBmp As New Bitmap(bmpWidth, bmpHeight)
                                        ' System.Drawing doesn't support Format32bppPBGRA, but does Format32bppPArgb (not Format32bppArgb).
                                        Dim newBmpData = newBmp.LockBits(New Rectangle(0, 0, bmpWidth, bmpHeight), ImageLockMode.WriteOnly, PixelFormat.Format32bppPArgb)

                                        ' copy in the data...then unlock the bits
                                        Marshal.Copy(imgSourceData, 0, newBmpData.Scan0, imgSourceData.Length)
                                        newBmp.UnlockBits(newBmpData)

                                        ' Converts to a WPF BitmapSource through an HBITMAP; the
                                        ' handle from GetHbitmap must be freed by the caller, so
                                        ' it is deleted once the BitmapSource has been made.
                                        Dim hbitmap = newBmp.GetHbitmap()
                                        Dim imageSource = System.Windows.Interop.Imaging.CreateBitmapSourceFromHBitmap(hbitmap, IntPtr.Zero, System.Windows.Int32Rect.Empty, BitmapSizeOptions.FromEmptyOptions())
                                        DeleteObject(hbitmap)
                                        Return imageSource
                                    End Using
                                End Using
                            End Using
                        End Using
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' The fallback buffer is all zeros, which in Pbgra32 is one fully transparent pixel.
            Dim pixels = New Byte(4) {}
            Dim componentsPerPixel As Integer = (1 * System.Windows.Media.PixelFormats.Pbgra32.BitsPerPixel + 7) / 8
            Return BitmapSource.Create(1, 1, 96, 96, System.Windows.Media.PixelFormats.Pbgra32, Nothing, pixels, componentsPerPixel)
        End Try
    End Function

    ''' <summary>
    ''' Returns the color of the first command in the comment's cmds that it recognizes, walking the
    ''' list in order; unrecognized commands are skipped and Nothing comes back when none matches.
    ''' Several names share one color, such as white2 and niconicowhite.
    ''' </summary>
    Private Shared Function getCommentColor(ByVal comment As clsComment) As Color?
        For Each commandStr As String In comment.cmds
            If commandStr = "cyan" Then
                Return Color.FromArgb(255, 0, 255, 255)
            ElseIf commandStr = "white" Then
                Return Color.FromArgb(255, 255, 255, 255)
            ElseIf commandStr = "green" Then
                Return Color.FromArgb(255, 0, 255, 0)
            ElseIf commandStr = "blue" Then
                Return Color.FromArgb(255, 0, 0, 255)
            ElseIf commandStr = "pink" Then
                Return Color.FromArgb(255, 255, 128, 128)
            ElseIf commandStr = "yellow" Then
                Return Color.FromArgb(255, 255, 255, 0)
            ElseIf commandStr = "red" Then
                Return Color.FromArgb(255, 255, 0, 0)
            ElseIf commandStr = "orange" Then
                Return Color.FromArgb(255, 255, 192, 0)
            ElseIf commandStr = "purple" Then
                Return Color.FromArgb(255, 192, 0, 255)
            ElseIf commandStr = "black" Then
                Return Color.FromArgb(255, 0, 0, 0)
            ElseIf commandStr = "white2" Then
                Return Color.FromArgb(255, 204, 204, 153)
            ElseIf commandStr = "niconicowhite" Then
                Return Color.FromArgb(255, 204, 204, 153)
            ElseIf commandStr = "red2" Then
                Return Color.FromArgb(255, 204, 0, 51)
            ElseIf commandStr = "truered" Then
                Return Color.FromArgb(255, 204, 0, 51)
            ElseIf commandStr = "pink2" Then
                Return Color.FromArgb(255, 255, 51, 204)
            ElseIf commandStr = "orange2" Then
                Return Color.FromArgb(255, 255, 102, 0)
            ElseIf commandStr = "passionorange" Then
                Return Color.FromArgb(255, 255, 102, 0)
            ElseIf commandStr = "yellow2" Then
                Return Color.FromArgb(255, 153, 153, 0)
            ElseIf commandStr = "madyellow" Then
                Return Color.FromArgb(255, 153, 153, 0)
            ElseIf commandStr = "green2" Then
                Return Color.FromArgb(255, 0, 204, 102)
            ElseIf commandStr = "elementalgreen" Then
                Return Color.FromArgb(255, 0, 204, 102)
            ElseIf commandStr = "cyan2" Then
                Return Color.FromArgb(255, 0, 204, 204)
            ElseIf commandStr = "blue2" Then
                Return Color.FromArgb(255, 51, 153, 255)
            ElseIf commandStr = "marineblue" Then
                Return Color.FromArgb(255, 51, 153, 255)
            ElseIf commandStr = "purple2" Then
                Return Color.FromArgb(255, 102, 51, 204)
            ElseIf commandStr = "nobleviolet" Then
                Return Color.FromArgb(255, 102, 51, 204)
            ElseIf commandStr = "black2" Then
                Return Color.FromArgb(255, 102, 102, 102)
            ElseIf commandStr.StartsWith("#") Then
                Try
                    Dim rgbValue As Integer = CInt("&H" & commandStr.Substring(1))
                    Dim r As Integer = Math.Floor(rgbValue / (256 * 256))
                    Dim g As Integer = Math.Floor((rgbValue - r * 256 * 256) / 256)
                    Dim b As Integer = rgbValue Mod 256

                    Return Color.FromArgb(255, r, g, b)
                Catch ex As Exception

                End Try
            End If

        Next

        ' Nothing becomes an empty Color?, which the callers check to fall back to the item's fore
        ' color.
        Return Nothing
    End Function

End Class
