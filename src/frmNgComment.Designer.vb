<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmNgComment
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
        Me.lblNgUser = New System.Windows.Forms.Label()
        Me.lvNgUser = New System.Windows.Forms.ListView()
        Me.chNgUser = New System.Windows.Forms.ColumnHeader()
        Me.txtNgUser = New System.Windows.Forms.TextBox()
        Me.btnAddNgUser = New System.Windows.Forms.Button()
        Me.btnDeleteNgUser = New System.Windows.Forms.Button()
        Me.lblNgComment = New System.Windows.Forms.Label()
        Me.lvNgComment = New System.Windows.Forms.ListView()
        Me.chNgComment = New System.Windows.Forms.ColumnHeader()
        Me.txtNgComment = New System.Windows.Forms.TextBox()
        Me.btnAddNgComment = New System.Windows.Forms.Button()
        Me.btnDeleteNgComment = New System.Windows.Forms.Button()
        Me.btnBatchEdit = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblNgUser
        '
        Me.lblNgUser.AutoSize = True
        Me.lblNgUser.Location = New System.Drawing.Point(12, 10)
        Me.lblNgUser.Name = "lblNgUser"
        Me.lblNgUser.Size = New System.Drawing.Size(61, 12)
        Me.lblNgUser.TabIndex = 0
        Me.lblNgUser.Text = "NGユーザー"
        '
        'lvNgUser
        '
        Me.lvNgUser.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chNgUser})
        Me.lvNgUser.FullRowSelect = True
        Me.lvNgUser.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvNgUser.HideSelection = False
        Me.lvNgUser.Location = New System.Drawing.Point(14, 25)
        Me.lvNgUser.Name = "lvNgUser"
        Me.lvNgUser.Size = New System.Drawing.Size(427, 121)
        Me.lvNgUser.TabIndex = 1
        Me.lvNgUser.UseCompatibleStateImageBehavior = False
        Me.lvNgUser.View = System.Windows.Forms.View.Details
        '
        'chNgUser
        '
        Me.chNgUser.Width = 400
        '
        'txtNgUser
        '
        Me.txtNgUser.Location = New System.Drawing.Point(14, 152)
        Me.txtNgUser.Name = "txtNgUser"
        Me.txtNgUser.Size = New System.Drawing.Size(265, 19)
        Me.txtNgUser.TabIndex = 2
        '
        'btnAddNgUser
        '
        Me.btnAddNgUser.Location = New System.Drawing.Point(285, 150)
        Me.btnAddNgUser.Name = "btnAddNgUser"
        Me.btnAddNgUser.Size = New System.Drawing.Size(75, 23)
        Me.btnAddNgUser.TabIndex = 3
        Me.btnAddNgUser.Text = "追加"
        Me.btnAddNgUser.UseVisualStyleBackColor = True
        '
        'btnDeleteNgUser
        '
        Me.btnDeleteNgUser.Location = New System.Drawing.Point(366, 150)
        Me.btnDeleteNgUser.Name = "btnDeleteNgUser"
        Me.btnDeleteNgUser.Size = New System.Drawing.Size(75, 23)
        Me.btnDeleteNgUser.TabIndex = 4
        Me.btnDeleteNgUser.Text = "削除"
        Me.btnDeleteNgUser.UseVisualStyleBackColor = True
        '
        'lblNgComment
        '
        Me.lblNgComment.AutoSize = True
        Me.lblNgComment.Location = New System.Drawing.Point(12, 182)
        Me.lblNgComment.Name = "lblNgComment"
        Me.lblNgComment.Size = New System.Drawing.Size(54, 12)
        Me.lblNgComment.TabIndex = 5
        Me.lblNgComment.Text = "NGコメント"
        '
        'lvNgComment
        '
        Me.lvNgComment.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chNgComment})
        Me.lvNgComment.FullRowSelect = True
        Me.lvNgComment.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvNgComment.HideSelection = False
        Me.lvNgComment.Location = New System.Drawing.Point(14, 197)
        Me.lvNgComment.Name = "lvNgComment"
        Me.lvNgComment.Size = New System.Drawing.Size(427, 121)
        Me.lvNgComment.TabIndex = 6
        Me.lvNgComment.UseCompatibleStateImageBehavior = False
        Me.lvNgComment.View = System.Windows.Forms.View.Details
        '
        'chNgComment
        '
        Me.chNgComment.Width = 400
        '
        'txtNgComment
        '
        Me.txtNgComment.Location = New System.Drawing.Point(14, 324)
        Me.txtNgComment.Name = "txtNgComment"
        Me.txtNgComment.Size = New System.Drawing.Size(265, 19)
        Me.txtNgComment.TabIndex = 7
        '
        'btnAddNgComment
        '
        Me.btnAddNgComment.Location = New System.Drawing.Point(285, 322)
        Me.btnAddNgComment.Name = "btnAddNgComment"
        Me.btnAddNgComment.Size = New System.Drawing.Size(75, 23)
        Me.btnAddNgComment.TabIndex = 8
        Me.btnAddNgComment.Text = "追加"
        Me.btnAddNgComment.UseVisualStyleBackColor = True
        '
        'btnDeleteNgComment
        '
        Me.btnDeleteNgComment.Location = New System.Drawing.Point(366, 322)
        Me.btnDeleteNgComment.Name = "btnDeleteNgComment"
        Me.btnDeleteNgComment.Size = New System.Drawing.Size(75, 23)
        Me.btnDeleteNgComment.TabIndex = 9
        Me.btnDeleteNgComment.Text = "削除"
        Me.btnDeleteNgComment.UseVisualStyleBackColor = True
        '
        'btnBatchEdit
        '
        Me.btnBatchEdit.Location = New System.Drawing.Point(14, 360)
        Me.btnBatchEdit.Name = "btnBatchEdit"
        Me.btnBatchEdit.Size = New System.Drawing.Size(100, 23)
        Me.btnBatchEdit.TabIndex = 10
        Me.btnBatchEdit.Text = "一括編集"
        Me.btnBatchEdit.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(285, 360)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 20
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(366, 360)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 30
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmNgComment
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(456, 395)
        Me.Controls.Add(Me.lblNgUser)
        Me.Controls.Add(Me.lvNgUser)
        Me.Controls.Add(Me.txtNgUser)
        Me.Controls.Add(Me.btnAddNgUser)
        Me.Controls.Add(Me.btnDeleteNgUser)
        Me.Controls.Add(Me.lblNgComment)
        Me.Controls.Add(Me.lvNgComment)
        Me.Controls.Add(Me.txtNgComment)
        Me.Controls.Add(Me.btnAddNgComment)
        Me.Controls.Add(Me.btnDeleteNgComment)
        Me.Controls.Add(Me.btnBatchEdit)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmNgComment"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "NG設定"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblNgUser As Label
    Friend WithEvents lvNgUser As ListView
    Friend WithEvents chNgUser As ColumnHeader
    Friend WithEvents txtNgUser As TextBox
    Friend WithEvents btnAddNgUser As Button
    Friend WithEvents btnDeleteNgUser As Button
    Friend WithEvents lblNgComment As Label
    Friend WithEvents lvNgComment As ListView
    Friend WithEvents chNgComment As ColumnHeader
    Friend WithEvents txtNgComment As TextBox
    Friend WithEvents btnAddNgComment As Button
    Friend WithEvents btnDeleteNgComment As Button
    Friend WithEvents btnBatchEdit As Button
    Friend WithEvents btnOk As Button
    Friend WithEvents btnCancel As Button
End Class
