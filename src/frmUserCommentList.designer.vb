<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUserCommentList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUserCommentList))
        Me.cmsComment = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiAddNgUser = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiAddNgComment = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiNgConfig = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiCommentSeek = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiCommentShift = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiNicoru = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiCommentDetail = New System.Windows.Forms.ToolStripMenuItem()
        Me.ssMain = New System.Windows.Forms.StatusStrip()
        Me.tsslResult = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lvCommentList = New BufferedListView()
        Me.cmsComment.SuspendLayout()
        Me.ssMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmsComment
        '
        Me.cmsComment.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiAddNgUser, Me.tsmiAddNgComment, Me.tsmiNgConfig, Me.tsmiCommentSeek, Me.tsmiCommentShift, Me.tsmiNicoru, Me.tsmiCommentDetail})
        Me.cmsComment.Name = "cmsComment"
        Me.cmsComment.Size = New System.Drawing.Size(196, 158)
        '
        'tsmiAddNgUser
        '
        Me.tsmiAddNgUser.Name = "tsmiAddNgUser"
        Me.tsmiAddNgUser.Size = New System.Drawing.Size(195, 22)
        Me.tsmiAddNgUser.Text = "NGユーザーに追加"
        '
        'tsmiAddNgComment
        '
        Me.tsmiAddNgComment.Name = "tsmiAddNgComment"
        Me.tsmiAddNgComment.Size = New System.Drawing.Size(195, 22)
        Me.tsmiAddNgComment.Text = "NGコメントに追加"
        '
        'tsmiNgConfig
        '
        Me.tsmiNgConfig.Image = CType(resources.GetObject("tsmiNgConfig.Image"), System.Drawing.Image)
        Me.tsmiNgConfig.Name = "tsmiNgConfig"
        Me.tsmiNgConfig.Size = New System.Drawing.Size(195, 22)
        Me.tsmiNgConfig.Text = "NG設定"
        '
        'tsmiCommentSeek
        '
        Me.tsmiCommentSeek.Name = "tsmiCommentSeek"
        Me.tsmiCommentSeek.Size = New System.Drawing.Size(195, 22)
        Me.tsmiCommentSeek.Text = "このコメントの位置にシーク"
        '
        'tsmiCommentShift
        '
        Me.tsmiCommentShift.Name = "tsmiCommentShift"
        Me.tsmiCommentShift.Size = New System.Drawing.Size(195, 22)
        Me.tsmiCommentShift.Text = "このコメントにコメントシフト"
        '
        'tsmiNicoru
        '
        Me.tsmiNicoru.Image = CType(resources.GetObject("tsmiNicoru.Image"), System.Drawing.Image)
        Me.tsmiNicoru.Name = "tsmiNicoru"
        Me.tsmiNicoru.Size = New System.Drawing.Size(195, 22)
        Me.tsmiNicoru.Text = "このコメントをニコる"
        '
        'tsmiCommentDetail
        '
        Me.tsmiCommentDetail.Name = "tsmiCommentDetail"
        Me.tsmiCommentDetail.Size = New System.Drawing.Size(195, 22)
        Me.tsmiCommentDetail.Text = "このコメントの詳細"
        '
        'ssMain
        '
        Me.ssMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsslResult})
        Me.ssMain.Location = New System.Drawing.Point(0, 425)
        Me.ssMain.Name = "ssMain"
        Me.ssMain.Size = New System.Drawing.Size(484, 22)
        Me.ssMain.TabIndex = 5
        Me.ssMain.Text = "StatusStrip1"
        '
        'tsslResult
        '
        Me.tsslResult.Name = "tsslResult"
        Me.tsslResult.Size = New System.Drawing.Size(31, 17)
        Me.tsslResult.Text = "結果"
        '
        'lvCommentList
        '
        Me.lvCommentList.AllowColumnReorder = True
        Me.lvCommentList.FullRowSelect = True
        Me.lvCommentList.HideSelection = False
        Me.lvCommentList.Location = New System.Drawing.Point(12, 12)
        Me.lvCommentList.Name = "lvCommentList"
        Me.lvCommentList.ShowItemToolTips = True
        Me.lvCommentList.Size = New System.Drawing.Size(361, 280)
        Me.lvCommentList.TabIndex = 0
        Me.lvCommentList.UseCompatibleStateImageBehavior = False
        Me.lvCommentList.View = System.Windows.Forms.View.Details
        '
        'frmUserCommentList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 447)
        Me.Controls.Add(Me.ssMain)
        Me.Controls.Add(Me.lvCommentList)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmUserCommentList"
        Me.Text = "ユーザーコメントリスト"
        Me.cmsComment.ResumeLayout(False)
        Me.ssMain.ResumeLayout(False)
        Me.ssMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lvCommentList As BufferedListView
    Friend WithEvents cmsComment As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmiAddNgUser As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiAddNgComment As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiNgConfig As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiCommentDetail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiCommentShift As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ssMain As System.Windows.Forms.StatusStrip
    Friend WithEvents tsslResult As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsmiCommentSeek As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiNicoru As System.Windows.Forms.ToolStripMenuItem
End Class
