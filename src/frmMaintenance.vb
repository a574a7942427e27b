''' <summary>
''' Lets the user review and edit the nickname and background colour stored for each user id in the
''' shared clsCommon.nickNameList and userColorList dictionaries. On load both dictionaries are
''' merged into userMasterList, one clsUserMaster per id, and one ListViewItem is built per record;
''' the virtual-mode list view pulls these through RetrieveVirtualItem. Context-menu actions, the
''' detail dialog and the bulk clear update both the record and its list item and set bModify. OK
''' writes every record back to the shared dictionaries, though delete-all clears the shared
''' nickname dictionary at once. Closing while bModify is set asks for confirmation first.
''' </summary>
Public Class frmMaintenance

    Public fMain As frmConfig
    ''' <summary>
    ''' Working copy of the shared dictionaries: an empty nickname or the default Color means "not
    ''' set", and OK turns either into a key removal.
    ''' </summary>
    Private userMasterList As New List(Of clsUserMaster)
    ''' <summary>
    ''' Set by every edit and cleared only by OK, so FormClosing prompts when Cancel or the window's
    ''' close box would discard changes.
    ''' </summary>
    Private bModify As Boolean = False

    ''' <summary>
    ''' Backing store for the virtual list view, indexed by view position. After a search it holds
    ''' only matching users, so its indexes do not line up with userMasterList and every lookup
    ''' matches on the user id text instead.
    ''' </summary>
    Private lvUserItems As New List(Of ListViewItem)
    Public Delegate Sub refreshCommentListDelegate()
    Private Sub frmMaintenance_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        If bModify = True Then
            ' DefaultButton2 makes No the default, so pressing Enter keeps the form open with its
            ' edits.
            If MsgBox("変更内容が取り消されますが、よろしいですか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "確認") = vbNo Then
                e.Cancel = True
                Exit Sub
            End If
        End If
    End Sub


    Private Sub frmMaintenance_Load(sender As Object, e As EventArgs) Handles Me.Load

        lvUser.VirtualMode = True

        ' Nickname entries come first, then colours are merged by id. For example, nicknames {a:
        ' x} and colours {a: red, b: blue} give two records: a with x and red, and b with only
        ' blue.
        For Each wKey As String In clsCommon.nickNameList.Keys
            Dim wMaster As New clsUserMaster
            wMaster.userId = wKey
            wMaster.nickName = clsCommon.nickNameList.Item(wKey)
            userMasterList.Add(wMaster)
        Next

        For Each wKey As String In clsCommon.userColorList.Keys
            Dim exist As Boolean = False
            For Each item As clsUserMaster In userMasterList
                If item.userId = wKey Then
                    item.userColor = clsCommon.userColorList.Item(wKey)
                    exist = True
                    Exit For
                End If
            Next

            If exist = False Then
                Dim wMaster As New clsUserMaster
                wMaster.userId = wKey
                wMaster.userColor = clsCommon.userColorList.Item(wKey)
                userMasterList.Add(wMaster)
            End If

        Next

        ' The merged list is rebuilt in the order clsUserSorter gives, and the list view shows
        ' that order.
        Dim wSorter As New clsUserSorter
        Dim wSortList() As clsUserMaster = userMasterList.ToArray()
        Array.Sort(wSortList, wSorter)
        userMasterList.Clear()

        For Each wMaster In wSortList
            userMasterList.Add(wMaster)
        Next


        lvUser.BeginUpdate()
        For Each wMaster As clsUserMaster In userMasterList
            Dim item As New ListViewItem
            item.Text = wMaster.userId
            item.SubItems.Add(wMaster.nickName)
            ' Comparing with New Color tests for the empty default value, meaning no colour was
            ' set, so the row keeps the normal window background.
            If wMaster.userColor = New Color Then
                item.BackColor = SystemColors.Window
            Else
                item.BackColor = wMaster.userColor
            End If
            lvUserItems.Add(item)
        Next
        lvUser.EndUpdate()
        ' The size is set only after lvUserItems is filled, because RetrieveVirtualItem indexes
        ' that list directly for every position up to this count.
        lvUser.VirtualListSize = lvUserItems.Count
        size_reset()

    End Sub

    ''' <summary>
    ''' Clears the nickname and colour of every listed user whose id is not made only of ASCII
    ''' digits. For example, 12345 is kept and a1b2 is cleared. Only items in the current search
    ''' result are affected.
    ''' </summary>
    Private Sub btnAnonymusClear_Click(sender As Object, e As EventArgs) Handles btnAnonymusClear.Click

        For Each item As ListViewItem In lvUserItems
            If Not System.Text.RegularExpressions.Regex.IsMatch(item.Text, "^[0-9]+$", System.Text.RegularExpressions.RegexOptions.ECMAScript) Then
                For Each wMaster As clsUserMaster In userMasterList
                    If wMaster.userId = item.Text Then
                        wMaster.nickName = ""
                        wMaster.userColor = New Color
                        Exit For
                    End If
                Next
                ' Sub-item 1 is the nickname column, and column 0 is the user id.
                item.SubItems(1).Text = ""
                item.BackColor = SystemColors.Window
                bModify = True
            End If
        Next

    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click

        ' Empty values remove the key and others add or overwrite it, so records created only for
        ' a colour do not leave empty nickname entries behind.
        For Each wMaster As clsUserMaster In userMasterList
            If wMaster.nickName = "" Then
                clsCommon.nickNameList.Remove(wMaster.userId)
            Else
                clsCommon.nickNameList.Item(wMaster.userId) = wMaster.nickName
            End If
            If wMaster.userColor = New Color Then
                clsCommon.userColorList.Remove(wMaster.userId)
            Else
                clsCommon.userColorList.Item(wMaster.userId) = wMaster.userColor
            End If

        Next
        ' Cleared before Close so FormClosing does not ask to discard changes that were just
        ' saved.
        bModify = False
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the detail dialog for the first selected user only, because the loop exits after one
    ''' pass. With nothing selected, the dialog opens with no user filled in.
    ''' </summary>
    Private Sub tsmiUserDetail_Click(sender As Object, e As EventArgs) Handles tsmiUserDetail.Click
        Dim fUserDetail As New frmMaintenanceUser

        For Each index As Integer In lvUser.SelectedIndices
            fUserDetail.userId = lvUserItems(index).Text

            For Each wMaster As clsUserMaster In userMasterList
                If wMaster.userId = lvUserItems(index).Text Then
                    If wMaster.userColor = New Color Then
                        fUserDetail.userColor = New Color
                    Else
                        fUserDetail.userColor = wMaster.userColor
                    End If
                    fUserDetail.nickName = wMaster.nickName
                    Exit For
                End If
            Next
            Exit For
        Next

        fUserDetail.ShowDialog()

        '更新
        If fUserDetail.DialogResult = DialogResult.OK Then
            ' Results are matched by the user id the dialog hands back, then copied into both the
            ' record and the visible item.
            For Each wMaster As clsUserMaster In userMasterList
                If wMaster.userId = fUserDetail.userId Then
                    wMaster.nickName = fUserDetail.nickName
                    If fUserDetail.userColor = New Color Then
                        wMaster.userColor = New Color
                    Else
                        wMaster.userColor = fUserDetail.userColor
                    End If
                    Exit For
                End If
            Next
            For Each item As ListViewItem In lvUserItems
                If item.Text = fUserDetail.userId Then
                    item.SubItems(1).Text = fUserDetail.nickName
                    If fUserDetail.userColor = New Color Then
                        item.BackColor = SystemColors.Window
                    Else
                        item.BackColor = fUserDetail.userColor
                    End If

                End If
            Next
            bModify = True

        End If


    End Sub

    Private Sub lvUser_MouseDown(sender As Object, e As MouseEventArgs) Handles lvUser.MouseDown
        If e.Button = MouseButtons.Right Then
            ' The context menu opens only when the right click lands on an item.
            If lvUser.GetItemAt(e.X, e.Y) Is Nothing Then
            Else
                cmsUser.Show(lvUser, e.X, e.Y)
            End If
        End If
    End Sub

    Private Sub tsmiClearNickName_Click(sender As Object, e As EventArgs) Handles tsmiClearNickName.Click


        ' Every selected row is cleared, and each is matched to its record by user id text.
        For Each index As Integer In lvUser.SelectedIndices
            For Each item As clsUserMaster In userMasterList
                If item.userId = lvUserItems(index).Text Then
                    item.nickName = ""
                    Exit For
                End If
            Next
            lvUserItems(index).SubItems(1).Text = ""
            bModify = True
        Next
    End Sub

    Private Sub tsmiClearColor_Click(sender As Object, e As EventArgs) Handles tsmiClearColor.Click
        For Each index As Integer In lvUser.SelectedIndices
            For Each item As clsUserMaster In userMasterList
                If item.userId = lvUserItems(index).Text Then
                    item.userColor = New Color
                    Exit For
                End If
            Next
            lvUserItems(index).BackColor = SystemColors.Window
            bModify = True
        Next
    End Sub

    Private Sub size_reset()
        ' Fixed pixel margins keep the search button beside the keyword box and the buttons pinned
        ' to the bottom-right corner. Resize calls this again.
        txtKeyword.Width = ClientSize.Width - btnSearch.Width - 15
        btnSearch.Left = txtKeyword.Left + txtKeyword.Width + 5
        lvUser.Width = ClientSize.Width - 10
        lvUser.Height = ClientSize.Height - btnOk.Height - btnSearch.Height - msMain.Height - 20

        btnAnonymusClear.Top = ClientSize.Height - btnAnonymusClear.Height - 5
        btnOk.Top = btnAnonymusClear.Top
        btnCancel.Top = btnAnonymusClear.Top
        btnCancel.Left = ClientSize.Width - btnCancel.Width - 15
        btnOk.Left = btnCancel.Left - btnCancel.Width - 10
    End Sub

    Private Sub frmMaintenance_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        size_reset()
    End Sub

    Private Sub frmMaintenance_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The form becomes topmost only after it is shown, and only when the shared
        ' COMMENT_LIST_TOP_MOST setting is on.
        If clsCommon.COMMENT_LIST_TOP_MOST = True Then TopMost = True
    End Sub

    Private Sub frmMaintenance_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged

    End Sub

    ''' <summary>
    ''' Rebuilds the visible items from userMasterList using a case-insensitive substring match on
    ''' the id or the nickname. An empty keyword matches every record, because Contains with an
    ''' empty string is true.
    ''' </summary>
    Private Sub search()
        lvUserItems.Clear()
        lvUser.BeginUpdate()
        For Each wMaster As clsUserMaster In userMasterList
            If wMaster.userId.ToLower.Contains(txtKeyword.Text.ToLower) = True Or wMaster.nickName.ToLower.Contains(txtKeyword.Text.ToLower) = True Then
                Dim item As New ListViewItem
                item.Text = wMaster.userId
                item.SubItems.Add(wMaster.nickName)
                If wMaster.userColor = New Color Then
                    item.BackColor = SystemColors.Window
                Else
                    item.BackColor = wMaster.userColor
                End If
                lvUserItems.Add(item)
            End If
        Next
        lvUser.EndUpdate()
        ' Resizing the view after the rebuild keeps its count equal to lvUserItems, so
        ' RetrieveVirtualItem never asks for a missing index.
        lvUser.VirtualListSize = lvUserItems.Count
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        search()
    End Sub

    Private Sub txtKeyword_KeyDown(sender As Object, e As KeyEventArgs) Handles txtKeyword.KeyDown
        If e.KeyCode = Keys.Enter Then
            search()
        End If
    End Sub

    Private Sub lvUser_RetrieveVirtualItem(sender As Object, e As RetrieveVirtualItemEventArgs) Handles lvUser.RetrieveVirtualItem
        e.Item = lvUserItems(e.ItemIndex)
    End Sub

    Private Sub tsmiDeleteNickNameAll_Click(sender As Object, e As EventArgs) Handles tsmiDeleteNickNameAll.Click

        Dim wResult As MsgBoxResult = MsgBox("すべてのニックネームを削除して良いですか？", MsgBoxStyle.Question + MsgBoxStyle.OkCancel)

        If wResult = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        ' The shared nickname dictionary is cleared here at once, even if the form is later
        ' cancelled, and bModify is left unchanged.
        clsCommon.nickNameList.Clear()
        For Each wMaster As clsUserMaster In userMasterList
            wMaster.nickName = ""
        Next
        ' Emptying the items and zeroing the view size before search refills the list keeps the
        ' view consistent while it redraws with the current keyword filter.
        lvUserItems.Clear()
        lvUser.VirtualListSize = lvUserItems.Count
        search()

    End Sub
End Class
