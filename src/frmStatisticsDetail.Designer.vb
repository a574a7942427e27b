<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStatisticsDetail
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStatisticsDetail))
        Me.tcMain = New System.Windows.Forms.TabControl()
        Me.tpMain = New System.Windows.Forms.TabPage()
        Me.btnOpenUserPageForYoutube = New System.Windows.Forms.Button()
        Me.btnOpenUserPage = New System.Windows.Forms.Button()
        Me.btnGetNickName = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtUserId = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtNickName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtCommentCount = New System.Windows.Forms.TextBox()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tcMain.SuspendLayout()
        Me.tpMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'tcMain
        '
        Me.tcMain.Controls.Add(Me.tpMain)
        Me.tcMain.Location = New System.Drawing.Point(5, 5)
        Me.tcMain.Name = "tcMain"
        Me.tcMain.SelectedIndex = 0
        Me.tcMain.Size = New System.Drawing.Size(351, 248)
        Me.tcMain.TabIndex = 111
        '
        'tpMain
        '
        Me.tpMain.Controls.Add(Me.btnOpenUserPageForYoutube)
        Me.tpMain.Controls.Add(Me.btnOpenUserPage)
        Me.tpMain.Controls.Add(Me.btnGetNickName)
        Me.tpMain.Controls.Add(Me.Label1)
        Me.tpMain.Controls.Add(Me.txtUserId)
        Me.tpMain.Controls.Add(Me.Label2)
        Me.tpMain.Controls.Add(Me.txtNickName)
        Me.tpMain.Controls.Add(Me.Label3)
        Me.tpMain.Controls.Add(Me.txtCommentCount)
        Me.tpMain.Location = New System.Drawing.Point(4, 22)
        Me.tpMain.Name = "tpMain"
        Me.tpMain.Padding = New System.Windows.Forms.Padding(3)
        Me.tpMain.Size = New System.Drawing.Size(343, 222)
        Me.tpMain.TabIndex = 0
        Me.tpMain.Text = "詳細"
        Me.tpMain.UseVisualStyleBackColor = True
        '
        'btnOpenUserPageForYoutube
        '
        Me.btnOpenUserPageForYoutube.Image = CType(resources.GetObject("btnOpenUserPageForYoutube.Image"), System.Drawing.Image)
        Me.btnOpenUserPageForYoutube.Location = New System.Drawing.Point(308, 9)
        Me.btnOpenUserPageForYoutube.Name = "btnOpenUserPageForYoutube"
        Me.btnOpenUserPageForYoutube.Size = New System.Drawing.Size(26, 23)
        Me.btnOpenUserPageForYoutube.TabIndex = 12
        Me.btnOpenUserPageForYoutube.Text = "..."
        Me.btnOpenUserPageForYoutube.UseVisualStyleBackColor = True
        '
        'btnOpenUserPage
        '
        Me.btnOpenUserPage.Image = CType(resources.GetObject("btnOpenUserPage.Image"), System.Drawing.Image)
        Me.btnOpenUserPage.Location = New System.Drawing.Point(278, 9)
        Me.btnOpenUserPage.Name = "btnOpenUserPage"
        Me.btnOpenUserPage.Size = New System.Drawing.Size(26, 23)
        Me.btnOpenUserPage.TabIndex = 11
        Me.btnOpenUserPage.Text = "..."
        Me.btnOpenUserPage.UseVisualStyleBackColor = True
        '
        'btnGetNickName
        '
        Me.btnGetNickName.Location = New System.Drawing.Point(278, 34)
        Me.btnGetNickName.Name = "btnGetNickName"
        Me.btnGetNickName.Size = New System.Drawing.Size(26, 23)
        Me.btnGetNickName.TabIndex = 21
        Me.btnGetNickName.Text = "..."
        Me.btnGetNickName.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "ユーザーID"
        '
        'txtUserId
        '
        Me.txtUserId.Location = New System.Drawing.Point(80, 11)
        Me.txtUserId.Name = "txtUserId"
        Me.txtUserId.ReadOnly = True
        Me.txtUserId.Size = New System.Drawing.Size(192, 19)
        Me.txtUserId.TabIndex = 10
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "ニックネーム"
        '
        'txtNickName
        '
        Me.txtNickName.Location = New System.Drawing.Point(80, 36)
        Me.txtNickName.Name = "txtNickName"
        Me.txtNickName.Size = New System.Drawing.Size(192, 19)
        Me.txtNickName.TabIndex = 20
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 12)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "コメント数"
        '
        'txtCommentCount
        '
        Me.txtCommentCount.Location = New System.Drawing.Point(80, 61)
        Me.txtCommentCount.Name = "txtCommentCount"
        Me.txtCommentCount.ReadOnly = True
        Me.txtCommentCount.Size = New System.Drawing.Size(62, 19)
        Me.txtCommentCount.TabIndex = 30
        Me.txtCommentCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(195, 259)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 112
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(276, 259)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 113
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmStatisticsDetail
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(363, 290)
        Me.Controls.Add(Me.tcMain)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmStatisticsDetail"
        Me.Text = "詳細"
        Me.tcMain.ResumeLayout(False)
        Me.tpMain.ResumeLayout(False)
        Me.tpMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tcMain As System.Windows.Forms.TabControl
    Friend WithEvents tpMain As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtUserId As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtNickName As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtCommentCount As System.Windows.Forms.TextBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnGetNickName As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnOpenUserPageForYoutube As System.Windows.Forms.Button
    Friend WithEvents btnOpenUserPage As System.Windows.Forms.Button
End Class
