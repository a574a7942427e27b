Partial Class frmPlayList
    Inherits System.Windows.Forms.Form

    Friend WithEvents tsmiFileManCurrentSeqPlay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFileManCurrentRandomPlay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ilFileMan As System.Windows.Forms.ImageList
    Friend WithEvents tsMyList As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsHistory As System.Windows.Forms.ToolStrip
    Friend WithEvents cbSearchHistory As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents lblResultHistory As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsBookmark As System.Windows.Forms.ToolStrip
    Friend WithEvents cbSearchBookmark As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents lblResultBookmark As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsbHistorySearch As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbBookmarkSearch As System.Windows.Forms.ToolStripButton
    Friend WithEvents tscbMyListSearch As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tsbMyListSearch As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsmiBookmarkImport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tpPlayingFile As System.Windows.Forms.TabPage
    Friend WithEvents lvPlayingFileList As BufferedListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmsPlayingFileList As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmiPlayThisFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiSelectAllFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiPlayingFileListDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsPlayingFileList As System.Windows.Forms.ToolStrip
    Friend WithEvents tsmiPlayingFileScroll As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsmiPlayingFilePlayList As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsmiFileManFileDetail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFileDetail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiOpenFolderPlaying As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFileDetailPlaying As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiPlayingFileListSort As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiPlayingFileSortByFileName As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiPlayingFileSortByNicoId As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFileManFolderSortByName As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFileManFolderSortByNicoId As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSortByFileName As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSortByNicoId As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiShufful As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiMainCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiMainPaste As System.Windows.Forms.ToolStripMenuItem
End Class
