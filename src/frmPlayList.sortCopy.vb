' Handles the playlist window's menu actions for sorting, shuffling, copying and pasting. The
' playing list is the shared clsCommon.seqPlayList, and lvPlayingFileListItems mirrors it as the
' rows the virtual list view fetches by index. Each reorder rewrites both under the
' clsCommon.syncPlayNext lock, resets bPlayed up to the movie now playing, and sets
' bCurrentRedraw. Copy puts the selected paths on the clipboard as CRLF-separated text. Paste
' accepts text or file-drop data, keeps only paths that exist, and appends them to the history,
' bookmark or playing list, or passes them to mainWindow.createPlayList when seqPlayFlg is False.
Partial Public Class frmPlayList
    Inherits System.Windows.Forms.Form

    Public mainWindow As MainWindow
    ''' <summary>
    ''' Supplies the sort direction flags that the sorts here read and toggle, and also receives the
    ''' sort calls from the menu region below.
    ''' </summary>
    Public commentPlayer As CommentPlayerWindow

    ''' <summary>
    ''' Each copy handler here sets this to Nothing before it writes text to the clipboard.
    ''' </summary>
    Dim copyNode As TreeNode


    ''' <summary>
    ''' Opens the folder of the first selected playing-list entry.
    ''' </summary>
    Private Sub tsmiOpenFolderPlaying_Click(sender As System.Object, e As System.EventArgs) Handles tsmiOpenFolderPlaying.Click
        If Me.lvPlayingFileList.SelectedIndices.Count = 0 Then
            Return
        End If

        Dim bLocked As Boolean = False

        Try
            ' The lockTaken overload records whether the lock was acquired, so the Catch releases
            ' it only when it is held.
            System.Threading.Monitor.Enter(clsCommon.syncPlayNext, bLocked)

            Dim n As Integer = 0
            For Each pl As clsPlayList In clsCommon.seqPlayList
                ' Counts positions until the count matches the first selected row, so only one
                ' file is acted on even when several rows are selected.
                If n = lvPlayingFileList.SelectedIndices(0) Then
                    ' Explorer's /select switch opens the containing folder with the file
                    ' highlighted. The quotes keep paths with spaces intact.
                    System.Diagnostics.Process.Start("EXPLORER.EXE", "/select, """ & clsCommon.seqPlayList(n).movieFilePath & """")
                    Exit For
                End If

                n += 1
            Next

            ' The lock is released here on success and in the Catch on failure; any code added to
            ' this method must keep that pairing.
            System.Threading.Monitor.Exit(clsCommon.syncPlayNext)
        Catch ex As Exception
            If bLocked Then System.Threading.Monitor.Exit(clsCommon.syncPlayNext)
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup as the folder action, but it opens a new frmFileDetail window for the first
    ''' selected file on each click.
    ''' </summary>
    Private Sub tsmiFileDetailPlaying_Click(sender As System.Object, e As System.EventArgs) Handles tsmiFileDetailPlaying.Click
        If Me.lvPlayingFileList.SelectedIndices.Count = 0 Then
            Return
        End If

        Dim bLocked As Boolean = False

        Try
            System.Threading.Monitor.Enter(clsCommon.syncPlayNext, bLocked)

            Dim n As Integer = 0
            For Each pl As clsPlayList In clsCommon.seqPlayList
                If n = lvPlayingFileList.SelectedIndices(0) Then
                    Dim fmFileDetail As frmFileDetail = New frmFileDetail
                    fmFileDetail.filePath = clsCommon.seqPlayList(n).movieFilePath
                    fmFileDetail.Show()
                    Exit For
                End If

                n += 1
            Next

            System.Threading.Monitor.Exit(clsCommon.syncPlayNext)
        Catch ex As Exception
            If bLocked Then System.Threading.Monitor.Exit(clsCommon.syncPlayNext)
        End Try
    End Sub

    ''' <summary>
    ''' In virtual mode the view stores no rows itself and asks for each index here.
    ''' lvPlayingFileListItems must therefore keep the same length and order as seqPlayList.
    ''' </summary>
    Private Sub lvPlayingFileList_RetrieveVirtualItem(sender As Object, e As System.Windows.Forms.RetrieveVirtualItemEventArgs) Handles lvPlayingFileList.RetrieveVirtualItem
        e.Item = lvPlayingFileListItems.Item(e.ItemIndex)
    End Sub

    ''' <summary>
    ''' Sorts only the selected entries by file name or by the key chosen by bNicoIdSort, and writes
    ''' them back into the slots they came from. For example, selected rows 2, 5 and 7 holding C, A
    ''' and B become A, B and C in rows 2, 5 and 7, while unselected rows keep their place.
    ''' </summary>
    Private Sub playingListSort(bNicoIdSort As Boolean)
        Dim bLocked As Boolean = False

        Try
            System.Threading.Monitor.Enter(clsCommon.syncPlayNext, bLocked)

            Dim playListSelected As List(Of clsPlayList) = New List(Of clsPlayList)

            ' The selected entries are collected in the order SelectedIndices enumerates. The
            ' write-back below walks the same collection, so each sorted item lands in a selected
            ' slot.
            For Each n As Integer In Me.lvPlayingFileList.SelectedIndices
                playListSelected.Add(clsCommon.seqPlayList(n))
            Next

            Dim flns As clsFileNameSorter
            flns = New clsFileNameSorter
            flns.bNicoIdSort = bNicoIdSort
            ' Both directions come from commentPlayer. The one matching the mode is flipped at the
            ' end, so the next click sorts the other way.
            flns.bNicoIdSortAscending = Me.commentPlayer.bSortNicoIdAscending
            flns.bFileNameSortAscending = Me.commentPlayer.bSortFileNameAscending
            Dim m() As clsPlayList = playListSelected.ToArray
            Array.Sort(m, flns)

            Dim playListShuffuled As List(Of clsPlayList) = New List(Of clsPlayList)

            'ソートされた配列をリストにd_playListへコピー
            For Each pl As clsPlayList In m
                playListShuffuled.Add(pl)
            Next

            ' j walks the sorted list while item walks the selected row numbers, pairing the first
            ' sorted entry with the first selected slot, and so on.
            Dim j As Integer = 0
            For Each item As Integer In Me.lvPlayingFileList.SelectedIndices
                clsCommon.seqPlayList(item) = playListShuffuled(j)

                j += 1
            Next

            ' First every entry is cleared to unplayed, so flags left over from the old order do
            ' not survive.
            For Each pl As clsPlayList In clsCommon.seqPlayList
                pl.bPlayed = False
            Next

            ' Marks entries as played up to and including the movie now playing. If it sits at
            ' index 3, entries 0 to 3 become played and the rest stay unplayed. If no path
            ' matches, every entry ends up marked played.
            For Each pl As clsPlayList In clsCommon.seqPlayList
                pl.bPlayed = True
                If pl.movieFilePath = clsCommon.playingMovieInfo.playingMovieFilePath Then
                    Exit For
                End If
            Next

            ' Every cached row is replaced with a fresh item holding only the file name, so the
            ' view matches the new order. Begin and EndUpdate group the changes into a single
            ' repaint.
            lvPlayingFileList.BeginUpdate()

            Dim i As Integer = 0
            For Each pl As clsPlayList In clsCommon.seqPlayList
                Dim li As ListViewItem = New ListViewItem(System.IO.Path.GetFileName(pl.movieFilePath))
                lvPlayingFileListItems.Item(i) = li
                i = i + 1
            Next

            lvPlayingFileList.EndUpdate()

            ' Only the direction of the mode just used is toggled; the other key keeps its
            ' direction.
            If bNicoIdSort = True Then
                Me.commentPlayer.bSortNicoIdAscending = Not Me.commentPlayer.bSortNicoIdAscending
            Else
                Me.commentPlayer.bSortFileNameAscending = Not Me.commentPlayer.bSortFileNameAscending
            End If

            System.Threading.Monitor.Exit(clsCommon.syncPlayNext)
        Catch ex As Exception
            ' Any exception is swallowed after the lock is released, so a failed sort leaves the
            ' list partly rewritten without any message.
            If bLocked Then System.Threading.Monitor.Exit(clsCommon.syncPlayNext)
        End Try
        ' Set outside the Try, so a redraw is requested even after a swallowed failure.
        bCurrentRedraw = True
    End Sub

    ''' <summary>
    ''' Same flow as playingListSort, but it orders the selected entries by file update date through
    ''' clsFileUpdateDateSorter, using its own direction flag.
    ''' </summary>
    Private Sub playingListSortUpdateDate()
        Dim bLocked As Boolean = False

        Try
            System.Threading.Monitor.Enter(clsCommon.syncPlayNext, bLocked)

            Dim playListSelected As List(Of clsPlayList) = New List(Of clsPlayList)

            For Each n As Integer In Me.lvPlayingFileList.SelectedIndices
                playListSelected.Add(clsCommon.seqPlayList(n))
            Next

            Dim flns As clsFileUpdateDateSorter
            flns = New clsFileUpdateDateSorter
            flns.bAscending = Me.commentPlayer.bSortUpdateDateAscending
            Dim m() As clsPlayList = playListSelected.ToArray
            Array.Sort(m, flns)

            Dim playListShuffuled As List(Of clsPlayList) = New List(Of clsPlayList)

            'ソートされた配列をリストにd_playListへコピー
            For Each pl As clsPlayList In m
                playListShuffuled.Add(pl)
            Next

            Dim j As Integer = 0
            For Each item As Integer In Me.lvPlayingFileList.SelectedIndices
                clsCommon.seqPlayList(item) = playListShuffuled(j)

                j += 1
            Next

            For Each pl As clsPlayList In clsCommon.seqPlayList
                pl.bPlayed = False
            Next

            For Each pl As clsPlayList In clsCommon.seqPlayList
                pl.bPlayed = True
                If pl.movieFilePath = clsCommon.playingMovieInfo.playingMovieFilePath Then
                    Exit For
                End If
            Next

            lvPlayingFileList.BeginUpdate()

            Dim i As Integer = 0
            For Each pl As clsPlayList In clsCommon.seqPlayList
                Dim li As ListViewItem = New ListViewItem(System.IO.Path.GetFileName(pl.movieFilePath))
                lvPlayingFileListItems.Item(i) = li
                i = i + 1
            Next

            lvPlayingFileList.EndUpdate()

            ' Flipped so the next update-date sort runs the other way.
            Me.commentPlayer.bSortUpdateDateAscending = Not Me.commentPlayer.bSortUpdateDateAscending

            System.Threading.Monitor.Exit(clsCommon.syncPlayNext)
        Catch ex As Exception
            If bLocked Then System.Threading.Monitor.Exit(clsCommon.syncPlayNext)
        End Try
        bCurrentRedraw = True
    End Sub

    ''' <summary>
    ''' Shuffles only the selected entries among their own slots, then rebuilds the played flags and
    ''' view rows as the sorts do. Shuffling has no direction flag to toggle.
    ''' </summary>
    Private Sub playingListShufful()
        Dim bLocked As Boolean = False

        Try
            System.Threading.Monitor.Enter(clsCommon.syncPlayNext, bLocked)

            Dim playListSelected As List(Of clsPlayList) = New List(Of clsPlayList)

            For Each n As Integer In Me.lvPlayingFileList.SelectedIndices
                playListSelected.Add(clsCommon.seqPlayList(n))
            Next

            Dim m() As clsPlayList = playListSelected.ToArray()
            ' Each element gets one random Guid key and is ordered by it, which yields a random
            ' permutation of the selection.
            m = m.OrderBy(Function(x) Guid.NewGuid()).ToArray()

            Dim playListShuffuled As List(Of clsPlayList) = New List(Of clsPlayList)

            'ソートされた配列をリストにd_playListへコピー
            For Each pl As clsPlayList In m
                playListShuffuled.Add(pl)
            Next

            ' The shuffled entries go back into the selected slots in SelectedIndices order, as in
            ' the sorts.
            Dim j As Integer = 0
            For Each item As Integer In Me.lvPlayingFileList.SelectedIndices
                clsCommon.seqPlayList(item) = playListShuffuled(j)

                j += 1
            Next

            For Each pl As clsPlayList In clsCommon.seqPlayList
                pl.bPlayed = False
            Next

            For Each pl As clsPlayList In clsCommon.seqPlayList
                pl.bPlayed = True
                If pl.movieFilePath = clsCommon.playingMovieInfo.playingMovieFilePath Then
                    Exit For
                End If
            Next

            lvPlayingFileList.BeginUpdate()

            Dim i As Integer = 0
            For Each pl As clsPlayList In clsCommon.seqPlayList
                Dim li As ListViewItem = New ListViewItem(System.IO.Path.GetFileName(pl.movieFilePath))
                lvPlayingFileListItems.Item(i) = li
                i = i + 1
            Next

            lvPlayingFileList.EndUpdate()

            System.Threading.Monitor.Exit(clsCommon.syncPlayNext)
        Catch ex As Exception
            If bLocked Then System.Threading.Monitor.Exit(clsCommon.syncPlayNext)
        End Try
        ' As in the sorts, a redraw is requested even when the shuffle failed.
        bCurrentRedraw = True
    End Sub

    ''' <summary>
    ''' These handlers reorder through this form's own methods. The handlers in the region below
    ''' call methods of the same names on commentPlayer instead.
    ''' </summary>
    Private Sub tsmiPlayingFileSortByFileName_Click(sender As System.Object, e As System.EventArgs) Handles tsmiPlayingFileSortByFileName.Click
        playingListSort(False)
    End Sub

    Private Sub tsmiPlayingFileSortByNicoId_Click(sender As System.Object, e As System.EventArgs) Handles tsmiPlayingFileSortByNicoId.Click
        playingListSort(True)
    End Sub

    Private Sub tsmiFileManFolderSortByName_Click(sender As System.Object, e As System.EventArgs) Handles tsmiFileManFolderSortByName.Click
        fileManFolderSort(False)
    End Sub

    Private Sub tsmiFileManFolderSortByNicoId_Click(sender As System.Object, e As System.EventArgs) Handles tsmiFileManFolderSortByNicoId.Click
        fileManFolderSort(True)
    End Sub

    Private Sub tsmiSortByFileName_Click(sender As System.Object, e As System.EventArgs) Handles tsmiSortByFileName.Click
        fileSort(False)
    End Sub

    Private Sub tsmiSortByNicoId_Click(sender As System.Object, e As System.EventArgs) Handles tsmiSortByNicoId.Click
        fileSort(True)
    End Sub

    Private Sub tsmiShufful_Click(sender As System.Object, e As System.EventArgs) Handles tsmiShufful.Click
        playingListShufful()
    End Sub

    ''' <summary>
    ''' Only the History and Bookmark tabs are handled; on any other tab nothing is copied.
    ''' </summary>
    Private Sub tsmiMainCopy_Click(sender As System.Object, e As System.EventArgs) Handles tsmiMainCopy.Click
        If tcPlayList.SelectedTab.Name = "tpHistory" Then
            Me.copyNode = Nothing
            Dim d As DataObject = New DataObject
            Dim sCopy As String = ""
            For Each lvi As System.Windows.Forms.ListViewItem In lvHistory.SelectedItems
                ' lvi.Index is used to read the shared list, which relies on the list view rows
                ' and clsCommon.playListHistory staying index-aligned.
                Dim s As String = clsCommon.playListHistory(lvi.Index).movieFilePath
                ' Every path is followed by CRLF, so two rows give path1, CRLF, path2, CRLF. The
                ' trailing CRLF leaves an empty last piece when the text is split on paste.
                sCopy += s & vbCrLf
            Next

            d.SetData(DataFormats.Text, sCopy)
            ' True keeps the data on the clipboard after the application exits.
            Clipboard.SetDataObject(d, True)
        End If
        If tcPlayList.SelectedTab.Name = "tpBookmark" Then
            Me.copyNode = Nothing
            Dim d As DataObject = New DataObject
            Dim sCopy As String = ""
            For Each lvi As System.Windows.Forms.ListViewItem In lvBookmark.SelectedItems
                Dim s As String = clsCommon.playListBookmark(lvi.Index).movieFilePath
                sCopy += s & vbCrLf
            Next

            d.SetData(DataFormats.Text, sCopy)
            Clipboard.SetDataObject(d, True)
        End If
    End Sub

    ''' <summary>
    ''' Each accepted file is added to the shared list and to the view in the same step, which keeps
    ''' them index-aligned for the copy handler.
    ''' </summary>
    Private Sub tsmiMainPaste_Click(sender As System.Object, e As System.EventArgs) Handles tsmiMainPaste.Click
        If tcPlayList.SelectedTab.Name = "tpHistory" Then
            Dim d As IDataObject = Clipboard.GetDataObject()
            If d.GetDataPresent(DataFormats.Text) Then
                ' Pieces that fail File.Exists are dropped, such as the empty piece after the
                ' trailing CRLF, folders and missing paths.
                Dim s() As String = Split(CStr(d.GetData(DataFormats.Text)), vbCrLf)
                For Each f As String In s
                    If System.IO.File.Exists(f) = True Then
                        Dim pl As clsPlayList = New clsPlayList
                        pl.movieFilePath = f
                        clsCommon.playListHistory.Add(pl)

                        Dim li As ListViewItem = New ListViewItem(System.IO.Path.GetFileName(pl.movieFilePath))
                        lvHistory.Items.Add(li)
                    End If
                Next
            End If
            ' This is a separate If, not an Else. When the clipboard holds both text and a file
            ' drop, both are processed, so duplicate paths are added again.
            If d.GetDataPresent(DataFormats.FileDrop) Then
                Dim s() As String = CType(d.GetData(DataFormats.FileDrop, False), String())
                For Each f As String In s
                    If System.IO.File.Exists(f) = True Then
                        Dim pl As clsPlayList = New clsPlayList
                        pl.movieFilePath = f
                        clsCommon.playListHistory.Add(pl)

                        Dim li As ListViewItem = New ListViewItem(System.IO.Path.GetFileName(pl.movieFilePath))
                        lvHistory.Items.Add(li)
                    End If
                Next
            End If
        End If
        ' The same two-format paste as for History, but it fills clsCommon.playListBookmark and
        ' lvBookmark.
        If tcPlayList.SelectedTab.Name = "tpBookmark" Then
            Dim d As IDataObject = Clipboard.GetDataObject()
            If d.GetDataPresent(System.Windows.Forms.DataFormats.Text) Then
                Dim s() As String = Split(CStr(d.GetData(DataFormats.Text)), vbCrLf)
                For Each f As String In s
                    If System.IO.File.Exists(f) = True Then
                        Dim pl As clsPlayList = New clsPlayList
                        pl.movieFilePath = f
                        clsCommon.playListBookmark.Add(pl)

                        Dim li As ListViewItem = New ListViewItem(System.IO.Path.GetFileName(pl.movieFilePath))
                        lvBookmark.Items.Add(li)
                    End If
                Next
            End If
            If d.GetDataPresent(DataFormats.FileDrop) Then
                Dim s() As String = CType(d.GetData(DataFormats.FileDrop, False), String())
                For Each f As String In s
                    If System.IO.File.Exists(f) = True Then
                        Dim pl As clsPlayList = New clsPlayList
                        pl.movieFilePath = f
                        clsCommon.playListBookmark.Add(pl)

                        Dim li As ListViewItem = New ListViewItem(System.IO.Path.GetFileName(pl.movieFilePath))
                        lvBookmark.Items.Add(li)
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the selected playing-list paths in SelectedIndices order, reading
    ''' clsCommon.seqPlayList directly by row index.
    ''' </summary>
    Private Sub tsmiPlayingFileListCopy_Click(sender As System.Object, e As System.EventArgs) Handles tsmiPlayingFileListCopy.Click
        Me.copyNode = Nothing
        Dim d As DataObject = New DataObject
        Dim sCopy As String = ""
        For Each i As Integer In Me.lvPlayingFileList.SelectedIndices
            Dim s As String = clsCommon.seqPlayList(i).movieFilePath
            sCopy += s & vbCrLf
        Next

        d.SetData(DataFormats.Text, sCopy)
        Clipboard.SetDataObject(d, True)
    End Sub

    ''' <summary>
    ''' Pastes into the playing list. It appends to the running sequence when seqPlayFlg is True;
    ''' otherwise it hands the paths to mainWindow.createPlayList.
    ''' </summary>
    Private Sub tsmiPlayingFileListPaste_Click(sender As System.Object, e As System.EventArgs) Handles tsmiPlayingFileListPaste.Click
        Dim d As IDataObject = Clipboard.GetDataObject()
        Dim block As Boolean = False

        Try

            ' The lock is held for the whole paste, including the createPlayList call.
            Threading.Monitor.Enter(clsCommon.syncPlayNext, block)

            If d.GetDataPresent(DataFormats.Text) Then
                ' While a sequence is playing, only existing files are appended, each marked
                ' unplayed; directories are ignored on this path.
                If clsCommon.seqPlayFlg = True Then
                    Dim s() As String = Split(CStr(d.GetData(DataFormats.Text)), vbCrLf)
                    For Each f As String In s
                        If IO.File.Exists(f) = True Then
                            Dim pl As clsPlayList = New clsPlayList
                            pl.movieFilePath = f
                            pl.bPlayed = False
                            clsCommon.seqPlayList.Add(pl)

                            Dim li As ListViewItem = New ListViewItem(System.IO.Path.GetFileName(pl.movieFilePath))
                            lvPlayingFileListItems.Add(li)
                        End If
                    Next
                    ' VirtualListSize must grow to the new cache count, or the view never asks for
                    ' the appended rows.
                    Me.lvPlayingFileList.VirtualListSize = Me.lvPlayingFileListItems.Count
                Else
                    Dim s As String = CStr(d.GetData(DataFormats.Text))
                    Dim movieFiles As List(Of String) = New List(Of String)

                    ' With no sequence playing, directories are kept as well as files, and the
                    ' whole list is passed on in one call.
                    For Each f As String In Split(s, vbCrLf)
                        If System.IO.File.Exists(f) Then
                            movieFiles.Add(f)
                        ElseIf System.IO.Directory.Exists(f) Then
                            movieFiles.Add(f)
                        End If
                    Next

                    ' Called even when no piece survived, in which case the list is empty.
                    Me.mainWindow.createPlayList(movieFiles)
                End If
            End If
            If d.GetDataPresent(DataFormats.FileDrop) Then
                If clsCommon.seqPlayFlg = True Then
                    Dim s() As String = CType(d.GetData(DataFormats.FileDrop, False), String())
                    For Each f As String In s
                        If IO.File.Exists(f) = True Then
                            Dim pl As clsPlayList = New clsPlayList
                            pl.movieFilePath = f
                            pl.bPlayed = False
                            clsCommon.seqPlayList.Add(pl)

                            Dim li As ListViewItem = New ListViewItem(System.IO.Path.GetFileName(pl.movieFilePath))
                            lvPlayingFileListItems.Add(li)
                        End If
                    Next
                    Me.lvPlayingFileList.VirtualListSize = Me.lvPlayingFileListItems.Count
                Else
                    Dim s() As String = CType(d.GetData(DataFormats.FileDrop, False), String())
                    Dim movieFiles As List(Of String) = New List(Of String)

                    For Each f As String In s
                        If IO.File.Exists(f) Then
                            movieFiles.Add(f)
                        ElseIf IO.Directory.Exists(f) Then
                            movieFiles.Add(f)
                        End If
                    Next

                    Me.mainWindow.createPlayList(movieFiles)
                End If
            End If

            ' Released here on success, and by the Catch only if the lock was taken.
            Threading.Monitor.Exit(clsCommon.syncPlayNext)

        Catch ex As Exception
            If block Then
                Threading.Monitor.Exit(clsCommon.syncPlayNext)
            End If
        End Try

        ' Cleared on every exit, including after a swallowed exception.
        Me.commentPlayer.playListBmp = Nothing
    End Sub


#Region "playingListSort"
    ''' <summary>
    ''' The Items.Count guard keeps an empty playing list from reaching commentPlayer's sort.
    ''' </summary>
    Private Sub tsmiSortFileName_Click(sender As System.Object, e As System.EventArgs) Handles tsmiSortFileName.Click
        If Me.lvPlayingFileList.Items.Count > 0 Then
            Me.commentPlayer.playingListSort(False)
        End If
    End Sub

    Private Sub tsmiSortNicoId_Click(sender As System.Object, e As System.EventArgs) Handles tsmiSortNicoId.Click
        If Me.lvPlayingFileList.Items.Count > 0 Then
            Me.commentPlayer.playingListSort(True)
        End If
    End Sub

    Private Sub tsmiSortUpdateDate_Click(sender As System.Object, e As System.EventArgs) Handles tsmiSortUpdateDate.Click
        If Me.lvPlayingFileList.Items.Count > 0 Then
            Me.commentPlayer.playingListSortUpdateDate()
        End If
    End Sub

    ''' <summary>
    ''' Also guarded, so a shuffle is only requested when the playing list has rows.
    ''' </summary>
    Private Sub tsmiPlayListShufful_Click(sender As System.Object, e As System.EventArgs) Handles tsmiPlayListShufful.Click
        If Me.lvPlayingFileList.Items.Count > 0 Then
            Me.commentPlayer.playingListShufful()
        End If
    End Sub

    ''' <summary>
    ''' Unlike the guarded update-date entry above, this one has no empty-list check and sorts
    ''' through this form's own method.
    ''' </summary>
    Private Sub tsmiPlayingFileSortByUpdateDate_Click(sender As System.Object, e As System.EventArgs) Handles tsmiPlayingFileSortByUpdateDate.Click
        playingListSortUpdateDate()
    End Sub
#End Region

End Class

''' <summary>
''' Orders ListViewItem objects by their current Index, so a sort with it reproduces the existing
''' row order.
''' </summary>
Public Class ListViewIndexComparer
    Implements IComparer


    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        ' The difference gives the required sign: indices 2 and 5 give -3, so row 2 comes first.
        ' Indices are non-negative, so the subtraction cannot overflow.
        Return (CType(x, ListViewItem).Index - CType(y, ListViewItem).Index)
    End Function
End Class
