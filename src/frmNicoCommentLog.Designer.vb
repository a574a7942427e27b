<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNicoCommentLog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNicoCommentLog))
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.cbGetCnt = New System.Windows.Forms.ComboBox()
        Me.dtpTimeStart = New System.Windows.Forms.DateTimePicker()
        Me.dtpDateStart = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbCommentClear = New System.Windows.Forms.CheckBox()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.pbDateScroll = New System.Windows.Forms.PictureBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.btnCommentGet = New System.Windows.Forms.Button()
        CType(Me.pbDateScroll, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOk
        '
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOk.Location = New System.Drawing.Point(194, 197)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 5
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(275, 197)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'cbGetCnt
        '
        Me.cbGetCnt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbGetCnt.FormattingEnabled = True
        Me.cbGetCnt.Location = New System.Drawing.Point(12, 124)
        Me.cbGetCnt.Name = "cbGetCnt"
        Me.cbGetCnt.Size = New System.Drawing.Size(63, 20)
        Me.cbGetCnt.TabIndex = 2
        '
        'dtpTimeStart
        '
        Me.dtpTimeStart.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dtpTimeStart.Location = New System.Drawing.Point(130, 36)
        Me.dtpTimeStart.Name = "dtpTimeStart"
        Me.dtpTimeStart.ShowUpDown = True
        Me.dtpTimeStart.Size = New System.Drawing.Size(76, 19)
        Me.dtpTimeStart.TabIndex = 1
        '
        'dtpDateStart
        '
        Me.dtpDateStart.Location = New System.Drawing.Point(12, 36)
        Me.dtpDateStart.Name = "dtpDateStart"
        Me.dtpDateStart.Size = New System.Drawing.Size(112, 19)
        Me.dtpDateStart.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(212, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(23, 12)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "から"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(81, 129)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(144, 12)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "件、過去のコメントを取得する"
        '
        'cbCommentClear
        '
        Me.cbCommentClear.AutoSize = True
        Me.cbCommentClear.Location = New System.Drawing.Point(12, 164)
        Me.cbCommentClear.Name = "cbCommentClear"
        Me.cbCommentClear.Size = New System.Drawing.Size(276, 16)
        Me.cbCommentClear.TabIndex = 3
        Me.cbCommentClear.Text = "現在読み込まれているコメントをクリアしてから取得する"
        Me.cbCommentClear.UseVisualStyleBackColor = True
        '
        'lblMessage
        '
        Me.lblMessage.AutoSize = True
        Me.lblMessage.Location = New System.Drawing.Point(12, 9)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(65, 12)
        Me.lblMessage.TabIndex = 8
        Me.lblMessage.Text = "動画投稿日"
        '
        'pbDateScroll
        '
        Me.pbDateScroll.BackColor = System.Drawing.SystemColors.ControlLight
        Me.pbDateScroll.Location = New System.Drawing.Point(12, 66)
        Me.pbDateScroll.Name = "pbDateScroll"
        Me.pbDateScroll.Size = New System.Drawing.Size(338, 46)
        Me.pbDateScroll.TabIndex = 9
        Me.pbDateScroll.TabStop = False
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 16
        '
        'btnCommentGet
        '
        Me.btnCommentGet.Location = New System.Drawing.Point(12, 197)
        Me.btnCommentGet.Name = "btnCommentGet"
        Me.btnCommentGet.Size = New System.Drawing.Size(75, 23)
        Me.btnCommentGet.TabIndex = 4
        Me.btnCommentGet.Text = "取得"
        Me.btnCommentGet.UseVisualStyleBackColor = True
        '
        'frmNicoCommentLog
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(362, 235)
        Me.Controls.Add(Me.btnCommentGet)
        Me.Controls.Add(Me.pbDateScroll)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.cbCommentClear)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dtpTimeStart)
        Me.Controls.Add(Me.dtpDateStart)
        Me.Controls.Add(Me.cbGetCnt)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmNicoCommentLog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "日時を指定して過去のコメントを取得"
        CType(Me.pbDateScroll, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents cbGetCnt As System.Windows.Forms.ComboBox
    Friend WithEvents dtpTimeStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpDateStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbCommentClear As System.Windows.Forms.CheckBox
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents pbDateScroll As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents btnCommentGet As System.Windows.Forms.Button
End Class
