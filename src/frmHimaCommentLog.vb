''' <summary>
''' Dialog that gathers a start position, comment limit, video ID and group ID. Load fills the boxes
''' from the public fields, and OK writes them back. The caller reads DialogResult and those fields
''' afterward. When the clear box is checked, OK also empties the shared comment list and resyncs
''' the shared position and stopwatch with the player.
''' </summary>
Public Class frmHimaCommentLog
    Public startPos As Integer = 0
    Public commentLimit As Integer = 5000
    Public id As String = ""
    Public groupId As String = ""
    Public commentPlayer As CommentPlayerWindow

    ''' <summary>
    ''' While True, every close attempt is cancelled, including the window's close button; only the
    ''' OK and Cancel handlers set it False before closing.
    ''' </summary>
    Private bCloseCancel As Boolean = True


    Private Sub frmHimaCommentLog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If bCloseCancel Then
            e.Cancel = True 'クローズ取り消し
        End If
    End Sub

    Private Sub frmHimaCommentLog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.DialogResult = Windows.Forms.DialogResult.None
        txtStartPosition.Text = startPos
        txtCommentLimit.Text = commentLimit
        txtId.Text = id
        txtGroupId.Text = groupId
        cbCommentClear.Checked = True
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        Try
            ' Text is converted implicitly to Integer; non-numeric text throws into the Catch,
            ' leaving any fields assigned before it already changed.
            startPos = txtStartPosition.Text.Trim
            commentLimit = txtCommentLimit.Text.Trim
            id = txtId.Text.Trim
            groupId = txtGroupId.Text.Trim
        Catch ex As Exception
            MsgBox("入力値に誤りがあります。", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)
            Exit Sub
        End Try

        If id.Length = 0 AndAlso groupId.Length = 0 Then
            MsgBox("動画IDがグループIDを指定してください。", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)
            Exit Sub
        End If

        If cbCommentClear.Checked Then
            clsCommon.commentList = New List(Of clsComment)

            Dim pos As Long
            clsCommon.getCurrentPosition(pos)
            ' Divides the reported position by 10000, e.g. 50000000 gives 5000.
            clsCommon.currentPositionMilliseconds = (pos / 1000) / 10
            ' Restart zeroes and runs the stopwatch while playing; Reset zeroes and stops it
            ' otherwise.
            If commentPlayer.bPlaying = CommentPlayerWindow.PLAY_STAT.PLAYING Then
                clsCommon.sw.Restart()
            Else
                clsCommon.sw.Reset()
            End If
            commentPlayer.commentPositionReset()
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        bCloseCancel = False
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        bCloseCancel = False
        Me.Close()
    End Sub
End Class
