' Converts the loaded movie, or its A-B repeat span, into an animated GIF by running ffmpeg twice:
' first to build a palette PNG, then to encode the GIF with that palette. btnStart_Click drives
' the sequence and calls processStartWait for each run. processStartWait pumps UI messages while
' polling flags that are set by the Exited handler, the abort button and form closing. ffmpeg's
' output and error lines go to the log box. The timer reads the shared stopwatch to show elapsed
' time while isProcessing is set, and settings round-trip through clsCommon on load and close.
Imports System.ComponentModel

Public Class frmToGif
    ''' <summary>
    ''' Restarted for each conversion; read by the timer tick and by the final completion message.
    ''' </summary>
    Private sw As Stopwatch = New Stopwatch()
    ''' <summary>
    ''' Set by the abort button and by Closing, polled by processStartWait, and cleared at the start
    ''' of each conversion.
    ''' </summary>
    Private bAbort As Boolean = False
    ''' <summary>
    ''' True for the whole of btnStart_Click; gates the timer display and the close confirmation.
    ''' </summary>
    Private isProcessing As Boolean = False
    ''' <summary>
    ''' Clip start and end in seconds, fixed at load and passed to ffmpeg as -ss and -t (end minus
    ''' start).
    ''' </summary>
    Private startPos As Double = 0
    Private endPos As Double = 0
    ''' <summary>
    ''' Reset by processStartWait before each run and set by p_Exited, so it is shared by both
    ''' ffmpeg passes.
    ''' </summary>
    Private isProcessExited As Boolean = False

    '----------------------------------------------------------------------------
    '・ロード
    '----------------------------------------------------------------------------
    Private Sub frmToGif_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtFfmpegPath.Text = clsCommon.FFMPEG_PATH
        txtGifWidth.Text = clsCommon.GIF_WIDTH
        txtGifFps.Text = clsCommon.GIF_FPS

        ' Blank stored settings fall back to a 320-pixel width and 10 fps.
        If txtGifWidth.Text = "" Then
            txtGifWidth.Text = "320"
        End If
        If txtGifFps.Text = "" Then
            txtGifFps.Text = "10"
        End If

        ' Each A-B point overrides its end independently: start 12.5 with no end on a 60-second
        ' movie gives -ss 12.5 -t 47.5.
        startPos = 0
        endPos = clsCommon.playingMovieInfo.movieTimeMax
        If clsCommon.playingMovieInfo.bABRepeatStart Then
            startPos = clsCommon.playingMovieInfo.ABRepeatStartTime
        End If
        If clsCommon.playingMovieInfo.bABRepeatEnd Then
            endPos = clsCommon.playingMovieInfo.ABRepeatEndTime
        End If

        ' CInt rounds to whole seconds for display only; the ffmpeg arguments keep the fractional
        ' values.
        lblABRepeat.Text = New TimeSpan(0, 0, CInt(startPos)).ToString() + " ～ " + New TimeSpan(0, 0, CInt(endPos)).ToString()

        sizeChange()
    End Sub
    Private Sub p_Exited(ByVal sender As Object, ByVal e As System.EventArgs)
        isProcessExited = True
    End Sub
    ''' <summary>
    ''' At end of stream e.Data is Nothing, which still appends a blank line.
    ''' </summary>
    Private Sub p_OutputDataReceived(ByVal sender As Object, ByVal e As System.Diagnostics.DataReceivedEventArgs)
        txtLog.AppendText(e.Data & vbCrLf)
    End Sub
    Private Sub p_ErrorDataReceived(ByVal sender As Object, ByVal e As System.Diagnostics.DataReceivedEventArgs)
        txtLog.AppendText(e.Data & vbCrLf)
    End Sub

    '----------------------------------------------------------------------------
    '・ボタンクリック：開始
    '----------------------------------------------------------------------------
    Private Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click
        Dim strPalettePath As String = Nothing
        Try
            ' Set before any early Exit Sub; the Finally block restores the button and the flag on
            ' every path.
            isProcessing = True
            btnStart.Enabled = False
            bAbort = False
            tsslMessage.Text = ""

            'ffmpeg.exeの取得
            Dim strFfmpegPath As String = txtFfmpegPath.Text
            ' An empty ffmpeg path passes this check; processStartWait then falls back to plain
            ' ffmpeg.exe.
            If (clsCommon.playingMovieInfo.playingMovieFilePath Is Nothing) OrElse clsCommon.playingMovieInfo.playingMovieFilePath = "" Then
                MsgBox("動画ファイルが読み込まれていません。", MsgBoxStyle.Critical)
                Exit Sub
            ElseIf strFfmpegPath.Length > 0 AndAlso System.IO.File.Exists(strFfmpegPath) = False Then
                MsgBox("ffmpeg.exeファイルパス無効です。", MsgBoxStyle.Critical)
                Exit Sub
            End If

            ' Non-numeric text makes CInt throw, which the Catch below reports in a message box.
            Dim gifWidth As Integer = CInt(txtGifWidth.Text)
            Dim gifFps As Integer = CInt(txtGifFps.Text)
            Dim strReadMovieFilePath As String = clsCommon.playingMovieInfo.playingMovieFilePath
            Dim strSaveGifPath As String = Nothing

            '動画ファイル名+gifの画面出力場所を取得
            strSaveGifPath = saveGifPath(System.IO.Path.GetFileNameWithoutExtension(strReadMovieFilePath) + ".gif")

            If strSaveGifPath Is Nothing Then
                MsgBox("保存ファイルパスを指定してください。", MsgBoxStyle.Critical)
                Exit Sub
            End If

            ' Started only after the save dialog, so elapsed time excludes the user's choice.
            sw.Reset()
            sw.Start()

            'パレットの作成
            tsslMessage.Text = "パレット生成中..."
            ssMain.Update()
            ' A GUID file name keeps each run's palette separate; the Finally block deletes it.
            strPalettePath = clsCommon.CONFIG_FOLDER + "\" + clsCommon.appFileName + "_gif_palette"
            System.IO.Directory.CreateDirectory(strPalettePath)
            strPalettePath = strPalettePath + "\" + Guid.NewGuid().ToString() + ".png"

            ' Pass one: palettegen over the same span. InvariantCulture keeps a "." decimal point,
            ' e.g. "12.5" rather than "12,5", in any locale. -y overwrites without prompting.
            If processStartWait(strFfmpegPath, "-y -ss " & startPos.ToString(System.Globalization.CultureInfo.InvariantCulture) & " -t " & (endPos - startPos).ToString(System.Globalization.CultureInfo.InvariantCulture) & " -i " & Chr(34) & strReadMovieFilePath & Chr(34) & " -vf palettegen " & Chr(34) & strPalettePath & Chr(34)) = False Then
                tsslMessage.Text = "中止しました。"
                ssMain.Update()
                Exit Sub
            End If

            'GIFの生成
            tsslMessage.Text = "GIFに変換中..."
            ssMain.Update()

            ' Pass two: input 1 is the palette. fps=10,scale=320:-1 resamples and scales to width
            ' 320, with -1 keeping the aspect ratio, and paletteuse maps frames onto [1:v].
            If processStartWait(strFfmpegPath, "-y -ss " & startPos.ToString(System.Globalization.CultureInfo.InvariantCulture) & " -t " & (endPos - startPos).ToString(System.Globalization.CultureInfo.InvariantCulture) & " -i " & Chr(34) & strReadMovieFilePath & Chr(34) & " -i " & Chr(34) & strPalettePath & Chr(34) & " -lavfi " & Chr(34) & "fps=" & gifFps & ",scale=" & gifWidth & ":-1:flags=lanczos [x]; [x][1:v] paletteuse=dither=bayer:bayer_scale=5:diff_mode=rectangle" & Chr(34) & " " & Chr(34) & strSaveGifPath & Chr(34)) = False Then
                tsslMessage.Text = "中止しました。"
                ssMain.Update()
                Exit Sub
            End If

            tsslMessage.Text = "完了しました。"
            ' Milliseconds go through CInt into a TimeSpan formatted as hh:mm:ss.
            tsslProcessTime.Text = "経過時間 " + (New TimeSpan(0, 0, 0, 0, CInt(sw.ElapsedMilliseconds))).ToString("hh\:mm\:ss")

        Catch ex As Exception
            tsslMessage.Text = "例外エラーが発生しました。"
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            Try
                ' IOException is swallowed so a locked palette file cannot stop the button from
                ' being re-enabled.
                If strPalettePath IsNot Nothing AndAlso System.IO.File.Exists(strPalettePath) Then
                    System.IO.File.Delete(strPalettePath)
                End If
            Catch ex As System.IO.IOException
            End Try
            btnStart.Enabled = True
            isProcessing = False
        End Try
    End Sub

    Private Function processStartWait(fileName As String, arguments As String) As Boolean
        isProcessExited = False

        Dim p As System.Diagnostics.Process = New System.Diagnostics.Process()

        ' Without a path, the bare name ffmpeg.exe is launched with the application's folder as
        ' working directory.
        If fileName.Length > 0 Then
            p.StartInfo.FileName = fileName
        Else
            p.StartInfo.FileName = "ffmpeg.exe"
            Dim strAppPath As String = System.Reflection.Assembly.GetExecutingAssembly.Location
            p.StartInfo.WorkingDirectory = System.IO.Path.GetDirectoryName(strAppPath)
        End If
        p.StartInfo.Arguments = arguments

        ' Marshals Exited onto the form's thread, so isProcessExited changes only during the
        ' DoEvents calls below.
        p.SynchronizingObject = Me
        AddHandler p.Exited, AddressOf p_Exited
        p.EnableRaisingEvents = True

        p.StartInfo.RedirectStandardInput = False
        p.StartInfo.CreateNoWindow = True
        ' Must be False for stdout and stderr redirection to work.
        p.StartInfo.UseShellExecute = False
        p.StartInfo.RedirectStandardOutput = True
        p.StartInfo.RedirectStandardError = True
        AddHandler p.OutputDataReceived, AddressOf p_OutputDataReceived
        AddHandler p.ErrorDataReceived, AddressOf p_ErrorDataReceived

        p.Start()
        ' Asynchronous reads must begin after Start, or the data handlers never fire.
        p.BeginOutputReadLine()
        p.BeginErrorReadLine()

        ' DoEvents lets the abort button, timer and log updates run while waiting, and Sleep(16)
        ' throttles the polling. An abort kills ffmpeg and returns False, which the caller shows
        ' as aborted.
        Do
            If isProcessExited Then
                Exit Do
            End If
            If bAbort Then
                p.Kill()
                p.Close()
                Return False
            End If
            System.Windows.Forms.Application.DoEvents()
            System.Threading.Thread.Sleep(16)
        Loop

        ' Only exit code 0 counts as success; any other code also makes the caller show aborted.
        Dim bSucceeded As Boolean = (p.ExitCode = 0)
        p.Close()
        Return bSucceeded
    End Function

    '----------------------------------------------------------------------------
    '・ボタンクリック：ffmpeg.exeファイルパス参照
    '----------------------------------------------------------------------------
    Private Sub btnFfmpegPathBrowse_Click(sender As Object, e As EventArgs) Handles btnFfmpegPathBrowse.Click
        Dim fileDialog As OpenFileDialog = New OpenFileDialog()
        fileDialog.Filter = "ffmepgの実行ファイル(*.exe)|*.exe"
        fileDialog.FilterIndex = 2
        fileDialog.Title = "ffmpeg.exeを選択してください"
        fileDialog.RestoreDirectory = True
        fileDialog.CheckFileExists = True
        fileDialog.CheckPathExists = True

        ' The text box changes only when the dialog returns OK.
        If fileDialog.ShowDialog() = DialogResult.OK Then
            txtFfmpegPath.Text = fileDialog.FileName
        End If
    End Sub

    '----------------------------------------------------------------------------
    '・保存先ファイルパスの選択
    '----------------------------------------------------------------------------
    Private Function saveGifPath(initFileName As String) As String
        Dim fileDialog As SaveFileDialog = New SaveFileDialog()
        fileDialog.FileName = initFileName
        fileDialog.Filter = "GIFファイル(*.gif)|*.gif|すべてのファイル(*.*)|*.*"
        ' Index 2 preselects the "all files" filter.
        fileDialog.FilterIndex = 2
        fileDialog.Title = "保存先のファイルを選択してください"
        fileDialog.RestoreDirectory = True
        fileDialog.OverwritePrompt = True
        fileDialog.CheckPathExists = True

        ' Nothing on cancel; btnStart_Click treats it as no path chosen.
        If fileDialog.ShowDialog() = DialogResult.OK Then
            Return fileDialog.FileName
        Else
            Return Nothing
        End If
    End Function

    '----------------------------------------------------------------------------
    '・閉じる
    '----------------------------------------------------------------------------
    Private Sub frmToGif_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        ' While converting, choosing Cancel keeps the form open and the run continues.
        If isProcessing Then
            If MsgBox("処理中ですが終了してもよろしいですか？", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.Cancel Then
                e.Cancel = True
                Exit Sub
            End If
        End If

        ' Settings are written back to clsCommon, then bAbort makes a still-running loop kill
        ' ffmpeg.
        clsCommon.FFMPEG_PATH = txtFfmpegPath.Text
        clsCommon.GIF_WIDTH = txtGifWidth.Text
        clsCommon.GIF_FPS = txtGifFps.Text

        bAbort = True
    End Sub

    Private Sub btnAbort_Click(sender As Object, e As EventArgs) Handles btnAbort.Click
        ' Only an OK answer sets the flag; processStartWait notices it on its next poll.
        If MsgBox("本当に中止してもよろしいですか？", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        bAbort = True
    End Sub

    '----------------------------------------------------------------------------
    '・フォーム
    '----------------------------------------------------------------------------
    Private Sub frmToGif_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        sizeChange()
    End Sub
    Private Sub sizeChange()
        ' The log fills the width minus a 30-pixel margin and stretches down to just above the
        ' status strip.
        txtLog.Width = ClientSize.Width - 30
        txtLog.Height = ClientSize.Height - txtLog.Top - ssMain.Height - 10
    End Sub

    '----------------------------------------------------------------------------
    '・タイマー
    '----------------------------------------------------------------------------
    Private Sub tMain_Tick(sender As Object, e As EventArgs) Handles tMain.Tick
        ' Between conversions the elapsed-time label is left untouched.
        If isProcessing = False Then
            Exit Sub
        End If

        tsslProcessTime.Text = "経過時間 " + (New TimeSpan(0, 0, 0, 0, CInt(sw.ElapsedMilliseconds))).ToString("hh\:mm\:ss")
        ssMain.Update()
    End Sub
End Class
