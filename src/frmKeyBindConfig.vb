''' <summary>
''' Shows the shared keyBindList in a list view, lets rows be edited one at a time in a
''' frmKeyBindEdit dialog, and writes every row back to keyBindList only when OK finds no two rows
''' with the same key combination. Each row holds the command as its text, Ctrl, Shift and the key
''' name as subitems 1 to 3, and the Key value in Tag; the dialog, the duplicate check and the save
''' all read Tag rather than the displayed name.
''' </summary>
Public Class frmKeyBindConfig
    Private Sub drawKeyBindList()
        ' Rebuilds every row from keyBindList, so edits not yet saved by OK are lost.
        lvKeyBind.Items.Clear()

        For Each kb As clsKeyBind In keyBindList
            Dim item As New ListViewItem
            item.Text = kb.command

            item.SubItems.Add(kb.bCtrl)
            item.SubItems.Add(kb.bShift)
            ' Scans the Key enum for kb.keyCode; a row is given a key-name subitem and a Tag only
            ' when a value matches.
            For Each ks As System.Windows.Input.Key In System.Enum.GetValues(GetType(System.Windows.Input.Key))
                Dim key As String = System.Enum.GetName(GetType(System.Windows.Input.Key), ks)
                If ks = kb.keyCode Then
                    ' Prior and PageUp share one value, as do Next and PageDown, so the shown name
                    ' is fixed to PageUp or PageDown whichever name GetName returned.
                    If ks = System.Windows.Input.Key.Prior Then
                        key = "PageUp"
                    ElseIf ks = System.Windows.Input.Key.Next Then
                        key = "PageDown"
                    End If
                    item.SubItems.Add(key)
                    item.Tag = ks
                    Exit For
                End If
            Next

            lvKeyBind.Items.Add(item)
        Next
    End Sub

    Private Sub frmKeyBindConfig_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        drawKeyBindList()
    End Sub

    Private Sub lvKeyBind_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles lvKeyBind.MouseDoubleClick
        For Each item As ListViewItem In lvKeyBind.SelectedItems
            Dim form As New frmKeyBindEdit

            form.command = item.Text
            form.bCtrl = item.SubItems(1).Text
            form.bShift = item.SubItems(2).Text
            ' Tag carries the Key value itself, not the displayed name.
            form.keyCode = item.Tag

            If COMMENT_PLAYER_TOP_MOST = True Then
                form.TopMost = True
            End If

            ' The command text is never changed here; only Ctrl, Shift and the key are copied
            ' back.
            If form.ShowDialog() = DialogResult.OK Then
                item.SubItems(1).Text = form.bCtrl
                item.SubItems(2).Text = form.bShift
                item.Tag = form.keyCode
                For Each ks As System.Windows.Input.Key In System.Enum.GetValues(GetType(System.Windows.Input.Key))
                    Dim key As String = System.Enum.GetName(GetType(System.Windows.Input.Key), ks)
                    If ks = form.keyCode Then
                        If ks = System.Windows.Input.Key.Prior Then
                            key = "PageUp"
                        ElseIf ks = System.Windows.Input.Key.Next Then
                            key = "PageDown"
                        End If
                        item.SubItems(3).Text = key
                        Exit For
                    End If
                Next
            End If
            ' A form shown with ShowDialog is not disposed on close, so each dialog is freed here.
            form.Dispose()
        Next
    End Sub

    Private Sub lvKeyBind_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvKeyBind.SelectedIndexChanged

    End Sub

    Private Sub btnInitialize_Click(sender As Object, e As EventArgs) Handles btnInitialize.Click
        ' The defaults are drawn from a fresh list and the shared list is put back, so only OK
        ' stores them and a later Cancel keeps the earlier bindings.
        Dim prev As New List(Of clsKeyBind)(keyBindList)
        keyBindList.Clear()
        initKeyBind()
        drawKeyBindList()
        keyBindList.Clear()
        keyBindList.AddRange(prev)
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        '重複チェック
        For Each item As ListViewItem In lvKeyBind.Items
            For Each itemCmp As ListViewItem In lvKeyBind.Items
                ' Ctrl and Shift are compared as text and the key by Tag; for example, two rows
                ' with True, False and Key.S stop the save and keep the form open.
                If (item.Index <> itemCmp.Index) AndAlso ((item.SubItems(1).Text = itemCmp.SubItems(1).Text) And (item.SubItems(2).Text = itemCmp.SubItems(2).Text) And (item.Tag = itemCmp.Tag)) Then
                    MsgBox(item.Text & " と " & itemCmp.Text & " が同一のキーが割り当てられています。", MsgBoxStyle.Critical)
                    Exit Sub
                End If
            Next
        Next

        ' Rows replace the whole list in their displayed order.
        keyBindList.Clear()
        For Each item As ListViewItem In lvKeyBind.Items
            Dim kb As New clsKeyBind
            kb.command = item.Text
            kb.bCtrl = item.SubItems(1).Text
            kb.bShift = item.SubItems(2).Text
            kb.keyCode = item.Tag
            keyBindList.Add(kb)
        Next

        Me.Close()
    End Sub
End Class
