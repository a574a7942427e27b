<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmNgBatchEdit
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNgBatchEdit))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.lblNgUser = New System.Windows.Forms.Label()
        Me.txtNgUser = New System.Windows.Forms.TextBox()
        Me.txtNgComment = New System.Windows.Forms.TextBox()
        Me.lblNgComment = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(366, 297)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 40
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOk.Location = New System.Drawing.Point(285, 297)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 30
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'lblNgUser
        '
        Me.lblNgUser.AutoSize = True
        Me.lblNgUser.Location = New System.Drawing.Point(12, 10)
        Me.lblNgUser.Name = "lblNgUser"
        Me.lblNgUser.Size = New System.Drawing.Size(61, 12)
        Me.lblNgUser.TabIndex = 9
        Me.lblNgUser.Text = "NGユーザー"
        '
        'txtNgUser
        '
        Me.txtNgUser.Location = New System.Drawing.Point(14, 25)
        Me.txtNgUser.MaxLength = 0
        Me.txtNgUser.Multiline = True
        Me.txtNgUser.Name = "txtNgUser"
        Me.txtNgUser.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNgUser.Size = New System.Drawing.Size(427, 121)
        Me.txtNgUser.TabIndex = 10
        '
        'txtNgComment
        '
        Me.txtNgComment.Location = New System.Drawing.Point(14, 170)
        Me.txtNgComment.MaxLength = 0
        Me.txtNgComment.Multiline = True
        Me.txtNgComment.Name = "txtNgComment"
        Me.txtNgComment.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNgComment.Size = New System.Drawing.Size(427, 121)
        Me.txtNgComment.TabIndex = 20
        '
        'lblNgComment
        '
        Me.lblNgComment.AutoSize = True
        Me.lblNgComment.Location = New System.Drawing.Point(12, 155)
        Me.lblNgComment.Name = "lblNgComment"
        Me.lblNgComment.Size = New System.Drawing.Size(54, 12)
        Me.lblNgComment.TabIndex = 11
        Me.lblNgComment.Text = "NGコメント"
        '
        'frmNgBatchEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(456, 327)
        Me.Controls.Add(Me.txtNgComment)
        Me.Controls.Add(Me.lblNgComment)
        Me.Controls.Add(Me.txtNgUser)
        Me.Controls.Add(Me.lblNgUser)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmNgBatchEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "NG一括編集"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnOk As Button
    Friend WithEvents lblNgUser As Label
    Friend WithEvents txtNgUser As TextBox
    Friend WithEvents txtNgComment As TextBox
    Friend WithEvents lblNgComment As Label
End Class
