Imports System.Net
Imports System.Threading

Partial Public Class CommentPlayerWindow
    Inherits System.Windows.Window

    ''' <summary>
    ''' Set when the window closes; the background loops (drawing, gcControl, bouyomichanLoop,
    ''' computeForceList) end on it.
    ''' </summary>
    Private bClosing As Boolean

    ''' <summary>
    ''' Taken around the downloads of YouTube emoji, stickers, icons and badges, so two draw
    ''' threads never write the same file at once.
    ''' </summary>
    Private syncYoutubeImageDownload As New Object
    ''' <summary>
    ''' Taken while a downloaded .jpg is written again as .png beside it.
    ''' </summary>
    Private syncJpengPngSave As New Object

    Private Sub CommentPlayer_Closing(sender As Object, e As ComponentModel.CancelEventArgs) Handles Me.Closing
        bClosing = True
    End Sub

#Region "サムネイル・アイコン取得スレッド"

    ''' <summary>
    ''' Downloads url to filePath inside dirPath; True when the file is there afterwards.
    ''' </summary>
    Private Function downloadImageFile(ByVal url As String, ByVal dirPath As String, ByVal filePath As String) As Boolean
        Dim cli As WebClient = Nothing
        Try
            If Not isPathInsideFolder(dirPath, filePath) Then Return False
            System.IO.Directory.CreateDirectory(dirPath)
            cli = New WebClient()
            cli.DownloadFile(url, filePath)
            Return True
        Catch ex As Exception
            Return False
        Finally
            If cli IsNot Nothing Then cli.Dispose()
        End Try
    End Function

    Private Sub getThumbnailImageThreadForYoutube()
        Dim dirPath = clsCommon.CONFIG_FOLDER + "\" + clsCommon.appFileName + "_thumbnail_youtube"
        Dim filePath = dirPath + "\" + clsCommon.youtubeInfo.id + ".jpg"
        If downloadImageFile(clsCommon.youtubeInfo.thumbnailUrl, dirPath, filePath) Then
            clsCommon.youtubeInfo.thumbnailFilePath = filePath
            bThumbBlockRefresh = True
        End If
    End Sub

    Private Sub getUserIconImageThreadForYoutube()
        Dim dirPath = clsCommon.CONFIG_FOLDER + "\" + clsCommon.appFileName + "_user_icon_youtube"
        Dim filePath = dirPath + "\" + clsCommon.youtubeInfo.channelId + ".jpg"
        If downloadImageFile(clsCommon.youtubeInfo.channelIconUrl, dirPath, filePath) Then
            clsCommon.youtubeInfo.channelIconFilePath = filePath
            bThumbBlockRefresh = True
        End If
    End Sub

    Private Sub getThumbnailImageThreadForHima()
        Dim dirPath = clsCommon.CONFIG_FOLDER + "\" + clsCommon.appFileName + "_thumbnail_hima"
        Dim filePath = dirPath + "\" + clsCommon.himaInfo.id + ".jpg"
        If downloadImageFile(clsCommon.himaInfo.thumbnailUrl, dirPath, filePath) Then
            clsCommon.himaInfo.thumbnailFilePath = filePath
            bThumbBlockRefresh = True
        End If
    End Sub

#End Region

#Region "GC"
    ''' <summary>
    ''' Comment bitmaps live in unmanaged memory the collector does not see, so every 10 seconds
    ''' the finished ones are collected while the window is open.
    ''' </summary>
    Private Sub gcControl()
        Do While Not bClosing
            For i As Integer = 1 To 100
                If bClosing Then Exit Sub
                Thread.Sleep(100)
            Next
            GC.Collect()
            GC.WaitForPendingFinalizers()
        Loop
    End Sub
#End Region

#Region "棒読みちゃん"

    Private Function getRemoteTalkPath() As String
        If clsCommon.BOUYOMICHAN_FOLDER Is Nothing OrElse clsCommon.BOUYOMICHAN_FOLDER.Length = 0 Then Return Nothing
        Dim path As String = clsCommon.BOUYOMICHAN_FOLDER & "\" & "RemoteTalk\RemoteTalk.exe"
        If System.IO.File.Exists(path) = False Then Return Nothing
        Return path
    End Function

    Private Sub runRemoteTalk(ByVal args As String)
        Dim path As String = getRemoteTalkPath()
        If path Is Nothing Then Exit Sub
        Dim psi As New ProcessStartInfo(path, args)
        psi.CreateNoWindow = True
        psi.UseShellExecute = False
        Using p As Process = Process.Start(psi)
        End Using
    End Sub

    ''' <summary>
    ''' While BOUYOMICHAN_CONNECT is on, the comments on screen are handed one by one to
    ''' BouyomiChan (RemoteTalk.exe /T), BOUYOMICHAN_WAIT_TIME seconds apart. isBouyomichan marks
    ''' a comment as read; a seek clears it (commentShift, commentPositionReset).
    ''' </summary>
    Private Sub bouyomichanLoop()
        Do While Not bClosing
            Thread.Sleep(100)
            If Not BOUYOMICHAN_CONNECT OrElse bPlaying <> PLAY_STAT.PLAYING Then Continue Do
            Dim target As clsComment = Nothing
            SyncLock clsCommon.syncCommentList
                If clsCommon.commentList Is Nothing Then Continue Do
                For Each cmt As clsComment In clsCommon.commentList
                    If cmt.bPosCommit AndAlso Not cmt.complete AndAlso Not cmt.isBouyomichan AndAlso Not cmt.isNg AndAlso Not cmt.IsInvisible Then
                        cmt.isBouyomichan = True
                        target = cmt
                        Exit For
                    End If
                Next
            End SyncLock
            If target Is Nothing Then Continue Do
            Try
                runRemoteTalk("/T """ & target.comment.Replace("""", ChrW(&H201D)).Replace(vbCr, " ").Replace(vbLf, " ") & """")
            Catch ex As Exception
            End Try
            If clsCommon.BOUYOMICHAN_WAIT_TIME > 0 Then
                Thread.Sleep(CInt(clsCommon.BOUYOMICHAN_WAIT_TIME * 1000))
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Drops what BouyomiChan still has queued (RemoteTalk.exe /Clear), e.g. after a seek.
    ''' </summary>
    Private Sub bouyomichanClear()
        Try
            runRemoteTalk("/Clear")
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
