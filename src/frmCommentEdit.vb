''' <summary>
''' コメントシフト/コメント編集: shifts the comments against the video (by seconds, back to none, or
''' so that a chosen comment shows now) through the player's commentShift, and edits a comment's
''' text and command. One window at a time; it runs on its own thread, so the player asks for a
''' reload through bCommentReload and the timer does it.
''' </summary>
Public Class frmCommentEdit
    Public Shared _instance As frmCommentEdit
    Public Shared ReadOnly Property Instance As frmCommentEdit
        Get
            If _instance Is Nothing OrElse _instance.IsDisposed Then
                _instance = New frmCommentEdit
            End If
            Return _instance
        End Get
    End Property
    Public Shared ReadOnly Property isInstance As Boolean
        Get
            If _instance Is Nothing OrElse _instance.IsDisposed Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property
    Public bCommentReload As Boolean = False    'コメントのリロード
    Public bTopMost As Boolean = False          '最前面に移動
    Public mainWindow As MainWindow
    Public commentPlayer As CommentPlayerWindow

    ''' <summary>
    ''' A copy of commentList in its (time) order; the virtual rows index it.
    ''' </summary>
    Private localCommentList As New List(Of clsComment)

    Private Sub frmCommentEdit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Width = clsCommon.COMMENT_EDIT_WIDTH
        Me.Height = clsCommon.COMMENT_EDIT_HEIGHT
        lvCommentList.Font = clsCommon.LIST_VIEW_FONT
        lvCommentList.Columns.Add("時間", 80)
        lvCommentList.Columns.Add("コメント", 400)
        lvCommentList.Columns.Add("コメ番", 60)
        lvCommentList.Columns.Add("ユーザーID", 150)
        lvCommentList.Columns.Add("コマンド", 120)
        lvCommentList.Columns.Add("投稿日時", 130)
        loadCommentList()
        showShiftValue()
    End Sub

    Private Sub loadCommentList()
        SyncLock clsCommon.syncCommentList
            localCommentList = New List(Of clsComment)(clsCommon.commentList)
        End SyncLock
        lvCommentList.VirtualListSize = localCommentList.Count
        lvCommentList.Invalidate()
        lblCommentCnt.Text = localCommentList.Count & "ｺﾒ"
    End Sub

    Private Sub lvCommentList_RetrieveVirtualItem(sender As Object, e As RetrieveVirtualItemEventArgs) Handles lvCommentList.RetrieveVirtualItem
        Dim comment As clsComment = localCommentList(e.ItemIndex)
        Dim lvI As New ListViewItem(clsCommon.getFormatTime(comment.vpos))
        lvI.SubItems.Add(clsCommon.getValidString(comment.comment))
        lvI.SubItems.Add(comment.no)
        lvI.SubItems.Add(comment.userId)
        lvI.SubItems.Add(comment.mail)
        If comment.postDate Is Nothing OrElse comment.postDate = "" Then
            lvI.SubItems.Add("")
        Else
            lvI.SubItems.Add(clsCommon.convertUnixTime(comment.postDate).ToString("yyyy/MM/dd HH:mm:ss"))
        End If
        e.Item = lvI
    End Sub

    Private Function getSelectComment() As clsComment
        If lvCommentList.SelectedIndices.Count = 0 Then
            Return Nothing
        End If
        Return localCommentList(lvCommentList.SelectedIndices(0))
    End Function

    Private Sub lvCommentList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvCommentList.SelectedIndexChanged
        Dim comment As clsComment = getSelectComment()
        If comment Is Nothing Then
            Exit Sub
        End If
        txtComment.Text = comment.comment
        txtCommand.Text = comment.mail
    End Sub

    ''' <summary>
    ''' Shifting works only while a movie or comment-only playback is on, as the shift keys do.
    ''' </summary>
    Private Function isPlaying() As Boolean
        Return clsCommon.playingMovieInfo.playingMovieFilePath IsNot Nothing OrElse clsCommon.playingMovieInfo.isCommentOnlyPlaying
    End Function

    ''' <summary>
    ''' The play position in seconds: the graph's position for a movie, the seek bar otherwise.
    ''' </summary>
    Private Function getPlayPosition() As Double
        If clsCommon.playingMovieInfo.playingMovieFilePath IsNot Nothing Then
            Dim playPosition As Long
            If mainWindow.ms IsNot Nothing Then
                mainWindow.ms.GetCurrentPosition(playPosition)
            End If
            Return playPosition / 1000 / 1000 / 10
        End If
        Return commentPlayer.seekBarValue
    End Function

    ''' <summary>
    ''' Moves the comments by the seconds given, on top of the shift already made (a positive
    ''' value shows later comments now), the way the ±30 second shift keys do.
    ''' </summary>
    Private Sub btnShift_Click(sender As Object, e As EventArgs) Handles btnShift.Click
        If Not isPlaying() OrElse Not IsNumeric(txtShiftSec.Text) Then
            Exit Sub
        End If
        commentPlayer.bCommentShiftReset = True
        commentPlayer.commentShift(CType(getPlayPosition() * 100 + (clsCommon.logElapsedMilliseconds + CDbl(txtShiftSec.Text) * 1000) / 10, Long))
    End Sub

    Private Sub btnShiftReset_Click(sender As Object, e As EventArgs) Handles btnShiftReset.Click
        If Not isPlaying() Then
            Exit Sub
        End If
        commentPlayer.bCommentShiftReset = True
        commentPlayer.commentShift(CType(getPlayPosition() * 100, Long))
    End Sub

    ''' <summary>
    ''' The selected comment is shown at the current play position.
    ''' </summary>
    Private Sub btnCommentShift_Click(sender As Object, e As EventArgs) Handles btnCommentShift.Click
        Dim comment As clsComment = getSelectComment()
        If comment Is Nothing OrElse Not isPlaying() Then
            Exit Sub
        End If
        commentPlayer.bCommentShiftReset = True
        commentPlayer.commentShift(comment.vpos)
    End Sub

    Private Sub lvCommentList_DoubleClick(sender As Object, e As EventArgs) Handles lvCommentList.DoubleClick
        btnCommentShift_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Writes the text and command into the comment. A changed command is read again, and the
    ''' comment's image is dropped so the player draws it anew (unless it is on screen now).
    ''' </summary>
    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        Dim comment As clsComment = getSelectComment()
        If comment Is Nothing Then
            Exit Sub
        End If
        SyncLock clsCommon.syncCommentList
            comment.comment = txtComment.Text
            comment.rawComment = txtComment.Text
            If comment.mail <> txtCommand.Text Then
                comment.mail = txtCommand.Text
                clsCommon.analyseCommentCommand(comment, True)
                clsCommon.setCommentDisplayTime(comment)
            End If
            If Not comment.bDrawing Then
                comment.imgSrc = Nothing
            End If
        End SyncLock
        lvCommentList.RedrawItems(lvCommentList.SelectedIndices(0), lvCommentList.SelectedIndices(0), False)
        If frmCommentList.isInstance Then
            frmCommentList.Instance.bCommentReload = True
        End If
    End Sub

    Private Sub showShiftValue()
        lblShiftValue.Text = "コメントシフト: " & (clsCommon.logElapsedMilliseconds / 1000).ToString("+0.0;-0.0;0.0") & "秒"
    End Sub

    Private Sub tmTick_Tick(sender As Object, e As EventArgs) Handles tmTick.Tick
        If bCommentReload Then
            bCommentReload = False
            loadCommentList()
        End If
        If bTopMost Then
            bTopMost = False
            If Me.WindowState = FormWindowState.Minimized Then
                Me.WindowState = FormWindowState.Normal
            End If
            Me.Activate()
        End If
        showShiftValue()
    End Sub

    Private Sub frmCommentEdit_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        lvCommentList.Width = ClientSize.Width - lvCommentList.Left * 2
        lvCommentList.Height = ClientSize.Height - lvCommentList.Top - pnlEdit.Height
        pnlEdit.Top = ClientSize.Height - pnlEdit.Height
        pnlEdit.Width = ClientSize.Width
        txtComment.Width = pnlEdit.Width - txtComment.Left - btnEdit.Width - 12
        btnEdit.Left = pnlEdit.Width - btnEdit.Width - 6
    End Sub

    Private Sub frmCommentEdit_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Me.WindowState = FormWindowState.Normal Then
            clsCommon.COMMENT_EDIT_WIDTH = Me.Width
            clsCommon.COMMENT_EDIT_HEIGHT = Me.Height
        End If
    End Sub
End Class
