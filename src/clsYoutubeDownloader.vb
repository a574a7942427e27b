' Runs yt-dlp.exe from appPath to download downloadFile.videoUrl to downloadFile.filePath,
' blocking the calling thread until the process exits. Percentages read from its standard output
' go into clsCommon.playingMovieInfo, and the outcome goes into downloadFile.status. isProcessEnd
' is set last so others can tell the run is over. clsCommon.youtubeDlpId holds the process only
' while it runs.
Imports System.Diagnostics

Public Class clsYoutubeDownloader

    Public appPath As String
    Public downloadFile As clsDownloadFile
    Public pId As Process
    Public isProcessEnd As Boolean = False

    Public Sub downloadStart()
        Try

            Dim myProcess As Process = New Process
            AddHandler myProcess.OutputDataReceived, AddressOf p_OutputDataReceived
            AddHandler myProcess.ErrorDataReceived, AddressOf p_ErrorDataReceived

            Dim mystartInfo As ProcessStartInfo = New ProcessStartInfo()
            mystartInfo.FileName = appPath & "\yt-dlp.exe"

            Dim args As String = quoteArg(downloadFile.videoUrl)

            ' Both paths are quoted, and --no-part writes straight to the target file.
            args = args & " -o " & quoteArg(downloadFile.filePath) & " --no-part"

            mystartInfo.Arguments = args

            mystartInfo.CreateNoWindow = True
            mystartInfo.UseShellExecute = False

            mystartInfo.RedirectStandardOutput = True
            ' Both streams are redirected and read asynchronously below. The error handler ignores
            ' its lines, but reading them keeps that pipe from filling.
            mystartInfo.RedirectStandardError = True

            myProcess.StartInfo = mystartInfo

            pId = myProcess
            myProcess.Start()
            clsCommon.youtubeDlpId = pId
            myProcess.BeginOutputReadLine()
            myProcess.BeginErrorReadLine()
            myProcess.WaitForExit()
            clsCommon.youtubeDlpId = Nothing

            ' Exit code 0 marks the file complete. Any other code is written into an error status.
            If myProcess.ExitCode = 0 Then
                downloadFile.status = "完了"
            Else
                downloadFile.status = "エラー：終了コード=" & myProcess.ExitCode
            End If
        Catch ex As Exception
            downloadFile.status = "エラー：" & ex.Message
        Finally
            ' Set in Finally, so it becomes True after success, an error exit or an exception
            ' alike.
            isProcessEnd = True
        End Try
    End Sub

    '引数を二重引用符で囲み、含まれる二重引用符を取り除く
    Private Shared Function quoteArg(ByVal value As String) As String
        ' For example, ab"c becomes "abc", so a quote inside a path cannot end the argument early.
        Return Chr(34) & Replace(value, Chr(34), "") & Chr(34)
    End Function

    Private Sub p_OutputDataReceived(sender As System.Object, e As System.Diagnostics.DataReceivedEventArgs)
        Try

            ' Any space-separated token containing % is read as the percentage, with the total
            ' fixed at 100: a token 45% stores 45 downloaded. A token that does not convert
            ' throws, and the rest of that line is skipped.
            Dim splts() As String = Split(e.Data, " ")
            For Each str As String In splts
                If str.Contains("%") Then
                    If clsCommon.playingMovieInfo IsNot Nothing Then
                        clsCommon.playingMovieInfo.streamingTotal = 100
                        clsCommon.playingMovieInfo.streamingDownloaded = CLng(str.Replace("%", ""))
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Shared Sub p_ErrorDataReceived(sender As System.Object, e As System.Diagnostics.DataReceivedEventArgs)
    End Sub

End Class
