<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFileDetail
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFileDetail))
        Me.tcMain = New System.Windows.Forms.TabControl()
        Me.tpMain = New System.Windows.Forms.TabPage()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lvFileInCbm = New commeon.BufferedListView()
        Me.chMovieFile = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmsMain = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiOpenFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiFileDetail = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnUrlOpen = New System.Windows.Forms.Button()
        Me.lblUrl = New System.Windows.Forms.Label()
        Me.txtUrl = New System.Windows.Forms.TextBox()
        Me.btnFilePathOpen = New System.Windows.Forms.Button()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.lblVposTime = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtFilePath = New System.Windows.Forms.TextBox()
        Me.txtFileSize = New System.Windows.Forms.TextBox()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tcMain.SuspendLayout()
        Me.tpMain.SuspendLayout()
        Me.cmsMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'tcMain
        '
        Me.tcMain.Controls.Add(Me.tpMain)
        Me.tcMain.Location = New System.Drawing.Point(3, 3)
        Me.tcMain.Name = "tcMain"
        Me.tcMain.SelectedIndex = 0
        Me.tcMain.Size = New System.Drawing.Size(523, 385)
        Me.tcMain.TabIndex = 111
        '
        'tpMain
        '
        Me.tpMain.Controls.Add(Me.Label2)
        Me.tpMain.Controls.Add(Me.lvFileInCbm)
        Me.tpMain.Controls.Add(Me.Label1)
        Me.tpMain.Controls.Add(Me.btnUrlOpen)
        Me.tpMain.Controls.Add(Me.lblUrl)
        Me.tpMain.Controls.Add(Me.txtUrl)
        Me.tpMain.Controls.Add(Me.btnFilePathOpen)
        Me.tpMain.Controls.Add(Me.txtFileName)
        Me.tpMain.Controls.Add(Me.lblVposTime)
        Me.tpMain.Controls.Add(Me.Label4)
        Me.tpMain.Controls.Add(Me.Label3)
        Me.tpMain.Controls.Add(Me.txtFilePath)
        Me.tpMain.Controls.Add(Me.txtFileSize)
        Me.tpMain.Location = New System.Drawing.Point(4, 22)
        Me.tpMain.Name = "tpMain"
        Me.tpMain.Padding = New System.Windows.Forms.Padding(3)
        Me.tpMain.Size = New System.Drawing.Size(515, 359)
        Me.tpMain.TabIndex = 0
        Me.tpMain.Text = "詳細"
        Me.tpMain.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 107)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(26, 12)
        Me.Label2.TabIndex = 87
        Me.Label2.Text = "cbm"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lvFileInCbm
        '
        Me.lvFileInCbm.BackColor = System.Drawing.SystemColors.Control
        Me.lvFileInCbm.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chMovieFile})
        Me.lvFileInCbm.ContextMenuStrip = Me.cmsMain
        Me.lvFileInCbm.FullRowSelect = True
        Me.lvFileInCbm.HideSelection = False
        Me.lvFileInCbm.Location = New System.Drawing.Point(71, 107)
        Me.lvFileInCbm.Name = "lvFileInCbm"
        Me.lvFileInCbm.ShowItemToolTips = True
        Me.lvFileInCbm.Size = New System.Drawing.Size(404, 234)
        Me.lvFileInCbm.TabIndex = 50
        Me.lvFileInCbm.UseCompatibleStateImageBehavior = False
        Me.lvFileInCbm.View = System.Windows.Forms.View.Details
        '
        'chMovieFile
        '
        Me.chMovieFile.Text = "ファイル名"
        Me.chMovieFile.Width = 375
        '
        'cmsMain
        '
        Me.cmsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiOpenFolder, Me.tsmiFileDetail})
        Me.cmsMain.Name = "cmsMain"
        Me.cmsMain.Size = New System.Drawing.Size(219, 48)
        '
        'tsmiOpenFolder
        '
        Me.tsmiOpenFolder.Image = CType(resources.GetObject("tsmiOpenFolder.Image"), System.Drawing.Image)
        Me.tsmiOpenFolder.Name = "tsmiOpenFolder"
        Me.tsmiOpenFolder.Size = New System.Drawing.Size(218, 22)
        Me.tsmiOpenFolder.Text = "このファイルのあるフォルダを開く"
        '
        'tsmiFileDetail
        '
        Me.tsmiFileDetail.Name = "tsmiFileDetail"
        Me.tsmiFileDetail.Size = New System.Drawing.Size(218, 22)
        Me.tsmiFileDetail.Text = "このファイルの詳細"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(177, 60)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 12)
        Me.Label1.TabIndex = 85
        Me.Label1.Text = "バイト"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnUrlOpen
        '
        Me.btnUrlOpen.Location = New System.Drawing.Point(481, 80)
        Me.btnUrlOpen.Name = "btnUrlOpen"
        Me.btnUrlOpen.Size = New System.Drawing.Size(25, 23)
        Me.btnUrlOpen.TabIndex = 45
        Me.btnUrlOpen.Text = "..."
        Me.btnUrlOpen.UseVisualStyleBackColor = True
        '
        'lblUrl
        '
        Me.lblUrl.AutoSize = True
        Me.lblUrl.Location = New System.Drawing.Point(6, 85)
        Me.lblUrl.Name = "lblUrl"
        Me.lblUrl.Size = New System.Drawing.Size(27, 12)
        Me.lblUrl.TabIndex = 82
        Me.lblUrl.Text = "URL"
        Me.lblUrl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtUrl
        '
        Me.txtUrl.Location = New System.Drawing.Point(69, 82)
        Me.txtUrl.Name = "txtUrl"
        Me.txtUrl.ReadOnly = True
        Me.txtUrl.Size = New System.Drawing.Size(406, 19)
        Me.txtUrl.TabIndex = 40
        '
        'btnFilePathOpen
        '
        Me.btnFilePathOpen.Location = New System.Drawing.Point(481, 30)
        Me.btnFilePathOpen.Name = "btnFilePathOpen"
        Me.btnFilePathOpen.Size = New System.Drawing.Size(25, 23)
        Me.btnFilePathOpen.TabIndex = 25
        Me.btnFilePathOpen.Text = "..."
        Me.btnFilePathOpen.UseVisualStyleBackColor = True
        '
        'txtFileName
        '
        Me.txtFileName.Location = New System.Drawing.Point(69, 7)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.ReadOnly = True
        Me.txtFileName.Size = New System.Drawing.Size(406, 19)
        Me.txtFileName.TabIndex = 10
        '
        'lblVposTime
        '
        Me.lblVposTime.AutoSize = True
        Me.lblVposTime.Location = New System.Drawing.Point(6, 10)
        Me.lblVposTime.Name = "lblVposTime"
        Me.lblVposTime.Size = New System.Drawing.Size(51, 12)
        Me.lblVposTime.TabIndex = 80
        Me.lblVposTime.Text = "ファイル名"
        Me.lblVposTime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 60)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(34, 12)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "サイズ"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 35)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 12)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "フルパス"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFilePath
        '
        Me.txtFilePath.Location = New System.Drawing.Point(69, 32)
        Me.txtFilePath.Name = "txtFilePath"
        Me.txtFilePath.ReadOnly = True
        Me.txtFilePath.Size = New System.Drawing.Size(406, 19)
        Me.txtFilePath.TabIndex = 20
        '
        'txtFileSize
        '
        Me.txtFileSize.Location = New System.Drawing.Point(69, 57)
        Me.txtFileSize.Name = "txtFileSize"
        Me.txtFileSize.ReadOnly = True
        Me.txtFileSize.Size = New System.Drawing.Size(102, 19)
        Me.txtFileSize.TabIndex = 30
        Me.txtFileSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnOk
        '
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOk.Location = New System.Drawing.Point(370, 394)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 112
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(451, 394)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 113
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmFileDetail
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(532, 423)
        Me.Controls.Add(Me.tcMain)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmFileDetail"
        Me.Text = "ファイルの詳細"
        Me.tcMain.ResumeLayout(False)
        Me.tpMain.ResumeLayout(False)
        Me.tpMain.PerformLayout()
        Me.cmsMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tcMain As System.Windows.Forms.TabControl
    Friend WithEvents tpMain As System.Windows.Forms.TabPage
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents lblVposTime As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtFilePath As System.Windows.Forms.TextBox
    Friend WithEvents txtFileSize As System.Windows.Forms.TextBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnFilePathOpen As System.Windows.Forms.Button
    Friend WithEvents btnUrlOpen As System.Windows.Forms.Button
    Friend WithEvents lblUrl As System.Windows.Forms.Label
    Friend WithEvents txtUrl As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lvFileInCbm As commeon.BufferedListView
    Friend WithEvents chMovieFile As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmsMain As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmiOpenFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFileDetail As System.Windows.Forms.ToolStripMenuItem
End Class
