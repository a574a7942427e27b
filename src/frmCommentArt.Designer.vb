<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCommentArt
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCommentArt))
        Me.btnComment = New System.Windows.Forms.Button()
        Me.txtComment = New System.Windows.Forms.TextBox()
        Me.txtCommand = New System.Windows.Forms.TextBox()
        Me.tmTick = New System.Windows.Forms.Timer(Me.components)
        Me.cbExp = New System.Windows.Forms.CheckBox()
        Me.txtVpos = New System.Windows.Forms.TextBox()
        Me.lblVpos2 = New System.Windows.Forms.Label()
        Me.lblVpos1 = New System.Windows.Forms.Label()
        Me.picClose = New System.Windows.Forms.PictureBox()
        Me.lblTitleBar = New System.Windows.Forms.Label()
        Me.cbTopMost = New System.Windows.Forms.CheckBox()
        CType(Me.picClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnComment
        '
        Me.btnComment.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnComment.ForeColor = System.Drawing.Color.Silver
        Me.btnComment.Location = New System.Drawing.Point(532, 10)
        Me.btnComment.Name = "btnComment"
        Me.btnComment.Size = New System.Drawing.Size(55, 22)
        Me.btnComment.TabIndex = 1
        Me.btnComment.Text = "コメント"
        Me.btnComment.UseVisualStyleBackColor = True
        '
        'txtComment
        '
        Me.txtComment.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtComment.Location = New System.Drawing.Point(216, 10)
        Me.txtComment.Name = "txtComment"
        Me.txtComment.Size = New System.Drawing.Size(310, 19)
        Me.txtComment.TabIndex = 0
        Me.txtComment.WordWrap = False
        '
        'txtCommand
        '
        Me.txtCommand.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCommand.Location = New System.Drawing.Point(126, 10)
        Me.txtCommand.Name = "txtCommand"
        Me.txtCommand.Size = New System.Drawing.Size(84, 19)
        Me.txtCommand.TabIndex = 4
        '
        'tmTick
        '
        Me.tmTick.Enabled = True
        Me.tmTick.Interval = 200
        '
        'cbExp
        '
        Me.cbExp.AutoSize = True
        Me.cbExp.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.cbExp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbExp.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.cbExp.Location = New System.Drawing.Point(12, 11)
        Me.cbExp.Name = "cbExp"
        Me.cbExp.Size = New System.Drawing.Size(45, 16)
        Me.cbExp.TabIndex = 2
        Me.cbExp.Text = "拡張"
        Me.cbExp.UseVisualStyleBackColor = False
        '
        'txtVpos
        '
        Me.txtVpos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVpos.Location = New System.Drawing.Point(66, 47)
        Me.txtVpos.Name = "txtVpos"
        Me.txtVpos.Size = New System.Drawing.Size(58, 19)
        Me.txtVpos.TabIndex = 5
        '
        'lblVpos2
        '
        Me.lblVpos2.AutoSize = True
        Me.lblVpos2.ForeColor = System.Drawing.Color.Silver
        Me.lblVpos2.Location = New System.Drawing.Point(128, 50)
        Me.lblVpos2.Name = "lblVpos2"
        Me.lblVpos2.Size = New System.Drawing.Size(31, 12)
        Me.lblVpos2.TabIndex = 6
        Me.lblVpos2.Text = "ミリ秒"
        '
        'lblVpos1
        '
        Me.lblVpos1.AutoSize = True
        Me.lblVpos1.ForeColor = System.Drawing.Color.Silver
        Me.lblVpos1.Location = New System.Drawing.Point(10, 50)
        Me.lblVpos1.Name = "lblVpos1"
        Me.lblVpos1.Size = New System.Drawing.Size(53, 12)
        Me.lblVpos1.TabIndex = 7
        Me.lblVpos1.Text = "指定時間"
        '
        'picClose
        '
        Me.picClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.picClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.picClose.Image = My.Resources.Resources.close
        Me.picClose.Location = New System.Drawing.Point(327, 80)
        Me.picClose.Name = "picClose"
        Me.picClose.Size = New System.Drawing.Size(16, 16)
        Me.picClose.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picClose.TabIndex = 10
        Me.picClose.TabStop = False
        '
        'lblTitleBar
        '
        Me.lblTitleBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblTitleBar.ForeColor = System.Drawing.SystemColors.Window
        Me.lblTitleBar.Location = New System.Drawing.Point(8, 83)
        Me.lblTitleBar.Name = "lblTitleBar"
        Me.lblTitleBar.Size = New System.Drawing.Size(100, 23)
        Me.lblTitleBar.TabIndex = 9
        Me.lblTitleBar.Text = "コメント投稿"
        Me.lblTitleBar.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbTopMost
        '
        Me.cbTopMost.AutoSize = True
        Me.cbTopMost.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.cbTopMost.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbTopMost.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.cbTopMost.Location = New System.Drawing.Point(63, 11)
        Me.cbTopMost.Name = "cbTopMost"
        Me.cbTopMost.Size = New System.Drawing.Size(57, 16)
        Me.cbTopMost.TabIndex = 3
        Me.cbTopMost.Text = "最前面"
        Me.cbTopMost.UseVisualStyleBackColor = False
        '
        'frmCommentArt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(598, 175)
        Me.Controls.Add(Me.cbTopMost)
        Me.Controls.Add(Me.picClose)
        Me.Controls.Add(Me.lblTitleBar)
        Me.Controls.Add(Me.lblVpos1)
        Me.Controls.Add(Me.lblVpos2)
        Me.Controls.Add(Me.txtVpos)
        Me.Controls.Add(Me.cbExp)
        Me.Controls.Add(Me.txtComment)
        Me.Controls.Add(Me.btnComment)
        Me.Controls.Add(Me.txtCommand)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmCommentArt"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "コメント投稿"
        CType(Me.picClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnComment As System.Windows.Forms.Button
    Friend WithEvents txtComment As System.Windows.Forms.TextBox
    Friend WithEvents txtCommand As System.Windows.Forms.TextBox
    Friend WithEvents tmTick As System.Windows.Forms.Timer
    Friend WithEvents cbExp As System.Windows.Forms.CheckBox
    Friend WithEvents txtVpos As System.Windows.Forms.TextBox
    Friend WithEvents lblVpos2 As System.Windows.Forms.Label
    Friend WithEvents lblVpos1 As System.Windows.Forms.Label
    Friend WithEvents picClose As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitleBar As System.Windows.Forms.Label
    Friend WithEvents cbTopMost As System.Windows.Forms.CheckBox
End Class
