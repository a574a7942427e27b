' Backs the playlist window, which has history, bookmark, "my list" tree and now-playing tabs, and
' keeps their contents in the shared clsCommon settings. Load copies the history and bookmark
' lists into list views and rebuilds the tree from clsCommon.playListTreeDoc through
' buildChileNode. FormClosing writes the tree back through saveFileManPlayList, parseNode and
' createElement, and stores the window geometry and selected tab. Selecting an entry hands it to
' mainWindow for playback. Drag and drop into the bookmark list either appends files or reorders
' entries, and the clsCommon list and its list view are always changed together so their indexes
' stay the same.
Option Explicit On
Imports System.Xml
Imports System.IO
Partial Public Class frmPlayList
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Creates the form lazily and again after the previous one was disposed, so a closed window
    ''' comes back as a fresh form that runs Load again.
    ''' </summary>
    Public Shared ReadOnly Property Instance As frmPlayList '単一インスタンス用
        Get
            If _instance Is Nothing OrElse _instance.IsDisposed Then
                _instance = New frmPlayList()
            End If
            Return _instance
        End Get
    End Property
    ''' <summary>
    ''' Reports whether a live form exists, without creating one as Instance would.
    ''' </summary>
    Public Shared ReadOnly Property isInstance As Boolean '単一インスタンス用
        Get
            If _instance Is Nothing OrElse _instance.IsDisposed Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property
    Public bTopMost As Boolean = False
    Public bWindowClose As Boolean = False                     'ウィンドウは閉じられた
    ''' <summary>
    ''' Set to True at the end of Load and when selectFile starts a movie.
    ''' </summary>
    Public bDrawPlayingFileList As Boolean = False
    Public bAddListViewItem As Boolean = False
    Private lvPlayingFileListItems As New List(Of ListViewItem)
    ''' <summary>
    ''' True from the constructor until Load has finished building all lists.
    ''' </summary>
    Private bLoading As Boolean = False
    ''' <summary>
    ''' Bold and normal variants built from the shared playlist font's family and size.
    ''' </summary>
    Private boldFont As New Font(clsCommon.PLAYLIST_FONT.FontFamily.Name, clsCommon.PLAYLIST_FONT.Size, FontStyle.Bold)
    Private normalFont As New Font(clsCommon.PLAYLIST_FONT.FontFamily.Name, clsCommon.PLAYLIST_FONT.Size)
    Private bCurrentRedraw As Boolean = False
    Private bTick As Boolean = False
    Private treeSearchResultList As New List(Of TreeNode)()
    Private treeSearchResultIdx As Integer = 0

    ''' <summary>
    ''' bLoading is raised here and cleared only at the end of frmPlayList_Load.
    ''' </summary>
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        bLoading = True
    End Sub


    '*********************************************************************************
    '*
    '* 機能:プレイリストウィンドウのイベント処理を行う関数
    '* 戻値:なし
    '* 備考:
    '*
    '*********************************************************************************
    Private Sub frmPlayList_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The tab index and bounds are read back in Load the next time the form is created.
        clsCommon.playListSelectTab = tcPlayList.SelectedIndex
        ' Geometry is saved only in the Normal state, so minimized or maximized bounds never
        ' become the restore size.
        If Me.WindowState = FormWindowState.Normal Then
            clsCommon.play_list_left = Me.Left
            clsCommon.play_list_top = Me.Top
            clsCommon.play_list_width = Me.Width
            clsCommon.play_list_height = Me.Height
        End If
        ' The tree is turned back into XML on every close, which keeps clsCommon.playListTreeDoc
        ' current for the next Load.
        saveFileManPlayList()
    End Sub

    Private Sub saveFileManPlayList()
        Dim doc As New XmlDocument
        doc.AppendChild(doc.CreateXmlDeclaration("1.0", "utf-8", Nothing))
        ' Each top-level tree node becomes an element at the document level, and its subtree is
        ' added under it.
        For Each parentNode As TreeNode In tvFileMan.Nodes                      'ファイラーに登録されている各フォルダ名でルートにノード作成
            Dim parentElement As XmlElement = createElement(doc, parentNode)
            doc.AppendChild(parentElement)
            parseNode(doc, parentElement, parentNode)
        Next
        clsCommon.playListTreeDoc = doc
    End Sub

    ''' <summary>
    ''' Walks the subtree depth first. A node with no descendants is appended without recursion,
    ''' while a node with children gets its own element first and is then filled recursively.
    ''' createElement decides between folder and file from the Tag, so an empty folder is still
    ''' written as a folder.
    ''' </summary>
    Private Sub parseNode(doc As XmlDocument, parentElement As XmlElement, parentNode As TreeNode)
        For Each childNode As TreeNode In parentNode.Nodes
            If childNode.GetNodeCount(True) = 0 Then                            'ファイルの場合
                parentElement.AppendChild(createElement(doc, childNode))
            Else                                                                'フォルダの場合再帰呼び出し
                Dim childElement = createElement(doc, childNode)
                parentElement.AppendChild(childElement)
                parseNode(doc, childElement, childNode)
            End If

        Next
    End Sub
    ''' <summary>
    ''' Every node's Tag must hold a clsNode, or the cast fails. Booleans are written with CStr as
    ''' "True" or "False", which CBool reads back during Load.
    ''' </summary>
    Private Function createElement(doc As XmlDocument, node As TreeNode) As XmlElement
        Dim elem As XmlElement
        Dim nodeInfo As clsNode = DirectCast(node.Tag, clsNode)
        If nodeInfo.isFolder Then
            elem = doc.CreateElement("folder")
            elem.SetAttribute("name", node.Text)
            elem.SetAttribute("checked", CStr(node.Checked))
            elem.SetAttribute("expand", CStr(node.IsExpanded))
        Else
            elem = doc.CreateElement("file")
            elem.SetAttribute("name", node.Text)
            elem.SetAttribute("filepath", nodeInfo.filePath)
            elem.SetAttribute("checked", CStr(node.Checked))
        End If
        Return elem
    End Function
    Private Sub frmPlayList_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim screenDpi As New clsScreenDpi()
        screenDpi.getDpi(Me.Handle)
        'フォントの適用
        lvHistory.Font = clsCommon.PLAYLIST_FONT
        lvBookmark.Font = clsCommon.PLAYLIST_FONT
        tvFileMan.Font = clsCommon.PLAYLIST_FONT
        lvPlayingFileList.Font = clsCommon.PLAYLIST_FONT
        ' Tree rows are 5 pixels taller than the font so that the items are not cramped.
        tvFileMan.ItemHeight = clsCommon.PLAYLIST_FONT.Height + 5
        lblResultHistory.Text = ""
        lblResultBookmark.Text = ""

        ' The saved tab and bounds are restored before resetControlPosition, so the child controls
        ' are laid out for the restored size.
        tcPlayList.SelectedIndex = clsCommon.playListSelectTab
        Me.Left = clsCommon.play_list_left
        Me.Top = clsCommon.play_list_top
        Me.Width = clsCommon.play_list_width
        Me.Height = clsCommon.play_list_height
        resetControlPosition()

        Me.DialogResult = DialogResult.None

        '履歴プレイリスト読み込み
        Dim bLock As Boolean = False
        ' Monitor.Enter reports through bLock whether the lock was taken, so the Catch releases it
        ' only when it is held. Any error while filling the list is swallowed and leaves the
        ' history list partly filled.
        Try
            Threading.Monitor.Enter(clsCommon.syncPlayListHistory, bLock)
            lvHistory.BeginUpdate()
            For Each playList As clsPlayList In clsCommon.playListHistory
                Dim newLvItem As New ListViewItem(Path.GetFileName(playList.movieFilePath))
                lvHistory.Items.Add(newLvItem)
            Next
            lvHistory.EndUpdate()
            Threading.Monitor.Exit(clsCommon.syncPlayListHistory)
        Catch ex As Exception
            If bLock = True Then Threading.Monitor.Exit(clsCommon.syncPlayListHistory)
        End Try

        'お気に入りプレイリスト読み込み
        lvBookmark.BeginUpdate()
        ' The bookmark list is read without taking a lock.
        For Each playList As clsPlayList In clsCommon.playListBookmark
            Dim newLvItem As New ListViewItem(Path.GetFileName(playList.movieFilePath))
            lvBookmark.Items.Add(newLvItem)
        Next
        lvBookmark.EndUpdate()

        '履歴検索リスト読み込み
        For Each searchHistory As String In clsCommon.searchHistoryHistory
            cbSearchHistory.Items.Add(searchHistory)
        Next

        For Each searchHistory As String In clsCommon.searchBookmarkHistory
            cbSearchBookmark.Items.Add(searchHistory)
        Next

        For Each searchHistory As String In clsCommon.searchMyListHistory
            tscbMyListSearch.Items.Add(searchHistory)
        Next
        lvHistory.AllowDrop = True
        lvBookmark.AllowDrop = True
        ' Each width setting is a comma-separated string. Only its first value is used, because
        ' every view shows one column.
        lvHistory.Columns(0).Width = CInt(clsCommon.playListHistoryColumnWidths.Split(","c)(0))
        lvBookmark.Columns(0).Width = CInt(clsCommon.playListBookmarkColumnWidths.Split(","c)(0))
        lvPlayingFileList.Columns(0).Width = CInt(clsCommon.playingFileListColumnWidths.Split(","c)(0))
        ' Scrolls so that the last history entry is visible.
        If lvHistory.Items.Count > 0 Then
            lvHistory.EnsureVisible(lvHistory.Items.Count - 1)
        End If

        tvFileMan.BeginUpdate()
        ' Rebuilds the tree from the saved XML. Only the document element becomes a root node. A
        ' missing document, or a missing or non-boolean attribute, makes CBool or the DOM access
        ' throw, and the Catch then replaces everything with a single checked default root folder.
        Try
            Dim treeDoc As XmlDocument = clsCommon.playListTreeDoc
            Dim rootNode As TreeNode = tvFileMan.Nodes.Add(treeDoc.DocumentElement.GetAttribute("name"))
            If CBool(treeDoc.DocumentElement.GetAttribute("checked")) Then
                rootNode.Checked = True
            End If
            Dim rootNodeInfo As New clsNode()
            rootNodeInfo.isFolder = True
            rootNodeInfo.initExpand = CBool(treeDoc.DocumentElement.GetAttribute("expand"))
            rootNode.Tag = rootNodeInfo
            setStateImage(rootNode)
            buildChileNode(treeDoc.DocumentElement, rootNode)
        Catch ex As Exception
            tvFileMan.Nodes.Clear()
            Dim rootNode As TreeNode = tvFileMan.Nodes.Add("ルートフォルダ")  'ルートフォルダ追加
            Dim rootNodeInfo As New clsNode()
            rootNodeInfo.isFolder = True
            rootNode.Tag = rootNodeInfo
            rootNode.Checked = True
            setStateImage(rootNode)
        End Try
        '初期状態で展開を行う
        For Each node As TreeNode In tvFileMan.Nodes
            Dim info As clsNode = DirectCast(node.Tag, clsNode)
            If info.isFolder Then
                If info.initExpand Then
                    node.Expand()
                End If
                buildExpandNode(node)
            End If

        Next
        tvFileMan.EndUpdate()
        tvFileMan.Refresh()
        ' A root node exists on both the success path and the fallback path, so Nodes(0) is always
        ' valid here.
        tvFileMan.SelectedNode = tvFileMan.Nodes(0)
        bDrawPlayingFileList = True
        bLoading = False
    End Sub
    ''' <summary>
    ''' Recursively expands each folder whose clsNode.initExpand was loaded as True. File nodes are
    ''' skipped, and their children are not visited.
    ''' </summary>
    Private Sub buildExpandNode(parentNode As TreeNode)
        For Each childNode As TreeNode In parentNode.Nodes
            Dim childInfo As clsNode = DirectCast(childNode.Tag, clsNode)
            If childInfo.isFolder Then
                If childInfo.initExpand Then
                    childNode.Expand()
                End If
                buildExpandNode(childNode)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Mirrors the format written by createElement. Folder elements recurse and carry the expand
    ''' flag, file elements carry filepath, and elements with any other name are ignored.
    ''' </summary>
    Private Sub buildChileNode(parentElement As XmlElement, parentNode As TreeNode)
        For Each childElement As XmlElement In parentElement.ChildNodes
            If childElement.Name = "folder" Then
                Dim childNode As TreeNode = parentNode.Nodes.Add(childElement.GetAttribute("name"))
                childNode.Checked = CBool(childElement.GetAttribute("checked"))
                Dim nodeInfo As New clsNode()
                nodeInfo.isFolder = True
                nodeInfo.initExpand = CBool(childElement.GetAttribute("expand"))
                childNode.Tag = nodeInfo
                setStateImage(childNode)
                buildChileNode(childElement, childNode)
            ElseIf childElement.Name = "file" Then
                Dim childNode As TreeNode = parentNode.Nodes.Add(childElement.GetAttribute("name"))
                childNode.Checked = CBool(childElement.GetAttribute("checked"))
                Dim nodeInfo As New clsNode()
                nodeInfo.isFolder = False
                nodeInfo.filePath = childElement.GetAttribute("filepath")
                childNode.Tag = nodeInfo
                setStateImage(childNode)
            End If
        Next
    End Sub


    '*********************************************************************************
    '*
    '* 機能:決定ボタンが押された時の処理を行う関数
    '* 戻値:なし
    '* 備考:
    '*
    '*********************************************************************************
    Private Sub btnOk_Click(sender As Object, e As EventArgs)
        ' The selection is acted on before the window closes.
        selectFile()
        Close()
    End Sub


    '*********************************************************************************
    '*
    '* 機能:キャンセルボタンが押された時の処理を行う関数
    '* 戻値:なし
    '* 備考:
    '*
    '*********************************************************************************
    Private Sub btnCancel_Click(sender As Object, e As EventArgs)
        Close()
    End Sub


    '*********************************************************************************
    '*
    '* 機能:ウィンドウのサイズが変更された時に各コントロールの位置を調整する関数
    '* 戻値:なし
    '* 備考:
    '*
    '*********************************************************************************
    Private Sub resetControlPosition()
        ' Parsed as (WindowState <> Minimized) = True, so layout is skipped while minimized. The
        ' tab control fills the client area, and each list fills the selected tab's size below its
        ' own tool strip.
        If Me.WindowState <> FormWindowState.Minimized = True Then
            tcPlayList.Left = 0
            tcPlayList.Top = 0
            tcPlayList.Width = Me.ClientSize.Width
            tcPlayList.Height = Me.ClientSize.Height
            lvHistory.Left = 0
            lvHistory.Top = tsHistory.Height
            lvHistory.Width = tcPlayList.SelectedTab.Size.Width
            lvHistory.Height = tcPlayList.SelectedTab.Size.Height - tsHistory.Height
            lvBookmark.Left = 0
            lvBookmark.Top = tsBookmark.Height
            lvBookmark.Width = tcPlayList.SelectedTab.Size.Width
            lvBookmark.Height = tcPlayList.SelectedTab.Size.Height - tsBookmark.Height
            tvFileMan.Left = 0
            tvFileMan.Top = tsMyList.Height
            tvFileMan.Width = tcPlayList.SelectedTab.Size.Width
            tvFileMan.Height = tcPlayList.SelectedTab.Size.Height - tsMyList.Height
            lvPlayingFileList.Left = 0
            lvPlayingFileList.Top = tsPlayingFileList.Height
            lvPlayingFileList.Width = tcPlayList.SelectedTab.Size.Width
            lvPlayingFileList.Height = tcPlayList.SelectedTab.Size.Height - tsPlayingFileList.Height
        End If
    End Sub
    ''' <summary>
    ''' Keeps the list layout in step with every resize.
    ''' </summary>
    Private Sub frmPlayList_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        resetControlPosition()
    End Sub

    '*********************************************************************************
    '*
    '* 機能:お気に入りリストビューがダブルクリックされた時の処理を行う関数
    '* 戻値:なし
    '* 備考:
    '*
    '*********************************************************************************
    Private Sub lvBookmark_MouseDoubleClick(ByVal sender As System.Object, ByVal e As MouseEventArgs) Handles lvBookmark.MouseDoubleClick
        selectFile()
    End Sub


    '*********************************************************************************
    '*
    '* 機能:履歴リストビューがダブルクリックされた時の処理を行う関数
    '* 戻値:なし
    '* 備考:
    '*
    '*********************************************************************************
    Private Sub lvHistory_MouseDoubleClick(ByVal sender As System.Object, ByVal e As MouseEventArgs) Handles lvHistory.MouseDoubleClick
        selectFile()
    End Sub


    '*********************************************************************************
    '*
    '* 機能:ファイル選択されて処理を行う関数
    '* 戻値:なし
    '* 備考:
    '*
    '*********************************************************************************
    Private Sub selectFile()
        ' The selected row's index is used directly as the index into the matching clsCommon list,
        ' which depends on the two being kept parallel. On tabs other than history and bookmark,
        ' selectedPlayList stays Nothing and nothing happens.
        selectedPlayList = Nothing
        If tcPlayList.SelectedTab.Name = "tpHistory" Then
            If lvHistory.SelectedItems.Count = 0 Then  '選択されていない
                Exit Sub
            End If
            selectedPlayList = clsCommon.playListHistory(lvHistory.SelectedItems.Item(0).Index)

        ElseIf tcPlayList.SelectedTab.Name = "tpBookmark" Then
            If lvBookmark.SelectedItems.Count = 0 Then  '選択されていない
                Exit Sub
            End If
            selectedPlayList = clsCommon.playListBookmark(lvBookmark.SelectedItems.Item(0).Index)
        End If
        If selectedPlayList IsNot Nothing Then
            ' The choice is made by lowercased extension. ".cbm" opens a bookmark file, ".m3u" or
            ' ".m3u8" opens a playlist, and anything else is played directly. For example,
            ' "Movie.MP4" gives ".mp4" and takes the last branch. The entry is added to the
            ' bookmark history in every branch.
            If Path.GetExtension(selectedPlayList.movieFilePath).ToLower() = ".cbm" Then        'ブックマークファイル？
                clsCommon.bookmarkHistoryAdd(mainWindow)
                mainWindow.bookmarkOpenCore(selectedPlayList.movieFilePath)
            ElseIf Path.GetExtension(selectedPlayList.movieFilePath).ToLower() = ".m3u" OrElse
                Path.GetExtension(selectedPlayList.movieFilePath).ToLower() = ".m3u8" Then
                clsCommon.bookmarkHistoryAdd(mainWindow)
                mainWindow.m3uOpenCore(selectedPlayList.movieFilePath)
            Else                                                                    '動画ファイル関連
                clsCommon.bookmarkHistoryAdd(mainWindow)
                ' Direct playback replaces the sequential queue. It is cleared under syncPlayNext,
                ' and then the main window is told to stop streaming and start the single file.
                Dim newPlayFiles As New List(Of String)
                newPlayFiles.Add(selectedPlayList.movieFilePath)
                SyncLock clsCommon.syncPlayNext
                    clsCommon.seqPlayFlg = False
                    clsCommon.seqPlayList.Clear()
                End SyncLock
                mainWindow.bStreamingStopFlag = True
                mainWindow.bPlayStart = True                            '再生開始
                mainWindow.playStartFiles = newPlayFiles                   '再生開始するファイル群をセット
                bDrawPlayingFileList = True
            End If

        End If
    End Sub


    '*********************************************************************************
    '*
    '* 機能:お気に入りリストビュードロップ時の処理を行う関数
    '* 戻値:なし
    '* 備考:
    '*
    '*********************************************************************************
    Private Sub lvBookmark_DragDrop(sender As Object, e As DragEventArgs) Handles lvBookmark.DragDrop
        ' ex becomes True when the drop is not an internal ListViewItem drag, including when the
        ' data object cannot even be queried. This makes it an external file drop.
        Dim ex As Boolean = False
        Try
            If e.Data.GetDataPresent(GetType(ListViewItem)) = False Then
                'ファイルオブジェクトの場合
                ex = True
            End If
        Catch exc As Exception
            ex = True
        End Try

        Try
            If ex Then
                Dim files = DirectCast(e.Data.GetData(DataFormats.FileDrop), String())
                If files.Count = 0 Then Exit Sub
                ' ".txt" and ".m3u"/".m3u8" files are expanded by their helpers, ".xml" files are
                ' skipped, and any other file is appended as one entry. The list and the list view
                ' receive the same item, in the same order.
                For Each file As String In files
                    If Path.GetExtension(file).ToLower = ".txt" Then
                        '参考サイトのようにテキストファイルをオリジナルのプレイリストとして読み込んでみる
                        addTxtFile(file, clsCommon.playListBookmark, lvBookmark)
                    ElseIf Path.GetExtension(file).ToLower() = ".m3u" OrElse Path.GetExtension(file).ToLower() = ".m3u8" Then
                        addM3uFile(file, clsCommon.playListBookmark, lvBookmark)
                    ElseIf Path.GetExtension(file).ToLower() <> ".xml" Then
                        Dim playlist As New clsPlayList()
                        playlist.movieFilePath = file
                        clsCommon.playListBookmark.Add(playlist)
                        Dim playListLvItem As New ListViewItem(Path.GetFileName(playlist.movieFilePath))
                        lvBookmark.Items.Add(playListLvItem)
                    End If
                Next
                ' Clears the insertion mark shown during the drag.
                lvBookmark.InsertionMark.Index = -1
            Else
                ' Reordering needs a target. An index of -1 means no insertion mark is shown, so
                ' nothing moves.
                Dim index As Integer = lvBookmark.InsertionMark.Index
                If index = -1 Then
                    Return
                End If
                If lvBookmark.InsertionMark.AppearsAfterItem Then
                    index += 1
                End If

                '対象アイテムの有効化
                Dim dragItem As ListViewItem = DirectCast(e.Data.GetData(GetType(ListViewItem)), ListViewItem)
                ' The source index travels in the drag data as an Integer.
                Dim oldIndex As Integer = CInt(e.Data.GetData(GetType(Integer)))

                ' The entry is moved by inserting a clone at the target and then removing the
                ' original. Example with A,B,C,D: dragging D (old 3) to index 1 gives A,D,B,C,D
                ' after the insert, and the original is then at 4 and removed. Dragging A (old 0)
                ' to index 3 gives A,B,C,A,D, the original is removed at 0 to leave B,C,A,D, and
                ' index-1, which is 2, is selected.
                clsCommon.playListBookmark.Insert(index, clsCommon.playListBookmark(oldIndex).Clone())
                lvBookmark.Items.Insert(index, CType(dragItem.Clone(), ListViewItem))

                Windows.Forms.Application.DoEvents()

                ' When the source was at or after the target, the insert shifted it down by one.
                ' Otherwise the target slot shifts up after the removal, which is why index-1 is
                ' selected.
                If oldIndex >= index Then
                    clsCommon.playListBookmark.RemoveAt(oldIndex + 1)
                    lvBookmark.Items.RemoveAt(oldIndex + 1)
                    lvBookmark.Items(index).Selected = True
                Else
                    clsCommon.playListBookmark.RemoveAt(oldIndex)
                    lvBookmark.Items.RemoveAt(oldIndex)
                    lvBookmark.Items(index - 1).Selected = True
                End If
            End If
        Catch exx As Exception
            MsgBox(exx.Message)
        End Try
    End Sub


    '*********************************************************************************
    '*
    '* 機能:お気に入りリストビューエンター時の処理を行う関数
    '* 戻値:なし
    '* 備考:
    '*
    '*********************************************************************************
    Private Sub lvBookmark_DragEnter(sender As Object, e As DragEventArgs) Handles lvBookmark.DragEnter
        ' External file drops show a copy cursor. Internal drags accept whatever effect the source
        ' allows.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = e.AllowedEffect
        End If
    End Sub
End Class
