<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmCommentEdit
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
        Me.components = New System.ComponentModel.Container()
        Me.tmTick = New System.Windows.Forms.Timer(Me.components)
        Me.lblShiftValue = New System.Windows.Forms.Label()
        Me.txtShiftSec = New System.Windows.Forms.TextBox()
        Me.lblSec = New System.Windows.Forms.Label()
        Me.btnShift = New System.Windows.Forms.Button()
        Me.btnShiftReset = New System.Windows.Forms.Button()
        Me.btnCommentShift = New System.Windows.Forms.Button()
        Me.lblCommentCnt = New System.Windows.Forms.Label()
        Me.lvCommentList = New commeon.BufferedListView()
        Me.pnlEdit = New System.Windows.Forms.Panel()
        Me.lblCommand = New System.Windows.Forms.Label()
        Me.txtCommand = New System.Windows.Forms.TextBox()
        Me.lblComment = New System.Windows.Forms.Label()
        Me.txtComment = New System.Windows.Forms.TextBox()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.pnlEdit.SuspendLayout()
        Me.SuspendLayout()
        '
        'tmTick
        '
        Me.tmTick.Enabled = True
        Me.tmTick.Interval = 200
        '
        'lblShiftValue
        '
        Me.lblShiftValue.AutoSize = True
        Me.lblShiftValue.Location = New System.Drawing.Point(12, 12)
        Me.lblShiftValue.Name = "lblShiftValue"
        Me.lblShiftValue.Size = New System.Drawing.Size(120, 12)
        Me.lblShiftValue.TabIndex = 0
        Me.lblShiftValue.Text = "コメントシフト: 0.0秒"
        '
        'txtShiftSec
        '
        Me.txtShiftSec.Location = New System.Drawing.Point(170, 8)
        Me.txtShiftSec.Name = "txtShiftSec"
        Me.txtShiftSec.Size = New System.Drawing.Size(60, 19)
        Me.txtShiftSec.TabIndex = 1
        Me.txtShiftSec.Text = "0"
        Me.txtShiftSec.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSec
        '
        Me.lblSec.AutoSize = True
        Me.lblSec.Location = New System.Drawing.Point(233, 12)
        Me.lblSec.Name = "lblSec"
        Me.lblSec.Size = New System.Drawing.Size(17, 12)
        Me.lblSec.TabIndex = 2
        Me.lblSec.Text = "秒"
        '
        'btnShift
        '
        Me.btnShift.Location = New System.Drawing.Point(256, 6)
        Me.btnShift.Name = "btnShift"
        Me.btnShift.Size = New System.Drawing.Size(75, 23)
        Me.btnShift.TabIndex = 3
        Me.btnShift.Text = "シフト"
        Me.btnShift.UseVisualStyleBackColor = True
        '
        'btnShiftReset
        '
        Me.btnShiftReset.Location = New System.Drawing.Point(337, 6)
        Me.btnShiftReset.Name = "btnShiftReset"
        Me.btnShiftReset.Size = New System.Drawing.Size(110, 23)
        Me.btnShiftReset.TabIndex = 4
        Me.btnShiftReset.Text = "シフトをリセット"
        Me.btnShiftReset.UseVisualStyleBackColor = True
        '
        'btnCommentShift
        '
        Me.btnCommentShift.Location = New System.Drawing.Point(453, 6)
        Me.btnCommentShift.Name = "btnCommentShift"
        Me.btnCommentShift.Size = New System.Drawing.Size(170, 23)
        Me.btnCommentShift.TabIndex = 5
        Me.btnCommentShift.Text = "選択したコメントの位置にシフト"
        Me.btnCommentShift.UseVisualStyleBackColor = True
        '
        'lblCommentCnt
        '
        Me.lblCommentCnt.AutoSize = True
        Me.lblCommentCnt.Location = New System.Drawing.Point(635, 12)
        Me.lblCommentCnt.Name = "lblCommentCnt"
        Me.lblCommentCnt.Size = New System.Drawing.Size(0, 12)
        Me.lblCommentCnt.TabIndex = 6
        '
        'lvCommentList
        '
        Me.lvCommentList.FullRowSelect = True
        Me.lvCommentList.HideSelection = False
        Me.lvCommentList.Location = New System.Drawing.Point(0, 35)
        Me.lvCommentList.MultiSelect = False
        Me.lvCommentList.Name = "lvCommentList"
        Me.lvCommentList.Size = New System.Drawing.Size(904, 490)
        Me.lvCommentList.TabIndex = 7
        Me.lvCommentList.UseCompatibleStateImageBehavior = False
        Me.lvCommentList.View = System.Windows.Forms.View.Details
        Me.lvCommentList.VirtualMode = True
        '
        'pnlEdit
        '
        Me.pnlEdit.Controls.Add(Me.lblCommand)
        Me.pnlEdit.Controls.Add(Me.txtCommand)
        Me.pnlEdit.Controls.Add(Me.lblComment)
        Me.pnlEdit.Controls.Add(Me.txtComment)
        Me.pnlEdit.Controls.Add(Me.btnEdit)
        Me.pnlEdit.Location = New System.Drawing.Point(0, 529)
        Me.pnlEdit.Name = "pnlEdit"
        Me.pnlEdit.Size = New System.Drawing.Size(904, 32)
        Me.pnlEdit.TabIndex = 8
        '
        'lblCommand
        '
        Me.lblCommand.AutoSize = True
        Me.lblCommand.Location = New System.Drawing.Point(10, 10)
        Me.lblCommand.Name = "lblCommand"
        Me.lblCommand.Size = New System.Drawing.Size(45, 12)
        Me.lblCommand.TabIndex = 0
        Me.lblCommand.Text = "コマンド"
        '
        'txtCommand
        '
        Me.txtCommand.Location = New System.Drawing.Point(60, 6)
        Me.txtCommand.Name = "txtCommand"
        Me.txtCommand.Size = New System.Drawing.Size(120, 19)
        Me.txtCommand.TabIndex = 1
        '
        'lblComment
        '
        Me.lblComment.AutoSize = True
        Me.lblComment.Location = New System.Drawing.Point(190, 10)
        Me.lblComment.Name = "lblComment"
        Me.lblComment.Size = New System.Drawing.Size(45, 12)
        Me.lblComment.TabIndex = 2
        Me.lblComment.Text = "コメント"
        '
        'txtComment
        '
        Me.txtComment.Location = New System.Drawing.Point(240, 6)
        Me.txtComment.Name = "txtComment"
        Me.txtComment.Size = New System.Drawing.Size(577, 19)
        Me.txtComment.TabIndex = 3
        '
        'btnEdit
        '
        Me.btnEdit.Location = New System.Drawing.Point(823, 4)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(75, 23)
        Me.btnEdit.TabIndex = 4
        Me.btnEdit.Text = "変更"
        Me.btnEdit.UseVisualStyleBackColor = True
        '
        'frmCommentEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(904, 561)
        Me.Controls.Add(Me.lblShiftValue)
        Me.Controls.Add(Me.txtShiftSec)
        Me.Controls.Add(Me.lblSec)
        Me.Controls.Add(Me.btnShift)
        Me.Controls.Add(Me.btnShiftReset)
        Me.Controls.Add(Me.btnCommentShift)
        Me.Controls.Add(Me.lblCommentCnt)
        Me.Controls.Add(Me.lvCommentList)
        Me.Controls.Add(Me.pnlEdit)
        Me.Name = "frmCommentEdit"
        Me.Text = "コメントシフト/コメント編集"
        Me.pnlEdit.ResumeLayout(False)
        Me.pnlEdit.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tmTick As Timer
    Friend WithEvents lblShiftValue As Label
    Friend WithEvents txtShiftSec As TextBox
    Friend WithEvents lblSec As Label
    Friend WithEvents btnShift As Button
    Friend WithEvents btnShiftReset As Button
    Friend WithEvents btnCommentShift As Button
    Friend WithEvents lblCommentCnt As Label
    Friend WithEvents lvCommentList As commeon.BufferedListView
    Friend WithEvents pnlEdit As Panel
    Friend WithEvents lblCommand As Label
    Friend WithEvents txtCommand As TextBox
    Friend WithEvents lblComment As Label
    Friend WithEvents txtComment As TextBox
    Friend WithEvents btnEdit As Button
End Class
