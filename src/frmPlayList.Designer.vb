Partial Class frmPlayList
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPlayList))
        Me.tcPlayList = New System.Windows.Forms.TabControl
        Me.tpHistory = New System.Windows.Forms.TabPage
        Me.tsHistory = New System.Windows.Forms.ToolStrip
        Me.cbSearchHistory = New System.Windows.Forms.ToolStripComboBox
        Me.tsbHistorySearch = New System.Windows.Forms.ToolStripButton
        Me.lblResultHistory = New System.Windows.Forms.ToolStripLabel
        Me.tpBookmark = New System.Windows.Forms.TabPage
        Me.tsBookmark = New System.Windows.Forms.ToolStrip
        Me.cbSearchBookmark = New System.Windows.Forms.ToolStripComboBox
        Me.tsbBookmarkSearch = New System.Windows.Forms.ToolStripButton
        Me.lblResultBookmark = New System.Windows.Forms.ToolStripLabel
        Me.tpFileMan = New System.Windows.Forms.TabPage
        Me.tsMyList = New System.Windows.Forms.ToolStrip
        Me.tsbSave = New System.Windows.Forms.ToolStripButton
        Me.tscbMyListSearch = New System.Windows.Forms.ToolStripComboBox
        Me.tsbMyListSearch = New System.Windows.Forms.ToolStripButton
        Me.tvFileMan = New System.Windows.Forms.TreeView
        Me.ilFileMan = New System.Windows.Forms.ImageList(Me.components)
        Me.tpPlayingFile = New System.Windows.Forms.TabPage
        Me.tsPlayingFileList = New System.Windows.Forms.ToolStrip
        Me.tsmiPlayingFileScroll = New System.Windows.Forms.ToolStripButton
        Me.tsmiPlayingFilePlayList = New System.Windows.Forms.ToolStripButton
        Me.tsddbSort = New System.Windows.Forms.ToolStripDropDownButton
        Me.tsmiSortFileName = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiSortNicoId = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiSortUpdateDate = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiPlayListShufful = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsMain = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiAfterSeqPlay = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiSeqPlay = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiRandomPlay = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiSearchSeqPlay = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiSearchRandomPlay = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmiOpenFolder = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiFileDetail = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiBookmarkImport = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiAllSelect = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiSearchSelect = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiSort = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiSortByFileName = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiSortByNicoId = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiExport = New System.Windows.Forms.ToolStripMenuItem
        Me.tssBookmark = New System.Windows.Forms.ToolStripSeparator
        Me.tsmiMainCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiMainPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiMainDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.tmTick = New System.Windows.Forms.Timer(Me.components)
        Me.cmsFileMan = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiFileManPlay = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiFileManSeqPlay = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiFileManRandomPlay = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiFileManCurrentSeqPlay = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiFileManCurrentRandomPlay = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmiFileManOpenFolder = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiFileManFileDetail = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiFileManAllSelect = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiFileManAllClear = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiFileManFolderSort = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiFileManFolderSortByName = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiFileManFolderSortByNicoId = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmiCreateFolder = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiFileManCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiFileManPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiNodeDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsPlayingFileList = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiPlayThisFile = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmiOpenFolderPlaying = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiFileDetailPlaying = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiSelectAllFile = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiPlayingFileListSort = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiPlayingFileSortByFileName = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiPlayingFileSortByNicoId = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiShufful = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmiPlayingFileListCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiPlayingFileListPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiPlayingFileListDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiPlayingFileSortByUpdateDate = New System.Windows.Forms.ToolStripMenuItem
        Me.lvHistory = New BufferedListView
        Me.chMovieFile = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.lvBookmark = New BufferedListView
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.lvPlayingFileList = New BufferedListView
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.tcPlayList.SuspendLayout()
        Me.tpHistory.SuspendLayout()
        Me.tsHistory.SuspendLayout()
        Me.tpBookmark.SuspendLayout()
        Me.tsBookmark.SuspendLayout()
        Me.tpFileMan.SuspendLayout()
        Me.tsMyList.SuspendLayout()
        Me.tpPlayingFile.SuspendLayout()
        Me.tsPlayingFileList.SuspendLayout()
        Me.cmsMain.SuspendLayout()
        Me.cmsFileMan.SuspendLayout()
        Me.cmsPlayingFileList.SuspendLayout()
        Me.SuspendLayout()
        '
        'tcPlayList
        '
        Me.tcPlayList.Controls.Add(Me.tpHistory)
        Me.tcPlayList.Controls.Add(Me.tpBookmark)
        Me.tcPlayList.Controls.Add(Me.tpFileMan)
        Me.tcPlayList.Controls.Add(Me.tpPlayingFile)
        Me.tcPlayList.Location = New System.Drawing.Point(12, 12)
        Me.tcPlayList.Name = "tcPlayList"
        Me.tcPlayList.SelectedIndex = 0
        Me.tcPlayList.Size = New System.Drawing.Size(431, 309)
        Me.tcPlayList.TabIndex = 0
        '
        'tpHistory
        '
        Me.tpHistory.Controls.Add(Me.tsHistory)
        Me.tpHistory.Controls.Add(Me.lvHistory)
        Me.tpHistory.Location = New System.Drawing.Point(4, 22)
        Me.tpHistory.Name = "tpHistory"
        Me.tpHistory.Size = New System.Drawing.Size(423, 283)
        Me.tpHistory.TabIndex = 0
        Me.tpHistory.Text = "最近使ったファイル"
        Me.tpHistory.UseVisualStyleBackColor = True
        '
        'tsHistory
        '
        Me.tsHistory.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cbSearchHistory, Me.tsbHistorySearch, Me.lblResultHistory})
        Me.tsHistory.Location = New System.Drawing.Point(0, 0)
        Me.tsHistory.Name = "tsHistory"
        Me.tsHistory.Size = New System.Drawing.Size(423, 25)
        Me.tsHistory.TabIndex = 1
        Me.tsHistory.TabStop = True
        Me.tsHistory.Text = "ToolStrip1"
        '
        'cbSearchHistory
        '
        Me.cbSearchHistory.Name = "cbSearchHistory"
        Me.cbSearchHistory.Size = New System.Drawing.Size(200, 25)
        '
        'tsbHistorySearch
        '
        Me.tsbHistorySearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbHistorySearch.Image = CType(resources.GetObject("tsbHistorySearch.Image"), System.Drawing.Image)
        Me.tsbHistorySearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbHistorySearch.Name = "tsbHistorySearch"
        Me.tsbHistorySearch.Size = New System.Drawing.Size(23, 22)
        Me.tsbHistorySearch.Text = "検索"
        '
        'lblResultHistory
        '
        Me.lblResultHistory.Name = "lblResultHistory"
        Me.lblResultHistory.Size = New System.Drawing.Size(31, 22)
        Me.lblResultHistory.Text = "10件"
        '
        'tpBookmark
        '
        Me.tpBookmark.Controls.Add(Me.tsBookmark)
        Me.tpBookmark.Controls.Add(Me.lvBookmark)
        Me.tpBookmark.Location = New System.Drawing.Point(4, 22)
        Me.tpBookmark.Name = "tpBookmark"
        Me.tpBookmark.Size = New System.Drawing.Size(423, 283)
        Me.tpBookmark.TabIndex = 1
        Me.tpBookmark.Text = "お気に入り"
        Me.tpBookmark.UseVisualStyleBackColor = True
        '
        'tsBookmark
        '
        Me.tsBookmark.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cbSearchBookmark, Me.tsbBookmarkSearch, Me.lblResultBookmark})
        Me.tsBookmark.Location = New System.Drawing.Point(0, 0)
        Me.tsBookmark.Name = "tsBookmark"
        Me.tsBookmark.Size = New System.Drawing.Size(423, 25)
        Me.tsBookmark.TabIndex = 1
        Me.tsBookmark.TabStop = True
        Me.tsBookmark.Text = "ToolStrip1"
        '
        'cbSearchBookmark
        '
        Me.cbSearchBookmark.Name = "cbSearchBookmark"
        Me.cbSearchBookmark.Size = New System.Drawing.Size(200, 25)
        '
        'tsbBookmarkSearch
        '
        Me.tsbBookmarkSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbBookmarkSearch.Image = CType(resources.GetObject("tsbBookmarkSearch.Image"), System.Drawing.Image)
        Me.tsbBookmarkSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbBookmarkSearch.Name = "tsbBookmarkSearch"
        Me.tsbBookmarkSearch.Size = New System.Drawing.Size(23, 22)
        Me.tsbBookmarkSearch.Text = "検索"
        '
        'lblResultBookmark
        '
        Me.lblResultBookmark.Name = "lblResultBookmark"
        Me.lblResultBookmark.Size = New System.Drawing.Size(31, 22)
        Me.lblResultBookmark.Text = "10件"
        '
        'tpFileMan
        '
        Me.tpFileMan.Controls.Add(Me.tsMyList)
        Me.tpFileMan.Controls.Add(Me.tvFileMan)
        Me.tpFileMan.Location = New System.Drawing.Point(4, 22)
        Me.tpFileMan.Name = "tpFileMan"
        Me.tpFileMan.Size = New System.Drawing.Size(423, 283)
        Me.tpFileMan.TabIndex = 2
        Me.tpFileMan.Text = "マイリスト"
        Me.tpFileMan.UseVisualStyleBackColor = True
        '
        'tsMyList
        '
        Me.tsMyList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbSave, Me.tscbMyListSearch, Me.tsbMyListSearch})
        Me.tsMyList.Location = New System.Drawing.Point(0, 0)
        Me.tsMyList.Name = "tsMyList"
        Me.tsMyList.Size = New System.Drawing.Size(423, 25)
        Me.tsMyList.TabIndex = 1
        Me.tsMyList.TabStop = True
        Me.tsMyList.Text = "ToolStrip1"
        '
        'tsbSave
        '
        Me.tsbSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSave.Image = CType(resources.GetObject("tsbSave.Image"), System.Drawing.Image)
        Me.tsbSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSave.Name = "tsbSave"
        Me.tsbSave.Size = New System.Drawing.Size(23, 22)
        Me.tsbSave.Text = "保存"
        '
        'tscbMyListSearch
        '
        Me.tscbMyListSearch.Name = "tscbMyListSearch"
        Me.tscbMyListSearch.Size = New System.Drawing.Size(200, 25)
        '
        'tsbMyListSearch
        '
        Me.tsbMyListSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbMyListSearch.Image = CType(resources.GetObject("tsbMyListSearch.Image"), System.Drawing.Image)
        Me.tsbMyListSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbMyListSearch.Name = "tsbMyListSearch"
        Me.tsbMyListSearch.Size = New System.Drawing.Size(23, 22)
        Me.tsbMyListSearch.Text = "検索"
        '
        'tvFileMan
        '
        Me.tvFileMan.AllowDrop = True
        Me.tvFileMan.BackColor = System.Drawing.Color.Honeydew
        Me.tvFileMan.ItemHeight = 16
        Me.tvFileMan.LabelEdit = True
        Me.tvFileMan.Location = New System.Drawing.Point(19, 35)
        Me.tvFileMan.Name = "tvFileMan"
        Me.tvFileMan.Size = New System.Drawing.Size(376, 235)
        Me.tvFileMan.StateImageList = Me.ilFileMan
        Me.tvFileMan.TabIndex = 0
        '
        'ilFileMan
        '
        Me.ilFileMan.ImageStream = CType(resources.GetObject("ilFileMan.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilFileMan.TransparentColor = System.Drawing.Color.Transparent
        Me.ilFileMan.Images.SetKeyName(0, "folfol.ico")
        Me.ilFileMan.Images.SetKeyName(1, "folchk.ico")
        Me.ilFileMan.Images.SetKeyName(2, "filefil.ico")
        Me.ilFileMan.Images.SetKeyName(3, "filechk.ico")
        '
        'tpPlayingFile
        '
        Me.tpPlayingFile.Controls.Add(Me.tsPlayingFileList)
        Me.tpPlayingFile.Controls.Add(Me.lvPlayingFileList)
        Me.tpPlayingFile.Location = New System.Drawing.Point(4, 22)
        Me.tpPlayingFile.Name = "tpPlayingFile"
        Me.tpPlayingFile.Size = New System.Drawing.Size(423, 283)
        Me.tpPlayingFile.TabIndex = 3
        Me.tpPlayingFile.Text = "再生中のプレイリスト"
        Me.tpPlayingFile.UseVisualStyleBackColor = True
        '
        'tsPlayingFileList
        '
        Me.tsPlayingFileList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiPlayingFileScroll, Me.tsmiPlayingFilePlayList, Me.tsddbSort})
        Me.tsPlayingFileList.Location = New System.Drawing.Point(0, 0)
        Me.tsPlayingFileList.Name = "tsPlayingFileList"
        Me.tsPlayingFileList.Size = New System.Drawing.Size(423, 25)
        Me.tsPlayingFileList.TabIndex = 2
        Me.tsPlayingFileList.Text = "ToolStrip1"
        '
        'tsmiPlayingFileScroll
        '
        Me.tsmiPlayingFileScroll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsmiPlayingFileScroll.Image = CType(resources.GetObject("tsmiPlayingFileScroll.Image"), System.Drawing.Image)
        Me.tsmiPlayingFileScroll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmiPlayingFileScroll.Name = "tsmiPlayingFileScroll"
        Me.tsmiPlayingFileScroll.Size = New System.Drawing.Size(23, 22)
        Me.tsmiPlayingFileScroll.Text = "再生中ファイルにスクロール"
        '
        'tsmiPlayingFilePlayList
        '
        Me.tsmiPlayingFilePlayList.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsmiPlayingFilePlayList.Image = CType(resources.GetObject("tsmiPlayingFilePlayList.Image"), System.Drawing.Image)
        Me.tsmiPlayingFilePlayList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmiPlayingFilePlayList.Name = "tsmiPlayingFilePlayList"
        Me.tsmiPlayingFilePlayList.Size = New System.Drawing.Size(23, 22)
        Me.tsmiPlayingFilePlayList.Text = "再生中ファイルのフォルダをプレイリスト化"
        '
        'tsddbSort
        '
        Me.tsddbSort.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsddbSort.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiSortFileName, Me.tsmiSortNicoId, Me.tsmiSortUpdateDate, Me.tsmiPlayListShufful})
        Me.tsddbSort.Image = CType(resources.GetObject("tsddbSort.Image"), System.Drawing.Image)
        Me.tsddbSort.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsddbSort.Name = "tsddbSort"
        Me.tsddbSort.Size = New System.Drawing.Size(45, 22)
        Me.tsddbSort.Text = "ソート"
        '
        'tsmiSortFileName
        '
        Me.tsmiSortFileName.Name = "tsmiSortFileName"
        Me.tsmiSortFileName.Size = New System.Drawing.Size(143, 22)
        Me.tsmiSortFileName.Text = "ファイル名"
        '
        'tsmiSortNicoId
        '
        Me.tsmiSortNicoId.Name = "tsmiSortNicoId"
        Me.tsmiSortNicoId.Size = New System.Drawing.Size(143, 22)
        Me.tsmiSortNicoId.Text = "ニコニコ動画ID"
        '
        'tsmiSortUpdateDate
        '
        Me.tsmiSortUpdateDate.Name = "tsmiSortUpdateDate"
        Me.tsmiSortUpdateDate.Size = New System.Drawing.Size(143, 22)
        Me.tsmiSortUpdateDate.Text = "更新日時"
        '
        'tsmiPlayListShufful
        '
        Me.tsmiPlayListShufful.Name = "tsmiPlayListShufful"
        Me.tsmiPlayListShufful.Size = New System.Drawing.Size(143, 22)
        Me.tsmiPlayListShufful.Text = "シャッフル"
        '
        'cmsMain
        '
        Me.cmsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiOpen, Me.tsmiAfterSeqPlay, Me.tsmiSeqPlay, Me.tsmiRandomPlay, Me.tsmiSearchSeqPlay, Me.tsmiSearchRandomPlay, Me.ToolStripSeparator1, Me.tsmiOpenFolder, Me.tsmiFileDetail, Me.tsmiBookmarkImport, Me.tsmiAllSelect, Me.tsmiSearchSelect, Me.tsmiSort, Me.tsmiExport, Me.tssBookmark, Me.tsmiMainCopy, Me.tsmiMainPaste, Me.tsmiMainDelete})
        Me.cmsMain.Name = "cmsMain"
        Me.cmsMain.Size = New System.Drawing.Size(231, 368)
        '
        'tsmiOpen
        '
        Me.tsmiOpen.Name = "tsmiOpen"
        Me.tsmiOpen.Size = New System.Drawing.Size(230, 22)
        Me.tsmiOpen.Text = "このファイルを再生"
        '
        'tsmiAfterSeqPlay
        '
        Me.tsmiAfterSeqPlay.Name = "tsmiAfterSeqPlay"
        Me.tsmiAfterSeqPlay.Size = New System.Drawing.Size(230, 22)
        Me.tsmiAfterSeqPlay.Text = "このファイル以降を連続再生"
        '
        'tsmiSeqPlay
        '
        Me.tsmiSeqPlay.Name = "tsmiSeqPlay"
        Me.tsmiSeqPlay.Size = New System.Drawing.Size(230, 22)
        Me.tsmiSeqPlay.Text = "選択されたファイルを連続再生"
        '
        'tsmiRandomPlay
        '
        Me.tsmiRandomPlay.Name = "tsmiRandomPlay"
        Me.tsmiRandomPlay.Size = New System.Drawing.Size(230, 22)
        Me.tsmiRandomPlay.Text = "選択されたファイルをランダム再生"
        '
        'tsmiSearchSeqPlay
        '
        Me.tsmiSearchSeqPlay.Name = "tsmiSearchSeqPlay"
        Me.tsmiSearchSeqPlay.Size = New System.Drawing.Size(230, 22)
        Me.tsmiSearchSeqPlay.Text = "検索されたファイルを連続再生"
        '
        'tsmiSearchRandomPlay
        '
        Me.tsmiSearchRandomPlay.Name = "tsmiSearchRandomPlay"
        Me.tsmiSearchRandomPlay.Size = New System.Drawing.Size(230, 22)
        Me.tsmiSearchRandomPlay.Text = "検索されたファイルをランダム再生"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(227, 6)
        '
        'tsmiOpenFolder
        '
        Me.tsmiOpenFolder.Image = CType(resources.GetObject("tsmiOpenFolder.Image"), System.Drawing.Image)
        Me.tsmiOpenFolder.Name = "tsmiOpenFolder"
        Me.tsmiOpenFolder.Size = New System.Drawing.Size(230, 22)
        Me.tsmiOpenFolder.Text = "このファイルのあるフォルダを開く"
        '
        'tsmiFileDetail
        '
        Me.tsmiFileDetail.Name = "tsmiFileDetail"
        Me.tsmiFileDetail.Size = New System.Drawing.Size(230, 22)
        Me.tsmiFileDetail.Text = "このファイルの詳細"
        '
        'tsmiBookmarkImport
        '
        Me.tsmiBookmarkImport.Name = "tsmiBookmarkImport"
        Me.tsmiBookmarkImport.Size = New System.Drawing.Size(230, 22)
        Me.tsmiBookmarkImport.Text = "このブックマークファイルを展開する"
        '
        'tsmiAllSelect
        '
        Me.tsmiAllSelect.Name = "tsmiAllSelect"
        Me.tsmiAllSelect.Size = New System.Drawing.Size(230, 22)
        Me.tsmiAllSelect.Text = "すべて選択"
        '
        'tsmiSearchSelect
        '
        Me.tsmiSearchSelect.Name = "tsmiSearchSelect"
        Me.tsmiSearchSelect.Size = New System.Drawing.Size(230, 22)
        Me.tsmiSearchSelect.Text = "検索されたファイルを選択"
        '
        'tsmiSort
        '
        Me.tsmiSort.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiSortByFileName, Me.tsmiSortByNicoId})
        Me.tsmiSort.Name = "tsmiSort"
        Me.tsmiSort.Size = New System.Drawing.Size(230, 22)
        Me.tsmiSort.Text = "選択されたファイルをソート"
        '
        'tsmiSortByFileName
        '
        Me.tsmiSortByFileName.Name = "tsmiSortByFileName"
        Me.tsmiSortByFileName.Size = New System.Drawing.Size(153, 22)
        Me.tsmiSortByFileName.Text = "ファイル名で"
        '
        'tsmiSortByNicoId
        '
        Me.tsmiSortByNicoId.Name = "tsmiSortByNicoId"
        Me.tsmiSortByNicoId.Size = New System.Drawing.Size(153, 22)
        Me.tsmiSortByNicoId.Text = "ニコニコ動画IDで"
        '
        'tsmiExport
        '
        Me.tsmiExport.Name = "tsmiExport"
        Me.tsmiExport.Size = New System.Drawing.Size(230, 22)
        Me.tsmiExport.Text = "選択されたファイルのリストを保存"
        '
        'tssBookmark
        '
        Me.tssBookmark.Name = "tssBookmark"
        Me.tssBookmark.Size = New System.Drawing.Size(227, 6)
        '
        'tsmiMainCopy
        '
        Me.tsmiMainCopy.Name = "tsmiMainCopy"
        Me.tsmiMainCopy.Size = New System.Drawing.Size(230, 22)
        Me.tsmiMainCopy.Text = "コピー"
        '
        'tsmiMainPaste
        '
        Me.tsmiMainPaste.Name = "tsmiMainPaste"
        Me.tsmiMainPaste.Size = New System.Drawing.Size(230, 22)
        Me.tsmiMainPaste.Text = "貼り付け"
        '
        'tsmiMainDelete
        '
        Me.tsmiMainDelete.Name = "tsmiMainDelete"
        Me.tsmiMainDelete.Size = New System.Drawing.Size(230, 22)
        Me.tsmiMainDelete.Text = "削除"
        '
        'tmTick
        '
        Me.tmTick.Enabled = True
        Me.tmTick.Interval = 200
        '
        'cmsFileMan
        '
        Me.cmsFileMan.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiFileManPlay, Me.tsmiFileManSeqPlay, Me.tsmiFileManRandomPlay, Me.tsmiFileManCurrentSeqPlay, Me.tsmiFileManCurrentRandomPlay, Me.ToolStripSeparator2, Me.tsmiFileManOpenFolder, Me.tsmiFileManFileDetail, Me.tsmiFileManAllSelect, Me.tsmiFileManAllClear, Me.tsmiFileManFolderSort, Me.ToolStripSeparator3, Me.tsmiCreateFolder, Me.tsmiFileManCopy, Me.tsmiFileManPaste, Me.tsmiNodeDelete})
        Me.cmsFileMan.Name = "cmsFileMan"
        Me.cmsFileMan.Size = New System.Drawing.Size(219, 324)
        '
        'tsmiFileManPlay
        '
        Me.tsmiFileManPlay.Name = "tsmiFileManPlay"
        Me.tsmiFileManPlay.Size = New System.Drawing.Size(218, 22)
        Me.tsmiFileManPlay.Text = "このファイルを再生"
        '
        'tsmiFileManSeqPlay
        '
        Me.tsmiFileManSeqPlay.Name = "tsmiFileManSeqPlay"
        Me.tsmiFileManSeqPlay.Size = New System.Drawing.Size(218, 22)
        Me.tsmiFileManSeqPlay.Text = "このフォルダ内を連続再生"
        '
        'tsmiFileManRandomPlay
        '
        Me.tsmiFileManRandomPlay.Name = "tsmiFileManRandomPlay"
        Me.tsmiFileManRandomPlay.Size = New System.Drawing.Size(218, 22)
        Me.tsmiFileManRandomPlay.Text = "このフォルダ内をランダム再生"
        '
        'tsmiFileManCurrentSeqPlay
        '
        Me.tsmiFileManCurrentSeqPlay.Name = "tsmiFileManCurrentSeqPlay"
        Me.tsmiFileManCurrentSeqPlay.Size = New System.Drawing.Size(218, 22)
        Me.tsmiFileManCurrentSeqPlay.Text = "このノードから連続再生"
        '
        'tsmiFileManCurrentRandomPlay
        '
        Me.tsmiFileManCurrentRandomPlay.Name = "tsmiFileManCurrentRandomPlay"
        Me.tsmiFileManCurrentRandomPlay.Size = New System.Drawing.Size(218, 22)
        Me.tsmiFileManCurrentRandomPlay.Text = "このノードからランダム再生"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(215, 6)
        '
        'tsmiFileManOpenFolder
        '
        Me.tsmiFileManOpenFolder.Image = CType(resources.GetObject("tsmiFileManOpenFolder.Image"), System.Drawing.Image)
        Me.tsmiFileManOpenFolder.Name = "tsmiFileManOpenFolder"
        Me.tsmiFileManOpenFolder.Size = New System.Drawing.Size(218, 22)
        Me.tsmiFileManOpenFolder.Text = "このファイルのあるフォルダを開く"
        '
        'tsmiFileManFileDetail
        '
        Me.tsmiFileManFileDetail.Name = "tsmiFileManFileDetail"
        Me.tsmiFileManFileDetail.Size = New System.Drawing.Size(218, 22)
        Me.tsmiFileManFileDetail.Text = "このファイルの詳細"
        '
        'tsmiFileManAllSelect
        '
        Me.tsmiFileManAllSelect.Name = "tsmiFileManAllSelect"
        Me.tsmiFileManAllSelect.Size = New System.Drawing.Size(218, 22)
        Me.tsmiFileManAllSelect.Text = "すべて選択"
        '
        'tsmiFileManAllClear
        '
        Me.tsmiFileManAllClear.Name = "tsmiFileManAllClear"
        Me.tsmiFileManAllClear.Size = New System.Drawing.Size(218, 22)
        Me.tsmiFileManAllClear.Text = "すべて未選択"
        '
        'tsmiFileManFolderSort
        '
        Me.tsmiFileManFolderSort.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiFileManFolderSortByName, Me.tsmiFileManFolderSortByNicoId})
        Me.tsmiFileManFolderSort.Name = "tsmiFileManFolderSort"
        Me.tsmiFileManFolderSort.Size = New System.Drawing.Size(218, 22)
        Me.tsmiFileManFolderSort.Text = "このフォルダ内をソート"
        '
        'tsmiFileManFolderSortByName
        '
        Me.tsmiFileManFolderSortByName.Name = "tsmiFileManFolderSortByName"
        Me.tsmiFileManFolderSortByName.Size = New System.Drawing.Size(153, 22)
        Me.tsmiFileManFolderSortByName.Text = "名前で"
        '
        'tsmiFileManFolderSortByNicoId
        '
        Me.tsmiFileManFolderSortByNicoId.Name = "tsmiFileManFolderSortByNicoId"
        Me.tsmiFileManFolderSortByNicoId.Size = New System.Drawing.Size(153, 22)
        Me.tsmiFileManFolderSortByNicoId.Text = "ニコニコ動画IDで"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(215, 6)
        '
        'tsmiCreateFolder
        '
        Me.tsmiCreateFolder.Name = "tsmiCreateFolder"
        Me.tsmiCreateFolder.Size = New System.Drawing.Size(218, 22)
        Me.tsmiCreateFolder.Text = "フォルダを作成"
        '
        'tsmiFileManCopy
        '
        Me.tsmiFileManCopy.Name = "tsmiFileManCopy"
        Me.tsmiFileManCopy.Size = New System.Drawing.Size(218, 22)
        Me.tsmiFileManCopy.Text = "コピー"
        '
        'tsmiFileManPaste
        '
        Me.tsmiFileManPaste.Name = "tsmiFileManPaste"
        Me.tsmiFileManPaste.Size = New System.Drawing.Size(218, 22)
        Me.tsmiFileManPaste.Text = "貼り付け"
        '
        'tsmiNodeDelete
        '
        Me.tsmiNodeDelete.Name = "tsmiNodeDelete"
        Me.tsmiNodeDelete.Size = New System.Drawing.Size(218, 22)
        Me.tsmiNodeDelete.Text = "削除"
        '
        'cmsPlayingFileList
        '
        Me.cmsPlayingFileList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiPlayThisFile, Me.ToolStripSeparator4, Me.tsmiOpenFolderPlaying, Me.tsmiFileDetailPlaying, Me.tsmiSelectAllFile, Me.tsmiPlayingFileListSort, Me.ToolStripSeparator5, Me.tsmiPlayingFileListCopy, Me.tsmiPlayingFileListPaste, Me.tsmiPlayingFileListDelete})
        Me.cmsPlayingFileList.Name = "cmsMain"
        Me.cmsPlayingFileList.Size = New System.Drawing.Size(219, 192)
        '
        'tsmiPlayThisFile
        '
        Me.tsmiPlayThisFile.Name = "tsmiPlayThisFile"
        Me.tsmiPlayThisFile.Size = New System.Drawing.Size(218, 22)
        Me.tsmiPlayThisFile.Text = "このファイルから再生"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(215, 6)
        '
        'tsmiOpenFolderPlaying
        '
        Me.tsmiOpenFolderPlaying.Image = CType(resources.GetObject("tsmiOpenFolderPlaying.Image"), System.Drawing.Image)
        Me.tsmiOpenFolderPlaying.Name = "tsmiOpenFolderPlaying"
        Me.tsmiOpenFolderPlaying.Size = New System.Drawing.Size(218, 22)
        Me.tsmiOpenFolderPlaying.Text = "このファイルのあるフォルダを開く"
        '
        'tsmiFileDetailPlaying
        '
        Me.tsmiFileDetailPlaying.Name = "tsmiFileDetailPlaying"
        Me.tsmiFileDetailPlaying.Size = New System.Drawing.Size(218, 22)
        Me.tsmiFileDetailPlaying.Text = "このファイルの詳細"
        '
        'tsmiSelectAllFile
        '
        Me.tsmiSelectAllFile.Name = "tsmiSelectAllFile"
        Me.tsmiSelectAllFile.Size = New System.Drawing.Size(218, 22)
        Me.tsmiSelectAllFile.Text = "すべて選択"
        '
        'tsmiPlayingFileListSort
        '
        Me.tsmiPlayingFileListSort.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiPlayingFileSortByFileName, Me.tsmiPlayingFileSortByNicoId, Me.tsmiPlayingFileSortByUpdateDate, Me.tsmiShufful})
        Me.tsmiPlayingFileListSort.Name = "tsmiPlayingFileListSort"
        Me.tsmiPlayingFileListSort.Size = New System.Drawing.Size(218, 22)
        Me.tsmiPlayingFileListSort.Text = "選択されたファイルをソート"
        '
        'tsmiPlayingFileSortByFileName
        '
        Me.tsmiPlayingFileSortByFileName.Name = "tsmiPlayingFileSortByFileName"
        Me.tsmiPlayingFileSortByFileName.Size = New System.Drawing.Size(180, 22)
        Me.tsmiPlayingFileSortByFileName.Text = "ファイル名で"
        '
        'tsmiPlayingFileSortByNicoId
        '
        Me.tsmiPlayingFileSortByNicoId.Name = "tsmiPlayingFileSortByNicoId"
        Me.tsmiPlayingFileSortByNicoId.Size = New System.Drawing.Size(180, 22)
        Me.tsmiPlayingFileSortByNicoId.Text = "ニコニコ動画IDで"
        '
        'tsmiShufful
        '
        Me.tsmiShufful.Name = "tsmiShufful"
        Me.tsmiShufful.Size = New System.Drawing.Size(180, 22)
        Me.tsmiShufful.Text = "シャッフル"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(215, 6)
        '
        'tsmiPlayingFileListCopy
        '
        Me.tsmiPlayingFileListCopy.Name = "tsmiPlayingFileListCopy"
        Me.tsmiPlayingFileListCopy.Size = New System.Drawing.Size(218, 22)
        Me.tsmiPlayingFileListCopy.Text = "コピー"
        '
        'tsmiPlayingFileListPaste
        '
        Me.tsmiPlayingFileListPaste.Name = "tsmiPlayingFileListPaste"
        Me.tsmiPlayingFileListPaste.Size = New System.Drawing.Size(218, 22)
        Me.tsmiPlayingFileListPaste.Text = "貼り付け"
        '
        'tsmiPlayingFileListDelete
        '
        Me.tsmiPlayingFileListDelete.Name = "tsmiPlayingFileListDelete"
        Me.tsmiPlayingFileListDelete.Size = New System.Drawing.Size(218, 22)
        Me.tsmiPlayingFileListDelete.Text = "削除"
        '
        'tsmiPlayingFileSortByUpdateDate
        '
        Me.tsmiPlayingFileSortByUpdateDate.Name = "tsmiPlayingFileSortByUpdateDate"
        Me.tsmiPlayingFileSortByUpdateDate.Size = New System.Drawing.Size(180, 22)
        Me.tsmiPlayingFileSortByUpdateDate.Text = "更新日時で"
        '
        'lvHistory
        '
        Me.lvHistory.BackColor = System.Drawing.Color.Azure
        Me.lvHistory.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chMovieFile})
        Me.lvHistory.FullRowSelect = True
        Me.lvHistory.HideSelection = False
        Me.lvHistory.Location = New System.Drawing.Point(6, 41)
        Me.lvHistory.Name = "lvHistory"
        Me.lvHistory.ShowItemToolTips = True
        Me.lvHistory.Size = New System.Drawing.Size(404, 224)
        Me.lvHistory.TabIndex = 0
        Me.lvHistory.UseCompatibleStateImageBehavior = False
        Me.lvHistory.View = System.Windows.Forms.View.Details
        '
        'chMovieFile
        '
        Me.chMovieFile.Text = "ファイル名"
        Me.chMovieFile.Width = 219
        '
        'lvBookmark
        '
        Me.lvBookmark.AllowDrop = True
        Me.lvBookmark.BackColor = System.Drawing.Color.Ivory
        Me.lvBookmark.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvBookmark.FullRowSelect = True
        Me.lvBookmark.HideSelection = False
        Me.lvBookmark.Location = New System.Drawing.Point(6, 43)
        Me.lvBookmark.Name = "lvBookmark"
        Me.lvBookmark.ShowItemToolTips = True
        Me.lvBookmark.Size = New System.Drawing.Size(407, 234)
        Me.lvBookmark.TabIndex = 0
        Me.lvBookmark.UseCompatibleStateImageBehavior = False
        Me.lvBookmark.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "ファイル名"
        Me.ColumnHeader1.Width = 219
        '
        'lvPlayingFileList
        '
        Me.lvPlayingFileList.AllowDrop = True
        Me.lvPlayingFileList.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.lvPlayingFileList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2})
        Me.lvPlayingFileList.FullRowSelect = True
        Me.lvPlayingFileList.HideSelection = False
        Me.lvPlayingFileList.Location = New System.Drawing.Point(9, 29)
        Me.lvPlayingFileList.Name = "lvPlayingFileList"
        Me.lvPlayingFileList.ShowItemToolTips = True
        Me.lvPlayingFileList.Size = New System.Drawing.Size(404, 224)
        Me.lvPlayingFileList.TabIndex = 1
        Me.lvPlayingFileList.UseCompatibleStateImageBehavior = False
        Me.lvPlayingFileList.View = System.Windows.Forms.View.Details
        Me.lvPlayingFileList.VirtualMode = True
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "ファイル名"
        Me.ColumnHeader2.Width = 219
        '
        'frmPlayList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(456, 334)
        Me.Controls.Add(Me.tcPlayList)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPlayList"
        Me.Text = "プレイリスト"
        Me.tcPlayList.ResumeLayout(False)
        Me.tpHistory.ResumeLayout(False)
        Me.tpHistory.PerformLayout()
        Me.tsHistory.ResumeLayout(False)
        Me.tsHistory.PerformLayout()
        Me.tpBookmark.ResumeLayout(False)
        Me.tpBookmark.PerformLayout()
        Me.tsBookmark.ResumeLayout(False)
        Me.tsBookmark.PerformLayout()
        Me.tpFileMan.ResumeLayout(False)
        Me.tpFileMan.PerformLayout()
        Me.tsMyList.ResumeLayout(False)
        Me.tsMyList.PerformLayout()
        Me.tpPlayingFile.ResumeLayout(False)
        Me.tpPlayingFile.PerformLayout()
        Me.tsPlayingFileList.ResumeLayout(False)
        Me.tsPlayingFileList.PerformLayout()
        Me.cmsMain.ResumeLayout(False)
        Me.cmsFileMan.ResumeLayout(False)
        Me.cmsPlayingFileList.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
