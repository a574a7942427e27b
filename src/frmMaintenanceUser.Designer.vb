<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMaintenanceUser
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMaintenanceUser))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnUserColorRand = New System.Windows.Forms.Button()
        Me.btnUserColorClear = New System.Windows.Forms.Button()
        Me.lblUserColor = New System.Windows.Forms.Label()
        Me.btnUserColor = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.btnGetNickName = New System.Windows.Forms.Button()
        Me.btnOpenUserPage = New System.Windows.Forms.Button()
        Me.txtNickName = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtUserId = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pbUserImage = New System.Windows.Forms.PictureBox()
        CType(Me.pbUserImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(208, 108)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 103
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(120, 108)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 102
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnUserColorRand
        '
        Me.btnUserColorRand.Location = New System.Drawing.Point(183, 60)
        Me.btnUserColorRand.Name = "btnUserColorRand"
        Me.btnUserColorRand.Size = New System.Drawing.Size(26, 23)
        Me.btnUserColorRand.TabIndex = 97
        Me.btnUserColorRand.Text = "乱"
        Me.btnUserColorRand.UseVisualStyleBackColor = True
        '
        'btnUserColorClear
        '
        Me.btnUserColorClear.Location = New System.Drawing.Point(215, 60)
        Me.btnUserColorClear.Name = "btnUserColorClear"
        Me.btnUserColorClear.Size = New System.Drawing.Size(55, 23)
        Me.btnUserColorClear.TabIndex = 98
        Me.btnUserColorClear.Text = "クリア"
        Me.btnUserColorClear.UseVisualStyleBackColor = True
        '
        'lblUserColor
        '
        Me.lblUserColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblUserColor.Location = New System.Drawing.Point(77, 62)
        Me.lblUserColor.Name = "lblUserColor"
        Me.lblUserColor.Size = New System.Drawing.Size(68, 18)
        Me.lblUserColor.TabIndex = 101
        '
        'btnUserColor
        '
        Me.btnUserColor.Location = New System.Drawing.Point(151, 60)
        Me.btnUserColor.Name = "btnUserColor"
        Me.btnUserColor.Size = New System.Drawing.Size(26, 23)
        Me.btnUserColor.TabIndex = 96
        Me.btnUserColor.Text = "..."
        Me.btnUserColor.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(14, 62)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(41, 12)
        Me.Label11.TabIndex = 100
        Me.Label11.Text = "背景色"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnGetNickName
        '
        Me.btnGetNickName.Location = New System.Drawing.Point(288, 35)
        Me.btnGetNickName.Name = "btnGetNickName"
        Me.btnGetNickName.Size = New System.Drawing.Size(26, 23)
        Me.btnGetNickName.TabIndex = 95
        Me.btnGetNickName.Text = "..."
        Me.btnGetNickName.UseVisualStyleBackColor = True
        '
        'btnOpenUserPage
        '
        Me.btnOpenUserPage.Location = New System.Drawing.Point(288, 10)
        Me.btnOpenUserPage.Name = "btnOpenUserPage"
        Me.btnOpenUserPage.Size = New System.Drawing.Size(26, 23)
        Me.btnOpenUserPage.TabIndex = 93
        Me.btnOpenUserPage.Text = "..."
        Me.btnOpenUserPage.UseVisualStyleBackColor = True
        '
        'txtNickName
        '
        Me.txtNickName.Location = New System.Drawing.Point(77, 37)
        Me.txtNickName.Name = "txtNickName"
        Me.txtNickName.Size = New System.Drawing.Size(205, 19)
        Me.txtNickName.TabIndex = 94
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(14, 37)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(59, 12)
        Me.Label9.TabIndex = 99
        Me.Label9.Text = "ニックネーム"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtUserId
        '
        Me.txtUserId.Location = New System.Drawing.Point(77, 12)
        Me.txtUserId.Name = "txtUserId"
        Me.txtUserId.ReadOnly = True
        Me.txtUserId.Size = New System.Drawing.Size(205, 19)
        Me.txtUserId.TabIndex = 92
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(14, 12)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 12)
        Me.Label4.TabIndex = 91
        Me.Label4.Text = "ユーザーID"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pbUserImage
        '
        Me.pbUserImage.BackColor = System.Drawing.SystemColors.Control
        Me.pbUserImage.ErrorImage = Nothing
        Me.pbUserImage.InitialImage = Nothing
        Me.pbUserImage.Location = New System.Drawing.Point(333, 8)
        Me.pbUserImage.Name = "pbUserImage"
        Me.pbUserImage.Size = New System.Drawing.Size(50, 50)
        Me.pbUserImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbUserImage.TabIndex = 104
        Me.pbUserImage.TabStop = False
        '
        'frmMaintenanceUser
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(395, 141)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnUserColorRand)
        Me.Controls.Add(Me.btnUserColorClear)
        Me.Controls.Add(Me.lblUserColor)
        Me.Controls.Add(Me.btnUserColor)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.btnGetNickName)
        Me.Controls.Add(Me.btnOpenUserPage)
        Me.Controls.Add(Me.txtNickName)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtUserId)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.pbUserImage)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMaintenanceUser"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ユーザー詳細"
        CType(Me.pbUserImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnUserColorRand As System.Windows.Forms.Button
    Friend WithEvents btnUserColorClear As System.Windows.Forms.Button
    Friend WithEvents lblUserColor As System.Windows.Forms.Label
    Friend WithEvents btnUserColor As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents btnGetNickName As System.Windows.Forms.Button
    Friend WithEvents btnOpenUserPage As System.Windows.Forms.Button
    Friend WithEvents txtNickName As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtUserId As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents pbUserImage As System.Windows.Forms.PictureBox
End Class
