<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCommentList
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCommentList))
        Me.cmsComment = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiAddNgUser = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiAddNgComment = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiNgConfig = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiCommentListConfig = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiTopMost = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiSplitter = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiCommentSearch = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiUserCommentList = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiCommentSeek = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiCommentShift = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiNicoru = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiCommentDetail = New System.Windows.Forms.ToolStripMenuItem()
        Me.cbAutoScroll = New System.Windows.Forms.CheckBox()
        Me.tmTick = New System.Windows.Forms.Timer(Me.components)
        Me.lblCommentCnt = New System.Windows.Forms.Label()
        Me.txtComment = New System.Windows.Forms.TextBox()
        Me.btnComment = New System.Windows.Forms.Button()
        Me.txtCommand = New System.Windows.Forms.TextBox()
        Me.lblTitleBar = New System.Windows.Forms.Label()
        Me.picMin = New System.Windows.Forms.PictureBox()
        Me.picMax = New System.Windows.Forms.PictureBox()
        Me.picClose = New System.Windows.Forms.PictureBox()
        Me.lvCommentList = New commeon.CommentListView()
        Me.cmsComment.SuspendLayout()
        CType(Me.picMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picMax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmsComment
        '
        Me.cmsComment.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiAddNgUser, Me.tsmiAddNgComment, Me.tsmiNgConfig, Me.tsmiCommentListConfig, Me.tsmiTopMost, Me.tsmiSplitter, Me.tsmiCommentSearch, Me.tsmiUserCommentList, Me.tsmiCommentSeek, Me.tsmiCommentShift, Me.tsmiNicoru, Me.tsmiCommentDetail})
        Me.cmsComment.Name = "cmsComment"
        Me.cmsComment.Size = New System.Drawing.Size(232, 252)
        '
        'tsmiAddNgUser
        '
        Me.tsmiAddNgUser.Name = "tsmiAddNgUser"
        Me.tsmiAddNgUser.Size = New System.Drawing.Size(231, 22)
        Me.tsmiAddNgUser.Text = "NGユーザーに追加"
        '
        'tsmiAddNgComment
        '
        Me.tsmiAddNgComment.Name = "tsmiAddNgComment"
        Me.tsmiAddNgComment.Size = New System.Drawing.Size(231, 22)
        Me.tsmiAddNgComment.Text = "NGコメントに追加"
        '
        'tsmiNgConfig
        '
        Me.tsmiNgConfig.Image = CType(resources.GetObject("tsmiNgConfig.Image"), System.Drawing.Image)
        Me.tsmiNgConfig.Name = "tsmiNgConfig"
        Me.tsmiNgConfig.Size = New System.Drawing.Size(231, 22)
        Me.tsmiNgConfig.Text = "NG設定"
        '
        'tsmiCommentListConfig
        '
        Me.tsmiCommentListConfig.Image = My.Resources.Resources.setting3
        Me.tsmiCommentListConfig.Name = "tsmiCommentListConfig"
        Me.tsmiCommentListConfig.Size = New System.Drawing.Size(231, 22)
        Me.tsmiCommentListConfig.Text = "コメントリストの設定"
        '
        'tsmiTopMost
        '
        Me.tsmiTopMost.CheckOnClick = True
        Me.tsmiTopMost.Name = "tsmiTopMost"
        Me.tsmiTopMost.Size = New System.Drawing.Size(231, 22)
        Me.tsmiTopMost.Text = "このウィンドウを常に最前面に"
        '
        'tsmiSplitter
        '
        Me.tsmiSplitter.Name = "tsmiSplitter"
        Me.tsmiSplitter.Size = New System.Drawing.Size(228, 6)
        '
        'tsmiCommentSearch
        '
        Me.tsmiCommentSearch.Image = CType(resources.GetObject("tsmiCommentSearch.Image"), System.Drawing.Image)
        Me.tsmiCommentSearch.Name = "tsmiCommentSearch"
        Me.tsmiCommentSearch.Size = New System.Drawing.Size(231, 22)
        Me.tsmiCommentSearch.Text = "コメントを検索"
        '
        'tsmiUserCommentList
        '
        Me.tsmiUserCommentList.Name = "tsmiUserCommentList"
        Me.tsmiUserCommentList.Size = New System.Drawing.Size(231, 22)
        Me.tsmiUserCommentList.Text = "このユーザーのコメントをリストアップ"
        '
        'tsmiCommentSeek
        '
        Me.tsmiCommentSeek.Name = "tsmiCommentSeek"
        Me.tsmiCommentSeek.Size = New System.Drawing.Size(231, 22)
        Me.tsmiCommentSeek.Text = "このコメントの位置にシーク"
        '
        'tsmiCommentShift
        '
        Me.tsmiCommentShift.Name = "tsmiCommentShift"
        Me.tsmiCommentShift.Size = New System.Drawing.Size(231, 22)
        Me.tsmiCommentShift.Text = "このコメントにコメントシフト"
        '
        'tsmiNicoru
        '
        Me.tsmiNicoru.Image = CType(resources.GetObject("tsmiNicoru.Image"), System.Drawing.Image)
        Me.tsmiNicoru.Name = "tsmiNicoru"
        Me.tsmiNicoru.Size = New System.Drawing.Size(231, 22)
        Me.tsmiNicoru.Text = "このコメントをニコる"
        '
        'tsmiCommentDetail
        '
        Me.tsmiCommentDetail.Name = "tsmiCommentDetail"
        Me.tsmiCommentDetail.Size = New System.Drawing.Size(231, 22)
        Me.tsmiCommentDetail.Text = "このコメントの詳細"
        '
        'cbAutoScroll
        '
        Me.cbAutoScroll.AutoSize = True
        Me.cbAutoScroll.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.cbAutoScroll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbAutoScroll.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.cbAutoScroll.Location = New System.Drawing.Point(12, 318)
        Me.cbAutoScroll.Name = "cbAutoScroll"
        Me.cbAutoScroll.Size = New System.Drawing.Size(101, 16)
        Me.cbAutoScroll.TabIndex = 3
        Me.cbAutoScroll.Text = "自動でスクロール"
        Me.cbAutoScroll.UseVisualStyleBackColor = False
        '
        'tmTick
        '
        Me.tmTick.Enabled = True
        '
        'lblCommentCnt
        '
        Me.lblCommentCnt.AutoSize = True
        Me.lblCommentCnt.ForeColor = System.Drawing.Color.Silver
        Me.lblCommentCnt.Location = New System.Drawing.Point(350, 318)
        Me.lblCommentCnt.Name = "lblCommentCnt"
        Me.lblCommentCnt.Size = New System.Drawing.Size(23, 12)
        Me.lblCommentCnt.TabIndex = 2
        Me.lblCommentCnt.Text = "0ｺﾒ"
        Me.lblCommentCnt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtComment
        '
        Me.txtComment.BackColor = System.Drawing.SystemColors.Window
        Me.txtComment.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtComment.Location = New System.Drawing.Point(117, 365)
        Me.txtComment.Name = "txtComment"
        Me.txtComment.Size = New System.Drawing.Size(151, 19)
        Me.txtComment.TabIndex = 0
        Me.txtComment.WordWrap = False
        '
        'btnComment
        '
        Me.btnComment.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnComment.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnComment.ForeColor = System.Drawing.Color.Silver
        Me.btnComment.Location = New System.Drawing.Point(285, 363)
        Me.btnComment.Name = "btnComment"
        Me.btnComment.Size = New System.Drawing.Size(55, 22)
        Me.btnComment.TabIndex = 1
        Me.btnComment.Text = "コメント"
        Me.btnComment.UseVisualStyleBackColor = False
        '
        'txtCommand
        '
        Me.txtCommand.BackColor = System.Drawing.SystemColors.Window
        Me.txtCommand.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCommand.Location = New System.Drawing.Point(60, 363)
        Me.txtCommand.Name = "txtCommand"
        Me.txtCommand.Size = New System.Drawing.Size(54, 19)
        Me.txtCommand.TabIndex = 6
        '
        'lblTitleBar
        '
        Me.lblTitleBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblTitleBar.Location = New System.Drawing.Point(18, 9)
        Me.lblTitleBar.Name = "lblTitleBar"
        Me.lblTitleBar.Size = New System.Drawing.Size(100, 23)
        Me.lblTitleBar.TabIndex = 7
        Me.lblTitleBar.Text = "タイトルバー"
        '
        'picMin
        '
        Me.picMin.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.picMin.Image = My.Resources.Resources.min
        Me.picMin.Location = New System.Drawing.Point(248, 6)
        Me.picMin.Name = "picMin"
        Me.picMin.Size = New System.Drawing.Size(20, 20)
        Me.picMin.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picMin.TabIndex = 10
        Me.picMin.TabStop = False
        '
        'picMax
        '
        Me.picMax.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.picMax.Image = My.Resources.Resources.max
        Me.picMax.Location = New System.Drawing.Point(298, 6)
        Me.picMax.Name = "picMax"
        Me.picMax.Size = New System.Drawing.Size(20, 20)
        Me.picMax.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picMax.TabIndex = 9
        Me.picMax.TabStop = False
        '
        'picClose
        '
        Me.picClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.picClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.picClose.Image = My.Resources.Resources.close
        Me.picClose.Location = New System.Drawing.Point(337, 6)
        Me.picClose.Name = "picClose"
        Me.picClose.Size = New System.Drawing.Size(20, 20)
        Me.picClose.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picClose.TabIndex = 8
        Me.picClose.TabStop = False
        '
        'lvCommentList
        '
        Me.lvCommentList.AllowColumnReorder = True
        Me.lvCommentList.FullRowSelect = True
        Me.lvCommentList.HideSelection = False
        Me.lvCommentList.Location = New System.Drawing.Point(12, 41)
        Me.lvCommentList.Name = "lvCommentList"
        Me.lvCommentList.ShowItemToolTips = True
        Me.lvCommentList.Size = New System.Drawing.Size(361, 251)
        Me.lvCommentList.TabIndex = 2
        Me.lvCommentList.UseCompatibleStateImageBehavior = False
        Me.lvCommentList.View = System.Windows.Forms.View.Details
        Me.lvCommentList.VirtualMode = True
        '
        'frmCommentList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(390, 396)
        Me.Controls.Add(Me.picMin)
        Me.Controls.Add(Me.picMax)
        Me.Controls.Add(Me.picClose)
        Me.Controls.Add(Me.lblTitleBar)
        Me.Controls.Add(Me.txtComment)
        Me.Controls.Add(Me.btnComment)
        Me.Controls.Add(Me.txtCommand)
        Me.Controls.Add(Me.lblCommentCnt)
        Me.Controls.Add(Me.cbAutoScroll)
        Me.Controls.Add(Me.lvCommentList)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmCommentList"
        Me.Text = "コメントリスト"
        Me.cmsComment.ResumeLayout(False)
        CType(Me.picMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picMax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lvCommentList As commeon.CommentListView
    Friend WithEvents cmsComment As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmiAddNgUser As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiAddNgComment As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiNgConfig As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiCommentDetail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cbAutoScroll As System.Windows.Forms.CheckBox
    Friend WithEvents tmTick As System.Windows.Forms.Timer
    Friend WithEvents tsmiUserCommentList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblCommentCnt As System.Windows.Forms.Label
    Friend WithEvents tsmiCommentShift As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtComment As System.Windows.Forms.TextBox
    Friend WithEvents btnComment As System.Windows.Forms.Button
    Friend WithEvents txtCommand As System.Windows.Forms.TextBox
    Friend WithEvents tsmiCommentListConfig As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiTopMost As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSplitter As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblTitleBar As System.Windows.Forms.Label
    Friend WithEvents picClose As System.Windows.Forms.PictureBox
    Friend WithEvents picMax As System.Windows.Forms.PictureBox
    Friend WithEvents picMin As System.Windows.Forms.PictureBox
    Friend WithEvents tsmiCommentSearch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiCommentSeek As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiNicoru As System.Windows.Forms.ToolStripMenuItem
End Class
