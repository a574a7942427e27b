''' <summary>
''' Lets the user jump playback to a typed time given as seconds, minutes:seconds or
''' hours:minutes:seconds. When a movie file is open, the parsed time goes to the DirectShow seeking
''' interface on mainWindow. In comment-only mode it moves only the comment clock. Both paths then
''' set currentPositionMilliseconds, sync the stopwatch sw with the play state and reset comment
''' positions through commentPlayer. The caller must assign commentPlayer, and mainWindow when a
''' movie is open, before OK is pressed.
''' </summary>
Public Class frmDirectSeek

    Public mainWindow As MainWindow
    Public commentPlayer As CommentPlayerWindow

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Dim seekSecond As Integer = 0

        ' A non-numeric part, or a total too large for Integer, throws into the Catch below and
        ' only shows the error box; TimeSpan normalizes its fields, so "1:30" and "0:90" both give
        ' 90 seconds.
        Try
            Dim seekValues As String() = txtSeekTime.Text.Split(":"c)
            If seekValues.Length = 1 Then
                seekSecond = CInt(New TimeSpan(0, 0, CInt(seekValues(0))).TotalSeconds)
            ElseIf seekValues.Length = 2 Then
                seekSecond = CInt(New TimeSpan(0, CInt(seekValues(0)), CInt(seekValues(1))).TotalSeconds)
            ElseIf seekValues.Length = 3 Then
                Dim ts = New TimeSpan(CInt(seekValues(0)), CInt(seekValues(1)), CInt(seekValues(2)))
                seekSecond = ts.Seconds
                seekSecond = CInt(ts.TotalSeconds)
            Else
                MsgBox("入力形式が正しくありません。", MsgBoxStyle.Critical)
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox("入力形式が正しくありません。", MsgBoxStyle.Critical)
            Exit Sub
        End Try

        ' There is nothing to seek with no movie outside comment-only mode, or with a movie whose
        ' seeking interface on mainWindow is not set.
        If playingMovieInfo.playingMovieFilePath Is Nothing AndAlso playingMovieInfo.isCommentOnlyPlaying = False Then
            Exit Sub
        ElseIf playingMovieInfo.playingMovieFilePath IsNot Nothing AndAlso mainWindow.ms Is Nothing Then
            Exit Sub
        End If

        ' Errors from here on are swallowed without a message, unlike parse errors.
        Try
            ' DirectShow positions are in 100-nanosecond units, so 90 seconds becomes 900,000,000;
            ' the Long literals keep the product out of Integer arithmetic.
            Dim setValue As Long = seekSecond * 1000L * 1000L * 10L

            If playingMovieInfo.playingMovieFilePath IsNot Nothing Then
                limitCurrentPostion(setValue)

                'DsLongを渡せるSetPositionsにはctypeで明示的に型変換しないとコンパイルエラーになる
                mainWindow.ms.SetPositions(CType(setValue, DirectShowLib.DsLong), DirectShowLib.AMSeekingSeekingFlags.AbsolutePositioning, Nothing, DirectShowLib.AMSeekingSeekingFlags.NoPositioning)
                ' Converts the position back to milliseconds, e.g. 900,000,000 / 10,000,000 × 1000
                ' = 90,000.
                currentPositionMilliseconds = CLng(setValue / 1000 / 1000 / 10 * 1000)
            Else
                ' The drawing loop recomputes seekBarValue from currentPositionMilliseconds, so the
                ' comment clock is what moves.
                currentPositionMilliseconds = seekSecond * 1000L
                commentPlayer.seekBarValue = seekSecond
            End If

            ' While playing, the stopwatch restarts from zero at the new position; otherwise it is
            ' stopped and zeroed.
            If commentPlayer.bPlaying = CommentPlayerWindow.PLAY_STAT.PLAYING Then
                sw.Restart()
            Else
                sw.Reset()
            End If

            commentPlayer.commentPositionReset()
        Catch ex As Exception
        End Try

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
