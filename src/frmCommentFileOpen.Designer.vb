<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCommentFileOpen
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCommentFileOpen))
        Me.lvCommentFile = New System.Windows.Forms.ListView()
        Me.fileName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.btnBrowseVideoFile = New System.Windows.Forms.Button()
        Me.btnOpenVideoUrl = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lvCommentFile
        '
        Me.lvCommentFile.AllowDrop = True
        Me.lvCommentFile.CheckBoxes = True
        Me.lvCommentFile.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.fileName})
        Me.lvCommentFile.FullRowSelect = True
        Me.lvCommentFile.HideSelection = False
        Me.lvCommentFile.Location = New System.Drawing.Point(2, 3)
        Me.lvCommentFile.MultiSelect = False
        Me.lvCommentFile.Name = "lvCommentFile"
        Me.lvCommentFile.Size = New System.Drawing.Size(595, 169)
        Me.lvCommentFile.TabIndex = 0
        Me.lvCommentFile.UseCompatibleStateImageBehavior = False
        Me.lvCommentFile.View = System.Windows.Forms.View.Details
        '
        'fileName
        '
        Me.fileName.Text = "ファイル名"
        Me.fileName.Width = 565
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(515, 178)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(434, 178)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 4
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(5, 178)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(110, 23)
        Me.btnBrowse.TabIndex = 1
        Me.btnBrowse.Text = "ｺﾒﾝﾄﾌｧｲﾙ追加"
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'btnBrowseVideoFile
        '
        Me.btnBrowseVideoFile.Location = New System.Drawing.Point(121, 178)
        Me.btnBrowseVideoFile.Name = "btnBrowseVideoFile"
        Me.btnBrowseVideoFile.Size = New System.Drawing.Size(119, 23)
        Me.btnBrowseVideoFile.TabIndex = 2
        Me.btnBrowseVideoFile.Text = "動画ﾌｧｲﾙを開く"
        Me.btnBrowseVideoFile.UseVisualStyleBackColor = True
        '
        'btnOpenVideoUrl
        '
        Me.btnOpenVideoUrl.Location = New System.Drawing.Point(246, 178)
        Me.btnOpenVideoUrl.Name = "btnOpenVideoUrl"
        Me.btnOpenVideoUrl.Size = New System.Drawing.Size(119, 23)
        Me.btnOpenVideoUrl.TabIndex = 3
        Me.btnOpenVideoUrl.Text = "動画URLを開く"
        Me.btnOpenVideoUrl.UseVisualStyleBackColor = True
        '
        'frmCommentFileOpen
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(602, 207)
        Me.Controls.Add(Me.btnOpenVideoUrl)
        Me.Controls.Add(Me.btnBrowseVideoFile)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.lvCommentFile)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCommentFileOpen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "動画またはコメントファイルを開く"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lvCommentFile As System.Windows.Forms.ListView
    Friend WithEvents fileName As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents btnBrowseVideoFile As System.Windows.Forms.Button
    Friend WithEvents btnOpenVideoUrl As System.Windows.Forms.Button
End Class
