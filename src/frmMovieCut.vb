' Trims the loaded movie to a time range by running ffmpeg as a child process, optionally rotating
' it 90 degrees, then saves the comments for that range to an XML file next to the output. Load
' sets startPos/endPos from the whole movie or its AB-repeat bounds. btnStart_Click validates the
' input, asks for an output path, builds the ffmpeg arguments, runs processStartWait and then
' commentSave. processStartWait pumps UI messages until p_Exited sets isProcessExited or bAbort is
' set by the abort button or by closing. isProcessing drives the close prompt and the elapsed-time
' timer.
Imports System.ComponentModel

Imports System.Xml

Public Class frmMovieCut
    ''' <summary>処理時間計測用</summary>
    Dim sw As New Stopwatch()

    ''' <summary>中断要求フラグ</summary>
    Dim bAbort As Boolean = False

    ''' <summary>処理中フラグ</summary>
    Dim isProcessing As Boolean = False

    ''' <summary>動画開始位置</summary>
    Dim startPos As Double = 0

    ''' <summary>動画終了位置</summary>
    Dim endPos As Double = 0

    ''' <summary>子プロセスの処理完了フラグ</summary>
    Private isProcessExited As Boolean = False

    ''' <summary>
    ''' 初期化
    ''' </summary>
    Private Sub frmMovieCut_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '前回の設定を復元
        rbRotateNone.Checked = True

        txtFfmpegPath.Text = FFMPEG_PATH

        startPos = 0
        ' The range defaults to the whole movie; AB-repeat bounds override either end
        ' independently.
        endPos = playingMovieInfo.movieTimeMax

        'ABリピートの設定がある場合はその範囲を出力対象とする
        If playingMovieInfo.bABRepeatStart = True Then
            startPos = playingMovieInfo.ABRepeatStartTime
        End If
        If playingMovieInfo.bABRepeatEnd = True Then
            endPos = playingMovieInfo.ABRepeatEndTime
        End If

        ' CInt rounds to whole seconds for display only, e.g. 83.6 becomes 84 and shows 00:01:24;
        ' the ffmpeg options use the unrounded values.
        lblABRepeat.Text = New TimeSpan(0, 0, CInt(startPos)).ToString() & " ～ " & New TimeSpan(0, 0, CInt(endPos)).ToString()

        sizeChange()
    End Sub

    ''' <summary>
    ''' child process の終了完了を検出するコールバック
    ''' </summary>
    Private Sub p_Exited(sender As Object, e As EventArgs)
        ' Because SynchronizingObject is the form, this runs on the UI thread, where the wait
        ' loop's DoEvents lets it through.
        Me.isProcessExited = True
    End Sub

    Private Sub p_OutputDataReceived(sender As Object, e As System.Diagnostics.DataReceivedEventArgs)
        ' Standard output and standard error both go to the log; when e.Data is Nothing, VB string
        ' concatenation appends just a blank line.
        txtLog.AppendText(e.Data + vbCrLf)
    End Sub

    Private Sub p_ErrorDataReceived(sender As Object, e As System.Diagnostics.DataReceivedEventArgs)
        txtLog.AppendText(e.Data + vbCrLf)
    End Sub

    Private Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click
        Try
            isProcessing = True

            btnStart.Enabled = False
            bAbort = False

            tsslMessage.Text = ""

            ' An empty path is allowed and means ffmpeg.exe is started from the application folder
            ' (see processStartWait).
            Dim ffmpegPath As String = txtFfmpegPath.Text

            '動画ファイルが読み込まれているか
            If playingMovieInfo.playingMovieFilePath Is Nothing OrElse playingMovieInfo.playingMovieFilePath = "" Then
                MsgBox("動画ファイルが読み込まれていません。", MsgBoxStyle.Critical)
                ' Exit Sub inside Try still runs Finally, so the button is re-enabled on every
                ' early return.
                Exit Sub

            End If

            'ffmpegのファイル
            '指定された場所にあればOK
            If ffmpegPath.Length > 0 AndAlso IO.File.Exists(ffmpegPath) = False Then
                ' Only a non-empty path is checked; an empty one skips this test.
                MsgBox("ffmpeg.exeファイルパス無効です。", MsgBoxStyle.Critical)
                Exit Sub
            End If

            '入力動画ファイルパス
            Dim inputMoviePath As String = playingMovieInfo.playingMovieFilePath
            '出力動画ファイルパス
            Dim outputMoviePath As String = Nothing

            'ファイル保存パスを指定させる
            outputMoviePath = saveMoviePath(IO.Path.GetFileNameWithoutExtension(inputMoviePath) & "_cut" & IO.Path.GetExtension(inputMoviePath))
            ' saveMoviePath returns Nothing when the dialog is cancelled.
            If outputMoviePath Is Nothing Then
                MsgBox("保存ファイルパスを指定してください。", MsgBoxStyle.Critical)
                Exit Sub
            End If

            '回転があるなら
            Dim strRotate As String = ""
            If rbRoteteRight90.Checked = True Then
                strRotate = "-vf ""transpose=1"""
            End If
            If rbRotateLeft90.Checked = True Then
                strRotate = "-vf ""transpose=2"""
            End If

            Dim strvcodec As String = ""
            ' Stream copy cannot be combined with a video filter, so copy is used only when there
            ' is no rotation; rotating lets ffmpeg re-encode with its defaults.
            If strRotate = "" Then
                '回転なしの場合
                strvcodec = "-c copy"
            End If

            sw.Reset()
            sw.Start()

            tsslMessage.Text = "出力中..."
            ' In the options that follow, -ss and -t come before -i, and InvariantCulture keeps a
            ' dot as the decimal separator; start 12.5 and end 40 give "-y -ss 12.5 -t 27.5 -i
            ' ...". -y lets ffmpeg overwrite, since the save dialog already confirmed that.
            ssMain.Update()

            'オプション
            Dim options As String = "-y -ss " & startPos.ToString(System.Globalization.CultureInfo.InvariantCulture) & " -t " & (endPos - startPos).ToString(System.Globalization.CultureInfo.InvariantCulture) & " -i """ & inputMoviePath & """ " & strvcodec & " " & strRotate & " """ & outputMoviePath & """"

            'ffmpeg実行
            If processStartWait(ffmpegPath, options) = False Then
                ' False covers both an abort and a non-zero ffmpeg exit code; either way the
                ' comment XML is not written.
                tsslMessage.Text = "中止しました。"
                ssMain.Update()
                Exit Sub
            End If

            'コメントの保存
            Dim outputCommentFilePath As String = IO.Path.GetDirectoryName(outputMoviePath) & "\" & IO.Path.GetFileNameWithoutExtension(outputMoviePath) & ".xml"

            'トリム区間のコメントをファイル保存
            commentSave(outputCommentFilePath)

            ' The XML has the output's folder and base name, e.g. out.mp4 gives out.xml.
            tsslMessage.Text = "完了しました。"
            tsslProcessTime.Text = "経過時間 " & New TimeSpan(0, 0, 0, 0, CInt(sw.ElapsedMilliseconds)).ToString("hh\:mm\:ss")
        Catch ex As Exception
            tsslMessage.Text = "例外エラーが発生しました。"
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            ' Runs on every exit path, including validation failures and exceptions.
            btnStart.Enabled = True
            isProcessing = False
        End Try
    End Sub

    ''' <summary>
    ''' コメントをxmlファイルで保存
    ''' </summary>
    Sub commentSave(commentFilePath As String)
        ' Comment vpos is in hundredths of a second. A comment is kept if vpos >= (startPos −
        ' COMMENT_DISPLAY_TIME) × 100, so comments still on screen at the start are included.
        ' Their shifted vpos can be negative: with startPos 60, vpos 5900 becomes −100.
        Try
            Dim xml As XmlDocument = New XmlDocument()
            xml.AppendChild(xml.CreateXmlDeclaration("1.0", "UTF-8", Nothing))
            Dim packetE As XmlElement = xml.CreateElement("packet")
            xml.AppendChild(packetE)

            For Each comment As clsComment In commentList
                '自分のコメント、または開始位置より前に表示が終わるコメントは除外
                If comment.selfComment = True OrElse comment.vpos < (startPos - COMMENT_DISPLAY_TIME) * 100 Then
                    Continue For
                End If

                Dim chat As XmlElement = xml.CreateElement("chat")

                ' Every attribute is copied unchanged except vpos, which is rebased to the cut
                ' start: 6500 with startPos 60 becomes 500.
                For Each attribute As XmlAttribute In comment.attributes
                    If attribute.Name = "vpos" Then
                        '動画の開始位置が0ではない場合のvpos計算
                        chat.SetAttribute("vpos", CLng(comment.vpos - startPos * 100))

                    Else
                        chat.SetAttribute(attribute.Name, attribute.Value)
                    End If

                Next


                ' Text is added only when there is some, so empty comments become empty chat
                ' elements.
                If comment.rawComment.Length > 0 Then
                    Dim text As XmlText = xml.CreateTextNode(comment.rawComment)
                    chat.AppendChild(text)
                End If

                packetE.AppendChild(chat)
            Next

            ' The first save writes with a BOM; the file is then rewritten through UTF8Encoding(),
            ' whose default constructor emits no BOM.
            xml.Save(commentFilePath)

            'xmlを上書きでもBOMがつくため、BOMなしのエンコーディングで保存し直す
            Dim uenc As New System.Text.UTF8Encoding()
            Dim wSR As System.IO.StreamWriter = New System.IO.StreamWriter(commentFilePath, False, uenc)
            xml.Save(wSR)
            wSR.Close()
            wSR.Dispose()

        Catch ex As Exception
            ' Errors are shown but not rethrown, so btnStart_Click still reports completion.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Function processStartWait(fileName As String, arguments As String) As Boolean
        'フラグ解除
        isProcessExited = False

        Dim p As New Process

        ' Length converts to Boolean, so any non-zero length uses the given path.
        If fileName.Length Then

            p.StartInfo.FileName = fileName
        Else
            p.StartInfo.FileName = "ffmpeg.exe"

            Dim theAsm = System.Reflection.Assembly.GetExecutingAssembly
            Dim comFile As String = theAsm.Location
            ' The working directory is the folder of the running assembly.
            p.StartInfo.WorkingDirectory = System.IO.Path.GetDirectoryName(comFile)
        End If

        p.StartInfo.Arguments = arguments

        ' Marshals the Exited callback onto the form's thread.
        p.SynchronizingObject = Me
        'EXIT時処理のコールバックを設定
        AddHandler p.Exited, AddressOf p_Exited

        p.EnableRaisingEvents = True       'これが無いとExitedイベントが発生しない
        p.StartInfo.RedirectStandardInput = False
        p.StartInfo.CreateNoWindow = True  'コンソール・ウィンドウを開かない
        ' Redirecting output requires UseShellExecute to be False.
        p.StartInfo.UseShellExecute = False
        p.StartInfo.RedirectStandardOutput = True
        p.StartInfo.RedirectStandardError = True

        ' 非同期で出力を受け取る場合
        AddHandler p.OutputDataReceived, AddressOf p_OutputDataReceived
        AddHandler p.ErrorDataReceived, AddressOf p_ErrorDataReceived

        p.Start()

        ' 非同期で出力を受け取る場合
        p.BeginOutputReadLine()
        p.BeginErrorReadLine()

        ' Polls every 16 ms; DoEvents lets the abort button, the timer tick and the marshaled
        ' events run while this method is still on the stack.
        Do
            If isProcessExited = True Then
                Exit Do
            End If

            ' bAbort is set by btnAbort_Click or by closing the form; ffmpeg is killed and False
            ' is returned without reading the exit code.
            If bAbort Then
                '中止なら処理を終了させる
                p.Kill()
                p.Close()
                Return False
            End If

            System.Windows.Forms.Application.DoEvents()
            System.Threading.Thread.Sleep(16)
        Loop

        ' Only exit code 0 counts as success.
        Dim exitCode As Integer = p.ExitCode
        p.Close()
        Return exitCode = 0
    End Function

    Private Sub btnFfmpegPathBrowse_Click(sender As Object, e As EventArgs) Handles btnFfmpegPathBrowse.Click
        ' .. ffmpegを選択させる。
        Dim ofd As New OpenFileDialog()

        ofd.Filter =
            "ffmepgの実行ファイル(*.exe)|*.exe"

        ofd.FilterIndex = 2
        ofd.Title = "ffmpeg.exeを選択してください"
        ofd.RestoreDirectory = True
        ofd.CheckFileExists = True
        ofd.CheckPathExists = True

        ' The path is only shown here; it is stored in FFMPEG_PATH when the form closes.
        If ofd.ShowDialog() = DialogResult.OK Then
            txtFfmpegPath.Text = ofd.FileName
        End If
    End Sub

    ''' <summary>
    ''' ファイルの保存先を指定する
    ''' </summary>
    ''' <param name="initFileName">
    ''' デフォルトのファイル名
    ''' </param>
    ''' <returns>
    ''' 選択したファイルのパス。
    ''' キャンセルされた時はNothingを返します。
    ''' </returns>
    Private Function saveMoviePath(ByVal initFileName As String) As String
        Dim sfd As New SaveFileDialog()

        sfd.FileName = initFileName

        sfd.Filter = "すべてのファイル(*.*)|*.*"

        sfd.FilterIndex = 2
        sfd.Title = "保存先のファイルを選択してください"
        sfd.RestoreDirectory = True
        ' Overwrite confirmation happens here, which is why the ffmpeg options include -y.
        sfd.OverwritePrompt = True
        sfd.CheckPathExists = True

        If sfd.ShowDialog() = DialogResult.OK Then
            'OKボタンがクリックされたとき、選択されたファイル名を返す
            Return sfd.FileName
        Else
            Return Nothing
        End If
    End Function

    Private Sub frmMovieCut_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        ' While ffmpeg runs, closing needs confirmation; Cancel keeps the form open and leaves the
        ' job running.
        If isProcessing = True Then
            If MsgBox("処理中ですが終了してもよろしいですか？", MsgBoxStyle.OkCancel Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question) = MsgBoxResult.Cancel Then
                e.Cancel = True
                Exit Sub
            End If
        End If

        FFMPEG_PATH = txtFfmpegPath.Text

        ' Makes a running wait loop kill ffmpeg; it has no effect when nothing is running.
        bAbort = True
    End Sub

    Private Sub btnAbort_Click(sender As Object, e As EventArgs) Handles btnAbort.Click
        If MsgBox("本当に中止してもよろしいですか？", MsgBoxStyle.OkCancel Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question) = MsgBoxResult.Cancel Then
            Exit Sub

        End If

        ' Only sets the flag; processStartWait sees it on its next poll and kills the process.
        bAbort = True
    End Sub

    Private Sub frmMovieCut_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        sizeChange()
    End Sub

    Private Sub sizeChange()
        ' Keeps the log box filling the form: 30 px narrower than the client area, and ending 10
        ' px above the status strip.
        txtLog.Width = Me.ClientSize.Width - 30
        txtLog.Height = Me.ClientSize.Height - txtLog.Top - ssMain.Height - 10
    End Sub

    Private Sub tMain_Tick(sender As Object, e As EventArgs) Handles tMain.Tick
        ' Ticks are only handled during processing because the wait loop calls DoEvents.
        If isProcessing = True Then
            '経過時間
            tsslProcessTime.Text = "経過時間 " & New TimeSpan(0, 0, 0, 0, CInt(sw.ElapsedMilliseconds)).ToString("hh\:mm\:ss")

            ssMain.Update()
        End If
    End Sub
End Class
