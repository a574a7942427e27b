' Runs the history and bookmark tabs of the play list form, where each ListView shows the file
' names of a shared list in clsCommon (playListHistory or playListBookmark) in the same order, so
' a row's Index is also its list position. Every add, delete and move therefore changes the list
' and the ListView together, at the same positions. Right-click handlers set up the shared cmsMain
' menu for the current selection, and key handlers give select all, search focus, copy and paste
' of paths, delete and open. addPlayListBookmark and addPlayListHistory append entries from other
' callers and update Instance's ListViews when isInstance is set. Drag handlers reorder history
' rows and take in dropped files, expanding text and m3u play lists through addTxtFile and
' addM3uFile.
Option Infer Off

Imports System.IO
Imports System.Xml.Serialization

Partial Public Class frmPlayList
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ListViewにカーソルを合わせてマウスのボタンが離されたとき
    ''' </summary>
    ''' <remarks>右クリックの場合、コンテキストメニュー表示</remarks>
    Private Sub lvHistory_MouseUp(sender As Object, e As MouseEventArgs) Handles lvHistory.MouseUp

        ' Only the right button opens the menu, and which items it offers depends on whether the
        ' release point is over the focused row.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then

            ' クリックされたアイテムを取得する
            ' クリックされた位置が項目の範囲内にある時
            If lvHistory.FocusedItem IsNot Nothing AndAlso lvHistory.FocusedItem.Bounds.Contains(e.Location) = True Then

                ' Everything is made visible first, because the empty-area branch below hides most
                ' items and cmsMain is shared with lvBookmark, so an earlier hidden state would
                ' otherwise carry over.
                For Each ms As Object In cmsMain.Items
                    ms.Visible = True
                Next

                '検索を一つでもしているか
                Dim n As Integer = 0
                ' Counts search hits across the whole history list, not just the selection; the
                ' count only decides whether the search-result play items are enabled.
                For Each key As clsPlayList In clsCommon.playListHistory
                    If key.bSearchHit = True Then
                        n += 1
                    End If
                Next

                For Each ts As Object In cmsMain.Items

                    ' With several rows selected, only sequential and random playback of the
                    ' selection is offered, and the actions that need exactly one file are
                    ' disabled.
                    If lvHistory.SelectedItems.Count > 1 Then
                        tsmiOpen.Enabled = False 'どれでも開く
                        tsmiSeqPlay.Enabled = True '順番に再生
                        tsmiRandomPlay.Enabled = True 'ランダムに再生
                        tsmiOpenFolder.Enabled = False 'フォルダーで選択
                        tsmiFileDetail.Enabled = False 'プロパティ表示
                        tsmiAfterSeqPlay.Enabled = False '後に順番に再生
                        tsmiBookmarkImport.Enabled = False 'ブックマークをインポート
                    Else
                        tsmiOpen.Enabled = True 'どれでも開く
                        tsmiSeqPlay.Enabled = False '順番に再生
                        tsmiRandomPlay.Enabled = False 'ランダムに再生
                        tsmiOpenFolder.Enabled = True 'フォルダーで選択
                        tsmiFileDetail.Enabled = True 'プロパティ表示
                        tsmiAfterSeqPlay.Enabled = True '後に順番に再生

                        ' The selected row's Index is used directly as the playListHistory
                        ' position; the comparison ignores case, so "clip.CBM" gives ".cbm" and
                        ' enables bookmark import.
                        If Path.GetExtension(clsCommon.playListHistory(lvHistory.SelectedItems.Item(0).Index).movieFilePath).ToLower = ".cbm" Then
                            tsmiBookmarkImport.Enabled = True 'ブックマークをインポート
                        Else
                            tsmiBookmarkImport.Enabled = False 'ブックマークをインポート
                        End If
                    End If

                    ' n > 0 means at least one history entry is marked bSearchHit by a search.
                    If n > 0 Then
                        tsmiSearchSeqPlay.Enabled = True '検索結果を順番に開く
                        tsmiSearchRandomPlay.Enabled = True 'ランダムに再生
                    Else
                        tsmiSearchSeqPlay.Enabled = False '検索結果を順番に開く
                        tsmiSearchRandomPlay.Enabled = False 'ランダムに再生
                    End If

                    If ts.Name = "tsmiBookmarkImport" Then
                    End If

                Next

                ' Cursor.Position is in screen coordinates, which ContextMenuStrip.Show(Point)
                ' expects, unlike e.Location, which is relative to the ListView.
                cmsMain.Show(Cursor.Position)
            Else
                ' A click on empty space keeps only select all, select search hits and paste.
                ' Every item's Visible is written, and the mixed-case member names work because
                ' members of an Object are resolved late and without regard to case.
                For Each ms As Object In cmsMain.Items
                    If ms.Name = "tsmiAllSelect" Then '全選択
                        ms.Visible = True
                    ElseIf ms.name = "tsmiSearchSelect" Then '検索されたものを選択
                        ms.visible = True
                    ElseIf ms.name = "tsmiMainPaste" Then '貼り付け
                        ms.visible = True
                    Else
                        ms.visible = False
                    End If
                Next
                cmsMain.Show(Cursor.Position)
            End If

        End If
    End Sub

    ''' <summary>
    ''' ListViewにカーソルを合わせてマウスのボタンが離されたとき
    ''' </summary>
    ''' <remarks>右クリックの場合、コンテキストメニュー表示</remarks>
    Private Sub lvBookmark_MouseUp(sender As Object, e As MouseEventArgs) Handles lvBookmark.MouseUp

        ' Same menu rules as lvHistory_MouseUp, applied to lvBookmark and playListBookmark.
        If e.Button = MouseButtons.Right Then

            ' クリックされたアイテムを取得する
            ' クリックされた位置が項目の範囲内にある時
            If lvBookmark.FocusedItem IsNot Nothing AndAlso lvBookmark.FocusedItem.Bounds.Contains(e.Location) = True Then

                For Each ms As Object In cmsMain.Items
                    ms.visible = True
                Next

                '検索を一つでもしているか
                Dim n As Integer = 0
                ' Search hits are counted over the bookmark list only.
                For Each key As clsPlayList In clsCommon.playListBookmark
                    If key.bSearchHit = True Then
                        n += 1
                    End If
                Next

                For Each ts As Object In cmsMain.Items

                    If lvBookmark.SelectedItems.Count > 1 Then
                        tsmiOpen.Enabled = False 'どれでも開く
                        tsmiSeqPlay.Enabled = True '順番に再生
                        tsmiRandomPlay.Enabled = True 'ランダムに再生
                        tsmiOpenFolder.Enabled = False 'フォルダーで選択
                        tsmiFileDetail.Enabled = False 'プロパティ表示
                        tsmiAfterSeqPlay.Enabled = False '後に順番に再生
                        tsmiBookmarkImport.Enabled = False 'ブックマークをインポート
                    Else
                        tsmiOpen.Enabled = True 'どれでも開く
                        tsmiSeqPlay.Enabled = False '順番に再生
                        tsmiRandomPlay.Enabled = False 'ランダムに再生
                        tsmiOpenFolder.Enabled = True 'フォルダーで選択
                        tsmiFileDetail.Enabled = True 'プロパティ表示
                        tsmiAfterSeqPlay.Enabled = True '後に順番に再生

                        ' Relies on lvBookmark rows and playListBookmark entries having the same
                        ' positions.
                        If Path.GetExtension(clsCommon.playListBookmark(lvBookmark.SelectedItems.Item(0).Index).movieFilePath).ToLower = ".cbm" Then
                            tsmiBookmarkImport.Enabled = True 'ブックマークをインポート
                        Else
                            tsmiBookmarkImport.Enabled = False 'ブックマークをインポート
                        End If
                    End If

                    If n > 0 Then
                        tsmiSearchSeqPlay.Enabled = True '検索結果を順番に開く
                        tsmiSearchRandomPlay.Enabled = True 'ランダムに再生
                    Else
                        tsmiSearchSeqPlay.Enabled = False '検索結果を順番に開く
                        tsmiSearchRandomPlay.Enabled = False 'ランダムに再生
                    End If
                Next

                cmsMain.Show(Cursor.Position)
            Else
                For Each ms As Object In cmsMain.Items
                    If ms.Name = "tsmiAllSelect" Then '全選択
                        ms.Visible = True
                    ElseIf ms.name = "tsmiSearchSelect" Then '検索されたものを選択
                        ms.visible = True
                    ElseIf ms.name = "tsmiMainPaste" Then '貼り付け
                        ms.visible = True
                    Else
                        ms.visible = False
                    End If
                Next
                cmsMain.Show(Cursor.Position)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Opening goes through selectFile, which the Enter key in both ListViews also uses.
    ''' </summary>
    Private Sub tsmiOpen_Click(sender As Object, e As EventArgs) Handles tsmiOpen.Click
        selectFile()
    End Sub


    ''' <summary>
    ''' ListView上でキーが押されたとき
    ''' </summary>
    Private Sub lvHistory_KeyDown(sender As Object, e As KeyEventArgs) Handles lvHistory.KeyDown

        ' Ctrl shortcuts come first; Delete and Enter further down work without a modifier.
        If e.Control = True Then
            If e.KeyCode = Keys.A Then
                For Each i As ListViewItem In lvHistory.Items
                    i.Selected = True
                Next
            End If

            If e.KeyCode = Keys.F Then
                cbSearchHistory.Focus()
            End If

            ' Puts the full paths of the selected rows on the clipboard as text, each followed by
            ' CRLF, so two selections A and B give "A" CRLF "B" CRLF.
            If e.KeyCode = Keys.C Then 'Ctrl+C
                Me.copyNode = Nothing
                Dim data As DataObject
                data = New DataObject()

                Dim tmp As String = ""
                For Each lvi As ListViewItem In lvHistory.SelectedItems

                    Dim s As String = clsCommon.playListHistory(lvi.Index).movieFilePath
                    tmp &= s & vbCrLf

                Next
                data.SetData(DataFormats.Text, tmp)
                ' Passing True keeps the text on the clipboard after the application exits.
                Clipboard.SetDataObject(data, True)
            End If

            If e.KeyCode = Keys.V Then 'Ctrl+V
                Dim iData As IDataObject = Clipboard.GetDataObject()
                If iData.GetDataPresent(System.Windows.Forms.DataFormats.Text) Then
                    ' Splitting on CRLF leaves an empty last element after a trailing CRLF;
                    ' File.Exists rejects it, as it does any path that doesn't exist, so copying
                    ' and then pasting brings back just the copied files.
                    Dim s As String() = Split(CStr(iData.GetData(DataFormats.Text)), vbCrLf)

                    For Each data As String In s
                        If File.Exists(data) = True Then
                            Dim pl As New clsPlayList
                            pl.movieFilePath = data
                            ' Pasted entries are appended to the end with no duplicate check, and
                            ' the ListView row is added in the same order to keep positions
                            ' aligned.
                            clsCommon.playListHistory.Add(pl)

                            Dim lvi As ListViewItem
                            lvi = New ListViewItem(Path.GetFileName(pl.movieFilePath))
                            lvHistory.Items.Add(lvi)
                        End If
                    Next
                End If

                ' Files copied in Explorer arrive as FileDrop. This check runs separately from the
                ' text check above, so a clipboard offering both formats has its files added by
                ' each block.
                If iData.GetDataPresent(DataFormats.FileDrop) = True Then
                    Dim fileName() As String = CType(iData.GetData(DataFormats.FileDrop, False), String())

                    For Each data As String In fileName
                        If File.Exists(data) = True Then
                            Dim pl As New clsPlayList
                            pl.movieFilePath = data
                            clsCommon.playListHistory.Add(pl)

                            Dim lvi As ListViewItem
                            lvi = New ListViewItem(Path.GetFileName(pl.movieFilePath))
                            lvHistory.Items.Add(lvi)
                        End If
                    Next
                End If
            End If

        End If

        ' Delete and Enter act whether or not Ctrl is held.
        If e.KeyCode = Keys.Delete Then
            deleteItem()
        End If

        If e.KeyCode = Keys.Enter Then
            selectFile()
        End If

    End Sub

    ''' <summary>
    ''' 現在選択してるリストの削除
    ''' </summary>
    ''' <remarks>アイテムとplayerの中のlistを削除</remarks>
    Private Sub deleteItem()

        ' deleteItem works on the list of the selected tab, not on whichever ListView sent the key
        ' or menu event.
        If tcPlayList.SelectedTab.Name = "tpHistory" Then

            If lvHistory.SelectedItems.Count = 0 Then Exit Sub

            ' BeginUpdate and EndUpdate hold back repainting while several rows are removed.
            lvHistory.BeginUpdate()
            ' Walking backwards keeps the index n valid for rows not yet visited, in both the
            ' ListView and the list. For example, with rows 0 to 3 and rows 1 and 3 selected, 3 is
            ' removed first, then 1.
            For n As Integer = lvHistory.Items.Count - 1 To 0 Step -1
                Dim lvItem As ListViewItem = lvHistory.Items(n)

                If lvItem.Selected = True Then
                    lvHistory.Items.Remove(lvItem)
                    clsCommon.playListHistory.RemoveAt(n)
                End If
            Next
            lvHistory.EndUpdate()
        End If

        If tcPlayList.SelectedTab.Name = "tpBookmark" Then
            If lvBookmark.SelectedItems.Count = 0 Then Exit Sub
            lvBookmark.BeginUpdate()
            For n As Integer = lvBookmark.Items.Count - 1 To 0 Step -1
                Dim lvItem As ListViewItem = lvBookmark.Items(n)

                If lvItem.Selected = True Then
                    lvBookmark.Items.Remove(lvItem)
                    clsCommon.playListBookmark.RemoveAt(n)
                End If
            Next
            lvBookmark.EndUpdate()
        End If
    End Sub

    ''' <summary>
    ''' The menu's delete item uses the same tab-based removal as the Delete key.
    ''' </summary>
    Private Sub tsmiDelete_Click(sender As Object, e As EventArgs) Handles tsmiMainDelete.Click
        deleteItem()
    End Sub


    ''' <summary>
    ''' Mirrors lvHistory_KeyDown for the bookmark list, with the search box cbSearchBookmark and
    ''' playListBookmark.
    ''' </summary>
    Private Sub lvBookmark_KeyDown(sender As Object, e As KeyEventArgs) Handles lvBookmark.KeyDown

        If e.Control = True Then
            If e.KeyCode = Keys.A Then
                For Each i As ListViewItem In lvBookmark.Items
                    i.Selected = True
                Next
            End If

            If e.KeyCode = Keys.F Then
                cbSearchBookmark.Focus()
            End If

            If e.KeyCode = Keys.C Then 'Ctrl+C
                Me.copyNode = Nothing
                Dim data As DataObject
                data = New DataObject()

                Dim tmp As String = ""
                For Each lvi As ListViewItem In lvBookmark.SelectedItems

                    Dim s As String = clsCommon.playListBookmark(lvi.Index).movieFilePath
                    tmp &= s & vbCrLf

                Next
                data.SetData(DataFormats.Text, tmp)
                Clipboard.SetDataObject(data, True)
            End If

            If e.KeyCode = Keys.V Then 'Ctrl+V
                Dim iData As IDataObject = Clipboard.GetDataObject()

                ' As in history, pasted text is split into lines and only existing files are
                ' appended.
                If iData.GetDataPresent(System.Windows.Forms.DataFormats.Text) Then
                    Dim s As String() = Split(CStr(iData.GetData(DataFormats.Text)), vbCrLf)

                    For Each data As String In s
                        If File.Exists(data) = True Then
                            Dim pl As New clsPlayList
                            pl.movieFilePath = data
                            clsCommon.playListBookmark.Add(pl)

                            Dim lvi As ListViewItem
                            lvi = New ListViewItem(Path.GetFileName(pl.movieFilePath))
                            lvBookmark.Items.Add(lvi)
                        End If
                    Next
                End If

                If iData.GetDataPresent(DataFormats.FileDrop) = True Then
                    Dim fileName() As String = CType(iData.GetData(DataFormats.FileDrop, False), String())

                    For Each data As String In fileName
                        If File.Exists(data) = True Then
                            Dim pl As New clsPlayList
                            pl.movieFilePath = data
                            clsCommon.playListBookmark.Add(pl)

                            Dim lvi As ListViewItem
                            lvi = New ListViewItem(Path.GetFileName(pl.movieFilePath))
                            lvBookmark.Items.Add(lvi)
                        End If
                    Next
                End If
            End If

        End If

        If e.KeyCode = Keys.Delete Then
            deleteItem()
        End If

        If e.KeyCode = Keys.Enter Then
            selectFile()
        End If

    End Sub


    ''' <summary>
    ''' Applies only when the history tab is active. n counts positions because For Each over Items
    ''' gives no index, and each selected path goes through addPlayListBookmark, which skips paths
    ''' already bookmarked.
    ''' </summary>
    Private Sub tsmiToBookmark_Click(sender As Object, e As EventArgs)

        If tcPlayList.SelectedTab.Name = "tpHistory" Then
            Dim n As Integer = 0
            For Each lvi As ListViewItem In lvHistory.Items
                If lvi.Selected = True Then
                    Dim tmp As clsPlayList = clsCommon.playListHistory.Item(n)
                    addPlayListBookmark(tmp.movieFilePath)
                End If
                n += 1
            Next
        End If

    End Sub


    ''' <summary>
    ''' ブックマークにアイテムが存在しているか判定して、なかった場合、追加
    ''' </summary>
    Public Sub addPlayListBookmark(ByVal movieFilePath As String)

        ' A linear scan with exact, case-sensitive string comparison, so "C:\a.mp4" and "c:\A.mp4"
        ' count as different entries.
        Dim hit As Boolean = False

        For Each pl As clsPlayList In clsCommon.playListBookmark
            If pl.movieFilePath = movieFilePath Then
                hit = True
                Exit For
            End If
        Next

        If hit = False Then
            Dim plItem As New clsPlayList
            plItem.movieFilePath = movieFilePath
            clsCommon.playListBookmark.Add(plItem)

            ' The shared list always receives the entry, but a row is added only when isInstance
            ' is True, and then to Instance's lvBookmark rather than to Me's.
            If isInstance = True Then

                Dim lvi As New ListViewItem(Path.GetFileName(plItem.movieFilePath))
                Instance.lvBookmark.Items.Add(lvi)

            End If
        End If

    End Sub

    ''' <summary>
    ''' 履歴にアイテムが存在しているか判定して、なかった場合、追加
    ''' </summary>
    Public Sub addPlayListHistory(ByVal movieFilePath As String)

        Dim hit As Boolean = False
        Dim n As Integer = 0
        For Each plBK As clsPlayList In clsCommon.playListHistory
            ' n + 1 = Count holds only for the last entry, so only a repeat of the most recent
            ' file is skipped. Playing A, A adds one entry; playing A, B, A adds three. With an
            ' empty history the loop doesn't run and the path is added.
            If n + 1 = clsCommon.playListHistory.Count AndAlso plBK.movieFilePath = movieFilePath Then
                hit = True
                Exit For
            End If
            n += 1
        Next

        If hit = False Then
            Dim tmp As New clsPlayList
            tmp.movieFilePath = movieFilePath
            clsCommon.playListHistory.Add(tmp)

            ' As with bookmarks, the ListView row goes to Instance only when isInstance is True.
            If isInstance = True Then
                Dim lvi As New ListViewItem(Path.GetFileName(tmp.movieFilePath))
                Instance.lvHistory.Items.Add(lvi)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Explorer's /select argument opens the folder with the file highlighted. Only the first
    ''' selected row is used, and the path is quoted so that spaces survive. Any exception is shown
    ''' as a critical message box.
    ''' </summary>
    Private Sub tsmiOpenFolder_Click(sender As Object, e As EventArgs) Handles tsmiOpenFolder.Click
        Try
            If tcPlayList.SelectedTab.Name = "tpHistory" Then

                If lvHistory.SelectedItems.Count = 0 Then Exit Sub

                ' n follows each row's position so that it can index the matching list entry.
                Dim n As Integer = 0
                For Each lvItem As ListViewItem In lvHistory.Items

                    If lvItem.Selected = True Then
                        Process.Start("EXPLORER.EXE", "/select, """ & clsCommon.playListHistory(n).movieFilePath & """")
                        Exit For
                    End If

                    n += 1
                Next

            End If

            If tcPlayList.SelectedTab.Name = "tpBookmark" Then
                If lvBookmark.SelectedItems.Count = 0 Then Exit Sub

                Dim n As Integer = 0
                For Each lvItem As ListViewItem In lvBookmark.Items

                    If lvItem.Selected = True Then
                        Process.Start("EXPLORER.EXE", "/select, """ & clsCommon.playListBookmark(n).movieFilePath & """")
                        Exit For
                    End If

                    n += 1
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub lvHistory_ItemDrag(sender As Object, e As System.Windows.Forms.ItemDragEventArgs) Handles lvHistory.ItemDrag

        ' A drag starts only with at most one row selected; larger selections do not drag.
        If lvHistory.SelectedItems.Count <= 1 Then
            Dim targetNodes As List(Of String) = New List(Of String)

            For Each lvi As ListViewItem In lvHistory.SelectedItems
                targetNodes.Add(clsCommon.playListHistory(lvi.Index).movieFilePath)
            Next

            If targetNodes.Count > 0 Then
                Dim data As DataObject = New DataObject
                Dim slItemData As String() = targetNodes.ToArray()

                Dim itm As ListViewItem = CType(e.Item, ListViewItem)
                ' The ListViewItem and its Index are stored for reordering inside this list, and
                ' the FileDrop paths let the same drag deliver files to Explorer or other
                ' programs.
                data.SetData(itm)
                ' The Index is stored under the Integer type's format, which lvHistory_DragDrop
                ' reads back with GetType(Integer).
                data.SetData(itm.Index)
                data.SetData(System.Windows.Forms.DataFormats.FileDrop, slItemData)

                lvHistory.DoDragDrop(data, DragDropEffects.Move Or DragDropEffects.Copy)
            End If
        End If
    End Sub


    Private Sub lvHistory_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles lvHistory.DragEnter

        ' File drops, including this list's own drags, which also carry FileDrop, show Copy; other
        ' data gets whatever effects the source allows.
        If e.Data.GetDataPresent(System.Windows.Forms.DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = e.AllowedEffect
        End If

    End Sub


    Private Sub lvHistory_DragOver(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles lvHistory.DragOver

        ' e.X and e.Y are screen coordinates, so they are converted first; NearestIndex returns -1
        ' when no row is near the pointer.
        Dim pos As Point = lvHistory.PointToClient(New Point(e.X, e.Y))
        Dim targetIndex As Integer = lvHistory.InsertionMark.NearestIndex(pos)
        If targetIndex > -1 Then


            Dim itemBounds As Rectangle = lvHistory.GetItemRect(targetIndex)


            ' The upper half of a row puts the mark before it and the lower half after it. For a
            ' row with top 40 and height 20, Y = 55 is past 50, so the mark appears after.
            If pos.Y > itemBounds.Top + (itemBounds.Height / 2) Then

                lvHistory.InsertionMark.AppearsAfterItem = True

            Else

                lvHistory.InsertionMark.AppearsAfterItem = False

            End If
        End If
        ' Setting Index to -1 hides the mark, and lvHistory_DragDrop relies on that to ignore
        ' drops away from any row.
        lvHistory.InsertionMark.Index = targetIndex

    End Sub


    Private Sub lvHistory_DragLeave(sender As Object, e As System.EventArgs) Handles lvHistory.DragLeave
        ' Clears the mark so it does not stay on screen after the pointer leaves.
        lvHistory.InsertionMark.Index = -1
    End Sub


    Private Sub lvHistory_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles lvHistory.DragDrop

        ' A drop is treated as external when it has no ListViewItem data or when checking for it
        ' throws.
        Dim isExternalData As Boolean = False

        Try
            If e.Data.GetDataPresent(GetType(ListViewItem)) = False Then
                isExternalData = True
            End If
        Catch ex As Exception
            isExternalData = True
        End Try

        Try
            If isExternalData = True Then
                Dim strG As String() = CType(e.Data.GetData(DataFormats.FileDrop), String())

                If strG.Count = 0 Then Exit Sub

                For Each GG As String In strG
                    ' Files are dispatched by extension: .txt, .m3u and .m3u8 are expanded into
                    ' history by the helpers, .xml is ignored, and any other path is appended as a
                    ' single entry without an existence or duplicate check.
                    If Path.GetExtension(GG).ToLower = ".txt" Then
                        addTxtFile(GG, clsCommon.playListHistory, lvHistory)
                    ElseIf Path.GetExtension(GG).ToLower = ".m3u" OrElse Path.GetExtension(GG).ToLower = ".m3u8" Then
                        addM3uFile(GG, clsCommon.playListHistory, lvHistory)
                    ElseIf Path.GetExtension(GG).ToLower = ".xml" Then
                    Else
                        Dim pl As New clsPlayList

                        pl.movieFilePath = GG
                        clsCommon.playListHistory.Add(pl)

                        Dim lvi As ListViewItem
                        lvi = New ListViewItem(Path.GetFileName(pl.movieFilePath))
                        lvHistory.Items.Add(lvi)
                    End If
                Next

                ' Hides the mark, since no reordering follows an external drop.
                lvHistory.InsertionMark.Index = -1

            Else
                ' An internal move uses the insertion mark as the target; with no mark the drop
                ' changes nothing.
                Dim targetIndex As Integer = lvHistory.InsertionMark.Index
                If targetIndex = -1 Then
                    Exit Sub
                End If
                If lvHistory.InsertionMark.AppearsAfterItem Then
                    targetIndex += 1
                End If

                'ドロップされたデータ (ListViewItem) を取得
                Dim itemList As ListViewItem = CType(e.Data.GetData(GetType(ListViewItem)), ListViewItem)
                Dim originalIndex As Integer = CInt(e.Data.GetData(GetType(Integer)))

                ' A clone is inserted at the target first and the original is removed afterwards.
                ' Moving row 4 to before row 1 inserts at 1, which shifts the original to 5; 5 is
                ' then removed and row 1 selected.
                clsCommon.playListHistory.Insert(targetIndex, clsCommon.playListHistory(originalIndex).Clone)
                lvHistory.Items.Insert(targetIndex, DirectCast(itemList.Clone(), ListViewItem))
                ' Pending window messages are handled between the insertion and the removal.
                Windows.Forms.Application.DoEvents()

                If originalIndex > targetIndex Then
                    clsCommon.playListHistory.RemoveAt(originalIndex + 1)
                    lvHistory.Items.RemoveAt(originalIndex + 1)
                    lvHistory.Items(targetIndex).Selected = True
                Else
                    ' When moving down, the original index stays the same, so it is removed
                    ' directly. Moving row 1 to after row 3 gives target 4, and after the removal
                    ' the moved row sits at 3, which is targetIndex - 1.
                    clsCommon.playListHistory.RemoveAt(originalIndex)
                    lvHistory.Items.RemoveAt(originalIndex)
                    lvHistory.Items(targetIndex - 1).Selected = True
                End If
            End If

        Catch ex As Exception
            ' Any failure while adding or moving rows is reported in a message box.
            MsgBox(ex.Message)
        End Try

    End Sub

End Class
