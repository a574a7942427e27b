' Builds sequential or shuffled play queues and applies UI requests for the playlist form, and
' runs its file-manager tree. The queue builders fill the shared seqPlayList and seqPlayFlg under
' the syncPlayNext monitor, set bDrawPlayingFileList, and hand off to mainWindow.seqPlayNext when
' anything was queued. The tick handler applies requests left in fields such as bTopMost,
' bookmarkToFavFilePath and bAddListViewItem. It then rebolds the rows of the playing file in the
' history, bookmark and queue views, taking the same lock while it reads seqPlayList. Tree nodes
' carry a clsNode tag with isFolder and filePath, which the drag-and-drop, context-menu and play
' routines all read.
Imports System.IO
Imports System.Threading

Partial Public Class frmPlayList
    Inherits Form

    ''' <summary>
    ''' Selects exactly the rows whose backing entry has bSearchHit set and deselects the rest, on
    ''' the history or bookmark tab, whichever is active. ListView row i is paired with list entry i
    ''' by position, so both must stay in the same order.
    ''' </summary>
    Private Sub tsmiSearchSelect_Click(sender As Object, e As EventArgs) Handles tsmiSearchSelect.Click

        If tcPlayList.SelectedTab.Name = "tpHistory" Then
            Dim i As Integer = 0
            For Each item As ListViewItem In lvHistory.Items
                If playListHistory(i).bSearchHit = True Then
                    item.Selected = True
                Else
                    item.Selected = False
                End If
                i = i + 1
            Next
        End If

        If tcPlayList.SelectedTab.Name = "tpBookmark" Then
            Dim i As Integer = 0
            For Each item As ListViewItem In lvBookmark.Items
                If playListBookmark(i).bSearchHit = True Then
                    item.Selected = True
                Else
                    item.Selected = False
                End If
                i = i + 1
            Next
        End If

    End Sub

    ''' <summary>
    ''' Marks Enter and Escape as handled so the text box does no default processing of them.
    ''' </summary>
    Private Sub txtSearchHistory_KeyPress(sender As Object, e As KeyPressEventArgs)

        If e.KeyChar = ChrW(Keys.Enter) Then
            e.Handled = True
        End If

        If e.KeyChar = ChrW(Keys.Escape) Then
            e.Handled = True
        End If

    End Sub

    Private Sub txtSearchBookmark_KeyPress(sender As Object, e As KeyPressEventArgs)

        If e.KeyChar = ChrW(Keys.Enter) Then
            e.Handled = True
        End If

        If e.KeyChar = ChrW(Keys.Escape) Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Queues the active tab's entries from the first selected row through to the end of the list.
    ''' For example, with five rows and row 2 selected, entries 2, 3 and 4 are queued, less any .cbm
    ''' files.
    ''' </summary>
    Private Sub tsmiAfterSeqPlay_Click(sender As Object, e As EventArgs) Handles tsmiAfterSeqPlay.Click

        Dim playList As ListView = Nothing
        Dim playListInfo As List(Of clsPlayList) = Nothing

        If tcPlayList.SelectedTab.Name = "tpHistory" Then
            playList = lvHistory
            playListInfo = playListHistory
        End If

        If tcPlayList.SelectedTab.Name = "tpBookmark" Then
            playList = lvBookmark
            playListInfo = playListBookmark
        End If

        ' Without a selection SelectedItems(0) below would fail, so the method leaves the queue as
        ' it was.
        If playList IsNot Nothing AndAlso playList.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        Dim lockFlg As Boolean = False
        Try

            ' Rebuilding the queue happens under syncPlayNext, the same lock the tick handler
            ' takes while it reads seqPlayList to find the current entry.
            Monitor.Enter(syncPlayNext, lockFlg)

            ' The flag stays False when no entry qualifies, and then seqPlayNext is not called
            ' below.
            seqPlayFlg = False
            seqPlayList.Clear()

            Dim i As Integer = 0
            For Each item As ListViewItem In playList.Items
                If i >= playList.SelectedItems(0).Index Then
                    ' Queue entries come from Clone, and the bPlayed reset is applied to that
                    ' result.
                    Dim tempPlayList As clsPlayList = playListInfo(i).Clone()

                    ' Extensions are compared in lower case, so files ending in .CBM are skipped
                    ' as well.
                    If Path.GetExtension(tempPlayList.movieFilePath).ToLower() <> ".cbm" Then
                        ' The tick handler counts leading entries with bPlayed True to find the
                        ' current item, so every new entry starts as unplayed.
                        tempPlayList.bPlayed = False
                        seqPlayList.Add(tempPlayList)
                        seqPlayFlg = True
                    End If

                End If
                i = i + 1
            Next

            Monitor.Exit(syncPlayNext)

        Catch ex As Exception
            ' The lock is released here only if Monitor.Enter actually took it.
            If lockFlg = True Then
                Monitor.Exit(syncPlayNext)
            End If
        End Try

        ' Only a request: the tick handler rebuilds the queue view when the playing-file tab is
        ' shown.
        bDrawPlayingFileList = True

        If seqPlayFlg = True Then
            mainWindow.seqPlayNext()
        End If

    End Sub

    ''' <summary>
    ''' Same as the from-selection variant, but it queues every entry with bSearchHit set, in list
    ''' order, whatever is selected.
    ''' </summary>
    Private Sub tsmiSearchSeqPlay_Click(sender As Object, e As EventArgs) Handles tsmiSearchSeqPlay.Click

        Dim playList As ListView = Nothing
        Dim playListInfo As List(Of clsPlayList) = Nothing

        If tcPlayList.SelectedTab.Name = "tpHistory" Then
            playList = lvHistory
            playListInfo = playListHistory
        End If

        If tcPlayList.SelectedTab.Name = "tpBookmark" Then
            playList = lvBookmark
            playListInfo = playListBookmark
        End If

        Dim lockFlg As Boolean = False
        Try

            Monitor.Enter(syncPlayNext, lockFlg)

            seqPlayFlg = False
            seqPlayList.Clear()

            Dim i As Integer = 0
            For Each item As ListViewItem In playList.Items
                If playListInfo(i).bSearchHit = True Then
                    Dim tempPlayList As clsPlayList = playListInfo(i).Clone()

                    If Path.GetExtension(tempPlayList.movieFilePath).ToLower() <> ".cbm" Then
                        tempPlayList.bPlayed = False
                        seqPlayList.Add(tempPlayList)
                        seqPlayFlg = True
                    End If

                End If
                i = i + 1
            Next

            Monitor.Exit(syncPlayNext)

        Catch ex As Exception
            If lockFlg = True Then
                Monitor.Exit(syncPlayNext)
            End If
        End Try

        bDrawPlayingFileList = True

        If seqPlayFlg = True Then
            mainWindow.seqPlayNext()
        End If

    End Sub

    ''' <summary>
    ''' Collects search hits like the sequential variant and then shuffles the queue before playback
    ''' starts.
    ''' </summary>
    Private Sub tsmiSearchRandomPlay_Click(sender As Object, e As EventArgs) Handles tsmiSearchRandomPlay.Click

        Dim playList As ListView = Nothing
        Dim playListInfo As List(Of clsPlayList) = Nothing

        If tcPlayList.SelectedTab.Name = "tpHistory" Then
            playList = lvHistory
            playListInfo = playListHistory
        End If

        If tcPlayList.SelectedTab.Name = "tpBookmark" Then
            playList = lvBookmark
            playListInfo = playListBookmark
        End If

        Dim lockFlg As Boolean = False
        Try

            Monitor.Enter(syncPlayNext, lockFlg)

            seqPlayFlg = False
            seqPlayList.Clear()

            Dim i As Integer = 0
            For Each item As ListViewItem In playList.Items
                If playListInfo(i).bSearchHit = True Then
                    Dim tempPlayList As clsPlayList = playListInfo(i).Clone()

                    If Path.GetExtension(tempPlayList.movieFilePath).ToLower() <> ".cbm" Then
                        tempPlayList.bPlayed = False
                        seqPlayList.Add(tempPlayList)
                        seqPlayFlg = True
                    End If

                End If
                i = i + 1
            Next

            Dim seqPlayListAry As clsPlayList() = seqPlayList.ToArray()
            ' Each element gets a fresh Guid as its sort key, so the order is a random
            ' permutation. ToArray evaluates the ordering before seqPlayList is cleared and
            ' refilled.
            Dim rndSeqPlayListAry = seqPlayListAry.OrderBy(Function(x) Guid.NewGuid()).ToArray()
            seqPlayList.Clear()
            For Each temp As clsPlayList In rndSeqPlayListAry
                seqPlayList.Add(temp)
            Next

            Monitor.Exit(syncPlayNext)

        Catch ex As Exception
            If lockFlg = True Then
                Monitor.Exit(syncPlayNext)
            End If
        End Try

        bDrawPlayingFileList = True

        If seqPlayFlg = True Then
            mainWindow.seqPlayNext()
        End If

    End Sub

    Private Sub cbSearchHistory_KeyDown(sender As Object, e As KeyEventArgs) Handles cbSearchHistory.KeyDown

        'Enterキーでフォーカスしていても検索をする
        If e.KeyCode = Keys.Enter Then
            searchKeywordHistory()
        End If

    End Sub

    ''' <summary>
    ''' KeyDown has already acted on Enter, so the character is marked handled to stop further
    ''' default processing of it, and of Escape.
    ''' </summary>
    Private Sub cbSearchHistory_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cbSearchHistory.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then
            e.Handled = True
        End If
        If e.KeyChar = ChrW(Keys.Escape) Then
            e.Handled = True
        End If
    End Sub

    Private Sub cbSearchBookmark_KeyDown(sender As Object, e As KeyEventArgs) Handles cbSearchBookmark.KeyDown

        'Enterキーでフォーカスしていても検索をする
        If e.KeyCode = Keys.Enter Then
            searchKeywordBookmark()
        End If

    End Sub

    Private Sub cbSearchBookmark_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cbSearchBookmark.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then
            e.Handled = True
        End If
        If e.KeyChar = ChrW(Keys.Escape) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Picking an entry from the dropdown reruns the bookmark search straight away.
    ''' </summary>
    Private Sub cbSearchBookmark_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbSearchBookmark.SelectedIndexChanged
        searchKeywordBookmark()
    End Sub

    Private Sub cbSearchHistory_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbSearchHistory.SelectedIndexChanged
        searchKeywordHistory()
    End Sub

    ''' <summary>
    ''' Applies the requests left in fields to the form, then refreshes which row is shown bold as
    ''' the playing file. bTick keeps a second run from starting while one is still in progress, and
    ''' the Finally clears it even if a step throws.
    ''' </summary>
    Private Sub tmTick_Tick(sender As Object, e As EventArgs) Handles tmTick.Tick

        If bTick = True Then
            Exit Sub
        End If
        bTick = True

        Try

            ' The one-shot request is cleared first. A minimized window is restored before
            ' Activate so that it actually appears.
            If bTopMost = True Then
                bTopMost = False
                If WindowState = FormWindowState.Minimized Then
                    WindowState = FormWindowState.Normal
                End If
                Me.Activate()
            End If

            If bWindowClose = True Then
                Me.Close()
            End If

            If bookmarkToFavFilePath IsNot Nothing Then
                ' Copying the path and clearing the field before the call means a new request
                ' stored during addPlayListBookmark is kept for the next tick.
                Dim favFilePath As String = bookmarkToFavFilePath
                bookmarkToFavFilePath = Nothing
                addPlayListBookmark(favFilePath)
            End If

            If bookmarkToHistoryFilePath IsNot Nothing Then
                ' Same hand-off as for bookmarks: the field is cleared before addPlayListHistory
                ' runs.
                Dim favFilePath As String = bookmarkToHistoryFilePath
                bookmarkToHistoryFilePath = Nothing
                addPlayListHistory(favFilePath)
            End If

            Dim listViewAdd As Boolean = False
            If bAddListViewItem = True Then
                bAddListViewItem = False
                lvHistory.Items.Add(addListViewItem)
                ' The new row has no bold/normal font yet, so listViewAdd forces the highlight
                ' refresh below.
                listViewAdd = True
            End If

            If bPlayListTabSelect = True Then
                bPlayListTabSelect = False
                tcPlayList.SelectedIndex = playListSelectTab
            End If

            ' The queue view is rebuilt only while its tab is selected, otherwise the flag stays
            ' set until the tab is shown. Clearing playingMovieFile forces the highlight block
            ' below to run as well.
            If bDrawPlayingFileList = True AndAlso tcPlayList.SelectedTab Is tpPlayingFile Then
                playingMovieFile = Nothing
                drawPlayingFileList()
                bDrawPlayingFileList = False
            End If

            ' Fonts are recomputed only when the playing file changed, a history row was added, or
            ' a redraw was requested. This keeps idle ticks cheap.
            If playingMovieFile <> playingMovieInfo.playingMovieFilePath OrElse listViewAdd = True OrElse bCurrentRedraw = True Then

                bCurrentRedraw = False

                playingMovieFile = playingMovieInfo.playingMovieFilePath

                ' EndUpdate is in Finally so the list resumes painting even if the loop throws.
                lvBookmark.BeginUpdate()
                Try
                    Dim i As Integer = 0
                    For Each item As ListViewItem In lvBookmark.Items
                        If playListBookmark(i).movieFilePath = playingMovieFile Then
                            item.Font = boldFont
                        Else
                            item.Font = normalFont
                        End If
                        i = i + 1
                    Next
                Catch ex As Exception
                Finally
                    lvBookmark.EndUpdate()
                End Try

                lvHistory.BeginUpdate()
                Try
                    Dim i As Integer = 0
                    For Each item As ListViewItem In lvHistory.Items
                        If playListHistory(i).movieFilePath = playingMovieFile Then
                            item.Font = boldFont
                        Else
                            item.Font = normalFont
                        End If
                        i = i + 1
                    Next
                Catch ex As Exception
                Finally
                    lvHistory.EndUpdate()
                End Try

                If seqPlayFlg = True Then

                    Dim lockFlg As Boolean = False
                    lvPlayingFileList.BeginUpdate()
                    Try

                        Monitor.Enter(syncPlayNext, lockFlg)

                        ' Counts the run of leading entries already played. With bPlayed True,
                        ' True, False, playedCount is 2, so row 1, the last one played, is bolded.
                        ' With nothing played, playedCount is 0 and no row matches -1, so none is
                        ' bolded.
                        Dim playedCount = 0
                        For Each tempPlayList As clsPlayList In seqPlayList
                            If tempPlayList.bPlayed = False Then
                                Exit For
                            End If
                            playedCount = playedCount + 1
                        Next

                        Dim i As Integer = 0
                        ' Rows of lvPlayingFileListItems are matched to seqPlayList entries by
                        ' position.
                        For Each item As ListViewItem In lvPlayingFileListItems
                            If i = playedCount - 1 Then
                                item.Font = boldFont
                            Else
                                item.Font = normalFont
                            End If
                            i = i + 1
                        Next

                        Monitor.Exit(syncPlayNext)

                    Catch ex As Exception
                        If lockFlg = True Then
                            Monitor.Exit(syncPlayNext)
                        End If
                    Finally
                        lvPlayingFileList.EndUpdate()
                    End Try

                End If

            End If

        Catch ex As Exception
        Finally
            bTick = False
        End Try

    End Sub

#Region "---[ファイルマネージャ]---"


    ''' <summary>
    ''' Right-click selects the node under the pointer, then opens the context menu at the cursor.
    ''' Folder nodes enable the queue, select/clear, create and sort items, and file nodes enable
    ''' play, open-folder and detail.
    ''' </summary>
    Private Sub tvFileMan_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles tvFileMan.NodeMouseClick

        If e.Button = MouseButtons.Right Then
            tvFileMan.SelectedNode = e.Node

            Dim pos As Point
            pos = Cursor.Position

            ' Tag is read late-bound, so every node must carry an object exposing isFolder.
            If e.Node.Tag.isFolder Then
                tsmiFileManPlay.Enabled = False
                tsmiFileManSeqPlay.Enabled = True
                tsmiFileManRandomPlay.Enabled = True
                tsmiFileManOpenFolder.Enabled = False
                tsmiFileManFileDetail.Enabled = False
                tsmiFileManAllSelect.Enabled = True
                tsmiFileManAllClear.Enabled = True
                tsmiCreateFolder.Enabled = True
                tsmiFileManFolderSort.Enabled = True
            Else
                tsmiFileManPlay.Enabled = True
                tsmiFileManSeqPlay.Enabled = False
                tsmiFileManRandomPlay.Enabled = False
                tsmiFileManOpenFolder.Enabled = True
                tsmiFileManFileDetail.Enabled = True
                tsmiFileManAllSelect.Enabled = False
                tsmiFileManAllClear.Enabled = False
                tsmiCreateFolder.Enabled = False
                tsmiFileManFolderSort.Enabled = False
            End If

            cmsFileMan.Show(pos)

        End If

    End Sub

    Private Sub tvFileMan_BeforeLabelEdit(sender As Object, e As NodeLabelEditEventArgs) Handles tvFileMan.BeforeLabelEdit

    End Sub

    Private Sub tvFileMan_KeyUp(sender As Object, e As KeyEventArgs) Handles tvFileMan.KeyUp

        Dim treeview As TreeView = sender
        ' F2 starts renaming the selected node. Delete asks for confirmation and never removes a
        ' root node, and Space toggles the check box and refreshes its state image.
        If e.KeyCode = Keys.F2 AndAlso treeview.SelectedNode IsNot Nothing Then
            treeview.SelectedNode.BeginEdit()
        End If

        If e.KeyCode = Keys.Delete AndAlso treeview.SelectedNode.Parent IsNot Nothing Then
            If MsgBox("削除してもよろしいですか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                tvFileMan.SelectedNode.Remove()
            End If
        End If

        If e.KeyCode = Keys.Space Then
            Dim node As TreeNode = tvFileMan.SelectedNode
            'チェック状態を反転
            node.Checked = Not node.Checked
            Call setStateImage(node)
        End If

    End Sub

    ''' <summary>
    ''' Walks up from childNode through each ancestor. For the tree A &gt; B &gt; C, IsChildNode(A,
    ''' C) finds C.Parent is B, recurses with B, and returns True. Reaching a root without a match
    ''' returns False.
    ''' </summary>
    Private Shared Function IsChildNode(ByVal parentNode As TreeNode, ByVal childNode As TreeNode) As Boolean
        If childNode.Parent Is parentNode Then
            Return True
        ElseIf childNode.Parent IsNot Nothing Then
            Return IsChildNode(parentNode, childNode.Parent)
        End If
        Return False
    End Function

    Private Sub tvFileMan_DragDrop(sender As Object, e As DragEventArgs) Handles tvFileMan.DragDrop

        If e.Data.GetDataPresent(GetType(System.Windows.Forms.TreeNode)) Then
            ' ドラッグされているデータがTreeNodeオブジェクトの場合

            Dim tv As System.Windows.Forms.TreeView = _
                CType(sender, System.Windows.Forms.TreeView)
            'ドラッグされたデータ (TreeNode) を取得
            Dim sourceNode As System.Windows.Forms.TreeNode = CType(e.Data.GetData(GetType(System.Windows.Forms.TreeNode)), System.Windows.Forms.TreeNode)
            ' ドロップ先のTreeNodeを取得
            Dim targetNode As System.Windows.Forms.TreeNode = tv.GetNodeAt(tv.PointToClient(New Point(e.X, e.Y)))

            If targetNode IsNot Nothing Then
                ' Dropping a node onto itself or onto one of its own descendants is rejected.
                If Not Object.ReferenceEquals(targetNode, sourceNode) AndAlso Not IsChildNode(sourceNode, targetNode) Then

                    ' Only reordering among siblings is supported. The clone is inserted at the
                    ' target's index, so for siblings [X, Y, Z], dropping Z on X gives [Z', X, Y,
                    ' Z]. ItemDrag then removes the original Z when the effect is Move.
                    If targetNode.Parent Is sourceNode.Parent Then
                        ' NodeのCloneを作成 
                        Dim targetClone As System.Windows.Forms.TreeNode = CType(sourceNode.Clone, System.Windows.Forms.TreeNode)
                        targetNode.Parent.Nodes.Insert(targetNode.Index, targetClone)
                        ' 追加されたNodeを選択
                        tv.SelectedNode = targetClone
                    Else
                        ' Setting None here reports failure to DoDragDrop, so ItemDrag keeps the
                        ' original node.
                        e.Effect = DragDropEffects.None
                    End If

                Else
                    e.Effect = DragDropEffects.None
                End If
            Else
                e.Effect = DragDropEffects.None
            End If
        ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then

            Dim targetNode As System.Windows.Forms.TreeNode = tvFileMan.GetNodeAt(tvFileMan.PointToClient(New Point(e.X, e.Y)))
            If targetNode IsNot Nothing Then
                ' Files dropped from outside can only land on a folder node. Drops onto a file
                ' node are ignored.
                If targetNode.Tag.isFolder <> False Then
                    For Each str As String In CType(e.Data.GetData(DataFormats.FileDrop), System.Collections.IEnumerable)
                        Dim fileAttr As FileAttributes = System.IO.File.GetAttributes(str)
                        ' Directories are skipped. Each file becomes a checked child labelled with
                        ' its file name and tagged with its full path.
                        If (fileAttr And FileAttributes.Directory) <> FileAttributes.Directory Then
                            Dim targetClone As System.Windows.Forms.TreeNode = targetNode.Nodes.Add(Path.GetFileName(str))
                            Dim newNode As New clsNode
                            newNode.isFolder = False
                            newNode.filePath = str
                            targetClone.Tag = newNode
                            targetClone.Checked = True
                            Call setStateImage(targetClone)
                        End If
                    Next
                End If
            End If
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub


    ''' <summary>
    ''' Only external file drops get an effect here. Node drags get theirs in DragOver.
    ''' </summary>
    Private Sub tvFileMan_DragEnter(sender As Object, e As DragEventArgs) Handles tvFileMan.DragEnter

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then

            e.Effect = DragDropEffects.Copy

        End If

    End Sub


    ''' <summary>
    ''' For node drags, holding Ctrl (KeyState flag 8) picks Copy when allowed, otherwise Move. The
    ''' node under the pointer is then selected as visual feedback.
    ''' </summary>
    Private Sub tvFileMan_DragOver(sender As Object, e As DragEventArgs) Handles tvFileMan.DragOver

        If e.Data.GetDataPresent(GetType(System.Windows.Forms.TreeNode)) Then

            'MSDNで学習する 2 − 3 データが TreeNode オブジェクトにドラッグされた場合にマウス ポインタを制御する
            'https://support.microsoft.com/ja-jp/kb/815109
            If (e.KeyState And 8) = 8 And (e.AllowedEffect And DragDropEffects.Copy) = DragDropEffects.Copy Then
                e.Effect = DragDropEffects.Copy
            ElseIf (e.AllowedEffect And DragDropEffects.Move) = DragDropEffects.Move Then
                e.Effect = DragDropEffects.Move
            Else
                e.Effect = DragDropEffects.None
            End If

        End If

        ' With no permitted effect the target highlight is left unchanged.
        If e.Effect <> DragDropEffects.None Then
        Else
            Exit Sub
        End If

        Dim tv As System.Windows.Forms.TreeView = _
            CType(sender, System.Windows.Forms.TreeView)
        ' マウスポインタの位置のノードを選択する
        Dim targetNode As System.Windows.Forms.TreeNode = tv.GetNodeAt(tv.PointToClient(New Point(e.X, e.Y)))
        Dim sourceNode As System.Windows.Forms.TreeNode = _
                CType(e.Data.GetData(GetType(System.Windows.Forms.TreeNode)), System.Windows.Forms.TreeNode)

        If targetNode IsNot Nothing Then
            If Not Object.ReferenceEquals(targetNode, sourceNode) AndAlso Not IsChildNode(sourceNode, targetNode) Then
                If targetNode.IsSelected = False Then
                    tv.SelectedNode = targetNode
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Starts the drag with the dragged node selected and allows every effect. When the drop
    ''' reports Move, the original is removed, since DragDrop inserted a clone in its place.
    ''' </summary>
    Private Sub tvFileMan_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles tvFileMan.ItemDrag

        Dim tv As TreeView = _
                CType(sender, TreeView)
        'ドラッグするノードを選択する
        tv.SelectedNode = CType(e.Item, TreeNode)
        tv.Focus()
        'ドラッグ＆ドロップの処理を開始する
        'ドラッグするデータ (Node)、可能なコピー効果を指定する
        If (tv.DoDragDrop(e.Item, DragDropEffects.All) And DragDropEffects.Move) = DragDropEffects.Move Then
            '成功した時は、ドラッグしたデータを元のTreeViewから削除する
            tv.Nodes.Remove(CType(e.Item, TreeNode))
        End If

    End Sub

    ''' <summary>
    ''' Adds a checked child folder with a default label under a folder node and selects it so it
    ''' can be renamed with F2. On a file node it does nothing.
    ''' </summary>
    Private Sub tsmiCreateFolder_Click(sender As Object, e As EventArgs) Handles tsmiCreateFolder.Click

        Dim selectedNode As TreeNode = tvFileMan.SelectedNode
        If selectedNode.Tag.isFolder = False Then
        Else

            Dim targetClone As System.Windows.Forms.TreeNode = selectedNode.Nodes.Add("フォルダ")
            Dim newNode As New clsNode
            newNode.isFolder = True
            targetClone.Tag = newNode
            targetClone.Checked = True
            Call setStateImage(targetClone)
            tvFileMan.SelectedNode = targetClone

        End If

    End Sub

    Private Sub tsmiNodeDelete_Click(sender As Object, e As EventArgs) Handles tsmiNodeDelete.Click

        ' Root nodes are never deleted, and any other node is removed only after the user
        ' confirms.
        If tvFileMan.SelectedNode.Parent IsNot Nothing Then
            If MsgBox("削除してもよろしいですか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                tvFileMan.SelectedNode.Remove()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Depth-first and in tree order, adds every checked file under parentNode to seqPlayList,
    ''' skipping .cbm files. An unchecked folder skips its whole subtree even if items inside are
    ''' checked. It must run with syncPlayNext held, as fileManSeqPlay does.
    ''' </summary>
    Private Sub playChildNode(ByVal parentNode As TreeNode)

        For Each childNode As TreeNode In parentNode.Nodes
            If childNode.Checked = True Then
                If childNode.Tag.isFolder Then
                    playChildNode(childNode)
                Else
                    If Path.GetExtension(childNode.Tag.filePath).ToLower() <> ".cbm" Then
                        Dim tempPlayList As New clsPlayList
                        tempPlayList.movieFilePath = childNode.Tag.filePath
                        tempPlayList.bPlayed = False
                        seqPlayList.Add(tempPlayList)
                        seqPlayFlg = True
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Replaces the queue with the checked files under the selected tree node, optionally shuffled,
    ''' then requests a queue redraw and starts playback if anything was queued.
    ''' </summary>
    Private Sub fileManSeqPlay(ByVal bRnd As Boolean)

        Dim lockFlg As Boolean = False
        Try

            Monitor.Enter(syncPlayNext, lockFlg)

            seqPlayFlg = False
            seqPlayList.Clear()

            playChildNode(tvFileMan.SelectedNode)

            If bRnd = True Then
                Dim seqPlayListAry As clsPlayList() = seqPlayList.ToArray()
                ' A fresh Guid per entry as the sort key gives a random permutation, which is
                ' copied back into seqPlayList in that order.
                Dim rndSeqPlayListAry = seqPlayListAry.OrderBy(Function(i) Guid.NewGuid()).ToArray()
                seqPlayList.Clear()
                For Each temp As clsPlayList In rndSeqPlayListAry
                    seqPlayList.Add(temp)
                Next
            End If

            Monitor.Exit(syncPlayNext)

        Catch ex As Exception
            If lockFlg = True Then
                Monitor.Exit(syncPlayNext)
            End If
        End Try

        bDrawPlayingFileList = True

        If seqPlayFlg = True Then
            mainWindow.seqPlayNext()
        End If

    End Sub

    Private Sub tsmiFileManSeqPlay_Click(sender As Object, e As EventArgs) Handles tsmiFileManSeqPlay.Click
        fileManSeqPlay(False)
    End Sub

    Private Sub tsmiFileManRandomPlay_Click(sender As Object, e As EventArgs) Handles tsmiFileManRandomPlay.Click
        fileManSeqPlay(True)
    End Sub

#End Region

End Class
