<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMaintenance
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMaintenance))
        Me.lvUser = New System.Windows.Forms.ListView()
        Me.userId = New System.Windows.Forms.ColumnHeader()
        Me.nickname = New System.Windows.Forms.ColumnHeader()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnAnonymusClear = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.cmsUser = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiClearNickName = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiClearColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiUserDetail = New System.Windows.Forms.ToolStripMenuItem()
        Me.msMain = New System.Windows.Forms.MenuStrip()
        Me.ツールToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiDeleteNickNameAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.txtKeyword = New System.Windows.Forms.TextBox()
        Me.cmsUser.SuspendLayout()
        Me.msMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvUser
        '
        Me.lvUser.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.userId, Me.nickname})
        Me.lvUser.FullRowSelect = True
        Me.lvUser.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvUser.HideSelection = False
        Me.lvUser.Location = New System.Drawing.Point(5, 51)
        Me.lvUser.Name = "lvUser"
        Me.lvUser.Size = New System.Drawing.Size(489, 257)
        Me.lvUser.TabIndex = 9
        Me.lvUser.UseCompatibleStateImageBehavior = False
        Me.lvUser.View = System.Windows.Forms.View.Details
        '
        'userId
        '
        Me.userId.Text = "ユーザーID"
        Me.userId.Width = 230
        '
        'nickname
        '
        Me.nickname.Text = "ニックネーム"
        Me.nickname.Width = 227
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(419, 319)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 12
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnAnonymusClear
        '
        Me.btnAnonymusClear.Location = New System.Drawing.Point(6, 319)
        Me.btnAnonymusClear.Name = "btnAnonymusClear"
        Me.btnAnonymusClear.Size = New System.Drawing.Size(163, 23)
        Me.btnAnonymusClear.TabIndex = 10
        Me.btnAnonymusClear.Text = "匿名ユーザーをすべてクリア"
        Me.btnAnonymusClear.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(331, 319)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 11
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'cmsUser
        '
        Me.cmsUser.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiClearNickName, Me.tsmiClearColor, Me.ToolStripSeparator1, Me.tsmiUserDetail})
        Me.cmsUser.Name = "cmsUser"
        Me.cmsUser.Size = New System.Drawing.Size(163, 76)
        '
        'tsmiClearNickName
        '
        Me.tsmiClearNickName.Name = "tsmiClearNickName"
        Me.tsmiClearNickName.Size = New System.Drawing.Size(162, 22)
        Me.tsmiClearNickName.Text = "ニックネームをクリア"
        '
        'tsmiClearColor
        '
        Me.tsmiClearColor.Name = "tsmiClearColor"
        Me.tsmiClearColor.Size = New System.Drawing.Size(162, 22)
        Me.tsmiClearColor.Text = "色をクリア"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(159, 6)
        '
        'tsmiUserDetail
        '
        Me.tsmiUserDetail.Name = "tsmiUserDetail"
        Me.tsmiUserDetail.Size = New System.Drawing.Size(162, 22)
        Me.tsmiUserDetail.Text = "ユーザー詳細"
        '
        'msMain
        '
        Me.msMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ツールToolStripMenuItem})
        Me.msMain.Location = New System.Drawing.Point(0, 0)
        Me.msMain.Name = "msMain"
        Me.msMain.Size = New System.Drawing.Size(502, 24)
        Me.msMain.TabIndex = 13
        Me.msMain.Text = "MenuStrip1"
        '
        'ツールToolStripMenuItem
        '
        Me.ツールToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiDeleteNickNameAll})
        Me.ツールToolStripMenuItem.Name = "ツールToolStripMenuItem"
        Me.ツールToolStripMenuItem.Size = New System.Drawing.Size(46, 20)
        Me.ツールToolStripMenuItem.Text = "ツール"
        '
        'tsmiDeleteNickNameAll
        '
        Me.tsmiDeleteNickNameAll.Name = "tsmiDeleteNickNameAll"
        Me.tsmiDeleteNickNameAll.Size = New System.Drawing.Size(189, 22)
        Me.tsmiDeleteNickNameAll.Text = "ニックネームをすべて削除"
        '
        'btnSearch
        '
        Me.btnSearch.Location = New System.Drawing.Point(206, 25)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(75, 23)
        Me.btnSearch.TabIndex = 8
        Me.btnSearch.Text = "検索"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'txtKeyword
        '
        Me.txtKeyword.Location = New System.Drawing.Point(6, 27)
        Me.txtKeyword.Name = "txtKeyword"
        Me.txtKeyword.Size = New System.Drawing.Size(194, 19)
        Me.txtKeyword.TabIndex = 7
        '
        'frmMaintenance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(502, 347)
        Me.Controls.Add(Me.lvUser)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnAnonymusClear)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.msMain)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.txtKeyword)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMaintenance"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ユーザー管理"
        Me.cmsUser.ResumeLayout(False)
        Me.msMain.ResumeLayout(False)
        Me.msMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lvUser As ListView
    Friend WithEvents userId As ColumnHeader
    Friend WithEvents nickname As ColumnHeader
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnAnonymusClear As Button
    Friend WithEvents btnOk As Button
    Friend WithEvents cmsUser As ContextMenuStrip
    Friend WithEvents tsmiClearNickName As ToolStripMenuItem
    Friend WithEvents tsmiClearColor As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents tsmiUserDetail As ToolStripMenuItem
    Friend WithEvents msMain As MenuStrip
    Friend WithEvents ツールToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents tsmiDeleteNickNameAll As ToolStripMenuItem
    Friend WithEvents btnSearch As Button
    Friend WithEvents txtKeyword As TextBox
End Class
