''' <summary>
''' Lets the user pick comment files for the playing video and load them into the comment player, or
''' open a video file or URL instead. On load it lists XML files in the movie's folder whose names
''' begin with the movie's base name, and browsing or dropping files adds more. commentFileList
''' keeps full paths in the same order as the list view items, so an item's position selects its
''' path. OK clears the player's comments, loads every checked file, sorts them and resets positions
''' under the syncLoadVideo lock, then flags any open comment list or edit window to reload. An
''' entered video URL is left in returnVideoUrl when the form closes.
''' </summary>
Public Class frmCommentFileOpen
    Public mainWindow As MainWindow
    Public commentPlayer As CommentPlayerWindow
    ''' <summary>
    ''' Every add in this form goes to both this list and lvCommentFile.Items and none removes, so
    ''' index i of each refers to the same file.
    ''' </summary>
    Private commentFileList As New List(Of String)
    ''' <summary>
    ''' Stays Nothing unless a non-empty URL is entered.
    ''' </summary>
    Public returnVideoUrl As String = Nothing

    Private Sub frmCommentFileOpen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If playingMovieInfo.playingMovieFilePath IsNot Nothing Then
            Dim dir As String = IO.Path.GetDirectoryName(playingMovieInfo.playingMovieFilePath)
            Dim moviename As String = IO.Path.GetFileNameWithoutExtension(playingMovieInfo.playingMovieFilePath)
            ' For a movie "clip.mp4" the pattern "clip*.xml" matches "clip.xml", "clip_1.xml" and
            ' also "clip2.xml", searching only that folder, not subfolders.
            Dim arrFiles = IO.Directory.GetFiles(dir, moviename & "*.xml", IO.SearchOption.TopDirectoryOnly)
            ' Sorted before adding so both lists get the same alphabetical order.
            Array.Sort(arrFiles)
            For Each file In arrFiles
                commentFileList.Add(file)
                lvCommentFile.Items.Add(IO.Path.GetFileName(file))
            Next
        End If
        Me.controlReset()
    End Sub

    ''' <summary>
    ''' スクリーン解像度を変更するとコントロールが乱れるので修正するための処理 
    ''' </summary>
    Private Sub controlReset()
        lvCommentFile.Left = 0
        lvCommentFile.Top = 0
        lvCommentFile.Width = Me.ClientSize.Width
        ' The list fills the client area except a bottom strip of one button height plus 10; with
        ' client height 300 and buttons 23 high the list is 267 and the buttons sit at 272.
        lvCommentFile.Height = Me.ClientSize.Height - btnOk.Height - 10

        btnCancel.Left = Me.ClientSize.Width - btnCancel.Width - 5
        btnCancel.Top = lvCommentFile.Height + 5
        btnOk.Left = btnCancel.Left - btnOk.Width - 5
        btnOk.Top = btnCancel.Top
        btnBrowse.Left = 5
        btnBrowse.Top = btnOk.Top
        btnBrowseVideoFile.Left = btnBrowse.Left + btnBrowse.Width + 5
        btnBrowseVideoFile.Top = btnBrowse.Top
        btnOpenVideoUrl.Left = btnBrowseVideoFile.Left + btnOpenVideoUrl.Width + 5
        btnOpenVideoUrl.Top = btnBrowse.Top

    End Sub
    ''' <summary>
    ''' リサイズされたらコントロールリセットをする 
    ''' </summary>
    Private Sub frmCommentFileOpen_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        Me.controlReset()
    End Sub


    Private Sub btnOk_Click(sender As Object, e As System.EventArgs) Handles btnOk.Click
        Dim positionMilliseconds As Long

        Try
            ' Set to -1 while loading; the Finally block puts it back to 0 even if loading throws.
            mainWindow.saveMessageCnt = -1
            mainWindow.loadingMessage = "loading..."
            newCommentCnt = 0

            SyncLock syncLoadVideo
                ' Existing comments are dropped so only checked files remain; loadCommentFile gets
                ' False here, where the merge handler passes True.
                commentPlayer.clearCommentList()

                Dim listIndex As Integer = 0
                For Each item As ListViewItem In lvCommentFile.Items
                    If item.Checked Then
                        commentPlayer.loadCommentFile(commentFileList(listIndex), False)
                    End If
                    listIndex += 1
                Next


                ' With no video path the loaded comments play on their own.
                If playingMovieInfo.playingMovieFilePath Is Nothing Then
                    'コメントオンリーの場合は再生中にセットしておく
                    playingMovieInfo.isCommentOnlyPlaying = True
                End If
                commentPlayer.RefreshCommentList()
                commentPlayer.commentListSort()                                  '再生時刻順にソートする
                getCurrentPosition(positionMilliseconds)
                ' The position is divided by 10,000, so 50,000,000 becomes 5,000.
                currentPositionMilliseconds = positionMilliseconds / 1000 / 10
                ' The stopwatch only runs while playing; otherwise it is zeroed and left stopped.
                If commentPlayer.bPlaying = CommentPlayerWindow.PLAY_STAT.PLAYING Then
                    sw.Restart()
                Else
                    sw.Reset()
                End If

                commentPlayer.commentPositionReset()
                If frmCommentList.isInstance Then
                    frmCommentList.Instance.bCommentReload = True
                End If

                If frmCommentEdit.isInstance Then
                    frmCommentEdit.Instance.bCommentReload = True
                End If


            End SyncLock
            ' An exception skips this, so the message stays "loading..."; the form closes either
            ' way.
            mainWindow.loadingMessage = getLoadedMessage()
        Catch ex As Exception
        Finally
            mainWindow.saveMessageCnt = 0
        End Try
        Me.Close()
    End Sub
    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Adds the selected (not checked) files on top of current comments without clearing them; with
    ''' nothing selected it only shows a message and changes no state.
    ''' </summary>
    Private Sub tsmiAddMerge_Click(sender As Object, e As EventArgs)

        Try

            SyncLock syncLoadVideo
                Dim indexCnt As Integer = 0
                Dim listIndex As Integer = 0
                For Each item As ListViewItem In lvCommentFile.Items
                    If item.Selected Then
                        commentPlayer.loadCommentFile(commentFileList(listIndex), True)
                        indexCnt += 1
                    End If
                    listIndex += 1
                Next
                If indexCnt = 0 Then
                    MsgBox("ファイルを選択してください。", MsgBoxStyle.Information, "確認")
                Else
                    commentPlayer.RefreshCommentList()
                    commentPlayer.commentListSort()
                    ' Unlike OK, the stopwatch is restarted whatever the play state.
                    sw.Restart()
                    commentPlayer.commentPositionReset()
                    If frmCommentList.isInstance Then
                        frmCommentList.Instance.bCommentReload = True
                    End If

                    If frmCommentEdit.isInstance Then
                        frmCommentEdit.Instance.bCommentReload = True
                    End If
                End If

            End SyncLock
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        Using ofd As New OpenFileDialog()
            ofd.FileName = "*.xml"
            ofd.Filter = "XMLファイル(*.xml)|*.xml|jsonlファイル(*.jsonl)|*.jsonl|すべてのファイル(*.*)|*.*"
            ' FilterIndex is 1-based, so the jsonl filter is preselected.
            ofd.FilterIndex = 2
            ofd.Title = "コメントファイルを選択してください"
            ofd.RestoreDirectory = True
            ofd.CheckFileExists = True
            ofd.CheckPathExists = True

            If ofd.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                commentFileList.Add(ofd.FileName())
                ' New items start checked so OK loads them without another click.
                lvCommentFile.Items.Add(IO.Path.GetFileName(ofd.FileName())).Checked = True
            End If
        End Using
    End Sub

    Private Sub lvCommentFile_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles lvCommentFile.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then


            Dim files As String() = DirectCast(e.Data.GetData(DataFormats.FileDrop), String())
            For Each FILE_NAME As String In files
                ' The first path that is not an existing file, such as a folder, ends the drop:
                ' files before it stay added, later ones are ignored, and Effect is not set.
                If Not System.IO.File.Exists(FILE_NAME) Then
                    Exit Sub
                End If
                commentFileList.Add(FILE_NAME)
                lvCommentFile.Items.Add(IO.Path.GetFileName(FILE_NAME)).Checked = True
            Next FILE_NAME
            e.Effect = DragDropEffects.Copy
        End If

    End Sub

    Private Sub lvCommentFile_DragEnter(sender As Object, e As DragEventArgs) Handles lvCommentFile.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then

            ' ドラッグされているデータがファイルの場合は、ドロップ可能とする。
            e.Effect = DragDropEffects.Copy

        End If

    End Sub

    Private Sub btnBrowseVideoFile_Click(sender As Object, e As EventArgs) Handles btnBrowseVideoFile.Click
        ' The form closes only when a video was opened.
        If clsCommon.openVideoFile(mainWindow) Then Me.Close()
    End Sub


    Private Sub btnOpenVideoUrl_Click(sender As Object, e As EventArgs) Handles btnOpenVideoUrl.Click
        Dim url As String = InputBox("動画のURLを入力してください。", "", "", -1, -1)
        ' InputBox gives an empty string on Cancel, so cancelling keeps the form open.
        If (url IsNot Nothing) AndAlso (url <> "") Then
            Me.returnVideoUrl = url
            Me.Close()
        End If
    End Sub
End Class
