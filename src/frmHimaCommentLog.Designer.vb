<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHimaCommentLog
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHimaCommentLog))
        Me.lblMessage = New System.Windows.Forms.Label
        Me.cbCommentClear = New System.Windows.Forms.CheckBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.txtStartPosition = New System.Windows.Forms.TextBox
        Me.txtCommentLimit = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtId = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtGroupId = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.AutoSize = True
        Me.lblMessage.Location = New System.Drawing.Point(12, 40)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(77, 12)
        Me.lblMessage.TabIndex = 18
        Me.lblMessage.Text = "読込開始位置"
        '
        'cbCommentClear
        '
        Me.cbCommentClear.AutoSize = True
        Me.cbCommentClear.Location = New System.Drawing.Point(14, 125)
        Me.cbCommentClear.Name = "cbCommentClear"
        Me.cbCommentClear.Size = New System.Drawing.Size(276, 16)
        Me.cbCommentClear.TabIndex = 13
        Me.cbCommentClear.Text = "現在読み込まれているコメントをクリアしてから取得する"
        Me.cbCommentClear.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 16
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(278, 147)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 15
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOk.Location = New System.Drawing.Point(197, 147)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 14
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'txtStartPosition
        '
        Me.txtStartPosition.Location = New System.Drawing.Point(110, 37)
        Me.txtStartPosition.Name = "txtStartPosition"
        Me.txtStartPosition.Size = New System.Drawing.Size(71, 19)
        Me.txtStartPosition.TabIndex = 1
        Me.txtStartPosition.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCommentLimit
        '
        Me.txtCommentLimit.Location = New System.Drawing.Point(110, 12)
        Me.txtCommentLimit.Name = "txtCommentLimit"
        Me.txtCommentLimit.Size = New System.Drawing.Size(71, 19)
        Me.txtCommentLimit.TabIndex = 0
        Me.txtCommentLimit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "取得件数"
        '
        'txtId
        '
        Me.txtId.Location = New System.Drawing.Point(110, 62)
        Me.txtId.Name = "txtId"
        Me.txtId.Size = New System.Drawing.Size(85, 19)
        Me.txtId.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 12)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "動画ID"
        '
        'txtGroupId
        '
        Me.txtGroupId.Location = New System.Drawing.Point(110, 87)
        Me.txtGroupId.Name = "txtGroupId"
        Me.txtGroupId.Size = New System.Drawing.Size(243, 19)
        Me.txtGroupId.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 90)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 12)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "グループID"
        '
        'frmHimaCommentLog
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(365, 179)
        Me.Controls.Add(Me.txtGroupId)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtId)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtCommentLimit)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtStartPosition)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.cbCommentClear)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmHimaCommentLog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "パラメータを指定してコメントを取得"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents cbCommentClear As System.Windows.Forms.CheckBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents txtStartPosition As System.Windows.Forms.TextBox
    Friend WithEvents txtCommentLimit As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtId As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtGroupId As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
