''' <summary>
''' Edits the NG user and NG comment lists as plain text. On load, each ListView item becomes one
''' CRLF-terminated line in its text box, and OK rebuilds both ListViews from the edited lines. The
''' caller must assign lvNgUser and lvNgComment before showing the form and can read DialogResult to
''' tell OK from Cancel, which leaves both lists untouched.
''' </summary>
Public Class frmNgBatchEdit

    Public lvNgUser As ListView
    Public lvNgComment As ListView

    Private Sub frmNgBatchEdit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Starts as None; only the OK and Cancel buttons set a result the caller can check.
        DialogResult = System.Windows.Forms.DialogResult.None

        Dim sbNgUser As New Text.StringBuilder

        txtNgUser.Text = ""
        For Each item As ListViewItem In lvNgUser.Items
            sbNgUser.Append(item.Text + vbCrLf)
        Next
        txtNgUser.Text = sbNgUser.ToString()

        Dim sbNgComment As New Text.StringBuilder

        For Each item As ListViewItem In lvNgComment.Items
            sbNgComment.Append(item.Text + vbCrLf)
        Next
        txtNgComment.Text = sbNgComment.ToString()
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        DialogResult = System.Windows.Forms.DialogResult.OK

        ' Text is split on CRLF, each line trimmed and blank lines dropped, so "  abc  " followed
        ' by an empty line gives the single item "abc"; duplicates are kept as typed.
        lvNgUser.Items.Clear()
        For Each line As String In Split(txtNgUser.Text, vbCrLf)
            If line.Trim.Length > 0 Then
                lvNgUser.Items.Add(line.Trim())
            End If
        Next

        lvNgComment.Items.Clear()
        For Each line As String In Split(txtNgComment.Text, vbCrLf)
            If line.Trim.Length > 0 Then
                lvNgComment.Items.Add(line.Trim())
            End If
        Next
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub txtNgUser_KeyDown(sender As Object, e As KeyEventArgs) Handles txtNgUser.KeyDown
        ' Ctrl+A selects the whole list text so it can be replaced or copied at once.
        If e.Control And e.KeyCode = Keys.A Then
            Me.txtNgUser.SelectAll()
        End If
    End Sub

    Private Sub txtNgComment_KeyDown(sender As Object, e As KeyEventArgs) Handles txtNgComment.KeyDown
        If e.Control And e.KeyCode = Keys.A Then
            Me.txtNgComment.SelectAll()
        End If
    End Sub

End Class
