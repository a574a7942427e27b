<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKeyBindEdit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmKeyBindEdit))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblCtrl = New System.Windows.Forms.Label()
        Me.lblShift = New System.Windows.Forms.Label()
        Me.lblKeyCode = New System.Windows.Forms.Label()
        Me.lblOK = New System.Windows.Forms.Label()
        Me.lblCancel = New System.Windows.Forms.Label()
        Me.lblCommand = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(23, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 12)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "コマンド"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(23, 53)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(24, 12)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Ctrl"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(23, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 12)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Shift"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(23, 109)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(25, 12)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "キー"
        '
        'lblCtrl
        '
        Me.lblCtrl.AutoSize = True
        Me.lblCtrl.Location = New System.Drawing.Point(88, 53)
        Me.lblCtrl.Name = "lblCtrl"
        Me.lblCtrl.Size = New System.Drawing.Size(33, 12)
        Me.lblCtrl.TabIndex = 12
        Me.lblCtrl.Text = "False"
        '
        'lblShift
        '
        Me.lblShift.AutoSize = True
        Me.lblShift.Location = New System.Drawing.Point(88, 80)
        Me.lblShift.Name = "lblShift"
        Me.lblShift.Size = New System.Drawing.Size(33, 12)
        Me.lblShift.TabIndex = 13
        Me.lblShift.Text = "False"
        '
        'lblKeyCode
        '
        Me.lblKeyCode.AutoSize = True
        Me.lblKeyCode.Location = New System.Drawing.Point(88, 109)
        Me.lblKeyCode.Name = "lblKeyCode"
        Me.lblKeyCode.Size = New System.Drawing.Size(23, 12)
        Me.lblKeyCode.TabIndex = 14
        Me.lblKeyCode.Text = "999"
        '
        'lblOK
        '
        Me.lblOK.BackColor = System.Drawing.SystemColors.ControlDark
        Me.lblOK.Location = New System.Drawing.Point(201, 147)
        Me.lblOK.Name = "lblOK"
        Me.lblOK.Size = New System.Drawing.Size(71, 20)
        Me.lblOK.TabIndex = 15
        Me.lblOK.Text = "OK"
        Me.lblOK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCancel
        '
        Me.lblCancel.BackColor = System.Drawing.SystemColors.ControlDark
        Me.lblCancel.Location = New System.Drawing.Point(290, 147)
        Me.lblCancel.Name = "lblCancel"
        Me.lblCancel.Size = New System.Drawing.Size(71, 20)
        Me.lblCancel.TabIndex = 16
        Me.lblCancel.Text = "キャンセル"
        Me.lblCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCommand
        '
        Me.lblCommand.AutoSize = True
        Me.lblCommand.Location = New System.Drawing.Point(88, 25)
        Me.lblCommand.Name = "lblCommand"
        Me.lblCommand.Size = New System.Drawing.Size(40, 12)
        Me.lblCommand.TabIndex = 17
        Me.lblCommand.Text = "コマンド"
        '
        'frmKeyBindEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(382, 182)
        Me.Controls.Add(Me.lblCommand)
        Me.Controls.Add(Me.lblCancel)
        Me.Controls.Add(Me.lblOK)
        Me.Controls.Add(Me.lblKeyCode)
        Me.Controls.Add(Me.lblShift)
        Me.Controls.Add(Me.lblCtrl)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmKeyBindEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "キーバインド編集"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents lblCtrl As Label
    Friend WithEvents lblShift As Label
    Friend WithEvents lblKeyCode As Label
    Friend WithEvents lblOK As Label
    Friend WithEvents lblCancel As Label
    Friend WithEvents lblCommand As Label
End Class
