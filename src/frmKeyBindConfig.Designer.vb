<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKeyBindConfig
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmKeyBindConfig))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.lvKeyBind = New System.Windows.Forms.ListView()
        Me.chCommand = New System.Windows.Forms.ColumnHeader()
        Me.chCtrl = New System.Windows.Forms.ColumnHeader()
        Me.chShift = New System.Windows.Forms.ColumnHeader()
        Me.chKey = New System.Windows.Forms.ColumnHeader()
        Me.btnInitialize = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(460, 221)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(375, 221)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'lvKeyBind
        '
        Me.lvKeyBind.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chCommand, Me.chCtrl, Me.chShift, Me.chKey})
        Me.lvKeyBind.FullRowSelect = True
        Me.lvKeyBind.HideSelection = False
        Me.lvKeyBind.Location = New System.Drawing.Point(12, 12)
        Me.lvKeyBind.MultiSelect = False
        Me.lvKeyBind.Name = "lvKeyBind"
        Me.lvKeyBind.Size = New System.Drawing.Size(523, 200)
        Me.lvKeyBind.TabIndex = 0
        Me.lvKeyBind.UseCompatibleStateImageBehavior = False
        Me.lvKeyBind.View = System.Windows.Forms.View.Details
        '
        'chCommand
        '
        Me.chCommand.Text = "コマンド"
        Me.chCommand.Width = 280
        '
        'chCtrl
        '
        Me.chCtrl.Text = "Ctrl"
        '
        'chShift
        '
        Me.chShift.Text = "Shift"
        '
        'chKey
        '
        Me.chKey.Text = "キー"
        Me.chKey.Width = 95
        '
        'btnInitialize
        '
        Me.btnInitialize.Location = New System.Drawing.Point(12, 221)
        Me.btnInitialize.Name = "btnInitialize"
        Me.btnInitialize.Size = New System.Drawing.Size(107, 23)
        Me.btnInitialize.TabIndex = 6
        Me.btnInitialize.Text = "初期値に戻す"
        Me.btnInitialize.UseVisualStyleBackColor = True
        '
        'frmKeyBindConfig
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(550, 256)
        Me.Controls.Add(Me.btnInitialize)
        Me.Controls.Add(Me.lvKeyBind)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmKeyBindConfig"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "キーバインド設定"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnCancel As Button
    Friend WithEvents btnOK As Button
    Friend WithEvents lvKeyBind As ListView
    Friend WithEvents chCommand As ColumnHeader
    Friend WithEvents chCtrl As ColumnHeader
    Friend WithEvents chShift As ColumnHeader
    Friend WithEvents chKey As ColumnHeader
    Friend WithEvents btnInitialize As Button
End Class
