' Drives the file-manager tree in the playlist window. It plays a node's file, copies and pastes
' nodes or clipboard paths, toggles check marks, sorts a folder's children, searches with F3
' stepping, and builds a sequential or shuffled queue from checked nodes. Playback goes to
' mainWindow in one of three ways: by opening a bookmark or m3u directly, by filling
' clsCommon.seqPlayList under the clsCommon.syncPlayNext lock and calling seqPlayNext, or by
' setting start flags with playStartFiles. Form-level flags link events: bDoubleClickCancel ties a
' state-image click to the double-click, expand or collapse that follows it, and bNoBeep ties
' KeyDown to the next KeyPress.
Imports System.IO
Imports System.Threading
Imports System.Xml.Serialization

Partial Public Class frmPlayList
    Inherits System.Windows.Forms.Form

#Region "File Management"

    ''' <summary>
    ''' Context-menu play acts only on file nodes; a selected folder does nothing.
    ''' </summary>
    Private Sub tsmiFileManPlay_Click(sender As Object, e As EventArgs) Handles tsmiFileManPlay.Click
        If Not tvFileMan.SelectedNode.Tag.isFolder Then
            fileManPlayMovie(tvFileMan.SelectedNode.Tag.filePath)
        End If
    End Sub
    Private Sub tvFileMan_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles tvFileMan.NodeMouseDoubleClick
        ' A double-click that follows a state-image click in MouseDown is swallowed once, so
        ' toggling a check mark does not also start playback.
        If bDoubleClickCancel Then
            bDoubleClickCancel = False
            Return
        End If
        If Not tvFileMan.SelectedNode.Tag.isFolder Then
            fileManPlayMovie(tvFileMan.SelectedNode.Tag.filePath)
        End If
    End Sub
    ''' <summary>
    ''' Dispatches on the lower-cased extension: ".cbm" opens as a bookmark, ".m3u" or ".m3u8" as a
    ''' playlist, and anything else as a single file. Every branch first calls bookmarkHistoryAdd.
    ''' Example: "C:\a\Clip.CBM" lowers to ".cbm" and goes to bookmarkOpenCore.
    ''' </summary>
    Private Sub fileManPlayMovie(filePath As String)
        If Path.GetExtension(filePath).ToLower = ".cbm" Then
            clsCommon.bookmarkHistoryAdd(mainWindow)
            mainWindow.bookmarkOpenCore(filePath)
        ElseIf Path.GetExtension(filePath).ToLower = ".m3u" OrElse Path.GetExtension(filePath).ToLower = ".m3u8" Then
            clsCommon.bookmarkHistoryAdd(mainWindow)
            mainWindow.m3uOpenCore(filePath)
        Else
            clsCommon.bookmarkHistoryAdd(mainWindow)
            Dim playFiles As New List(Of String)
            playFiles.Add(filePath)

            ' The shared queue is cleared under syncPlayNext, so a play-next running elsewhere
            ' cannot continue the old sequence after a single file is chosen.
            SyncLock clsCommon.syncPlayNext
                clsCommon.seqPlayFlg = False
                clsCommon.seqPlayList.Clear()
            End SyncLock
            ' Here playback is requested through mainWindow's flags and playStartFiles rather than
            ' a method call; bDrawPlayingFileList requests a redraw of the playing list.
            mainWindow.bStreamingStopFlag = True
            mainWindow.bPlayStart = True
            mainWindow.playStartFiles = playFiles
            bDrawPlayingFileList = True
        End If
    End Sub
    Private Sub tsmiFileManOpenFolder_Click(sender As Object, e As EventArgs) Handles tsmiFileManOpenFolder.Click
        If Not tvFileMan.SelectedNode.Tag.isFolder Then
            Try
                ' Explorer's /select switch opens the containing folder with the file highlighted.
                ' The path is quoted so that spaces survive, and a failure to start the process is
                ' shown in a message box.
                System.Diagnostics.Process.Start("EXPLORER.EXE", "/select, """ & tvFileMan.SelectedNode.Tag.filePath & """")
            Catch ex As Exception
                MsgBox(ex.Message, vbCritical)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Copy has two effects. It remembers the node for an in-tree paste, and it puts the node's
    ''' path followed by CRLF on the clipboard as text, so other applications can paste it.
    ''' </summary>
    Private Sub nodeCopy()
        copyNode = tvFileMan.SelectedNode

        Dim data As DataObject = New System.Windows.Forms.DataObject()
        Dim text As String = ""
        Dim s As String
        s = tvFileMan.SelectedNode.Tag.filePath
        text += s + vbCrLf

        data.SetData(DataFormats.Text, text)
        ' Passing True keeps the data on the clipboard after the application exits.
        Clipboard.SetDataObject(data, True)
    End Sub
    ''' <summary>
    ''' Paste works only onto a selected folder. A remembered in-tree node takes priority: its clone
    ''' is appended and selected, then forgotten, so the next paste reads the clipboard. Otherwise,
    ''' text lines and dropped-file lists become checked file nodes, and entries that are not
    ''' existing files are skipped.
    ''' </summary>
    Private Sub nodePaste()
        If copyNode IsNot Nothing Then
            If tvFileMan.SelectedNode.Tag.isFolder Then
                Dim node As TreeNode = copyNode.Clone()
                tvFileMan.SelectedNode.Nodes.Add(node)
                tvFileMan.SelectedNode = node
                ' The check state is taken from the source node and the state image is refreshed
                ' to match it.
                node.Checked = copyNode.Checked
                setStateImage(node)
                copyNode = Nothing
            End If
        Else
            If tvFileMan.SelectedNode.Tag.isFolder Then
                Dim data As IDataObject = Clipboard.GetDataObject()

                If data.GetDataPresent(DataFormats.Text) Then
                    Dim sText As String = CStr(data.GetData(DataFormats.Text))

                    ' Text ending in CRLF, as nodeCopy produces, splits into an extra empty
                    ' element; File.Exists filters that out along with any line that is not a file
                    ' path.
                    Dim sTextArray() As String = Split(sText, vbCrLf)
                    For Each v As String In sTextArray
                        If System.IO.File.Exists(v) Then
                            Dim node As New clsNode
                            node.isFolder = False
                            node.filePath = v

                            Dim tn As New System.Windows.Forms.TreeNode(System.IO.Path.GetFileName(v))
                            tn.Tag = node
                            tn.Checked = True
                            setStateImage(tn)
                            tvFileMan.SelectedNode.Nodes.Add(tn)
                        End If
                    Next

                    ' The clipboard is emptied once consumed, so a repeated paste adds nothing.
                    ' The data object read above still serves the file-drop check below.
                    Clipboard.Clear()
                End If

                ' FileDrop data holds an array of paths, such as files copied in Explorer; each
                ' existing file becomes a checked node.
                If data.GetDataPresent(DataFormats.FileDrop) Then
                    Dim sFilePaths As String() = DirectCast(data.GetData(DataFormats.FileDrop, False), String())

                    For Each v As String In sFilePaths
                        If System.IO.File.Exists(v) Then
                            Dim node As New clsNode
                            node.isFolder = False
                            node.filePath = v

                            Dim tn As New System.Windows.Forms.TreeNode(System.IO.Path.GetFileName(v))
                            tn.Tag = node
                            tn.Checked = True
                            setStateImage(tn)
                            tvFileMan.SelectedNode.Nodes.Add(tn)
                        End If
                    Next

                    Clipboard.Clear()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Ctrl+F focuses search, Ctrl+C and Ctrl+V copy and paste, Ctrl+S saves, F3 and Shift+F3 step
    ''' through the last search hits, and Enter plays a file node. Handled keys set bNoBeep so the
    ''' KeyPress that follows is suppressed.
    ''' </summary>
    Private Sub tvFileMan_KeyDown(sender As Object, e As KeyEventArgs) Handles tvFileMan.KeyDown
        If e.Control Then
            If e.KeyCode = Keys.F Then
                tscbMyListSearch.Focus()
                bNoBeep = True
            End If
            If e.KeyCode = Keys.C Then
                nodeCopy()
                bNoBeep = True
            End If
            If e.KeyCode = Keys.V Then
                nodePaste()
                bNoBeep = True
            End If
            If e.KeyCode = Keys.S Then
                saveFilePlayListFile()
                bNoBeep = True
            End If
        End If
        If e.KeyCode = Keys.F3 And e.Shift = False Then
            If treeSearchResultList.Count > 0 Then
                ' The index is clamped, not wrapped. Example: with 3 hits at index 2, F3 gives 3,
                ' which is clamped back to 2, so the last hit stays selected.
                treeSearchResultIdx += 1
                If treeSearchResultIdx < 0 Then treeSearchResultIdx = 0
                If treeSearchResultIdx > treeSearchResultList.Count - 1 Then treeSearchResultIdx = treeSearchResultList.Count - 1
                tvFileMan.SelectedNode = treeSearchResultList.Item(treeSearchResultIdx)
                tvFileMan.Focus()
            End If
        End If
        If e.KeyCode = Keys.F3 And e.Shift = True Then
            If treeSearchResultList.Count > 0 Then
                ' Shift+F3 at index 0 gives -1, which is clamped to 0, so the first hit stays
                ' selected.
                treeSearchResultIdx -= 1
                If treeSearchResultIdx < 0 Then treeSearchResultIdx = 0
                If treeSearchResultIdx > treeSearchResultList.Count - 1 Then treeSearchResultIdx = treeSearchResultList.Count - 1
                tvFileMan.SelectedNode = treeSearchResultList.Item(treeSearchResultIdx)
                tvFileMan.Focus()
            End If
        End If
        If e.KeyCode = Keys.Enter Then
            If Not tvFileMan.SelectedNode.Tag.isFolder Then
                fileManPlayMovie(tvFileMan.SelectedNode.Tag.filePath)
            End If
            bNoBeep = True
        End If
    End Sub
    ''' <summary>
    ''' Checks the folder and only its direct children; deeper descendants keep their state.
    ''' </summary>
    Private Sub tsmiFileManAllSelect_Click(sender As Object, e As EventArgs) Handles tsmiFileManAllSelect.Click
        If tvFileMan.SelectedNode.Tag.isFolder Then
            tvFileMan.SelectedNode.Checked = True
            setStateImage(tvFileMan.SelectedNode)
            For Each tnc As TreeNode In tvFileMan.SelectedNode.Nodes
                tnc.Checked = True
                setStateImage(tnc)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Unchecks the folder and only its direct children, mirroring select-all.
    ''' </summary>
    Private Sub tsmiFileManAllClear_Click(sender As Object, e As EventArgs) Handles tsmiFileManAllClear.Click
        If tvFileMan.SelectedNode.Tag.isFolder Then
            tvFileMan.SelectedNode.Checked = False
            setStateImage(tvFileMan.SelectedNode)
            For Each tnc As TreeNode In tvFileMan.SelectedNode.Nodes
                tnc.Checked = False
                setStateImage(tnc)
            Next
        End If
    End Sub
    Private Sub tsmiFileManCopy_Click(sender As Object, e As EventArgs) Handles tsmiFileManCopy.Click
        nodeCopy()
    End Sub
    Private Sub tsmiFileManPaste_Click(sender As Object, e As EventArgs) Handles tsmiFileManPaste.Click
        nodePaste()
    End Sub
    ''' <summary>
    ''' Marks the character event of a key already handled in KeyDown as handled, and resets the
    ''' flag so only that one keypress is affected.
    ''' </summary>
    Private Sub tvFileMan_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tvFileMan.KeyPress
        If bNoBeep Then
            e.Handled = True
            bNoBeep = False
        End If
    End Sub
    ''' <summary>
    ''' Sorts the direct children of a selected folder with clsFileManSorter, passing bNicoIdSort
    ''' through. The children are copied out, sorted as an array, and re-added after clearing.
    ''' BeginUpdate and EndUpdate prevent a repaint per node, and the state images are refreshed
    ''' after re-adding.
    ''' </summary>
    Private Sub fileManFolderSort(bNicoIdSort As Boolean)
        If tvFileMan.SelectedNode.Tag.isFolder = False Then
            Return
        End If
        Dim lst As List(Of TreeNode) = New List(Of TreeNode)
        For Each tn As TreeNode In tvFileMan.SelectedNode.Nodes
            lst.Add(tn)
        Next
        Dim sorter As New clsFileManSorter
        sorter.bNicoIdSort = bNicoIdSort
        Dim narray() As TreeNode = lst.ToArray()
        Array.Sort(narray, sorter)
        Dim l2 As New List(Of TreeNode)
        For Each tnx As TreeNode In narray
            l2.Add(tnx)
        Next
        tvFileMan.BeginUpdate()
        tvFileMan.SelectedNode.Nodes.Clear()
        For Each tn As TreeNode In l2
            tvFileMan.SelectedNode.Nodes.Add(tn)
            setStateImage(tn)
        Next
        tvFileMan.EndUpdate()
    End Sub
    ''' <summary>
    ''' Depth-first walk in display order. bHit, a form field, turns true when currentNode is
    ''' reached and stays true, so earlier files are skipped. Checked folders are descended into,
    ''' while unchecked folders are skipped with their subtree. Checked non-.cbm files from the hit
    ''' onwards are queued and set seqPlayFlg. The caller must hold syncPlayNext and reset bHit.
    ''' Example: root children A, B (selected), C (unchecked) and D queue B then D.
    ''' </summary>
    Private Sub playChildNodeCurrent(parentNode As TreeNode, currentNode As TreeNode)
        For Each nd As TreeNode In parentNode.Nodes
            If (nd Is currentNode) Then
                bHit = True
            End If
            If nd.Checked Then
                ' A currentNode inside an unchecked folder is never visited, so bHit stays false
                ' for it.
                If nd.Tag.isFolder Then
                    playChildNodeCurrent(nd, currentNode)
                Else
                    If bHit AndAlso Path.GetExtension(nd.Tag.filePath).ToLower <> ".cbm" Then
                        Dim dummy_plist As New clsPlayList
                        dummy_plist.movieFilePath = nd.Tag.filePath
                        dummy_plist.bPlayed = False
                        clsCommon.seqPlayList.Add(dummy_plist)
                        clsCommon.seqPlayFlg = True
                    End If
                End If
            End If
        Next
    End Sub
    Private Sub tsmiFileManCurrentSeqPlay_Click(sender As Object, e As EventArgs) Handles tsmiFileManCurrentSeqPlay.Click
        currentSeqPlay(False)
    End Sub
    ''' <summary>
    ''' Rebuilds the queue while holding syncPlayNext: it clears the queue, walks from the first
    ''' root node starting at the selection, and shuffles if bRnd is set. Monitor.Enter with
    ''' lockTaken lets the catch release the lock only if it was actually acquired. seqPlayNext is
    ''' called after the lock is released, and only when something was queued.
    ''' </summary>
    Private Sub currentSeqPlay(bRnd As Boolean)
        Dim objSeq As Boolean
        Try
            Monitor.Enter(clsCommon.syncPlayNext, objSeq)
            'シーケンシャルリストの生成
            clsCommon.seqPlayFlg = False
            clsCommon.seqPlayList.Clear()
            bHit = False
            ' The walk visits only the children of the root, so selecting the root sets bHit
            ' beforehand, which queues every checked file.
            If tvFileMan.SelectedNode Is tvFileMan.Nodes(0) Then
                bHit = True
            End If
            playChildNodeCurrent(tvFileMan.Nodes(0), tvFileMan.SelectedNode)
            If bRnd Then
                Dim newList() As clsPlayList = clsCommon.seqPlayList.ToArray()
                ' Ordering by a fresh Guid per element yields a random permutation; the result is
                ' copied back into the same shared list object.
                newList = newList.OrderBy(Function(i) Guid.NewGuid()).ToArray()
                clsCommon.seqPlayList.Clear()
                For Each pl As clsPlayList In newList
                    clsCommon.seqPlayList.Add(pl)
                Next
            End If
            Monitor.Exit(clsCommon.syncPlayNext)
        Catch ex As Exception
            If objSeq Then Monitor.Exit(clsCommon.syncPlayNext)
        End Try
        ' A redraw is requested even when the queue ended up empty.
        bDrawPlayingFileList = True
        If clsCommon.seqPlayFlg Then
            mainWindow.seqPlayNext()
        End If

    End Sub
    Private Sub tsmiFileManCurrentRandomPlay_Click(sender As Object, e As EventArgs) Handles tsmiFileManCurrentRandomPlay.Click
        currentSeqPlay(True)

    End Sub
    ''' <summary>
    ''' A left click on the state image toggles Checked manually and sets bDoubleClickCancel. The
    ''' double-click, expand or collapse the same click may trigger is then cancelled once. Any
    ''' other mouse down clears the flag.
    ''' </summary>
    Private Sub tvFileMan_MouseDown(sender As Object, e As MouseEventArgs) Handles tvFileMan.MouseDown
        bDoubleClickCancel = False
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim hti As TreeViewHitTestInfo = Me.tvFileMan.HitTest(e.Location)
            If hti.Location = TreeViewHitTestLocations.StateImage Then
                Dim tn As TreeNode = hti.Node
                tn.Checked = Not tn.Checked
                setStateImage(tn)
                bDoubleClickCancel = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' The image index depends on node kind and check state: folders use 0 (unchecked) and 1
    ''' (checked), and files use 2 and 3.
    ''' </summary>
    Private Sub setStateImage(node As TreeNode)
        If node.Tag.isFolder Then
            If node.Checked Then
                node.StateImageIndex = 1
            Else
                node.StateImageIndex = 0
            End If
        Else
            If node.Checked Then
                node.StateImageIndex = 3
            Else
                node.StateImageIndex = 2
            End If
        End If
    End Sub
    Private Sub tvFileMan_BeforeExpand(sender As Object, e As TreeViewCancelEventArgs) Handles tvFileMan.BeforeExpand
        'BeforeExpandとBeforeCollapseはisFolder判定できない
        If bDoubleClickCancel Then
            e.Cancel = True
            bDoubleClickCancel = False
        End If
    End Sub
    Private Sub tvFileMan_BeforeCollapse(sender As Object, e As TreeViewCancelEventArgs) Handles tvFileMan.BeforeCollapse
        'BeforeExpandとBeforeCollapseはisFolder判定できない
        If bDoubleClickCancel Then
            e.Cancel = True
            bDoubleClickCancel = False
        End If
    End Sub
    ''' <summary>
    ''' Runs saveFileManPlayList, then writes clsCommon.playListTreeDoc to appFileName plus
    ''' "_fileman.xml" in CONFIG_FOLDER, and confirms with a message box.
    ''' </summary>
    Private Sub saveFilePlayListFile()
        saveFileManPlayList()
        clsCommon.playListTreeDoc.Save(clsCommon.CONFIG_FOLDER & "\" & clsCommon.appFileName & "_fileman.xml")
        MsgBox("マイリストを保存しました。", vbInformation, "commeon")
    End Sub
    Private Sub tsbSave_Click(sender As Object, e As EventArgs) Handles tsbSave.Click
        saveFilePlayListFile()
    End Sub
    Private Sub tsbHistorySearch_Click(sender As Object, e As EventArgs) Handles tsbHistorySearch.Click
        searchKeywordHistory()
    End Sub
    Private Sub tsbBookmarkSearch_Click(sender As Object, e As EventArgs) Handles tsbBookmarkSearch.Click
        searchKeywordBookmark()
    End Sub
    Private Sub tsbMyListSearch_Click(sender As Object, e As EventArgs) Handles tsbMyListSearch.Click
        searchKeywordMyList()
    End Sub
    ''' <summary>
    ''' Recursive substring search over every descendant of parentNode, but not parentNode itself,
    ''' in display order. Both sides are lower-cased and then widened with StrConv vbWide, so
    ''' half-width and full-width forms match. Example: "abc" finds a node titled "ＡＢＣ".
    ''' </summary>
    Private Sub treeSearch(parentNode As TreeNode)
        For Each nd As TreeNode In parentNode.Nodes
            If StrConv(nd.Text.ToLower, vbWide, 0).Contains(StrConv(tscbMyListSearch.Text.ToLower, vbWide, 0)) Then
                treeSearchResultList.Add(nd)
            End If
            treeSearch(nd)
        Next
    End Sub

    ''' <summary>
    ''' Resets the hits and selects the first match. The term then moves to the top of the history
    ''' in both the shared list and the combo items; an earlier identical entry is removed so each
    ''' term appears once. The same index i is used for both RemoveAt calls, so the two lists must
    ''' stay aligned. Entering "/clear" empties the history after the usual insert.
    ''' </summary>
    Private Sub searchKeywordMyList()
        treeSearchResultList.Clear()
        treeSearchResultIdx = 0
        If tscbMyListSearch.Text.Length > 0 Then
            treeSearch(tvFileMan.Nodes(0))
            If treeSearchResultList.Count > 0 Then
                tvFileMan.SelectedNode = treeSearchResultList.Item(treeSearchResultIdx)
                tvFileMan.Focus()
            End If
        End If

        If tscbMyListSearch.Text.Length > 0 Then
            Dim searchText = tscbMyListSearch.Text
            Dim i = 0
            For Each q In clsCommon.searchMyListHistory
                If q.Equals(tscbMyListSearch.Text) Then
                    clsCommon.searchMyListHistory.RemoveAt(i)
                    tscbMyListSearch.Items.RemoveAt(i)
                    Exit For
                End If
                i += 1
            Next
            clsCommon.searchMyListHistory.Insert(0, searchText)
            tscbMyListSearch.Items.Insert(0, searchText)
            ' The text is set again so the box shows the term after its item list changed.
            tscbMyListSearch.Text = searchText
        End If
        If tscbMyListSearch.Text = "/clear" Then
            clsCommon.searchMyListHistory.Clear()
            tscbMyListSearch.Items.Clear()
            tscbMyListSearch.Text = ""
        End If
    End Sub
    Private Sub tscbMyListSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles tscbMyListSearch.KeyDown
        ' Enter runs the search; KeyPress below suppresses the character so no beep follows.
        If e.KeyCode = Keys.Enter Then
            searchKeywordMyList()
        End If
    End Sub
    Private Sub tscbMyListSearch_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tscbMyListSearch.KeyPress
        ' Enter and Escape are marked handled to silence the default beep in the combo box.
        If e.KeyChar = ChrW(Keys.Return) OrElse e.KeyChar = ChrW(Keys.Escape) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Reads the .cbm file of the selected history or bookmark row as a clsPlayStatus and appends
    ''' entries to that same list. With no saved queue, it appends the playing file; otherwise it
    ''' appends one entry per queue item. Each list and its list view grow together so their indices
    ''' stay aligned. Any failure, such as no selected row or an unreadable file, is shown in a
    ''' message box.
    ''' </summary>
    Private Sub tsmiBookmarkImport_Click(sender As Object, e As EventArgs) Handles tsmiBookmarkImport.Click
        Try
            Dim pst As New clsPlayStatus
            Dim cbm As String = Nothing
            If tcPlayList.SelectedTab.Name = "tpHistory" Then
                cbm = clsCommon.playListHistory.Item(lvHistory.SelectedItems(0).Index).movieFilePath
            Else
                cbm = clsCommon.playListBookmark.Item(lvBookmark.SelectedItems(0).Index).movieFilePath
            End If
            Dim socSerializer As New XmlSerializer(GetType(clsPlayStatus))
            ' FileShare.ReadWrite allows opening the file even while another handle has it open
            ' for writing.
            Using stream As New FileStream(cbm, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                pst = socSerializer.Deserialize(stream)
            End Using
            If pst.seqPlayList.Count = 0 Then
                If tcPlayList.SelectedTab.Name = "tpHistory" Then
                    Dim pl As New clsPlayList
                    pl.movieFilePath = pst.playingMovieFilePath
                    clsCommon.playListHistory.Add(pl)
                    Dim lvitm As New ListViewItem(Path.GetFileName(pl.movieFilePath))
                    lvHistory.Items.Add(lvitm)
                Else
                    Dim pl As New clsPlayList
                    pl.movieFilePath = pst.playingMovieFilePath
                    clsCommon.playListBookmark.Add(pl)
                    Dim lvitm As New ListViewItem(Path.GetFileName(pl.movieFilePath))
                    lvBookmark.Items.Add(lvitm)
                End If
            Else
                For Each psp As clsPlayList In pst.seqPlayList
                    If tcPlayList.SelectedTab.Name = "tpHistory" Then
                        Dim pl As New clsPlayList
                        pl.movieFilePath = psp.movieFilePath
                        clsCommon.playListHistory.Add(pl)
                        Dim lvitm As New ListViewItem(Path.GetFileName(pl.movieFilePath))
                        lvHistory.Items.Add(lvitm)
                    Else
                        Dim pl As New clsPlayList
                        pl.movieFilePath = psp.movieFilePath
                        clsCommon.playListBookmark.Add(pl)
                        Dim lvitm As New ListViewItem(Path.GetFileName(pl.movieFilePath))
                        lvBookmark.Items.Add(lvitm)
                    End If
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical)
        End Try
    End Sub
    ''' <summary>
    ''' Marks queue items before the selected row as played and the rest as unplayed, then asks
    ''' mainWindow to continue, so playback jumps to the chosen row. The rows of lvPlayingFileList
    ''' are taken to match seqPlayList order one to one. Example: selecting row 2 of 5 marks items 0
    ''' and 1 as played.
    ''' </summary>
    Private Sub selectFileForPlayingList()
        If lvPlayingFileList.SelectedIndices.Count = 0 Then
            Return
        End If
        Dim objSeq As Boolean
        Try
            Monitor.Enter(clsCommon.syncPlayNext, objSeq)
            Dim i = 0
            For Each seqpl As clsPlayList In clsCommon.seqPlayList
                If i < lvPlayingFileList.SelectedIndices(0) Then
                    seqpl.bPlayed = True
                Else
                    seqpl.bPlayed = False
                End If
                i += 1
            Next
            Monitor.Exit(clsCommon.syncPlayNext)
        Catch ex As Exception
            If objSeq Then
                Monitor.Exit(clsCommon.syncPlayNext)
            End If
        End Try
        If clsCommon.seqPlayFlg Then
            mainWindow.seqPlayNext()
        End If

    End Sub
    Private Sub lvPlayingFileList_DoubleClick(sender As Object, e As EventArgs) Handles lvPlayingFileList.DoubleClick
        selectFileForPlayingList()
    End Sub
#End Region

End Class
