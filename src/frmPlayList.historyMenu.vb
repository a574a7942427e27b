' Imports playlist files into the history or bookmark lists and handles the context-menu and drag
' actions for those two list views. The two import methods turn a file into lines and append each
' existing path to a clsPlayList list and a ListView. They keep the list and view parallel, so
' item i of the view describes element i of the list, and the later handlers rely on this when
' they index by lvi.Index. The sequential and random play handlers copy the selected entries into
' seqPlayList under the syncPlayNext lock before calling mainWindow.seqPlayNext.
' drawPlayingFileList rebuilds the virtual playing list from the same collection under the same
' lock.
Option Explicit On
Imports commeon.clsCommon
Partial Public Class frmPlayList
  Inherits System.Windows.Forms.Form

  'テキスト形式（フルパス版）のプレイリストを取り込む
  Private Sub addTxtFile(file As String, ByRef playList As List(Of clsPlayList), ByRef lvList As ListView)
    ' Reads the whole file as Shift_JIS, with no BOM check. This matches what tsmiExport_Click
    ' writes.
    Dim objStreamReader As New System.IO.StreamReader(file, System.Text.Encoding.GetEncoding("shift_jis"))
    Dim strStreamReader As String = objStreamReader.ReadToEnd()
    objStreamReader.Close()
    ' Lines break only at CR+LF pairs, so a file that uses a lone LF arrives as one long line.
    Dim lines() As String = Split(strStreamReader, vbCrLf)

    For Each line As String In lines
      If line.Trim().Length = 0 Then Continue For
      Try
        ' Lines that are not existing files are dropped silently, and so is any line whose
        ' existence check throws. Nothing is added for them, so the list and the view stay the
        ' same length.
        If System.IO.File.Exists(line) = False Then
          Continue For
        End If
      Catch ex As Exception
        Continue For
      End Try

      ' Each accepted path is appended to playList and lvList together. This keeps index i in both
      ' referring to the same entry, which other handlers require. The empty sub-item fills the
      ' second column.
      Dim newPlayList As New clsPlayList
      newPlayList.movieFilePath = line
      playList.Add(newPlayList)
      Dim lvi As New ListViewItem(System.IO.Path.GetFileName(newPlayList.movieFilePath))
      lvi.SubItems.Add("")
      lvList.Items.Add(lvi)
    Next
  End Sub

  'M3U形式（相対パス対応版）のプレイリストを取り込む
  Friend Shared Sub addM3uFile(file As String, ByRef playList As List(Of clsPlayList), ByRef lvList As ListView)
    ' A .m3u8 extension always means UTF-8. For other extensions a recognised BOM decides the
    ' encoding, and Shift_JIS is used when there is none.
    Dim encoding As System.Text.Encoding = Nothing
    If System.IO.Path.GetExtension(file).ToLower() = ".m3u8" Then
      encoding = System.Text.Encoding.GetEncoding("utf-8")
    Else
      Dim src() As Byte = System.IO.File.ReadAllBytes(file)
      Dim enc As System.Text.Encoding = DetectEncodingFromBOM(src)
      If enc Is Nothing Then
        encoding = System.Text.Encoding.GetEncoding("shift_jis")
      Else
        encoding = enc
      End If
    End If

    Dim objStreamReader As New System.IO.StreamReader(file, encoding)
    Dim strStreamReader As String = objStreamReader.ReadToEnd()
    objStreamReader.Close()
    Dim lines() As String = Split(strStreamReader, vbCrLf)

    For Each line As String In lines
      ' A line is treated as a comment only when "#" is its very first character; a line with
      ' leading spaces before "#" is kept as a path.
      If line.Trim().Length = 0 Then Continue For
      'コメント行は読み飛ばす
      If line.IndexOf("#") = 0 Then Continue For
      ' Relative entries are resolved against the playlist's own folder, e.g. list D:\music\a.m3u
      ' with line "x\b.mp4" becomes D:\music\x\b.mp4.
      If System.IO.Path.IsPathRooted(line) = False Then
        '相対パスを絶対パスに変換する
        line = System.IO.Path.GetDirectoryName(file) & "\" & line
      End If
      ' Same filter as addTxtFile: missing paths, or paths whose check throws, are skipped so the
      ' list and view stay parallel.
      Try
        If System.IO.File.Exists(line) = False Then
          Continue For
        End If
      Catch ex As Exception
        Continue For
      End Try

      Dim newPlayList As New clsPlayList
      newPlayList.movieFilePath = line
      playList.Add(newPlayList)
      Dim lvi As New ListViewItem(System.IO.Path.GetFileName(newPlayList.movieFilePath))
      lvi.SubItems.Add("")
      lvList.Items.Add(lvi)
    Next
  End Sub

  'BOMを見てテキストファイルの種類を判定する
  Public Shared Function DetectEncodingFromBOM(ByVal bytes As Byte()) As System.Text.Encoding
    ' The order of checks matters. FE FF and FF FE need two bytes, EF BB BF needs three, and 00 00
    ' FE FF needs four. A shorter array returns Nothing before any longer pattern is read. Nothing
    ' means no BOM was recognised, and addM3uFile then uses Shift_JIS.
    If bytes.Length < 2 Then
      Return Nothing
    End If

    'EF BB BF                      UTF-8
    'FF FE                         UTF-16 (Little-Endian)
    'FE FF                         UTF-16 (Big-Endian)
    'FF FE 00 00                   UTF-32 (Little-Endian)
    '00 00 FE FF                   UTF-32 (Big-Endian)

    If bytes(0) = &HFE AndAlso bytes(1) = &HFF Then
      '       &HFE == 11111110
      '       &HFF == 11111111
      Return New System.Text.UnicodeEncoding(True, True)
    End If

    ' FF FE begins both the UTF-16 LE and the UTF-32 LE BOM, so the next two bytes decide. FF FE
    ' 00 00 gives UTF-32 LE, and FF FE 41 00 gives UTF-16 LE.
    If bytes(0) = &HFF AndAlso bytes(1) = &HFE Then
      '       &HFF == 11111111
      '       &HFE == 11111110
      If 4 <= bytes.Length AndAlso bytes(2) = &H0 AndAlso bytes(3) = &H0 Then
        Return New System.Text.UTF32Encoding(False, True)
      End If
      Return New System.Text.UnicodeEncoding(False, True)
    End If

    If bytes.Length < 3 Then
      Return Nothing
    End If
    If bytes(0) = &HEF AndAlso bytes(1) = &HBB AndAlso bytes(2) = &HBF Then
      '       &HEF == 11101111
      '       &HBB == 10111011
      '       &HBF == 10111111
      Return New System.Text.UTF8Encoding(True, True)
    End If

    If bytes.Length < 4 Then
      Return Nothing
    End If
    If bytes(0) = &H0 AndAlso bytes(1) = &H0 AndAlso _
        bytes(2) = &HFE AndAlso bytes(3) = &HFF Then
      '       &HFE == 11111110
      '       &HFF == 11111111
      Return New System.Text.UTF32Encoding(True, True)
    End If
    Return Nothing
  End Function

  Private Sub lvBookmark_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles lvBookmark.ItemDrag
    ' A drag starts only when at most one item is selected. The data object carries the item, its
    ' index and the file path as FileDrop, so both in-form reordering and drops into other
    ' applications can read it.
    If lvBookmark.SelectedItems.Count <= 1 Then
      Dim selectedFiles As New List(Of String)
      For Each lvi As ListViewItem In lvBookmark.SelectedItems
        selectedFiles.Add(playListBookmark.Item(lvi.Index).movieFilePath)
      Next
      If selectedFiles.Count > 0 Then
        Dim dragFiles As String() = selectedFiles.ToArray()
        Dim dObj As New DataObject()
        Dim lvi As ListViewItem = DirectCast(e.Item, ListViewItem)
        dObj.SetData(lvi)              'ListViewItem
        dObj.SetData(lvi.Index)        'ソースリストのインデックス
        dObj.SetData(DataFormats.FileDrop, dragFiles)
        lvHistory.DoDragDrop(dObj, DragDropEffects.Copy Or DragDropEffects.Move)
      End If
    End If
  End Sub
  Private Sub lvBookmark_DragOver(sender As Object, e As DragEventArgs) Handles lvBookmark.DragOver
    ' Screen coordinates from the event are converted to list coordinates before hit testing.
    Dim clientPoint As Point = lvBookmark.PointToClient(New Point(e.X, e.Y))
    '一番近い項目のインデックスを取得
    Dim targetIndex As Integer = lvBookmark.InsertionMark.NearestIndex(clientPoint)
    'マウスカーソル下に項目が存在するか調べる
    If targetIndex > -1 Then
      '項目の領域を取得
      Dim bounds As Rectangle = lvBookmark.GetItemRect(targetIndex)
      ' Picks the side by item midpoint. With Top 40 and Height 20, a cursor at Y 55 is past 50,
      ' so the mark appears after the item. A cursor at Y 45 puts it before.
      If clientPoint.Y > bounds.Top + bounds.Height / 2 Then
        '後ろに移動
        lvBookmark.InsertionMark.AppearsAfterItem = True
      Else
        '前に移動
        lvBookmark.InsertionMark.AppearsAfterItem = False
      End If
    End If
    '挿入マークの位置を指定
    lvBookmark.InsertionMark.Index = targetIndex
  End Sub

  Private Sub lvBookmark_DragLeave(sender As Object, e As EventArgs) Handles lvBookmark.DragLeave
    ' Index -1 hides the insertion mark when the drag leaves the list.
    lvBookmark.InsertionMark.Index = -1
  End Sub

  ''' <summary>
  ''' Rebuilds the cached items of the virtual playing list from seqPlayList and scrolls so the last
  ''' played position is visible.
  ''' </summary>
  Private Sub drawPlayingFileList()
    Dim bLock As Boolean = False
    Dim nMarkedIndex As Integer = 0
    lvPlayingFileList.BeginUpdate()
    Try
      ' The lockTaken form of Enter lets the Catch block release the lock only if it was actually
      ' acquired. The normal path releases it right after the copy.
      System.Threading.Monitor.Enter(syncPlayNext, bLock)
      lvPlayingFileListItems.Clear()
      For Each pl As clsPlayList In seqPlayList
        Dim lvi As New System.Windows.Forms.ListViewItem(System.IO.Path.GetFileName(pl.movieFilePath))
        lvPlayingFileListItems.Add(lvi)

        ' nMarkedIndex counts played entries. With three played entries, index 2 is made visible
        ' below.
        If pl.bPlayed = True Then nMarkedIndex += 1
      Next
      ' Setting VirtualListSize makes the virtual list show exactly as many rows as were cached.
      lvPlayingFileList.VirtualListSize = lvPlayingFileListItems.Count
      System.Threading.Monitor.Exit(syncPlayNext)
    Catch ex As Exception
      If bLock = True Then
        System.Threading.Monitor.Exit(syncPlayNext)
      End If
    Finally
      lvPlayingFileList.EndUpdate()
    End Try
    If (lvPlayingFileListItems.Count > 0) AndAlso (nMarkedIndex > 0) Then
      lvPlayingFileList.EnsureVisible(nMarkedIndex - 1)
    End If
  End Sub

  Private Sub tsmiSeqPlay_Click(sender As Object, e As EventArgs) Handles tsmiSeqPlay.Click
    Dim targetlv As ListView = Nothing, targetPlayList As List(Of clsPlayList) = Nothing
    ' The selected tab decides whether the history or the bookmark pair is used as the source.
    If tcPlayList.SelectedTab.Name = "tpHistory" Then
      targetlv = Me.lvHistory
      targetPlayList = playListHistory
    End If
    If tcPlayList.SelectedTab.Name = "tpBookmark" Then
      targetlv = Me.lvBookmark
      targetPlayList = playListBookmark
    End If
    Dim bLock As Boolean = False
    Try
      ' seqPlayList is replaced under the syncPlayNext lock, which drawPlayingFileList also takes.
      System.Threading.Monitor.Enter(syncPlayNext, bLock)
      seqPlayFlg = False
      seqPlayList.Clear()
      Dim i As Integer = 0
      ' i counts every item, selected or not, so targetPlayList(i) is the entry behind the current
      ' row.
      For Each lvi As ListViewItem In targetlv.Items
        If lvi.Selected = True Then
          ' A clone is queued and its bPlayed is reset, so the history or bookmark entry itself
          ' keeps its own state.
          Dim pl As clsPlayList = targetPlayList(i).Clone()
          'CBMファイルはプレイリストに追加しない
          If System.IO.Path.GetExtension(pl.movieFilePath).ToLower() <> ".cbm" Then
            pl.bPlayed = False
            seqPlayList.Add(pl)
            ' seqPlayFlg ends True only if at least one selected entry is not a .cbm file, and
            ' only then does playback start.
            seqPlayFlg = True
          End If
        End If
        i += 1
      Next
      System.Threading.Monitor.Exit(syncPlayNext)
    Catch ex As Exception
      If bLock = True Then
        System.Threading.Monitor.Exit(syncPlayNext)
      End If
    End Try

    bDrawPlayingFileList = True

    If seqPlayFlg = True Then
      mainWindow.seqPlayNext()
    End If
  End Sub

  Private Sub tsmiRandomPlay_Click(sender As Object, e As EventArgs) Handles tsmiRandomPlay.Click
    Dim targetlv As ListView = Nothing, targetPlayList As List(Of clsPlayList) = Nothing
    If tcPlayList.SelectedTab.Name = "tpHistory" Then
      targetlv = Me.lvHistory
      targetPlayList = playListHistory
    End If
    If tcPlayList.SelectedTab.Name = "tpBookmark" Then
      targetlv = Me.lvBookmark
      targetPlayList = playListBookmark
    End If
    Dim bLock As Boolean = False
    Try
      System.Threading.Monitor.Enter(syncPlayNext, bLock)
      seqPlayFlg = False
      seqPlayList.Clear()
      Dim i As Integer = 0
      For Each lvi As ListViewItem In targetlv.Items
        If lvi.Selected = True Then
          Dim pl As clsPlayList = targetPlayList(i).Clone()
          'CBMファイルはプレイリストに追加しない
          If System.IO.Path.GetExtension(pl.movieFilePath).ToLower() <> ".cbm" Then
            pl.bPlayed = False
            seqPlayList.Add(pl)
            seqPlayFlg = True
          End If
        End If
        i += 1
      Next
      Dim arr As clsPlayList() = seqPlayList.ToArray()
      ' Sorting by a fresh Guid per element shuffles the queued entries into random order before
      ' they are put back into seqPlayList.
      Dim arr2 As clsPlayList() = arr.OrderBy(Function(x) Guid.NewGuid()).ToArray()
      seqPlayList.Clear()
      For Each rec As clsPlayList In arr2
        seqPlayList.Add(rec)
      Next
      System.Threading.Monitor.Exit(syncPlayNext)
    Catch ex As Exception
      If bLock = True Then
        System.Threading.Monitor.Exit(syncPlayNext)
      End If
    End Try

    bDrawPlayingFileList = True

    If seqPlayFlg = True Then
      mainWindow.seqPlayNext()
    End If
  End Sub

  Private Sub lvHistory_ColumnWidthChanged(sender As Object, e As ColumnWidthChangedEventArgs) Handles lvHistory.ColumnWidthChanged
    ' While bLoading is set, width changes are not stored in playListHistoryColumnWidths.
    If bLoading = False Then
      playListHistoryColumnWidths = lvHistory.Columns(0).Width
    End If
  End Sub

  Private Sub lvBookmark_ColumnWidthChanged(sender As Object, e As ColumnWidthChangedEventArgs) Handles lvBookmark.ColumnWidthChanged
    If bLoading = False Then
      playListBookmarkColumnWidths = lvBookmark.Columns(0).Width
    End If
  End Sub

  Private Sub tsmiAllSelect_Click(sender As Object, e As EventArgs) Handles tsmiAllSelect.Click
    If tcPlayList.SelectedTab.Name = "tpHistory" Then
      For Each lvi As ListViewItem In lvHistory.Items
        lvi.Selected = True
      Next
    End If
    If tcPlayList.SelectedTab.Name = "tpBookmark" Then
      For Each lvi As ListViewItem In lvBookmark.Items
        lvi.Selected = True
      Next
    End If
  End Sub

  ''' <summary>
  ''' Sorts only the selected entries among themselves and writes them back into the slots those
  ''' entries held. For example, selected rows 1, 4 and 6 holding c, a and b become a, b and c,
  ''' while unselected rows keep their place. bNicoIdSort is passed to clsFileNameSorter.
  ''' </summary>
  Private Sub fileSort(bNicoIdSort As Boolean)
    If tcPlayList.SelectedTab.Name = "tpHistory" Then
      Dim src As New List(Of clsPlayList)
      For Each lvi As ListViewItem In lvHistory.SelectedItems
        src.Add(playListHistory.Item(lvi.Index))
      Next

      Dim sorter As New clsFileNameSorter()
      sorter.bNicoIdSort = bNicoIdSort
      Dim src2 As clsPlayList() = src.ToArray()
      Array.Sort(src2, sorter)
      Dim dest As New List(Of clsPlayList)
      For Each pl As clsPlayList In src2
        dest.Add(pl)
      Next
      Dim idx As Integer = 0
      ' SelectedItems is enumerated in the same order as when src was built, so idx maps the k-th
      ' selected slot to the k-th sorted entry.
      For Each lvi As ListViewItem In lvHistory.SelectedItems
        playListHistory.Item(lvi.Index) = dest.Item(idx)
        idx += 1
      Next

      lvHistory.BeginUpdate()
      idx = 0
      ' Every row is replaced with a new item showing the file name, so the view matches the
      ' reordered list.
      For Each pl As clsPlayList In playListHistory
        Dim lvi As New System.Windows.Forms.ListViewItem(System.IO.Path.GetFileName(pl.movieFilePath))
        lvHistory.Items.Item(idx) = lvi
        idx += 1
      Next
      lvHistory.EndUpdate()
    End If
    If tcPlayList.SelectedTab.Name = "tpBookmark" Then
      Dim src As New List(Of clsPlayList)
      For Each lvi As ListViewItem In lvBookmark.SelectedItems
        src.Add(playListBookmark.Item(lvi.Index))
      Next

      Dim sorter As New clsFileNameSorter()
      sorter.bNicoIdSort = bNicoIdSort
      Dim src2 As clsPlayList() = src.ToArray()
      Array.Sort(src2, sorter)
      Dim dest As New List(Of clsPlayList)
      For Each pl As clsPlayList In src2
        dest.Add(pl)
      Next
      Dim idx As Integer = 0
      For Each lvi As ListViewItem In lvBookmark.SelectedItems
        playListBookmark.Item(lvi.Index) = dest.Item(idx)
        idx += 1
      Next

      lvBookmark.BeginUpdate()
      idx = 0
      For Each pl As clsPlayList In playListBookmark
        Dim lvi As New System.Windows.Forms.ListViewItem(System.IO.Path.GetFileName(pl.movieFilePath))
        lvBookmark.Items.Item(idx) = lvi
        idx += 1
      Next
      lvBookmark.EndUpdate()
    End If
    ' bCurrentRedraw is set once, whichever tab was sorted.
    bCurrentRedraw = True
  End Sub

  Private Sub tsmiSort_Click(sender As Object, e As EventArgs) Handles tsmiSort.Click

  End Sub

  Private Sub tsmiExport_Click(sender As Object, e As EventArgs) Handles tsmiExport.Click

    '初期表示するファイル名を決定する
    Dim defaultFilename As String = "new.m3u"
    ' The first selected entry's file name, without its extension, becomes the suggested name.
    ' With no selection the name stays "new.m3u" and becomes "new.m3u.m3u" after the extension is
    ' appended below.
    If tcPlayList.SelectedTab.Name = "tpHistory" Then
      For Each lvi As ListViewItem In lvHistory.Items
        If lvi.Selected = True Then
          defaultFilename = System.IO.Path.GetFileNameWithoutExtension(playListHistory(lvi.Index).movieFilePath)
          Exit For
        End If
      Next
    End If
    If tcPlayList.SelectedTab.Name = "tpBookmark" Then
      For Each lvi As ListViewItem In lvBookmark.Items
        If lvi.Selected = True Then
          defaultFilename = System.IO.Path.GetFileNameWithoutExtension(playListBookmark(lvi.Index).movieFilePath)
          Exit For
        End If
      Next
    End If

    Dim svDlg As New SaveFileDialog

    svDlg.FileName = defaultFilename & ".m3u"
    svDlg.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)

    '[ファイルの種類]に表示される選択肢を指定する
    svDlg.Filter = "テキストファイル(*.m3u)|*.m3u|すべてのファイル(*.*)|*.*"

    ' FilterIndex is 1-based, so 2 preselects the all-files choice.
    svDlg.FilterIndex = 2

    svDlg.Title = "保存先のファイルを選択してください"

    svDlg.RestoreDirectory = True
    svDlg.OverwritePrompt = True

    svDlg.CheckPathExists = True

    If svDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
      If tcPlayList.SelectedTab.Name = "tpHistory" Then
        ' Code page 932 is Shift_JIS, the encoding that addTxtFile, and addM3uFile without a BOM,
        ' use to read the file back. The False argument overwrites any existing file, and each
        ' selected full path becomes one line.
        Dim sw As New System.IO.StreamWriter(svDlg.FileName, False, System.Text.Encoding.GetEncoding(932))
        For Each lvi As ListViewItem In lvHistory.Items
          If lvi.Selected = True Then
            Dim pl As clsPlayList = playListHistory(lvi.Index)
            sw.WriteLine(pl.movieFilePath)
          End If
        Next
        sw.Close()
      End If
      If tcPlayList.SelectedTab.Name = "tpBookmark" Then
        Dim sw As New System.IO.StreamWriter(svDlg.FileName, False, System.Text.Encoding.GetEncoding(932))
        For Each lvi As ListViewItem In lvBookmark.Items
          If lvi.Selected = True Then
            Dim pl As clsPlayList = playListBookmark(lvi.Index)
            sw.WriteLine(pl.movieFilePath)
          End If
        Next
        sw.Close()
      End If
    End If
  End Sub

  ''' <summary>
  ''' Marks each history entry as a hit or not, colours its row, and scrolls to the first hit. It
  ''' then moves the search text to the top of the search history.
  ''' </summary>
  Private Sub searchKeywordHistory()
    Dim lvi As ListViewItem = Nothing
    Dim nHitCount As Integer = 0

    lvHistory.BeginUpdate()
    Dim idx As Integer = 0
    For Each pl As clsPlayList In playListHistory
      If cbSearchHistory.Text.Length > 0 Then
        ' Both sides are lower-cased and widened to full-width characters, so a half-width query
        ' also matches full-width names. A case-insensitive substring test then decides the hit.
        If StrConv(System.IO.Path.GetFileName(pl.movieFilePath).ToLower(), VbStrConv.Wide).Contains(StrConv(cbSearchHistory.Text.ToLower(), VbStrConv.Wide)) = True Then
          playListHistory(idx).bSearchHit = True
          lvHistory.Items(idx).BackColor = Color.Aqua
          If lvi Is Nothing Then
            lvi = lvHistory.Items(idx)
          End If
          nHitCount += 1
        Else
          playListHistory(idx).bSearchHit = False
          lvHistory.Items(idx).BackColor = Color.Azure
        End If
      Else
        ' An empty query clears every hit flag and restores the normal background.
        playListHistory(idx).bSearchHit = False
        lvHistory.Items(idx).BackColor = Color.Azure
      End If
      idx += 1
    Next
    lvHistory.EndUpdate()
    If lvi IsNot Nothing Then
      lvi.EnsureVisible()
    End If
    If cbSearchHistory.Text = "" Then
      lblResultHistory.Text = ""
    Else
      lblResultHistory.Text = nHitCount & "件"
    End If
    If cbSearchHistory.Text.Length > 0 Then
      ' The handler is detached while the combo items change, so editing them does not raise
      ' cbSearchHistory_SelectedIndexChanged. It is attached again afterwards.
      RemoveHandler cbSearchHistory.SelectedIndexChanged, AddressOf cbSearchHistory_SelectedIndexChanged
      Dim src As String = cbSearchHistory.Text
      Dim idx2 As Integer = 0
      ' A text already in the history is removed from both the list and the combo at the same
      ' index, so an entry occurs only once. The current text is then inserted at position 0 of
      ' both, which keeps them parallel.
      For Each s As String In searchHistoryHistory
        If s.Equals(cbSearchHistory.Text) = True Then
          searchHistoryHistory.RemoveAt(idx2)
          cbSearchHistory.Items.RemoveAt(idx2)
          Exit For
        End If
        idx2 += 1
      Next
      searchHistoryHistory.Insert(0, src)
      cbSearchHistory.Items.Insert(0, src)
      cbSearchHistory.Text = src
      AddHandler cbSearchHistory.SelectedIndexChanged, AddressOf cbSearchHistory_SelectedIndexChanged
    End If
    ' The text "/clear" is first added like any other query, and then the whole search history and
    ' the box are emptied.
    If cbSearchHistory.Text = "/clear" Then
      searchHistoryHistory.Clear()
      cbSearchHistory.Items.Clear()
      cbSearchHistory.Text = ""
    End If
  End Sub

  Private Sub txtSearchHistory_TextChanged(sender As Object, e As EventArgs)
    ' Runs the history search again for the current text.
    searchKeywordHistory()
  End Sub

  ''' <summary>
  ''' Works like searchKeywordHistory for the bookmark list, with its own colours, label and search
  ''' history.
  ''' </summary>
  Private Sub searchKeywordBookmark()
    Dim lvi As ListViewItem = Nothing
    Dim nHitCount As Integer = 0

    lvBookmark.BeginUpdate()
    Dim idx As Integer = 0
    For Each pl As clsPlayList In playListBookmark
      If cbSearchBookmark.Text.Length > 0 Then
        ' Uses the same width- and case-insensitive substring test as the history search.
        If StrConv(System.IO.Path.GetFileName(pl.movieFilePath).ToLower(), VbStrConv.Wide).Contains(StrConv(cbSearchBookmark.Text.ToLower(), VbStrConv.Wide)) = True Then
          playListBookmark(idx).bSearchHit = True
          lvBookmark.Items(idx).BackColor = Color.Orange
          If lvi Is Nothing Then
            lvi = lvBookmark.Items(idx)
          End If
          nHitCount += 1
        Else
          playListBookmark(idx).bSearchHit = False
          lvBookmark.Items(idx).BackColor = Color.Ivory
        End If
      Else
        playListBookmark(idx).bSearchHit = False
        lvBookmark.Items(idx).BackColor = Color.Ivory
      End If
      idx += 1
    Next
    lvBookmark.EndUpdate()
    If lvi IsNot Nothing Then
      lvi.EnsureVisible()
    End If
    If cbSearchBookmark.Text = "" Then
      lblResultBookmark.Text = ""
    Else
      lblResultBookmark.Text = nHitCount & "件"
    End If
    If cbSearchBookmark.Text.Length > 0 Then
      ' The handler is detached while the items change and attached again afterwards.
      RemoveHandler cbSearchBookmark.SelectedIndexChanged, AddressOf cbSearchBookmark_SelectedIndexChanged
      Dim src As String = cbSearchBookmark.Text
      Dim idx2 As Integer = 0
      For Each s As String In searchBookmarkHistory
        If s.Equals(cbSearchBookmark.Text) = True Then
          searchBookmarkHistory.RemoveAt(idx2)
          cbSearchBookmark.Items.RemoveAt(idx2)
          Exit For
        End If
        idx2 += 1
      Next
      searchBookmarkHistory.Insert(0, src)
      cbSearchBookmark.Items.Insert(0, src)
      cbSearchBookmark.Text = src
      AddHandler cbSearchBookmark.SelectedIndexChanged, AddressOf cbSearchBookmark_SelectedIndexChanged
    End If
    ' "/clear" empties the bookmark search history after it has been added.
    If cbSearchBookmark.Text = "/clear" Then
      searchBookmarkHistory.Clear()
      cbSearchBookmark.Items.Clear()
      cbSearchBookmark.Text = ""
    End If
  End Sub

End Class
