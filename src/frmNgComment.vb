''' <summary>
''' NG設定: edits clsCommon.ngUserList and ngCommentList in two ListViews (the ones
''' frmNgBatchEdit reads and rebuilds). The lists change only on OK, and the player then judges
''' its comments again.
''' </summary>
Public Class frmNgComment

    Public commentPlayer As CommentPlayerWindow
    ''' <summary>
    ''' The selected comment's user and text, put in the input boxes ready to be added.
    ''' </summary>
    Public argNgUser As String
    Public argNgComment As String

    Private Sub frmNgComment_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        For Each user As String In clsCommon.ngUserList
            lvNgUser.Items.Add(user)
        Next
        For Each comment As String In clsCommon.ngCommentList
            lvNgComment.Items.Add(comment)
        Next
        txtNgUser.Text = argNgUser
        txtNgComment.Text = argNgComment
    End Sub

    ''' <summary>
    ''' Adds the trimmed text unless it is empty or already listed.
    ''' </summary>
    Private Sub addItem(lv As ListView, txt As TextBox)
        Dim text As String = txt.Text.Trim()
        If text.Length = 0 Then
            Exit Sub
        End If
        For Each item As ListViewItem In lv.Items
            If item.Text = text Then
                Exit Sub
            End If
        Next
        lv.Items.Add(text).EnsureVisible()
        txt.Text = ""
    End Sub

    Private Sub deleteItems(lv As ListView)
        ' A copy, since removing an item changes SelectedItems.
        For Each item As ListViewItem In lv.SelectedItems.Cast(Of ListViewItem).ToArray()
            lv.Items.Remove(item)
        Next
    End Sub

    Private Sub btnAddNgUser_Click(sender As Object, e As EventArgs) Handles btnAddNgUser.Click
        addItem(lvNgUser, txtNgUser)
    End Sub

    Private Sub btnAddNgComment_Click(sender As Object, e As EventArgs) Handles btnAddNgComment.Click
        addItem(lvNgComment, txtNgComment)
    End Sub

    Private Sub txtNgUser_KeyDown(sender As Object, e As KeyEventArgs) Handles txtNgUser.KeyDown
        If e.KeyCode = Keys.Enter Then
            addItem(lvNgUser, txtNgUser)
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtNgComment_KeyDown(sender As Object, e As KeyEventArgs) Handles txtNgComment.KeyDown
        If e.KeyCode = Keys.Enter Then
            addItem(lvNgComment, txtNgComment)
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub btnDeleteNgUser_Click(sender As Object, e As EventArgs) Handles btnDeleteNgUser.Click
        deleteItems(lvNgUser)
    End Sub

    Private Sub btnDeleteNgComment_Click(sender As Object, e As EventArgs) Handles btnDeleteNgComment.Click
        deleteItems(lvNgComment)
    End Sub

    Private Sub lvNgUser_KeyDown(sender As Object, e As KeyEventArgs) Handles lvNgUser.KeyDown
        If e.KeyCode = Keys.Delete Then
            deleteItems(lvNgUser)
        End If
    End Sub

    Private Sub lvNgComment_KeyDown(sender As Object, e As KeyEventArgs) Handles lvNgComment.KeyDown
        If e.KeyCode = Keys.Delete Then
            deleteItems(lvNgComment)
        End If
    End Sub

    Private Sub btnBatchEdit_Click(sender As Object, e As EventArgs) Handles btnBatchEdit.Click
        Dim f As New frmNgBatchEdit
        f.lvNgUser = lvNgUser
        f.lvNgComment = lvNgComment
        f.TopMost = Me.TopMost
        f.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' New sets replace the lists rather than being cleared and refilled, so the drawing loop
    ''' reading them on its own thread never sees one half built.
    ''' </summary>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Dim ngUser As New HashSet(Of String)
        For Each item As ListViewItem In lvNgUser.Items
            ngUser.Add(item.Text)
        Next
        Dim ngComment As New HashSet(Of String)
        For Each item As ListViewItem In lvNgComment.Items
            ngComment.Add(item.Text)
        Next
        clsCommon.ngUserList = ngUser
        clsCommon.ngCommentList = ngComment
        commentPlayer.RefreshCommentList()
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
