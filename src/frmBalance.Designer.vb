<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBalance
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBalance))
        Me.tbBalance = New System.Windows.Forms.TrackBar()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.lblBalanceLeft = New System.Windows.Forms.Label()
        Me.lblBalanceRight = New System.Windows.Forms.Label()
        CType(Me.tbBalance, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbBalance
        '
        Me.tbBalance.LargeChange = 500
        Me.tbBalance.Location = New System.Drawing.Point(41, 12)
        Me.tbBalance.Name = "tbBalance"
        Me.tbBalance.Size = New System.Drawing.Size(434, 45)
        Me.tbBalance.SmallChange = 100
        Me.tbBalance.TabIndex = 0
        Me.tbBalance.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(429, 63)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 16
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(344, 63)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 15
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'lblBalanceLeft
        '
        Me.lblBalanceLeft.AutoSize = True
        Me.lblBalanceLeft.Location = New System.Drawing.Point(12, 16)
        Me.lblBalanceLeft.Name = "lblBalanceLeft"
        Me.lblBalanceLeft.Size = New System.Drawing.Size(23, 12)
        Me.lblBalanceLeft.TabIndex = 17
        Me.lblBalanceLeft.Text = "50%"
        '
        'lblBalanceRight
        '
        Me.lblBalanceRight.AutoSize = True
        Me.lblBalanceRight.Location = New System.Drawing.Point(481, 16)
        Me.lblBalanceRight.Name = "lblBalanceRight"
        Me.lblBalanceRight.Size = New System.Drawing.Size(23, 12)
        Me.lblBalanceRight.TabIndex = 18
        Me.lblBalanceRight.Text = "50%"
        '
        'frmBalance
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(528, 101)
        Me.Controls.Add(Me.lblBalanceRight)
        Me.Controls.Add(Me.lblBalanceLeft)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.tbBalance)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmBalance"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "音量バランス"
        CType(Me.tbBalance, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tbBalance As TrackBar
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnOK As Button
    Friend WithEvents lblBalanceLeft As Label
    Friend WithEvents lblBalanceRight As Label
End Class
