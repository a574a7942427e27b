' Manages the "playing" list, a virtual ListView whose rows (lvPlayingFileListItems) match
' clsCommon.seqPlayList index for index. Keyboard shortcuts, the context menu, drops of outside
' files and drag-reordering of rows change both lists together while holding
' clsCommon.syncPlayNext through Monitor. After each change they reset VirtualListSize and clear
' commentPlayer.playListBmp. When clsCommon.seqPlayFlg is set, new files are appended to the
' running sequence as unplayed entries; otherwise the paths are handed to
' mainWindow.createPlayList. The number of leading entries with bPlayed set marks the playback
' position, and the reorder code rewrites those flags to keep that position.
Imports System.IO
Imports System.Threading

Partial Public Class frmPlayList
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Handles Ctrl+A, Ctrl+C and Ctrl+V, plus Delete and Enter, which work without Ctrl.
    ''' </summary>
    Private Sub lvPlayingFileList_KeyDown(sender As Object, e As KeyEventArgs) Handles lvPlayingFileList.KeyDown
        If e.Control Then
            If e.KeyCode = Keys.A Then
                NativeMethods.SelectAllItems(lvPlayingFileList)
            End If
            If e.KeyCode = Keys.C Then
                copyNode = Nothing
                Dim data As New DataObject
                ' Ctrl+C builds one CRLF-joined string of paths, looked up by row index in
                ' seqPlayList. For example, selecting rows 0 and 2 gives "path0" CRLF "path2"
                ' CRLF, with a trailing CRLF.
                Dim fileList As String = ""
                For Each i As Integer In lvPlayingFileList.SelectedIndices
                    Dim videoPath = clsCommon.seqPlayList.Item(i).movieFilePath
                    fileList &= videoPath & vbCrLf
                Next
                data.SetData(DataFormats.Text, fileList)
                ' Passing True asks the clipboard to keep the data after this application exits.
                Clipboard.SetDataObject(data, True)
            End If
            If e.KeyCode = Keys.V Then
                Dim iData As IDataObject = Clipboard.GetDataObject()
                Dim sync As Boolean
                Try
                    ' The lock is held across both the text and the file-drop branches, so any
                    ' other code that takes syncPlayNext never sees seqPlayList and the rows at
                    ' different lengths.
                    Monitor.Enter(clsCommon.syncPlayNext, sync)
                    If iData.GetDataPresent(DataFormats.Text) Then
                        ' During sequential play, each pasted path that is an existing file is
                        ' appended as an unplayed entry with a matching row. Folders and the empty
                        ' piece left by a trailing CRLF fail File.Exists and are skipped.
                        If clsCommon.seqPlayFlg Then
                            For Each f As String In Split(CType(iData.GetData(DataFormats.Text), String), vbCrLf)
                                If File.Exists(f) Then
                                    Dim play_list As New clsPlayList()
                                    play_list.movieFilePath = f
                                    play_list.bPlayed = False
                                    clsCommon.seqPlayList.Add(play_list)
                                    Dim item As New ListViewItem(Path.GetFileName(play_list.movieFilePath))
                                    lvPlayingFileListItems.Add(item)
                                End If
                            Next

                            ' A virtual ListView only shows VirtualListSize rows, so it must be
                            ' resynced after the backing list grows.
                            lvPlayingFileList.VirtualListSize = lvPlayingFileListItems.Count
                        Else
                            ' With no sequence running, both files and folders are kept and passed
                            ' to mainWindow.createPlayList to build a new list.
                            Dim fileDirList As String = CType(iData.GetData(DataFormats.Text), String)
                            Dim createFileDirList As New List(Of String)
                            For Each f As String In Split(fileDirList, vbCrLf) 'droppedFile
                                If File.Exists(f) Then
                                    createFileDirList.Add(f)
                                ElseIf Directory.Exists(f) Then
                                    createFileDirList.Add(f)
                                End If
                            Next
                            Me.mainWindow.createPlayList(createFileDirList)

                        End If
                    End If

                    ' This check is independent of the text check above, so clipboard data
                    ' carrying both formats goes through both branches.
                    If iData.GetDataPresent(DataFormats.FileDrop) Then
                        If clsCommon.seqPlayFlg Then
                            For Each f As String In CType(iData.GetData(DataFormats.FileDrop, False), String())
                                If File.Exists(f) Then
                                    Dim play_list As New clsPlayList()
                                    play_list.movieFilePath = f
                                    play_list.bPlayed = False
                                    clsCommon.seqPlayList.Add(play_list)
                                    Dim item As New ListViewItem(Path.GetFileName(play_list.movieFilePath))
                                    lvPlayingFileListItems.Add(item)
                                End If
                            Next

                            lvPlayingFileList.VirtualListSize = lvPlayingFileListItems.Count
                        Else

                            Dim createFileDirList As New List(Of String)
                            For Each f As String In CType(iData.GetData(DataFormats.FileDrop, False), String()) 'dropped file list
                                If File.Exists(f) Then
                                    createFileDirList.Add(f)
                                ElseIf Directory.Exists(f) Then
                                    createFileDirList.Add(f)
                                End If
                            Next
                            Me.mainWindow.createPlayList(createFileDirList)

                        End If

                    End If

                    ' The lock is released here on success. The catch releases it only if Enter
                    ' actually took it, so it is released exactly once, and the exception is
                    ' discarded.
                    Monitor.Exit(clsCommon.syncPlayNext)

                Catch ex As Exception
                    If sync Then Monitor.Exit(clsCommon.syncPlayNext)
                End Try
                ' Every path in this file that changes the playing list ends by setting
                ' playListBmp to Nothing.
                commentPlayer.playListBmp = Nothing
            End If
        End If

        If e.KeyCode = Keys.Delete Then
            ' Delete removes the selected rows together with their seqPlayList entries.
            removeListFromSelected()
        End If

        'アイテム選択し、Enterキーにて再生開始
        If e.KeyCode = Keys.Enter Then
            ' Enter starts playback of the selected item through selectFileForPlayingList.
            selectFileForPlayingList()
        End If

    End Sub

    Private Sub lvPlayingFileList_ColumnWidthChanged(sender As Object, e As ColumnWidthChangedEventArgs) Handles lvPlayingFileList.ColumnWidthChanged
        ' bLoading keeps width changes made while the form is being set up from being written
        ' back; only the first column's width is stored.
        If Not bLoading Then
            clsCommon.playingFileListColumnWidths = lvPlayingFileList.Columns.Item(0).Width
        End If
    End Sub

    '再生リスト更新（右クリックメニュー）
    Private Sub lvPlayingFileList_MouseUp(sender As Object, e As MouseEventArgs) Handles lvPlayingFileList.MouseUp
        If e.Button = MouseButtons.Right Then
            ' Menu entries that act on a single file are enabled only when exactly one row is
            ' selected; zero or several selected rows disable them.
            If lvPlayingFileList.SelectedIndices.Count = 1 Then
                Me.tsmiPlayThisFile.Enabled = True
                Me.tsmiOpenFolderPlaying.Enabled = True
                Me.tsmiFileDetailPlaying.Enabled = True
            Else
                Me.tsmiPlayThisFile.Enabled = False
                Me.tsmiOpenFolderPlaying.Enabled = False
                Me.tsmiFileDetailPlaying.Enabled = False
            End If

            ' The menu is shown at the cursor's screen position, because Cursor.Position is in
            ' screen coordinates.
            cmsPlayingFileList.Show(Cursor.Position)
        End If

    End Sub


    Private Sub tsmiPlayThisFile_Click(sender As Object, e As EventArgs) Handles tsmiPlayThisFile.Click
        selectFileForPlayingList()

    End Sub

    Private Sub tsmiOpenThisFileFolder_Click(sender As Object, e As EventArgs)
    End Sub

    Private Sub tsmiSelectAllFile_Click(sender As Object, e As EventArgs) Handles tsmiSelectAllFile.Click
        ' Selection on the virtual list goes through NativeMethods rather than through the Items
        ' collection.
        NativeMethods.SelectAllItems(Me.lvPlayingFileList)
    End Sub

    Private Sub removeListFromSelected()
        ' With nothing selected, the method returns before taking the lock.
        If lvPlayingFileList.SelectedIndices.Count = 0 Then Return

        Dim sync As Boolean
        Try
            Monitor.Enter(clsCommon.syncPlayNext, sync)
            ' BeginUpdate/EndUpdate suppress repainting while several rows are removed.
            lvPlayingFileList.BeginUpdate()

            ' Walking from the end keeps the indices not yet checked valid after each RemoveAt.
            ' For example, with rows 1 and 3 selected out of 5, row 3 goes first and row 1 still
            ' points at the originally selected item.
            For i As Integer = lvPlayingFileListItems.Count - 1 To 0 Step -1
                If lvPlayingFileList.SelectedIndices.Contains(i) Then
                    lvPlayingFileListItems.RemoveAt(i)
                    clsCommon.seqPlayList.RemoveAt(i)
                End If
            Next
            lvPlayingFileList.VirtualListSize = lvPlayingFileListItems.Count
            ' Selection is cleared because the old indices now refer to different items.
            lvPlayingFileList.SelectedIndices.Clear()
            lvPlayingFileList.EndUpdate()
            ' An emptied list turns sequential play off, so later pastes and drops go through
            ' createPlayList instead of appending.
            If clsCommon.seqPlayList.Count = 0 Then clsCommon.seqPlayFlg = False


            commentPlayer.playListBmp = Nothing
            Monitor.Exit(clsCommon.syncPlayNext)
        Catch ex As Exception
            If sync Then Monitor.Exit(clsCommon.syncPlayNext)
        End Try
    End Sub

    Private Sub tsmiRemoveListFromSelected_Click(sender As Object, e As EventArgs) Handles tsmiPlayingFileListDelete.Click
        removeListFromSelected()
    End Sub

    ''' <summary>
    ''' A drop is either outside data (files or text) or a row dragged from this list by ItemDrag,
    ''' recognised by its ListViewItem payload.
    ''' </summary>
    Private Sub lvPlayingFileList_DragDrop(sender As Object, e As DragEventArgs) Handles lvPlayingFileList.DragDrop

        Dim source_is_files As Boolean = False
        Try
            ' If the format query throws, the data is also treated as outside data.
            If Not e.Data.GetDataPresent(GetType(ListViewItem)) Then source_is_files = True
        Catch ex As Exception
            source_is_files = True
        End Try

        Try
            If source_is_files Then
                If clsCommon.seqPlayFlg Then
                    Dim sync As Boolean
                    Try
                        Dim dropped_file_list As String() = CType(e.Data.GetData(DataFormats.FileDrop), String())
                        ' An empty drop returns before the lock is taken, so there is nothing to
                        ' release.
                        If dropped_file_list.Count = 0 Then Exit Sub

                        Monitor.Enter(clsCommon.syncPlayNext, sync)

                        Dim filter_extension_array As New List(Of String)()

                        ' Turns PLAYLIST_EXTENSTIONS into lower-case extensions with a leading
                        ' dot. For example, " MP4, .flv ,." yields ".mp4" and ".flv"; blank and
                        ' lone "." pieces are ignored.
                        For Each s In Split(clsCommon.PLAYLIST_EXTENSTIONS, ",")
                            If s.Trim() = "" Then Continue For
                            If s.Trim() = "." Then Continue For
                            If s.Trim.StartsWith(".") Then
                                filter_extension_array.Add(s.Trim.ToLower)
                            Else
                                filter_extension_array.Add("." & s.Trim.ToLower)
                            End If
                        Next

                        Dim create_file_list As New List(Of clsPlayList)


                        For Each f As String In dropped_file_list
                            If File.Exists(f) Then
                                ' An empty filter accepts every file. Otherwise the file's
                                ' extension must match, ignoring case.
                                If filter_extension_array.Contains(Path.GetExtension(f).ToLower) OrElse
                                    filter_extension_array.Count = 0 Then
                                    Dim play_list As New clsPlayList()
                                    play_list.movieFilePath = f
                                    create_file_list.Add(play_list)
                                End If
                            ElseIf Directory.Exists(f) Then
                                'フォルダーの場合指定次第でサブフォルダも対象とする
                                Dim enum_files As String()
                                ' A dropped folder is searched recursively only when
                                ' PLAYLIST_SUB_FOLDER is set; otherwise only its top level is
                                ' searched.
                                If clsCommon.PLAYLIST_SUB_FOLDER Then
                                    enum_files = Directory.GetFiles(f, "*", SearchOption.AllDirectories)
                                Else
                                    enum_files = Directory.GetFiles(f, "*", SearchOption.TopDirectoryOnly)
                                End If
                                For Each drop_file As String In enum_files
                                    '拡張子取得
                                    If filter_extension_array.Contains(Path.GetExtension(drop_file).ToLower) OrElse filter_extension_array.Count = 0 Then
                                        Dim play_list As New clsPlayList()
                                        play_list.movieFilePath = drop_file
                                        create_file_list.Add(play_list)
                                    End If
                                Next
                            End If
                        Next

                        Dim tmpCreateFileList As New List(Of clsPlayList)

                        ' Orders the collected entries with clsFileNameSorter, by file name or
                        ' with bNicoIdSort set. Any other sort type keeps the dropped order.
                        If clsCommon.CREATE_PLAY_LIST_SORT_TYPE = SORT_TYPE.SORT_BY_FILE_NAME Then
                            Dim oFile As New clsFileNameSorter
                            Dim fileList As clsPlayList() = create_file_list.ToArray
                            Array.Sort(fileList, oFile)
                            For Each f As clsPlayList In fileList
                                tmpCreateFileList.Add(f)
                            Next
                        ElseIf clsCommon.CREATE_PLAY_LIST_SORT_TYPE = SORT_TYPE.SORT_BY_NICOID Then
                            Dim oFile As New clsFileNameSorter
                            oFile.bNicoIdSort = True
                            Dim fileList As clsPlayList() = create_file_list.ToArray
                            Array.Sort(fileList, oFile)
                            For Each f As clsPlayList In fileList
                                tmpCreateFileList.Add(f)
                            Next
                        Else
                            For Each f As clsPlayList In create_file_list
                                tmpCreateFileList.Add(f)
                            Next
                        End If

                        Dim tmpCreateFileList2 As New List(Of clsPlayList)

                        ' Random order is produced by sorting on a fresh Guid per entry, which
                        ' shuffles the already collected list.
                        If clsCommon.CREATE_PLAY_LIST_SORT_TYPE = SORT_TYPE.SORT_BY_RANDOM Then
                            Dim aryCreateFileList As New List(Of clsPlayList)
                            For Each item As clsPlayList In tmpCreateFileList
                                aryCreateFileList.Add(item)
                            Next

                            Dim tmpArray As clsPlayList() = aryCreateFileList.ToArray()

                            Dim ordered As clsPlayList() =
                                    tmpArray.OrderBy(Function(i) Guid.NewGuid()).ToArray()

                            Dim fileList As clsPlayList() = ordered
                            For Each f As clsPlayList In fileList
                                tmpCreateFileList2.Add(f)
                            Next
                            tmpCreateFileList = tmpCreateFileList2
                        End If


                        ' Each entry is copied into a new clsPlayList marked unplayed before it is
                        ' appended; its row shows only the file name.
                        For Each file_item As clsPlayList In tmpCreateFileList
                            Dim play_list As New clsPlayList()
                            play_list.movieFilePath = file_item.movieFilePath
                            play_list.bPlayed = False
                            clsCommon.seqPlayList.Add(play_list)
                            Dim item As New ListViewItem(Path.GetFileName(play_list.movieFilePath))
                            lvPlayingFileListItems.Add(item)
                        Next

                        lvPlayingFileList.VirtualListSize = lvPlayingFileListItems.Count

                        ' The insertion mark left by DragOver is cleared once outside files have
                        ' been added.
                        lvPlayingFileList.InsertionMark.Index = -1
                        Monitor.Exit(clsCommon.syncPlayNext)
                    Catch ex As Exception
                        If sync Then Monitor.Exit(clsCommon.syncPlayNext)
                    End Try
                    commentPlayer.playListBmp = Nothing
                Else
                    ' With no sequence running, dropped text lines and dropped paths that exist as
                    ' files or folders are passed to createPlayList, like a paste.
                    Dim sync As Boolean
                    Try
                        Monitor.Enter(clsCommon.syncPlayNext, sync)
                        If e.Data.GetDataPresent(DataFormats.Text) Then
                            Dim fileDirList As String = CType(e.Data.GetData(DataFormats.Text), String)
                            Dim createFileList As New List(Of String)
                            For Each f As String In Split(fileDirList, vbCrLf) 'dropped file
                                If File.Exists(f) Then
                                    createFileList.Add(f)
                                ElseIf Directory.Exists(f) Then
                                    createFileList.Add(f)
                                End If
                            Next
                            Me.mainWindow.createPlayList(createFileList)
                        End If

                        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                            Dim fileDirList As String() = e.Data.GetData(DataFormats.FileDrop, False)
                            Dim createFileList As New List(Of String)
                            For Each f As String In fileDirList 'dropped file list
                                If File.Exists(f) Then
                                    createFileList.Add(f)
                                ElseIf Directory.Exists(f) Then
                                    createFileList.Add(f)
                                End If
                            Next
                            Me.mainWindow.createPlayList(createFileList)
                        End If

                        Monitor.Exit(clsCommon.syncPlayNext)

                    Catch ex As Exception
                        If sync Then Monitor.Exit(clsCommon.syncPlayNext)
                    End Try
                    commentPlayer.playListBmp = Nothing

                End If
                ' The outside-data case ends here; everything below handles reordering a row
                ' dragged within the list.
                Exit Sub
            End If

            Dim sync2 As Boolean
            Try
                Monitor.Enter(clsCommon.syncPlayNext, sync2)
                ' ii becomes the index of the first unplayed entry. For example, played, played,
                ' unplayed gives ii = 2, or the full count if all are played.
                Dim ii As Integer = 0
                For Each p As clsPlayList In clsCommon.seqPlayList
                    If Not p.bPlayed Then
                        Exit For
                    End If
                    ii = ii + 1
                Next


                ' The target comes from the insertion mark set in DragOver. -1 means no row was
                ' under the pointer, so the lock is released and nothing moves.
                Dim selectedIndex As Integer = lvPlayingFileList.InsertionMark.Index
                If selectedIndex = -1 Then
                    Monitor.Exit(clsCommon.syncPlayNext)
                    Exit Sub
                End If
                If lvPlayingFileList.InsertionMark.AppearsAfterItem Then
                    ' A mark drawn after a row means inserting at the next index.
                    selectedIndex += 1
                End If
                '項目の移動

                Dim rItem As ListViewItem = CType(e.Data.GetData(GetType(ListViewItem)), ListViewItem)

                ' The source index is the Integer placed in the drag data by ItemDrag.
                Dim movingIndex As Integer = CType(e.Data.GetData(GetType(Integer)), Integer)


                ' A clone is inserted at the target first and the original is removed afterwards.
                ' This keeps seqPlayList and the rows the same length at each step.
                clsCommon.seqPlayList.Insert(selectedIndex, clsCommon.seqPlayList(movingIndex).Clone)
                lvPlayingFileListItems.Insert(selectedIndex, CType(rItem.Clone(), ListViewItem))
                ' Played flags are rewritten unless both source and target lie in the unplayed
                ' part, using indices of the list after insertion. For example, with ii = 2 and
                ' item 3 moved to target 1, the else branch marks indices 0 to 2 as played; after
                ' the original is removed, the moved item sits inside the played part.
                If (Not (selectedIndex > ii - 1 And movingIndex > ii - 1)) Then
                    ' Moving the last played item marks everything up to and including the target
                    ' as played and the rest unplayed.
                    If ii - 1 = movingIndex Then
                        '移動順序が再生済みの最終の時は全てのbPlayedを変換
                        Dim pcnt As Integer = 0
                        For Each p As clsPlayList In clsCommon.seqPlayList
                            If pcnt <= selectedIndex Then
                                p.bPlayed = True
                            Else
                                p.bPlayed = False
                            End If
                            pcnt += 1
                        Next
                    ElseIf selectedIndex > ii Then
                        Dim pcnt As Integer = 0
                        For Each p As clsPlayList In clsCommon.seqPlayList
                            If pcnt <= ii - 1 Then
                                p.bPlayed = True
                            Else
                                p.bPlayed = False
                            End If
                            pcnt += 1
                        Next
                    Else
                        Dim pcnt As Integer = 0
                        For Each p As clsPlayList In clsCommon.seqPlayList
                            If pcnt <= ii Then
                                p.bPlayed = True
                            Else
                                p.bPlayed = False
                            End If
                            pcnt += 1
                        Next
                    End If
                End If

                ' Pending window messages are processed between the insertion and the removal,
                ' while the lock is still held.
                Windows.Forms.Application.DoEvents()
                ' If the original lay after the target, the insertion pushed it down one place.
                ' For example, moving 3 to target 1 inserts at 1, removes index 4 and selects 1.
                If movingIndex > selectedIndex Then
                    clsCommon.seqPlayList.RemoveAt(movingIndex + 1)
                    lvPlayingFileListItems.RemoveAt(movingIndex + 1)
                    lvPlayingFileList.SelectedIndices.Clear()
                    lvPlayingFileList.SelectedIndices.Add(selectedIndex)
                Else
                    ' Otherwise the original sits before the target, so removing it shifts the
                    ' clone up by one. For example, moving 0 to target 3 leaves the item at 2,
                    ' which is selectedIndex - 1.
                    clsCommon.seqPlayList.RemoveAt(movingIndex)
                    lvPlayingFileListItems.RemoveAt(movingIndex)
                    lvPlayingFileList.SelectedIndices.Clear()
                    lvPlayingFileList.SelectedIndices.Add(selectedIndex - 1)
                End If

                Monitor.Exit(clsCommon.syncPlayNext)

            Catch ex As Exception
                If sync2 Then Monitor.Exit(clsCommon.syncPlayNext)
            End Try

            lvPlayingFileList.InsertionMark.Index = -1
            ' Clearing the mark and refreshing repaints the reordered virtual rows.
            lvPlayingFileList.Refresh()
            commentPlayer.playListBmp = Nothing
        Catch ex As Exception
            ' Any other error during a drop is reported in a message box rather than raised.
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub lvPlayingFileList_DragEnter(sender As Object, e As DragEventArgs) Handles lvPlayingFileList.DragEnter
        ' Outside file drops are shown as a copy; row drags from this list accept whatever effect
        ' the source allows.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = e.AllowedEffect
        End If

    End Sub

    Private Sub lvPlayingFileList_DragLeave(sender As Object, e As EventArgs) Handles lvPlayingFileList.DragLeave
        lvPlayingFileList.InsertionMark.Index = -1
    End Sub

    ''' <summary>
    ''' Places the insertion mark on the row under the pointer, after it when the pointer is in the
    ''' row's lower half.
    ''' </summary>
    Private Sub lvPlayingFileList_DragOver(sender As Object, e As DragEventArgs) Handles lvPlayingFileList.DragOver
        Try
            Dim pos As Point
            pos = lvPlayingFileList.PointToClient(New Point(e.X, e.Y))
            Dim index As Integer = lvPlayingFileList.InsertionMark.NearestIndex(pos)
            ' When the pointer is not over a row, GetItemAt returns Nothing and the exception is
            ' swallowed, so the mark stays where it was.
            index = lvPlayingFileList.GetItemAt(pos.X, pos.Y).Index
            If index > -1 Then
                Dim rc As Rectangle = lvPlayingFileList.GetItemRect(index)
                ' For example, a row with Top 40 and Height 20 puts the mark after it when pos.Y
                ' exceeds 50.
                If pos.Y > rc.Top + (rc.Height / 2) Then
                    lvPlayingFileList.InsertionMark.AppearsAfterItem = True
                Else
                    lvPlayingFileList.InsertionMark.AppearsAfterItem = False
                End If
            End If
            lvPlayingFileList.InsertionMark.Index = index
        Catch ex As Exception

        End Try
    End Sub

    Private Sub lvPlayingFileList_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles lvPlayingFileList.ItemDrag

        ' Only single-row drags start, so multi-row selections cannot be dragged.
        If lvPlayingFileList.SelectedIndices.Count > 1 Then Exit Sub

        Dim selectedFileList = New List(Of String)
        For Each selectedIndex As Integer In lvPlayingFileList.SelectedIndices
            selectedFileList.Add(clsCommon.seqPlayList.Item(selectedIndex).movieFilePath)
        Next
        If selectedFileList.Count > 0 Then
            Dim dragFileArray As String() = selectedFileList.ToArray

            Dim obj As New DataObject()

            Dim itemSelected As ListViewItem = CType(e.Item, ListViewItem)
            ' The ListViewItem and its Integer index are what DragDrop uses to recognise and
            ' perform a reorder. The FileDrop entry lets other applications receive the file path.
            obj.SetData(itemSelected)
            obj.SetData(itemSelected.Index)
            obj.SetData(DataFormats.FileDrop, dragFileArray)

            lvPlayingFileList.DoDragDrop(obj, DragDropEffects.Copy Or DragDropEffects.Move)
        End If
    End Sub
    ''' <summary>
    ''' Scrolls so that the row at position (number of played entries - 1) is visible. Nothing
    ''' scrolls when no entry has been played.
    ''' </summary>
    Private Sub tsmiPlayingFileScroll_Click(sender As Object, e As EventArgs) Handles tsmiPlayingFileScroll.Click
        Dim sync As Boolean
        Dim nowIndex As Integer = 0
        Try
            Monitor.Enter(clsCommon.syncPlayNext, sync)

            ' Every entry with bPlayed set is counted, not only the leading run.
            For Each item As clsPlayList In clsCommon.seqPlayList
                If item.bPlayed Then
                    nowIndex += 1
                End If
            Next

            Monitor.Exit(clsCommon.syncPlayNext)

        Catch ex As Exception
            If sync Then Monitor.Exit(clsCommon.syncPlayNext)
        End Try

        If lvPlayingFileListItems.Count > 0 Then
            If nowIndex > 0 Then
                Me.lvPlayingFileList.EnsureVisible(nowIndex - 1)
            End If
        End If
    End Sub

    Private Sub tsmiPlayingFilePlayList_Click(sender As Object, e As EventArgs) Handles tsmiPlayingFilePlayList.Click
        ' Builds a play list from a folder through commentPlayer.
        commentPlayer.createPlayListInFolder()
    End Sub

    Private Sub tsmiFileDetail_Click(sender As Object, e As EventArgs) Handles tsmiFileDetail.Click
        Try
            ' The position of the first selected row is found by scanning Items, and the same
            ' index is used in playListHistory or playListBookmark. Rows and those lists must
            ' therefore stay in the same order. Only one detail window opens.
            If tcPlayList.SelectedTab.Name = "tpHistory" Then
                If lvHistory.SelectedItems.Count = 0 Then Exit Sub
                Dim iCnt As Integer = 0
                For Each l As ListViewItem In lvHistory.Items
                    If l.Selected Then
                        Dim fileDetail As New frmFileDetail
                        fileDetail.filePath = clsCommon.playListHistory.Item(iCnt).movieFilePath
                        fileDetail.Show()
                        Exit For
                    End If
                    iCnt += 1
                Next
            End If
            If tcPlayList.SelectedTab.Name = "tpBookmark" Then
                If lvBookmark.SelectedItems.Count = 0 Then Exit Sub
                Dim iCnt As Integer = 0
                For Each l As ListViewItem In lvBookmark.Items
                    If l.Selected Then
                        Dim fileDetail As New frmFileDetail
                        fileDetail.filePath = clsCommon.playListBookmark.Item(iCnt).movieFilePath
                        fileDetail.Show()
                        Exit For
                    End If
                    iCnt += 1
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub tsmiFileManFileDetail_Click(sender As Object, e As EventArgs) Handles tsmiFileManFileDetail.Click
        ' Tag is accessed late-bound for isFolder and filePath; folders get no detail window.
        If tvFileMan.SelectedNode.Tag.isFolder = False Then
            Dim fileDetail As New frmFileDetail
            fileDetail.filePath = tvFileMan.SelectedNode.Tag.filePath
            fileDetail.Show()
        End If
    End Sub


End Class
