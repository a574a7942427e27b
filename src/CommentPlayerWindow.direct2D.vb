' Renders one comment's text into a WPF bitmap with DirectWrite and Direct2D, without GDI text
' drawing, and shows that bitmap on a WPF drawing context. direct2DMoji queues
' direct2DMojiDrawThread on the thread pool, passing the comment, and the comment's bDrawing flag
' keeps a comment from being queued twice. It draws the comment's imgSrc only once that image
' exists and bDrawing is false. createDirect2DMoji lays out the text, paints an optional outline
' and then the fill, and copies the pixels through GDI+ into a BitmapSource.
Imports System.Threading
Imports SharpDX.Direct2D1
Imports SharpDX.DirectWrite
Imports SharpDX.Mathematics.Interop
Imports SharpDX.WIC

Partial Public Class CommentPlayerWindow
    Inherits System.Windows.Window

#Region "メソッド"

#Region "コメント描画"
    ''' <summary>
    ''' One delegate is created per window and reused for every thread-pool request.
    ''' </summary>
    Private waitCallbackDirect2D As New WaitCallback(AddressOf direct2DMojiDrawThread)
    ''' <summary>
    ''' GDIを使用せずにコメントを描画します。
    ''' </summary>
    Private Function createDirect2DMoji(comment As clsComment,
                                     commentStr As String,
                                     commentColor As Drawing.Color,
                                     bFuchidori As Boolean,
                                     fuchiColor As Drawing.Color,
                                     fuchiSize As Single) As System.Windows.Media.Imaging.BitmapSource
        ' Any exception, such as a zero width or height rejected by the GDI+ Bitmap constructor,
        ' ends in the Catch, which returns a 1×1 blank image.
        Try
            If comment.isGothic OrElse comment.isMincho OrElse comment.isCommentArtFont Then
                ' For Gothic, Mincho and comment-art fonts, each pair of ASCII spaces becomes one
                ' full-width space.
                commentStr = Replace(commentStr, "  ", "　")
            End If
            Using factory As New SharpDX.DirectWrite.Factory
                Using textFormat = New TextFormat(factory, getDrawFont(comment), getDrawFontBoldDirect2D(comment), getDrawFontStyleDirect2D(comment), comment.fontSize)
                    ' The layout box is unbounded, so lines never wrap and break only at explicit
                    ' line breaks.
                    Using textLayout As New TextLayout(factory, commentStr, textFormat, Single.MaxValue, Single.MaxValue)
                        If comment.isGothic OrElse comment.isMincho OrElse comment.isCommentArtFont Then
                            ' Uniform spacing puts lines exactly fontSize apart with the baseline
                            ' at 90% of that; fontSize 24 gives 24-pixel lines with the baseline
                            ' at 21.6.
                            textLayout.SetLineSpacing(LineSpacingMethod.Uniform, comment.fontSize, comment.fontSize * 0.9)
                        End If

                        ' The width includes trailing whitespace, so trailing spaces are kept.
                        ' CInt rounds to the nearest integer rather than truncating.
                        Dim width As Integer = CInt(textLayout.Metrics.WidthIncludingTrailingWhitespace)
                        Dim height As Integer = CInt(textLayout.Metrics.Height)
                        Dim renderTargetProperties = New RenderTargetProperties() With {
                        .Type = RenderTargetType.Software
                    }

                        Using factoryD = New SharpDX.Direct2D1.Factory()
                            Using factoryWIC = New ImagingFactory()
                                Using source = New SharpDX.WIC.Bitmap(factoryWIC, width, height, SharpDX.WIC.PixelFormat.Format32bppPBGRA, BitmapCreateCacheOption.CacheOnLoad)
                                    Using renderTarget = New WicRenderTarget(factoryD, source, renderTargetProperties)
                                        renderTarget.BeginDraw()
                                        ' Each colour byte is scaled to the 0–1 range Direct2D
                                        ' expects; R=255 gives 1.0 and 128 gives about 0.502.
                                        Using brush = New SolidColorBrush(renderTarget, New RawColor4(commentColor.R / 255, commentColor.G / 255, commentColor.B / 255, commentColor.A / 255))
                                            ' The outline pass comes first so that the fill drawn
                                            ' afterwards covers the inside of the glyphs.
                                            If bFuchidori Then
                                                Using fuchi = New SolidColorBrush(renderTarget, New RawColor4(fuchiColor.R / 255, fuchiColor.G / 255, fuchiColor.B / 255, fuchiColor.A / 255))
                                                    Using fuchiOutline = New SolidColorBrush(renderTarget, New RawColor4(fuchiColor.R / 255, fuchiColor.G / 255, fuchiColor.B / 255, fuchiColor.A / 255))
                                                        Using textRenderer As New FuchiTextRenderer(factoryD, renderTarget, fuchi, fuchiOutline, fuchiSize)
                                                            textLayout.Draw(textRenderer, 0, 0)
                                                        End Using
                                                    End Using
                                                End Using
                                            End If
                                            ' The global flag decides whether colour glyphs such
                                            ' as emoji are drawn in colour or with the plain
                                            ' brush.
                                            If clsCommon.DRAW_COLOR_EMOJI Then
                                                renderTarget.DrawTextLayout(New RawVector2(0, 0), textLayout, brush, DrawTextOptions.EnableColorFont)
                                            Else
                                                renderTarget.DrawTextLayout(New RawVector2(0, 0), textLayout, brush, DrawTextOptions.None)
                                            End If
                                        End Using
                                        ' EndDraw must finish before CopyPixels, or the WIC bitmap
                                        ' may not yet hold the drawn pixels.
                                        renderTarget.EndDraw()
                                    End Using

                                    '実際の描画処理
                                    Dim sourcebuf = New Byte(width * height * 4 - 1) {}
                                    ' The stride is 4 bytes per pixel; a 100×30 layout gives a
                                    ' stride of 400 and a buffer of 12000 bytes.
                                    source.CopyPixels(sourcebuf, width * 4)

                                    Using bitmap As New Drawing.Bitmap(width, height)
                                        ' PBGRA in WIC and PArgb in GDI+ share the same
                                        ' premultiplied byte order in memory, so the bytes are
                                        ' copied without conversion.
                                        Dim pixelBuffer = bitmap.LockBits(New Drawing.Rectangle(0, 0, width, height), Drawing.Imaging.ImageLockMode.WriteOnly, Drawing.Imaging.PixelFormat.Format32bppPArgb)
                                        ' A single block copy works because a 32-bit GDI+ row is
                                        ' exactly width*4 bytes, matching the WIC stride.
                                        System.Runtime.InteropServices.Marshal.Copy(sourcebuf, 0, pixelBuffer.Scan0, sourcebuf.Length)
                                        bitmap.UnlockBits(pixelBuffer)

                                        ' GetHbitmap creates a GDI handle.
                                        ' CreateBitmapSourceFromHBitmap copies from it, and
                                        ' DeleteObject then releases it.
                                        Dim hBitmap As IntPtr = bitmap.GetHbitmap()
                                        Dim bmpSrc As System.Windows.Media.Imaging.BitmapSource = System.Windows.Interop.Imaging.CreateBitmapSourceFromHBitmap(hBitmap,
                        IntPtr.Zero, System.Windows.Int32Rect.Empty, System.Windows.Media.Imaging.BitmapSizeOptions.FromEmptyOptions())

                                        DeleteObject(hBitmap)
                                        Return bmpSrc
                                    End Using
                                End Using
                            End Using
                        End Using

                    End Using
                End Using
            End Using

        Catch ex As Exception
            Dim data = New Byte(4) {}
            ' The expression (1*32+7)/8 is 4.875, which CInt rounds to 5, the same as the 5-byte
            ' all-zero buffer.
            Dim stride As Integer = CInt((1 * System.Windows.Media.PixelFormats.Pbgra32.BitsPerPixel + 7) / 8)
            Return System.Windows.Media.Imaging.BitmapSource.Create(1, 1, 96, 96, System.Windows.Media.PixelFormats.Pbgra32, Nothing, data, stride)
        End Try
    End Function

    Private Sub direct2DMoji(
                         drawingContext As System.Windows.Media.DrawingContext,
                         x As Double,
                         y As Double,
                         ByRef comment As clsComment)
        ' bDrawing is set before queueing, so later render passes skip this comment instead of
        ' queueing it again. The window width and draw height are stored on the comment for the
        ' background work.
        If comment.imgSrc Is Nothing AndAlso Not comment.bDrawing Then
            comment.bDrawing = True
            comment.windowWidth = Me.ActualWidth
            comment.windowHeight = commentDrawHeight
            ThreadPool.QueueUserWorkItem(waitCallbackDirect2D, comment)
        End If
        ' Nothing is drawn while an image is missing or still being produced, or while bCommentBtn
        ' is set.
        If comment.imgSrc IsNot Nothing AndAlso Not comment.bDrawing AndAlso Not bCommentBtn Then
            ' The image is stretched to the comment's width and height at (x, y).
            drawingContext.DrawImage(comment.imgSrc, New System.Windows.Rect(x, y, comment.width, comment.height))
        End If
    End Sub

#End Region

#End Region

End Class
