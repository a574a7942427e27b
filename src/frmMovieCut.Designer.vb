<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMovieCut
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMovieCut))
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
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblABRepeat = New System.Windows.Forms.Label()
        Me.gbRotate = New System.Windows.Forms.GroupBox()
        Me.rbRotateLeft90 = New System.Windows.Forms.RadioButton()
        Me.rbRoteteRight90 = New System.Windows.Forms.RadioButton()
        Me.rbRotateNone = New System.Windows.Forms.RadioButton()
        Me.ssMain.SuspendLayout()
        Me.gbRotate.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnStart
        '
        Me.btnStart.Location = New System.Drawing.Point(326, 111)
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
        Me.ssMain.Location = New System.Drawing.Point(0, 332)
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
        Me.btnAbort.Location = New System.Drawing.Point(407, 111)
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.Size = New System.Drawing.Size(75, 23)
        Me.btnAbort.TabIndex = 5
        Me.btnAbort.Text = "中止"
        Me.btnAbort.UseVisualStyleBackColor = True
        '
        'txtLog
        '
        Me.txtLog.Location = New System.Drawing.Point(12, 148)
        Me.txtLog.Multiline = True
        Me.txtLog.Name = "txtLog"
        Me.txtLog.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtLog.Size = New System.Drawing.Size(470, 181)
        Me.txtLog.TabIndex = 6
        '
        'tMain
        '
        Me.tMain.Enabled = True
        Me.tMain.Interval = 1000
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 55)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 12)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "区間"
        '
        'lblABRepeat
        '
        Me.lblABRepeat.AutoSize = True
        Me.lblABRepeat.Location = New System.Drawing.Point(79, 55)
        Me.lblABRepeat.Name = "lblABRepeat"
        Me.lblABRepeat.Size = New System.Drawing.Size(105, 12)
        Me.lblABRepeat.TabIndex = 26
        Me.lblABRepeat.Text = "00:00:00 ～ 00:00:00"
        '
        'gbRotate
        '
        Me.gbRotate.Controls.Add(Me.rbRotateLeft90)
        Me.gbRotate.Controls.Add(Me.rbRoteteRight90)
        Me.gbRotate.Controls.Add(Me.rbRotateNone)
        Me.gbRotate.Location = New System.Drawing.Point(14, 87)
        Me.gbRotate.Name = "gbRotate"
        Me.gbRotate.Size = New System.Drawing.Size(221, 47)
        Me.gbRotate.TabIndex = 2
        Me.gbRotate.TabStop = False
        Me.gbRotate.Text = "回転"
        '
        'rbRotateLeft90
        '
        Me.rbRotateLeft90.AutoSize = True
        Me.rbRotateLeft90.Location = New System.Drawing.Point(74, 18)
        Me.rbRotateLeft90.Name = "rbRotateLeft90"
        Me.rbRotateLeft90.Size = New System.Drawing.Size(68, 16)
        Me.rbRotateLeft90.TabIndex = 1
        Me.rbRotateLeft90.TabStop = True
        Me.rbRotateLeft90.Text = "左に90°"
        Me.rbRotateLeft90.UseVisualStyleBackColor = True
        '
        'rbRoteteRight90
        '
        Me.rbRoteteRight90.AutoSize = True
        Me.rbRoteteRight90.Location = New System.Drawing.Point(148, 18)
        Me.rbRoteteRight90.Name = "rbRoteteRight90"
        Me.rbRoteteRight90.Size = New System.Drawing.Size(68, 16)
        Me.rbRoteteRight90.TabIndex = 2
        Me.rbRoteteRight90.TabStop = True
        Me.rbRoteteRight90.Text = "右に90°"
        Me.rbRoteteRight90.UseVisualStyleBackColor = True
        '
        'rbRotateNone
        '
        Me.rbRotateNone.AutoSize = True
        Me.rbRotateNone.Location = New System.Drawing.Point(13, 18)
        Me.rbRotateNone.Name = "rbRotateNone"
        Me.rbRotateNone.Size = New System.Drawing.Size(42, 16)
        Me.rbRotateNone.TabIndex = 0
        Me.rbRotateNone.TabStop = True
        Me.rbRotateNone.Text = "なし"
        Me.rbRotateNone.UseVisualStyleBackColor = True
        '
        'frmMovieCut
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(502, 354)
        Me.Controls.Add(Me.gbRotate)
        Me.Controls.Add(Me.lblABRepeat)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtLog)
        Me.Controls.Add(Me.btnAbort)
        Me.Controls.Add(Me.ssMain)
        Me.Controls.Add(Me.btnFfmpegPathBrowse)
        Me.Controls.Add(Me.txtFfmpegPath)
        Me.Controls.Add(Me.lblFfmpegPath)
        Me.Controls.Add(Me.btnStart)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMovieCut"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "区間をカットして出力"
        Me.ssMain.ResumeLayout(False)
        Me.ssMain.PerformLayout()
        Me.gbRotate.ResumeLayout(False)
        Me.gbRotate.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents btnFfmpegPathBrowse As System.Windows.Forms.Button
    Friend WithEvents txtFfmpegPath As System.Windows.Forms.TextBox
    Friend WithEvents lblFfmpegPath As System.Windows.Forms.Label
    Friend WithEvents ssMain As System.Windows.Forms.StatusStrip
    Friend WithEvents tsslMessage As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnAbort As System.Windows.Forms.Button
    Friend WithEvents txtLog As System.Windows.Forms.TextBox
    Friend WithEvents tsslProcessTime As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tMain As System.Windows.Forms.Timer
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblABRepeat As System.Windows.Forms.Label
    Friend WithEvents gbRotate As System.Windows.Forms.GroupBox
    Friend WithEvents rbRotateLeft90 As System.Windows.Forms.RadioButton
    Friend WithEvents rbRoteteRight90 As System.Windows.Forms.RadioButton
    Friend WithEvents rbRotateNone As System.Windows.Forms.RadioButton
End Class
