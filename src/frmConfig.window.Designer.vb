Partial Class frmConfig
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnWebView2LoginYoutube As System.Windows.Forms.Button
    Friend WithEvents cbGetNicoEasyComment As System.Windows.Forms.CheckBox
    Friend WithEvents btnUserMaintenance As System.Windows.Forms.Button
    Friend WithEvents cbAppEndNickNameClear As System.Windows.Forms.CheckBox
    Friend WithEvents cbWindowRound As System.Windows.Forms.CheckBox
    Friend WithEvents cmsFilterAll As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmiPropAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdFilterUser As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmiPropUser As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cbWindowResizeBorder As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txtTitleBarFontSize As System.Windows.Forms.TextBox
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents cbWindowSnap As System.Windows.Forms.CheckBox
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents txtCaptionHeight As System.Windows.Forms.TextBox
    Friend WithEvents Label50 As System.Windows.Forms.Label
End Class
