Partial Class frmPlayList
    Inherits System.Windows.Forms.Form

    Friend WithEvents tcPlayList As System.Windows.Forms.TabControl
    Friend WithEvents tpHistory As System.Windows.Forms.TabPage
    Friend WithEvents tpBookmark As System.Windows.Forms.TabPage
    Friend WithEvents lvHistory As commeon.BufferedListView
    Friend WithEvents chMovieFile As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvBookmark As commeon.BufferedListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmsMain As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmiOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiMainDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiOpenFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSeqPlay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiRandomPlay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiAllSelect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSort As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiExport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSearchSelect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiAfterSeqPlay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSearchSeqPlay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSearchRandomPlay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tssBookmark As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tmTick As System.Windows.Forms.Timer
    Friend WithEvents tpFileMan As System.Windows.Forms.TabPage
    Friend WithEvents tvFileMan As System.Windows.Forms.TreeView
    Friend WithEvents cmsFileMan As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmiCreateFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiNodeDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiFileManSeqPlay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFileManRandomPlay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFileManPlay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFileManOpenFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiFileManAllSelect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFileManAllClear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFileManCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFileManPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFileManFolderSort As System.Windows.Forms.ToolStripMenuItem
End Class
