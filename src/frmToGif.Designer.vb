<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmToGif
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmToGif))
        Me.btnStart = New System.Windows.Forms.Button()
        Me.btnFfmpegPathBrowse = New System.Windows.Forms.Button()
        Me.txtFfmpegPath = New System.Windows.Forms.TextBox()
        Me.lblFfmpegPath = New System.Windows.Forms.Label()
        Me.ssMain = New System.Windows.Forms.StatusStrip()
        Me.tsslMessage = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslProcessTime = New System.Windows.Forms.ToolStripStatusLabel()
        Me.btnAbort = New System.Windows.Forms.Button()
        Me.txtLog = New System.Windows.Forms.TextBox()
        Me.tMain = New System.Windows.Forms.Timer(Me.components)
        Me.txtGifWidth = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtGifFps = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblABRepeat = New System.Windows.Forms.Label()
        Me.ssMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnStart
        '
        Me.btnStart.Location = New System.Drawing.Point(328, 87)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(75, 23)
        Me.btnStart.TabIndex = 4
        Me.btnStart.Text = "開始"
        Me.btnStart.UseVisualStyleBackColor = True
        '
        'btnFfmpegPathBrowse
        '
        Me.btnFfmpegPathBrowse.Location = New System.Drawing.Point(409, 20)
        Me.btnFfmpegPathBrowse.Name = "btnFfmpegPathBrowse"
        Me.btnFfmpegPathBrowse.Size = New System.Drawing.Size(75, 23)
        Me.btnFfmpegPathBrowse.TabIndex = 1
        Me.btnFfmpegPathBrowse.Text = "参照"
        Me.btnFfmpegPathBrowse.UseVisualStyleBackColor = True
        '
        'txtFfmpegPath
        '
        Me.txtFfmpegPath.Location = New System.Drawing.Point(81, 22)
        Me.txtFfmpegPath.Name = "txtFfmpegPath"
        Me.txtFfmpegPath.Size = New System.Drawing.Size(322, 19)
        Me.txtFfmpegPath.TabIndex = 0
        '
        'lblFfmpegPath
        '
        Me.lblFfmpegPath.AutoSize = True
        Me.lblFfmpegPath.Location = New System.Drawing.Point(12, 25)
        Me.lblFfmpegPath.Name = "lblFfmpegPath"
        Me.lblFfmpegPath.Size = New System.Drawing.Size(40, 12)
        Me.lblFfmpegPath.TabIndex = 8
        Me.lblFfmpegPath.Text = "ffmepg"
        '
        'ssMain
        '
        Me.ssMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsslMessage, Me.tsslProcessTime})
        Me.ssMain.Location = New System.Drawing.Point(0, 291)
        Me.ssMain.Name = "ssMain"
        Me.ssMain.Size = New System.Drawing.Size(502, 22)
        Me.ssMain.TabIndex = 21
        Me.ssMain.Text = "StatusStrip1"
        '
        'tsslMessage
        '
        Me.tsslMessage.Name = "tsslMessage"
        Me.tsslMessage.Size = New System.Drawing.Size(0, 17)
        '
        'tsslProcessTime
        '
        Me.tsslProcessTime.Name = "tsslProcessTime"
        Me.tsslProcessTime.Size = New System.Drawing.Size(0, 17)
        '
        'btnAbort
        '
        Me.btnAbort.Location = New System.Drawing.Point(409, 87)
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.Size = New System.Drawing.Size(75, 23)
        Me.btnAbort.TabIndex = 5
        Me.btnAbort.Text = "中止"
        Me.btnAbort.UseVisualStyleBackColor = True
        '
        'txtLog
        '
        Me.txtLog.Location = New System.Drawing.Point(14, 126)
        Me.txtLog.Multiline = True
        Me.txtLog.Name = "txtLog"
        Me.txtLog.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtLog.Size = New System.Drawing.Size(470, 154)
        Me.txtLog.TabIndex = 6
        '
        'tMain
        '
        Me.tMain.Enabled = True
        Me.tMain.Interval = 1000
        '
        'txtGifWidth
        '
        Me.txtGifWidth.Location = New System.Drawing.Point(81, 47)
        Me.txtGifWidth.Name = "txtGifWidth"
        Me.txtGifWidth.Size = New System.Drawing.Size(56, 19)
        Me.txtGifWidth.TabIndex = 2
        Me.txtGifWidth.Text = "320"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 12)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "横幅"
        '
        'txtGifFps
        '
        Me.txtGifFps.Location = New System.Drawing.Point(81, 72)
        Me.txtGifFps.Name = "txtGifFps"
        Me.txtGifFps.Size = New System.Drawing.Size(56, 19)
        Me.txtGifFps.TabIndex = 3
        Me.txtGifFps.Text = "10"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 75)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(21, 12)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "fps"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 98)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 12)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "区間"
        '
        'lblABRepeat
        '
        Me.lblABRepeat.AutoSize = True
        Me.lblABRepeat.Location = New System.Drawing.Point(79, 98)
        Me.lblABRepeat.Name = "lblABRepeat"
        Me.lblABRepeat.Size = New System.Drawing.Size(105, 12)
        Me.lblABRepeat.TabIndex = 26
        Me.lblABRepeat.Text = "00:00:00 ～ 00:00:00"
        '
        'frmToGif
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(502, 313)
        Me.Controls.Add(Me.lblABRepeat)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtGifFps)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtGifWidth)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtLog)
        Me.Controls.Add(Me.btnAbort)
        Me.Controls.Add(Me.ssMain)
        Me.Controls.Add(Me.btnFfmpegPathBrowse)
        Me.Controls.Add(Me.txtFfmpegPath)
        Me.Controls.Add(Me.lblFfmpegPath)
        Me.Controls.Add(Me.btnStart)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmToGif"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "区間をGIFに変換"
        Me.ssMain.ResumeLayout(False)
        Me.ssMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnStart As Button
    Friend WithEvents btnFfmpegPathBrowse As Button
    Friend WithEvents txtFfmpegPath As TextBox
    Friend WithEvents lblFfmpegPath As Label
    Friend WithEvents ssMain As StatusStrip
    Friend WithEvents tsslMessage As ToolStripStatusLabel
    Friend WithEvents btnAbort As Button
    Friend WithEvents txtLog As TextBox
    Friend WithEvents tsslProcessTime As ToolStripStatusLabel
    Friend WithEvents tMain As Timer
    Friend WithEvents txtGifWidth As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents txtGifFps As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents lblABRepeat As Label
End Class
