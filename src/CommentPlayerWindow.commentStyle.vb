' Works out how each comment is drawn: its text colour from the command list and default-colour
' settings, its font size from the drawing height, size commands and measured width, and the font
' family, style and weight passed to the WPF and SharpDX DirectWrite renderers. getCommentSize
' calls getDrawFont to measure text, and it sets isCommentArtFont before that call, so a
' comment-art comment is measured in the gothic font it will be drawn in. The style and weight
' getters come in WPF and DirectWrite pairs that take the same branches, so both renderers get the
' same result for one comment. Every method reads shared settings from clsCommon and writes its
' results back into the clsComment it is given.
Imports System.Globalization
Imports System.Windows
Imports System.Windows.Media

Partial Public Class CommentPlayerWindow
    Inherits System.Windows.Window

    ''' <summary>
    ''' Random generator kept for the window's lifetime and reused by each call that picks a random
    ''' default colour.
    ''' </summary>
    Private rnd As New Random

    ''' <summary>
    ''' Sets colorRGB and isDefaultColor from the comment's commands. When bGetNicoDefaultColor is
    ''' False, it then also fills in a default colour for comments with no colour command and
    ''' applies the deleted-comment override. When it is True, only the command scan runs, so
    ''' isDefaultColor tells the caller whether any colour command was recognized.
    ''' </summary>
    Private Sub getCommentColor(ByRef comment As clsComment, bGetNicoDefaultColor As Boolean)
        ' Assume no colour until a command matches; a comment with an empty cmds list keeps True.
        comment.isDefaultColor = True
        ' The first recognized colour command wins because every match leaves the loop, and
        ' unknown commands are passed over; for commands {"big", "red", "blue"} the colour is red.
        For Each s As String In comment.cmds
            If s = "cyan" Then
                comment.colorRGB = System.Drawing.Color.FromArgb(255, 0, 255, 255)
                comment.isDefaultColor = False
                Exit For
            ElseIf s = "white" Then
                comment.colorRGB = System.Drawing.Color.FromArgb(255, 255, 255, 255)
                comment.isDefaultColor = False
                Exit For
            ElseIf s = "green" Then
                comment.colorRGB = System.Drawing.Color.FromArgb(255, 0, 255, 0)
                comment.isDefaultColor = False
                Exit For
            ElseIf s = "blue" Then
                comment.colorRGB = System.Drawing.Color.FromArgb(255, 0, 0, 255)
                comment.isDefaultColor = False
                Exit For
            ElseIf s = "pink" Then
                comment.colorRGB = System.Drawing.Color.FromArgb(255, 255, 128, 128)
                comment.isDefaultColor = False
                Exit For
            ElseIf s = "yellow" Then
                comment.colorRGB = System.Drawing.Color.FromArgb(255, 255, 255, 0)
                comment.isDefaultColor = False
                Exit For
            ElseIf s = "red" Then
                comment.colorRGB = System.Drawing.Color.FromArgb(255, 255, 0, 0)
                comment.isDefaultColor = False
                Exit For
            ElseIf s = "orange" Then
                comment.colorRGB = System.Drawing.Color.FromArgb(255, 255, 192, 0)
                comment.isDefaultColor = False
                Exit For
            ElseIf s = "purple" Then
                comment.colorRGB = System.Drawing.Color.FromArgb(255, 192, 0, 255)
                comment.isDefaultColor = False
                Exit For
            ElseIf s = "black" Then
                comment.colorRGB = System.Drawing.Color.FromArgb(255, 0, 0, 0)
                comment.isDefaultColor = False
                Exit For
            ElseIf s = "white2" Then
                ' white2 and niconicowhite give the same colour, as do the other paired names
                ' below (red2/truered, orange2/passionorange, yellow2/madyellow,
                ' green2/elementalgreen, blue2/marineblue, purple2/nobleviolet).
                comment.colorRGB = System.Drawing.Color.FromArgb(255, 204, 204, 153)
                comment.isDefaultColor = False
                Exit For
            ElseIf s = "niconicowhite" Then
                comment.colorRGB = System.Drawing.Color.FromArgb(255, 204, 204, 153)
                comment.isDefaultColor = False
                Exit For
            ElseIf s = "red2" Then
                comment.colorRGB = System.Drawing.Color.FromArgb(255, 204, 0, 51)
                comment.isDefaultColor = False
                Exit For
            ElseIf s = "truered" Then
                comment.colorRGB = System.Drawing.Color.FromArgb(255, 204, 0, 51)
                comment.isDefaultColor = False
                Exit For
            ElseIf s = "pink2" Then
                comment.colorRGB = System.Drawing.Color.FromArgb(255, 255, 51, 204)
                comment.isDefaultColor = False
                Exit For
            ElseIf s = "orange2" Then
                comment.colorRGB = System.Drawing.Color.FromArgb(255, 255, 102, 0)
                comment.isDefaultColor = False
                Exit For
            ElseIf s = "passionorange" Then
                comment.colorRGB = System.Drawing.Color.FromArgb(255, 255, 102, 0)
                comment.isDefaultColor = False
                Exit For
            ElseIf s = "yellow2" Then
                comment.colorRGB = System.Drawing.Color.FromArgb(255, 153, 153, 0)
                comment.isDefaultColor = False
                Exit For
            ElseIf s = "madyellow" Then
                comment.colorRGB = System.Drawing.Color.FromArgb(255, 153, 153, 0)
                comment.isDefaultColor = False
                Exit For
            ElseIf s = "green2" Then
                comment.colorRGB = System.Drawing.Color.FromArgb(255, 0, 204, 102)
                comment.isDefaultColor = False
                Exit For
            ElseIf s = "elementalgreen" Then
                comment.colorRGB = System.Drawing.Color.FromArgb(255, 0, 204, 102)
                comment.isDefaultColor = False
                Exit For
            ElseIf s = "cyan2" Then
                comment.colorRGB = System.Drawing.Color.FromArgb(255, 0, 204, 204)
                comment.isDefaultColor = False
                Exit For
            ElseIf s = "blue2" Then
                comment.colorRGB = System.Drawing.Color.FromArgb(255, 51, 153, 255)
                comment.isDefaultColor = False
                Exit For
            ElseIf s = "marineblue" Then
                comment.colorRGB = System.Drawing.Color.FromArgb(255, 51, 153, 255)
                comment.isDefaultColor = False
                Exit For
            ElseIf s = "purple2" Then
                comment.colorRGB = System.Drawing.Color.FromArgb(255, 102, 51, 204)
                comment.isDefaultColor = False
                Exit For
            ElseIf s = "nobleviolet" Then
                comment.colorRGB = System.Drawing.Color.FromArgb(255, 102, 51, 204)
                comment.isDefaultColor = False
                Exit For
            ElseIf s = "black2" Then
                comment.colorRGB = System.Drawing.Color.FromArgb(255, 102, 102, 102)
                comment.isDefaultColor = False
                Exit For
            ElseIf s.StartsWith("#") Then
                Try
                    Dim colorValue As Integer = CInt("&H" & s.Substring(1))
                    ' Splits the 24-bit value into bytes. For #FF8000 the value is 16744448, so r
                    ' = 16744448 / 65536 = 255, g = (16744448 - 255*65536) / 256 = 128 and b = 0.
                    Dim r As Integer = CInt(Math.Floor((colorValue) / (256 * 256)))
                    Dim g As Integer = CInt(Math.Floor((colorValue - (r * 256 * 256)) / 256))
                    Dim b As Integer = (colorValue Mod 256)
                    comment.colorRGB = System.Drawing.Color.FromArgb(255, r, g, b)
                    comment.isDefaultColor = False
                    Exit For
                Catch ex As Exception
                End Try
            End If
        Next

        ' The completion, default-colour and deleted-comment handling below runs only on the full
        ' pass, not when collecting explicit colours.
        If bGetNicoDefaultColor = False Then
            '184じゃない通常（流れる）＠デフォルトコマンドは完了
            If clsCommon.applyNicoDefaultColor Then
                If comment.fork = "1" Then
                    ' Both the full-width and the ASCII at-sign spellings are accepted.
                    If comment.comment = "＠デフォルト" OrElse comment.comment = "@デフォルト" Then
                        comment.complete = True
                    End If
                End If
            End If
            If comment.isDefaultColor Then
                ' When default-colour comments have been collected, the colour comes from that
                ' list instead of the random or fixed settings below.
                If clsCommon.applyNicoDefaultColor AndAlso clsCommon.nicoDefaultColorList.Count > 0 Then
                    Try
                        ' Start from the configured default, so a comment earlier than every list
                        ' entry still gets a colour.
                        comment.colorRGB = clsCommon.defaultColor
                        For Each tmpComment As clsComment In clsCommon.nicoDefaultColorList
                            ' Every entry at or before this comment's vpos overwrites the colour,
                            ' so the last such entry in list order wins. For example, entries at
                            ' vpos 0 (red) and 500 (blue) give a comment at vpos 300 red.
                            If tmpComment.vpos <= comment.vpos Then
                                comment.colorRGB = tmpComment.colorRGB
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                Else
                    'デフォルトの文字色が指定されてなく、文字色デフォルト指定
                    If clsCommon.defaultColorRandom Then
                        Dim isBrightEnough As Boolean = False
                        ' Up to six attempts to find a colour whose channels sum to more than 255.
                        ' For example, (10, 20, 30) sums to 60 and is retried, while (100, 100,
                        ' 100) sums to 300 and is kept.
                        For i As Integer = 0 To 5
                            ' Next's upper bound is exclusive, so each channel ranges from 0 to
                            ' 254.
                            Dim r As Integer = rnd.Next(0, 255)
                            Dim g As Integer = rnd.Next(0, 255)
                            Dim b As Integer = rnd.Next(0, 255)
                            comment.colorRGB = System.Drawing.Color.FromArgb(255, r, g, b)
                            If r + g + b > 255 Then
                                isBrightEnough = True
                                Exit For
                            End If
                        Next
                        ' After six dark picks, fall back to white.
                        If isBrightEnough = False Then
                            comment.colorRGB = System.Drawing.Color.White
                        End If
                    Else
                        comment.colorRGB = clsCommon.defaultColor
                    End If
                End If
            End If
            ' This runs last, so for a deleted comment the red effect overrides both explicit
            ' command colours and defaults.
            If clsCommon.OWNER_DELETED_COMMENT_EFFECT Then
                If comment.isDeleted Then
                    comment.colorRGB = System.Drawing.Color.FromArgb(255, 255, 0, 0)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Computes comment.fontSize in device units. Along the way it may set isCommentArtFont and
    ''' isDoubleResize, and it may switch a shita comment to ue. It measures text with getDrawFont,
    ''' so the font flags it reads must already be set on the comment.
    ''' </summary>
    Private Sub getCommentSize(ByRef comment As clsComment)
        ' The base size is one row of the drawing height, scaled by the rate percentage; for
        ' example, height 720, 12 rows and rate 100 give 60.
        Dim FontSize As Single = CSng(commentDrawHeight / clsCommon.COMMENT_ROWS * (clsCommon.COMMENT_FONT_SIZE_RATE / 100))
        ' Big multiplies and small divides by the same factor; with a factor of 1.5, the 60 above
        ' becomes 90 or 40.
        If comment.isBig Then
            FontSize = CSng(FontSize * clsCommon.BIG_SMALL_FACTOR)
        ElseIf comment.isSmall Then
            FontSize = CSng(FontSize / clsCommon.BIG_SMALL_FACTOR)
        End If

        ' BSP and perm comments keep the base size and skip all the fitting below.
        If comment.isBSP = False AndAlso comment.isPerm = False Then
            If clsCommon.COMMENT_ART_PRIORITY Then
                ' AndAlso binds tighter than OrElse, so this reads as multi-line OrElse (ue/shita
                ' AndAlso the art setting). The art setting is already true here, so any
                ' multi-line or ue/shita comment enters.
                If comment.rows > 1 OrElse (comment.isUe OrElse comment.isShita) AndAlso clsCommon.COMMENT_ART_PRIORITY Then
                    ' Fixed fractions of the drawing height replace the base size; with height
                    ' 720, big is about 84.7, normal about 55.4 and small about 34.3.
                    If comment.isBig Then
                        FontSize = CSng(commentDrawHeight / 8.5)
                    End If
                    If comment.isBig = False AndAlso comment.isSmall = False Then
                        FontSize = CSng(commentDrawHeight / 13)
                    End If
                    If comment.isSmall Then
                        FontSize = CSng(commentDrawHeight / 21)
                    End If
                    ' Unless ender is set, tall multi-line comments shrink further; for example, a
                    ' normal comment of 5 rows at height 720 gets 720 / 25 = 28.8.
                    If comment.isEnder = False Then
                        If comment.isBig AndAlso (comment.rows >= 3) Then
                            FontSize = CSng(commentDrawHeight / 16)
                        End If
                        If comment.isBig = False AndAlso comment.isSmall = False AndAlso (comment.rows >= 5) Then
                            FontSize = CSng(commentDrawHeight / 25)
                        End If
                        If comment.isSmall AndAlso (comment.rows >= 7) Then
                            FontSize = CSng(commentDrawHeight / 38)
                        End If
                    End If
                    ' Art font is marked only when no explicit font flag is set, which makes
                    ' getDrawFont return the gothic name both for the measurement below and for
                    ' drawing.
                    If comment.isGothic = False AndAlso comment.isMincho = False AndAlso comment.isDefont = False Then
                        comment.isCommentArtFont = True
                    End If
                End If
            End If

            ' Fixed-position comments are fitted to the window width, then possibly resized again
            ' by their length.
            If comment.isUe OrElse comment.isShita Then
                ' The width of one full-width space in the comment's font is the unit for
                ' cmtLength.
                Dim frmZenkaku As New System.Windows.Media.FormattedText("　", CultureInfo.CurrentCulture, System.Windows.FlowDirection.LeftToRight, New Typeface(New System.Windows.Media.FontFamily(getDrawFont(comment)), FontStyles.Normal, FontWeights.Normal, FontStretches.Normal), FontSize, System.Windows.Media.Brushes.White, VisualTreeHelper.GetDpi(Me).PixelsPerDip)
                ' Each pair of half-width spaces is measured as one full-width space.
                Dim frm As New System.Windows.Media.FormattedText(Replace(comment.comment, "  ", "　"), CultureInfo.CurrentCulture, System.Windows.FlowDirection.LeftToRight, New Typeface(New System.Windows.Media.FontFamily(getDrawFont(comment)), FontStyles.Normal, FontWeights.Normal, FontStretches.Normal), FontSize, System.Windows.Media.Brushes.White, VisualTreeHelper.GetDpi(Me).PixelsPerDip)
                ' Approximate length in full-width characters, rounded by CInt; for example, text
                ' 900 wide with a 60-wide space gives 15.
                Dim cmtLength As Integer = CInt(frm.WidthIncludingTrailingWhitespace / frmZenkaku.WidthIncludingTrailingWhitespace)
                ' Non-full comments may use three quarters of windowWidth and full ones the whole
                ' width. For example, width 640 gives a 480 limit, and text 600 wide scales the
                ' size by 480 / 600 = 0.8.
                If comment.isFull = False Then
                    If comment.windowWidth / 4 * 3 < frm.WidthIncludingTrailingWhitespace Then
                        FontSize = CSng(FontSize * (comment.windowWidth / 4 * 3 / frm.WidthIncludingTrailingWhitespace))
                    End If
                Else
                    If comment.windowWidth < frm.WidthIncludingTrailingWhitespace Then
                        FontSize = CSng(FontSize * (comment.windowWidth / frm.WidthIncludingTrailingWhitespace))
                    End If
                End If
                If comment.isShita Then
                    ' Re-measure at the fitted size; if a bottom comment is still taller than the
                    ' window, it is moved to the top instead.
                    Dim frm3 As New System.Windows.Media.FormattedText(Replace(comment.comment, "  ", "　"), CultureInfo.CurrentCulture, System.Windows.FlowDirection.LeftToRight, New Typeface(New System.Windows.Media.FontFamily(getDrawFont(comment)), FontStyles.Normal, FontWeights.Normal, FontStretches.Normal), FontSize, System.Windows.Media.Brushes.White, VisualTreeHelper.GetDpi(Me).PixelsPerDip)
                    If comment.windowHeight < frm3.Height Then
                        comment.isUe = True
                        comment.isShita = False
                    End If
                End If
                ' Long multi-line text gets a second, height-based size that replaces the width
                ' fit, and isDoubleResize records that this happened.
                If comment.isEnder = False Then
                    If comment.isBig AndAlso (comment.rows >= 3) Then
                        If comment.isFull = False Then
                            If cmtLength >= 25 Then
                                ' The divisor is the row count capped at 16; for example, 10 rows
                                ' at height 720 give 72.
                                If comment.rows >= 16 Then
                                    FontSize = CSng(commentDrawHeight / 16)
                                Else
                                    FontSize = CSng(commentDrawHeight / comment.rows)
                                End If
                                comment.isDoubleResize = True
                            End If
                        Else
                            ' Full comments have more width, so their length thresholds are
                            ' higher: 31 against 25, 50 against 40, and 71 against 57.
                            If cmtLength >= 31 Then
                                If comment.rows >= 16 Then
                                    FontSize = CSng(commentDrawHeight / 16)
                                Else
                                    FontSize = CSng(commentDrawHeight / comment.rows)
                                End If
                                comment.isDoubleResize = True
                            End If
                        End If
                    End If
                    If comment.isBig = False AndAlso comment.isSmall = False AndAlso (comment.rows >= 5) Then
                        If comment.isFull = False Then
                            If cmtLength >= 40 Then
                                FontSize = CSng(commentDrawHeight / 25)
                                comment.isDoubleResize = True
                            End If
                        Else
                            If cmtLength >= 50 Then
                                FontSize = CSng(commentDrawHeight / 25)
                                comment.isDoubleResize = True
                            End If
                        End If
                    End If
                    If comment.isSmall AndAlso (comment.rows >= 7) Then
                        If comment.isFull = False Then
                            If cmtLength >= 57 Then
                                FontSize = CSng(commentDrawHeight / 38)
                                comment.isDoubleResize = True
                            End If
                            ' This is checked after the 57 test, so text of 130 or more full-width
                            ' characters ends at height / 60.
                            If cmtLength >= 130 Then
                                FontSize = CSng(commentDrawHeight / 60)
                                comment.isDoubleResize = True
                            End If
                        Else
                            If cmtLength >= 71 Then
                                FontSize = CSng(commentDrawHeight / 38)
                                comment.isDoubleResize = True
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' Clamp so that a very small drawing height or long text never gives a font size below 1.
        If FontSize < 1 Then
            FontSize = 1
        End If
        ' The measurements above ran at the logical size with PixelsPerDip; the stored size is
        ' scaled by windowDpi only at this point.
        comment.fontSize = CSng(FontSize * windowDpi)
    End Sub

    ''' <summary>
    ''' Explicit font flags come first, then ue/shita comments in MS P Gothic (ueShitaMSPGothic),
    ''' then comment art (gothic), then multi-line text (AA font), then the normal comment font.
    ''' </summary>
    Private Function getDrawFont(ByRef comment As clsComment) As String
        If comment.isGothic Then
            Return clsCommon.GOTHIC_FONT_NAME
        ElseIf comment.isMincho Then
            Return clsCommon.MINCHO_FONT_NAME
        ElseIf comment.isDefont Then
            Return clsCommon.DEFONT_FONT_NAME
        ElseIf clsCommon.ueShitaMSPGothic AndAlso (comment.isUe OrElse comment.isShita) Then
            ' The ue/shita option returns the same font name as the isDefont flag.
            Return clsCommon.DEFONT_FONT_NAME
        ElseIf comment.isCommentArtFont Then
            Return clsCommon.GOTHIC_FONT_NAME
        ElseIf comment.rows > 1 Then
            Return clsCommon.COMMENT_AA_FONT
        End If
        Return clsCommon.COMMENT_FONT
    End Function

    ''' <summary>
    ''' Italic comes only from the AA or normal italic settings, and gothic, mincho and comment-art
    ''' comments are always upright. isDefont and ue/shita are not checked here, so those comments
    ''' follow the rows-based italic settings.
    ''' </summary>
    Private Function getDrawFontStyle(ByRef comment As clsComment) As System.Windows.FontStyle
        If comment.isGothic Then
            Return FontStyles.Normal
        ElseIf comment.isMincho Then
            Return FontStyles.Normal
        ElseIf comment.isCommentArtFont Then
            Return FontStyles.Normal
        ElseIf comment.rows > 1 Then
            If clsCommon.COMMENT_AA_FONT_ITALIC Then
                Return FontStyles.Italic
            Else
                Return FontStyles.Normal
            End If
        Else
            If clsCommon.COMMENT_FONT_ITALIC Then
                Return FontStyles.Italic
            Else
                Return FontStyles.Normal
            End If
        End If
    End Function

    ''' <summary>
    ''' Takes the same branches as getDrawFontStyle but returns the DirectWrite enum; the two must
    ''' change together for both renderers to match.
    ''' </summary>
    Private Function getDrawFontStyleDirect2D(ByRef comment As clsComment) As SharpDX.DirectWrite.FontStyle
        If comment.isGothic Then
            Return SharpDX.DirectWrite.FontStyle.Normal
        ElseIf comment.isMincho Then
            Return SharpDX.DirectWrite.FontStyle.Normal
        ElseIf comment.isCommentArtFont Then
            Return SharpDX.DirectWrite.FontStyle.Normal
        ElseIf comment.rows > 1 Then
            If clsCommon.COMMENT_AA_FONT_ITALIC Then
                Return SharpDX.DirectWrite.FontStyle.Italic
            Else
                Return SharpDX.DirectWrite.FontStyle.Normal
            End If
        Else
            If clsCommon.COMMENT_FONT_ITALIC Then
                Return SharpDX.DirectWrite.FontStyle.Italic
            Else
                Return SharpDX.DirectWrite.FontStyle.Normal
            End If
        End If
    End Function

    ''' <summary>
    ''' Multi-line comments read COMMENT_AA_FONT_WEIGHT and others read COMMENT_FONT_WEIGHT. The
    ''' setting string is matched against each WPF weight's name, such as "Bold", and the comment is
    ''' used only for its row count.
    ''' </summary>
    Private Function getDrawFontBold(ByRef comment As clsComment) As System.Windows.FontWeight
        If comment.rows > 1 Then
            If clsCommon.COMMENT_AA_FONT_WEIGHT = FontWeights.Thin.ToString Then
                Return FontWeights.Thin
            ElseIf clsCommon.COMMENT_AA_FONT_WEIGHT = FontWeights.ExtraLight.ToString Then
                Return FontWeights.ExtraLight
            ElseIf clsCommon.COMMENT_AA_FONT_WEIGHT = FontWeights.Light.ToString Then
                Return FontWeights.Light
            ElseIf clsCommon.COMMENT_AA_FONT_WEIGHT = FontWeights.Normal.ToString Then
                Return FontWeights.Normal
            ElseIf clsCommon.COMMENT_AA_FONT_WEIGHT = FontWeights.Medium.ToString Then
                Return FontWeights.Medium
            ElseIf clsCommon.COMMENT_AA_FONT_WEIGHT = FontWeights.DemiBold.ToString Then
                Return FontWeights.DemiBold
            ElseIf clsCommon.COMMENT_AA_FONT_WEIGHT = FontWeights.Bold.ToString Then
                Return FontWeights.Bold
            ElseIf clsCommon.COMMENT_AA_FONT_WEIGHT = FontWeights.ExtraBold.ToString Then
                Return FontWeights.ExtraBold
            ElseIf clsCommon.COMMENT_AA_FONT_WEIGHT = FontWeights.Black.ToString Then
                Return FontWeights.Black
            ElseIf clsCommon.COMMENT_AA_FONT_WEIGHT = FontWeights.ExtraBlack.ToString Then
                Return FontWeights.ExtraBlack
            End If
        Else
            If clsCommon.COMMENT_FONT_WEIGHT = FontWeights.Thin.ToString Then
                Return FontWeights.Thin
            ElseIf clsCommon.COMMENT_FONT_WEIGHT = FontWeights.ExtraLight.ToString Then
                Return FontWeights.ExtraLight
            ElseIf clsCommon.COMMENT_FONT_WEIGHT = FontWeights.Light.ToString Then
                Return FontWeights.Light
            ElseIf clsCommon.COMMENT_FONT_WEIGHT = FontWeights.Normal.ToString Then
                Return FontWeights.Normal
            ElseIf clsCommon.COMMENT_FONT_WEIGHT = FontWeights.Medium.ToString Then
                Return FontWeights.Medium
            ElseIf clsCommon.COMMENT_FONT_WEIGHT = FontWeights.DemiBold.ToString Then
                Return FontWeights.DemiBold
            ElseIf clsCommon.COMMENT_FONT_WEIGHT = FontWeights.Bold.ToString Then
                Return FontWeights.Bold
            ElseIf clsCommon.COMMENT_FONT_WEIGHT = FontWeights.ExtraBold.ToString Then
                Return FontWeights.ExtraBold
            ElseIf clsCommon.COMMENT_FONT_WEIGHT = FontWeights.Black.ToString Then
                Return FontWeights.Black
            ElseIf clsCommon.COMMENT_FONT_WEIGHT = FontWeights.ExtraBlack.ToString Then
                Return FontWeights.ExtraBlack
            End If
        End If

        ' A setting that matches none of the ten names falls through to Normal.
        Return FontWeights.Normal
    End Function

    ''' <summary>
    ''' Mirrors getDrawFontBold and still compares against the WPF FontWeights names, so one setting
    ''' string drives both renderers.
    ''' </summary>
    Private Function getDrawFontBoldDirect2D(ByRef comment As clsComment) As SharpDX.DirectWrite.FontWeight
        If comment.rows > 1 Then
            If clsCommon.COMMENT_AA_FONT_WEIGHT = FontWeights.Thin.ToString Then
                Return SharpDX.DirectWrite.FontWeight.Thin
            ElseIf clsCommon.COMMENT_AA_FONT_WEIGHT = FontWeights.ExtraLight.ToString Then
                Return SharpDX.DirectWrite.FontWeight.ExtraLight
            ElseIf clsCommon.COMMENT_AA_FONT_WEIGHT = FontWeights.Light.ToString Then
                Return SharpDX.DirectWrite.FontWeight.Light
            ElseIf clsCommon.COMMENT_AA_FONT_WEIGHT = FontWeights.Normal.ToString Then
                Return SharpDX.DirectWrite.FontWeight.Normal
            ElseIf clsCommon.COMMENT_AA_FONT_WEIGHT = FontWeights.Medium.ToString Then
                Return SharpDX.DirectWrite.FontWeight.Medium
            ElseIf clsCommon.COMMENT_AA_FONT_WEIGHT = FontWeights.DemiBold.ToString Then
                Return SharpDX.DirectWrite.FontWeight.DemiBold
            ElseIf clsCommon.COMMENT_AA_FONT_WEIGHT = FontWeights.Bold.ToString Then
                Return SharpDX.DirectWrite.FontWeight.Bold
            ElseIf clsCommon.COMMENT_AA_FONT_WEIGHT = FontWeights.ExtraBold.ToString Then
                Return SharpDX.DirectWrite.FontWeight.ExtraBold
            ElseIf clsCommon.COMMENT_AA_FONT_WEIGHT = FontWeights.Black.ToString Then
                Return SharpDX.DirectWrite.FontWeight.Black
            ElseIf clsCommon.COMMENT_AA_FONT_WEIGHT = FontWeights.ExtraBlack.ToString Then
                Return SharpDX.DirectWrite.FontWeight.ExtraBlack
            End If
        Else
            If clsCommon.COMMENT_FONT_WEIGHT = FontWeights.Thin.ToString Then
                Return SharpDX.DirectWrite.FontWeight.Thin
            ElseIf clsCommon.COMMENT_FONT_WEIGHT = FontWeights.ExtraLight.ToString Then
                Return SharpDX.DirectWrite.FontWeight.ExtraLight
            ElseIf clsCommon.COMMENT_FONT_WEIGHT = FontWeights.Light.ToString Then
                Return SharpDX.DirectWrite.FontWeight.Light
            ElseIf clsCommon.COMMENT_FONT_WEIGHT = FontWeights.Normal.ToString Then
                Return SharpDX.DirectWrite.FontWeight.Normal
            ElseIf clsCommon.COMMENT_FONT_WEIGHT = FontWeights.Medium.ToString Then
                Return SharpDX.DirectWrite.FontWeight.Medium
            ElseIf clsCommon.COMMENT_FONT_WEIGHT = FontWeights.DemiBold.ToString Then
                Return SharpDX.DirectWrite.FontWeight.DemiBold
            ElseIf clsCommon.COMMENT_FONT_WEIGHT = FontWeights.Bold.ToString Then
                Return SharpDX.DirectWrite.FontWeight.Bold
            ElseIf clsCommon.COMMENT_FONT_WEIGHT = FontWeights.ExtraBold.ToString Then
                Return SharpDX.DirectWrite.FontWeight.ExtraBold
            ElseIf clsCommon.COMMENT_FONT_WEIGHT = FontWeights.Black.ToString Then
                Return SharpDX.DirectWrite.FontWeight.Black
            ElseIf clsCommon.COMMENT_FONT_WEIGHT = FontWeights.ExtraBlack.ToString Then
                Return SharpDX.DirectWrite.FontWeight.ExtraBlack
            End If
        End If

        ' Unmatched setting names give Normal, as in the WPF version.
        Return SharpDX.DirectWrite.FontWeight.Normal
    End Function

End Class
