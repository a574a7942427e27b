<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCommentPostHistory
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCommentPostHistory))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.cmsMain = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.lvCommentList = New commeon.BufferedListView()
        Me.cmsMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 200
        '
        'cmsMain
        '
        Me.cmsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiOpen, Me.tsmiDelete})
        Me.cmsMain.Name = "cmsMain"
        Me.cmsMain.Size = New System.Drawing.Size(99, 48)
        '
        'tsmiOpen
        '
        Me.tsmiOpen.Name = "tsmiOpen"
        Me.tsmiOpen.Size = New System.Drawing.Size(98, 22)
        Me.tsmiOpen.Text = "開く"
        '
        'tsmiDelete
        '
        Me.tsmiDelete.Name = "tsmiDelete"
        Me.tsmiDelete.Size = New System.Drawing.Size(98, 22)
        Me.tsmiDelete.Text = "削除"
        '
        'lvCommentList
        '
        Me.lvCommentList.AllowColumnReorder = True
        Me.lvCommentList.ContextMenuStrip = Me.cmsMain
        Me.lvCommentList.FullRowSelect = True
        Me.lvCommentList.HideSelection = False
        Me.lvCommentList.Location = New System.Drawing.Point(35, 48)
        Me.lvCommentList.Name = "lvCommentList"
        Me.lvCommentList.ShowItemToolTips = True
        Me.lvCommentList.Size = New System.Drawing.Size(495, 203)
        Me.lvCommentList.TabIndex = 8
        Me.lvCommentList.UseCompatibleStateImageBehavior = False
        Me.lvCommentList.View = System.Windows.Forms.View.Details
        '
        'frmCommentPostHistory
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(600, 390)
        Me.Controls.Add(Me.lvCommentList)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCommentPostHistory"
        Me.Text = "コメント投稿履歴"
        Me.cmsMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lvCommentList As BufferedListView
    Friend WithEvents Timer1 As Timer
    Friend WithEvents cmsMain As ContextMenuStrip
    Friend WithEvents tsmiOpen As ToolStripMenuItem
    Friend WithEvents tsmiDelete As ToolStripMenuItem
End Class
