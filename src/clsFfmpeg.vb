''' <summary>
''' Joins a separate video file and audio file into one MPEG-TS file by running ffmpeg with stream
''' copy and writing its standard output to outputPath. start blocks the calling thread until ffmpeg
''' exits. isProcessEnd becomes True once start finishes, whether it succeeded or failed, so other
''' code can poll it. Set videoPath, audioPath, outputPath and appPath before calling start; the
''' folder holding appPath becomes the working directory.
''' </summary>
Public Class clsFfmpeg
    Public appPath As String
    Public videoPath As String
    Public audioPath As String
    Public outputPath As String
    Public isProcessEnd As Boolean = False
    Public Sub start()
        Dim p As New System.Diagnostics.Process()
        Dim started As Boolean = False
        Dim outputFs As System.IO.FileStream = Nothing
        Try
            AddHandler p.OutputDataReceived, AddressOf p_OutputDataReceived
            AddHandler p.ErrorDataReceived, AddressOf p_ErrorDataReceived

            'ProcessStartInfoオブジェクトを作成する
            Dim psi As New System.Diagnostics.ProcessStartInfo()

            'ファイル名を指定する（必須）
            psi.FileName = "ffmpeg.exe"
            'コマンドライン引数を指定する
            Dim arg As String = "-i """ & Me.videoPath & """ -i """ & Me.audioPath & """ -c:v copy -c:a copy -f mpegts -"
            ' Both inputs are copied without re-encoding and muxed as MPEG-TS to standard output,
            ' which the loop below drains into outputPath.
            psi.Arguments = arg
            'ウィンドウを表示しないようにする
            psi.CreateNoWindow = True
            'シェル機能を使用しないようにする
            psi.UseShellExecute = False
            '出力を読み取れるようにする
            psi.RedirectStandardOutput = True
            psi.RedirectStandardError = True
            psi.WorkingDirectory = System.IO.Path.GetDirectoryName(Me.appPath)

            'Processオブジェクトを作成する
            p.StartInfo = psi
            p.Start()
            started = True
            ' stderr is drained asynchronously so ffmpeg cannot stall on a full error pipe while
            ' this thread reads stdout; p_ErrorDataReceived discards those lines.
            p.BeginErrorReadLine()

            'StreamWriterには書き込まないので、ストリームを取得しておく
            outputFs = New System.IO.FileStream(Me.outputPath, IO.FileMode.Create, IO.FileAccess.Write)

            Dim reader As New IO.BinaryReader(p.StandardOutput.BaseStream)
            ' An upper bound of 4096 gives a 4097-byte buffer; Read returns how many bytes
            ' arrived, and only that count is written.
            Dim data(4096) As Byte
            Dim i As Integer
            Do While True
                i = reader.Read(data, 0, data.Length)
                ' Zero means ffmpeg has closed its standard output.
                If i = 0 Then
                    Exit Do
                End If
                outputFs.Write(data, 0, i)
                outputFs.Flush()
            Loop
            outputFs.Close()

            'プロセスが終了するまで待機する
            p.WaitForExit()
        Catch ex As Exception
            ' HasExited throws if the process never started, hence the started check; otherwise a
            ' still-running ffmpeg is killed before the error is shown.
            If started AndAlso Not p.HasExited Then
                p.Kill()
            End If
            MsgBox(ex.Message, vbCritical, "ffmpeg エラー")
        Finally
            If outputFs IsNot Nothing Then
                outputFs.Close()
            End If
            isProcessEnd = True
        End Try
    End Sub
    Private Sub p_OutputDataReceived(ByVal sender As Object, ByVal e As System.Diagnostics.DataReceivedEventArgs)

    End Sub

    Private Shared Sub p_ErrorDataReceived(ByVal sender As Object, ByVal e As System.Diagnostics.DataReceivedEventArgs)
    End Sub
End Class
