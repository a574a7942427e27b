<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStatistics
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStatistics))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtCommentCount = New System.Windows.Forms.TextBox()
        Me.txtUserCount = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtPremiumCount = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtMaxActiveCount = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtMaxForce = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.tcMain = New System.Windows.Forms.TabControl()
        Me.tpMain = New System.Windows.Forms.TabPage()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtSponsor = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtNewSponsor = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtAmount = New System.Windows.Forms.TextBox()
        Me.tpUser = New System.Windows.Forms.TabPage()
        Me.lvUserComment = New commeon.BufferedListView()
        Me.userId = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.commentCnt = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tpSuperChat = New System.Windows.Forms.TabPage()
        Me.lvSuperChat = New commeon.BufferedListView()
        Me.chChannelId = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chAmount = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chAmountJPY = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chPostDate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chComment = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tpNewMember = New System.Windows.Forms.TabPage()
        Me.lvNewMember = New commeon.BufferedListView()
        Me.chNewMemberName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chNewMemberPostDate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tpModerator = New System.Windows.Forms.TabPage()
        Me.lvModerator = New commeon.BufferedListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmsDetail = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiDetail = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnReload = New System.Windows.Forms.Button()
        Me.cbAutoRefresh = New System.Windows.Forms.CheckBox()
        Me.tmRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.cmsModerator = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiCommentSeek = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiModeratorDetail = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsNewMember = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiNewMemberCommentSeek = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiNewMemberDetail = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsSuperChat = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiSuperChatCommentSeek = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiSuperChatDetail = New System.Windows.Forms.ToolStripMenuItem()
        Me.tcMain.SuspendLayout()
        Me.tpMain.SuspendLayout()
        Me.tpUser.SuspendLayout()
        Me.tpSuperChat.SuspendLayout()
        Me.tpNewMember.SuspendLayout()
        Me.tpModerator.SuspendLayout()
        Me.cmsDetail.SuspendLayout()
        Me.cmsModerator.SuspendLayout()
        Me.cmsNewMember.SuspendLayout()
        Me.cmsSuperChat.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "コメント数"
        '
        'txtCommentCount
        '
        Me.txtCommentCount.Location = New System.Drawing.Point(109, 11)
        Me.txtCommentCount.Name = "txtCommentCount"
        Me.txtCommentCount.ReadOnly = True
        Me.txtCommentCount.Size = New System.Drawing.Size(62, 19)
        Me.txtCommentCount.TabIndex = 10
        Me.txtCommentCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtUserCount
        '
        Me.txtUserCount.Location = New System.Drawing.Point(109, 36)
        Me.txtUserCount.Name = "txtUserCount"
        Me.txtUserCount.ReadOnly = True
        Me.txtUserCount.Size = New System.Drawing.Size(62, 19)
        Me.txtUserCount.TabIndex = 20
        Me.txtUserCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "ユーザー数"
        '
        'txtPremiumCount
        '
        Me.txtPremiumCount.Location = New System.Drawing.Point(109, 61)
        Me.txtPremiumCount.Name = "txtPremiumCount"
        Me.txtPremiumCount.ReadOnly = True
        Me.txtPremiumCount.Size = New System.Drawing.Size(62, 19)
        Me.txtPremiumCount.TabIndex = 30
        Me.txtPremiumCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 12)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "プレミアム会員"
        '
        'txtMaxActiveCount
        '
        Me.txtMaxActiveCount.Location = New System.Drawing.Point(109, 86)
        Me.txtMaxActiveCount.Name = "txtMaxActiveCount"
        Me.txtMaxActiveCount.ReadOnly = True
        Me.txtMaxActiveCount.Size = New System.Drawing.Size(62, 19)
        Me.txtMaxActiveCount.TabIndex = 40
        Me.txtMaxActiveCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtMaxActiveCount.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 89)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(95, 12)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "最大アクティブ人数"
        Me.Label4.Visible = False
        '
        'txtMaxForce
        '
        Me.txtMaxForce.Location = New System.Drawing.Point(109, 111)
        Me.txtMaxForce.Name = "txtMaxForce"
        Me.txtMaxForce.ReadOnly = True
        Me.txtMaxForce.Size = New System.Drawing.Size(62, 19)
        Me.txtMaxForce.TabIndex = 50
        Me.txtMaxForce.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtMaxForce.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 114)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(51, 12)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "勢い最大"
        Me.Label5.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(177, 39)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(17, 12)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "人"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(177, 64)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(17, 12)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "人"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(177, 89)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(41, 12)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "人/5分"
        Me.Label8.Visible = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(177, 114)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(39, 12)
        Me.Label9.TabIndex = 13
        Me.Label9.Text = "コメ/分"
        Me.Label9.Visible = False
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(281, 423)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 100
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(362, 423)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 110
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(177, 14)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(21, 12)
        Me.Label11.TabIndex = 17
        Me.Label11.Text = "コメ"
        '
        'tcMain
        '
        Me.tcMain.Controls.Add(Me.tpMain)
        Me.tcMain.Controls.Add(Me.tpUser)
        Me.tcMain.Controls.Add(Me.tpSuperChat)
        Me.tcMain.Controls.Add(Me.tpNewMember)
        Me.tcMain.Controls.Add(Me.tpModerator)
        Me.tcMain.Location = New System.Drawing.Point(5, 7)
        Me.tcMain.Name = "tcMain"
        Me.tcMain.SelectedIndex = 0
        Me.tcMain.Size = New System.Drawing.Size(436, 414)
        Me.tcMain.TabIndex = 0
        '
        'tpMain
        '
        Me.tpMain.Controls.Add(Me.Label10)
        Me.tpMain.Controls.Add(Me.Label16)
        Me.tpMain.Controls.Add(Me.txtSponsor)
        Me.tpMain.Controls.Add(Me.Label14)
        Me.tpMain.Controls.Add(Me.Label15)
        Me.tpMain.Controls.Add(Me.txtNewSponsor)
        Me.tpMain.Controls.Add(Me.Label12)
        Me.tpMain.Controls.Add(Me.Label13)
        Me.tpMain.Controls.Add(Me.txtAmount)
        Me.tpMain.Controls.Add(Me.Label1)
        Me.tpMain.Controls.Add(Me.Label11)
        Me.tpMain.Controls.Add(Me.txtCommentCount)
        Me.tpMain.Controls.Add(Me.Label2)
        Me.tpMain.Controls.Add(Me.txtUserCount)
        Me.tpMain.Controls.Add(Me.Label3)
        Me.tpMain.Controls.Add(Me.Label9)
        Me.tpMain.Controls.Add(Me.txtPremiumCount)
        Me.tpMain.Controls.Add(Me.Label8)
        Me.tpMain.Controls.Add(Me.Label4)
        Me.tpMain.Controls.Add(Me.Label7)
        Me.tpMain.Controls.Add(Me.txtMaxActiveCount)
        Me.tpMain.Controls.Add(Me.Label6)
        Me.tpMain.Controls.Add(Me.Label5)
        Me.tpMain.Controls.Add(Me.txtMaxForce)
        Me.tpMain.Location = New System.Drawing.Point(4, 22)
        Me.tpMain.Name = "tpMain"
        Me.tpMain.Padding = New System.Windows.Forms.Padding(3)
        Me.tpMain.Size = New System.Drawing.Size(428, 388)
        Me.tpMain.TabIndex = 0
        Me.tpMain.Text = "全般"
        Me.tpMain.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(177, 189)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(17, 12)
        Me.Label10.TabIndex = 58
        Me.Label10.Text = "人"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(6, 189)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(42, 12)
        Me.Label16.TabIndex = 57
        Me.Label16.Text = "メンバー"
        '
        'txtSponsor
        '
        Me.txtSponsor.Location = New System.Drawing.Point(109, 186)
        Me.txtSponsor.Name = "txtSponsor"
        Me.txtSponsor.ReadOnly = True
        Me.txtSponsor.Size = New System.Drawing.Size(62, 19)
        Me.txtSponsor.TabIndex = 59
        Me.txtSponsor.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(177, 164)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(17, 12)
        Me.Label14.TabIndex = 55
        Me.Label14.Text = "人"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(6, 164)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(66, 12)
        Me.Label15.TabIndex = 54
        Me.Label15.Text = "新規メンバー"
        '
        'txtNewSponsor
        '
        Me.txtNewSponsor.Location = New System.Drawing.Point(109, 161)
        Me.txtNewSponsor.Name = "txtNewSponsor"
        Me.txtNewSponsor.ReadOnly = True
        Me.txtNewSponsor.Size = New System.Drawing.Size(62, 19)
        Me.txtNewSponsor.TabIndex = 56
        Me.txtNewSponsor.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(177, 139)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(17, 12)
        Me.Label12.TabIndex = 52
        Me.Label12.Text = "円"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 139)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(41, 12)
        Me.Label13.TabIndex = 51
        Me.Label13.Text = "スパチャ"
        '
        'txtAmount
        '
        Me.txtAmount.Location = New System.Drawing.Point(109, 136)
        Me.txtAmount.Name = "txtAmount"
        Me.txtAmount.ReadOnly = True
        Me.txtAmount.Size = New System.Drawing.Size(62, 19)
        Me.txtAmount.TabIndex = 53
        Me.txtAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tpUser
        '
        Me.tpUser.Controls.Add(Me.lvUserComment)
        Me.tpUser.Location = New System.Drawing.Point(4, 22)
        Me.tpUser.Name = "tpUser"
        Me.tpUser.Size = New System.Drawing.Size(428, 388)
        Me.tpUser.TabIndex = 1
        Me.tpUser.Text = "ユーザー別コメント数"
        Me.tpUser.UseVisualStyleBackColor = True
        '
        'lvUserComment
        '
        Me.lvUserComment.AllowColumnReorder = True
        Me.lvUserComment.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.userId, Me.commentCnt})
        Me.lvUserComment.FullRowSelect = True
        Me.lvUserComment.HideSelection = False
        Me.lvUserComment.Location = New System.Drawing.Point(3, 3)
        Me.lvUserComment.Name = "lvUserComment"
        Me.lvUserComment.Size = New System.Drawing.Size(308, 214)
        Me.lvUserComment.TabIndex = 60
        Me.lvUserComment.UseCompatibleStateImageBehavior = False
        Me.lvUserComment.View = System.Windows.Forms.View.Details
        '
        'userId
        '
        Me.userId.Text = "ユーザーID"
        Me.userId.Width = 222
        '
        'commentCnt
        '
        Me.commentCnt.Text = "コメント数"
        Me.commentCnt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tpSuperChat
        '
        Me.tpSuperChat.Controls.Add(Me.lvSuperChat)
        Me.tpSuperChat.Location = New System.Drawing.Point(4, 22)
        Me.tpSuperChat.Name = "tpSuperChat"
        Me.tpSuperChat.Padding = New System.Windows.Forms.Padding(3)
        Me.tpSuperChat.Size = New System.Drawing.Size(428, 388)
        Me.tpSuperChat.TabIndex = 2
        Me.tpSuperChat.Text = "スパチャ明細"
        Me.tpSuperChat.UseVisualStyleBackColor = True
        '
        'lvSuperChat
        '
        Me.lvSuperChat.AllowColumnReorder = True
        Me.lvSuperChat.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chChannelId, Me.chAmount, Me.chAmountJPY, Me.chPostDate, Me.chComment})
        Me.lvSuperChat.FullRowSelect = True
        Me.lvSuperChat.HideSelection = False
        Me.lvSuperChat.Location = New System.Drawing.Point(3, 4)
        Me.lvSuperChat.Name = "lvSuperChat"
        Me.lvSuperChat.ShowItemToolTips = True
        Me.lvSuperChat.Size = New System.Drawing.Size(308, 214)
        Me.lvSuperChat.TabIndex = 61
        Me.lvSuperChat.UseCompatibleStateImageBehavior = False
        Me.lvSuperChat.View = System.Windows.Forms.View.Details
        '
        'chChannelId
        '
        Me.chChannelId.Text = "チャンネル名"
        Me.chChannelId.Width = 150
        '
        'chAmount
        '
        Me.chAmount.Text = "金額"
        Me.chAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chAmount.Width = 70
        '
        'chAmountJPY
        '
        Me.chAmountJPY.Text = "円換算"
        Me.chAmountJPY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chAmountJPY.Width = 70
        '
        'chPostDate
        '
        Me.chPostDate.Text = "投稿日時"
        Me.chPostDate.Width = 120
        '
        'chComment
        '
        Me.chComment.Text = "コメント"
        Me.chComment.Width = 500
        '
        'tpNewMember
        '
        Me.tpNewMember.Controls.Add(Me.lvNewMember)
        Me.tpNewMember.Location = New System.Drawing.Point(4, 22)
        Me.tpNewMember.Name = "tpNewMember"
        Me.tpNewMember.Padding = New System.Windows.Forms.Padding(3)
        Me.tpNewMember.Size = New System.Drawing.Size(428, 388)
        Me.tpNewMember.TabIndex = 3
        Me.tpNewMember.Text = "新規メンバー"
        Me.tpNewMember.UseVisualStyleBackColor = True
        '
        'lvNewMember
        '
        Me.lvNewMember.AllowColumnReorder = True
        Me.lvNewMember.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chNewMemberName, Me.chNewMemberPostDate})
        Me.lvNewMember.FullRowSelect = True
        Me.lvNewMember.HideSelection = False
        Me.lvNewMember.Location = New System.Drawing.Point(3, 4)
        Me.lvNewMember.Name = "lvNewMember"
        Me.lvNewMember.Size = New System.Drawing.Size(308, 214)
        Me.lvNewMember.TabIndex = 62
        Me.lvNewMember.UseCompatibleStateImageBehavior = False
        Me.lvNewMember.View = System.Windows.Forms.View.Details
        '
        'chNewMemberName
        '
        Me.chNewMemberName.Text = "チャンネル名"
        Me.chNewMemberName.Width = 150
        '
        'chNewMemberPostDate
        '
        Me.chNewMemberPostDate.Text = "投稿日時"
        Me.chNewMemberPostDate.Width = 120
        '
        'tpModerator
        '
        Me.tpModerator.Controls.Add(Me.lvModerator)
        Me.tpModerator.Location = New System.Drawing.Point(4, 22)
        Me.tpModerator.Name = "tpModerator"
        Me.tpModerator.Size = New System.Drawing.Size(428, 388)
        Me.tpModerator.TabIndex = 4
        Me.tpModerator.Text = "モデレータ"
        Me.tpModerator.UseVisualStyleBackColor = True
        '
        'lvModerator
        '
        Me.lvModerator.AllowColumnReorder = True
        Me.lvModerator.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader4, Me.ColumnHeader5})
        Me.lvModerator.FullRowSelect = True
        Me.lvModerator.HideSelection = False
        Me.lvModerator.Location = New System.Drawing.Point(3, 4)
        Me.lvModerator.Name = "lvModerator"
        Me.lvModerator.ShowItemToolTips = True
        Me.lvModerator.Size = New System.Drawing.Size(308, 214)
        Me.lvModerator.TabIndex = 62
        Me.lvModerator.UseCompatibleStateImageBehavior = False
        Me.lvModerator.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "チャンネル名"
        Me.ColumnHeader1.Width = 150
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "投稿日時"
        Me.ColumnHeader4.Width = 120
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "コメント"
        Me.ColumnHeader5.Width = 500
        '
        'cmsDetail
        '
        Me.cmsDetail.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiDetail})
        Me.cmsDetail.Name = "cmsUser"
        Me.cmsDetail.Size = New System.Drawing.Size(99, 26)
        '
        'tsmiDetail
        '
        Me.tsmiDetail.Name = "tsmiDetail"
        Me.tsmiDetail.Size = New System.Drawing.Size(98, 22)
        Me.tsmiDetail.Text = "詳細"
        '
        'btnReload
        '
        Me.btnReload.Location = New System.Drawing.Point(5, 423)
        Me.btnReload.Name = "btnReload"
        Me.btnReload.Size = New System.Drawing.Size(60, 23)
        Me.btnReload.TabIndex = 98
        Me.btnReload.Text = "更新"
        Me.btnReload.UseVisualStyleBackColor = True
        '
        'cbAutoRefresh
        '
        Me.cbAutoRefresh.AutoSize = True
        Me.cbAutoRefresh.Location = New System.Drawing.Point(70, 427)
        Me.cbAutoRefresh.Name = "cbAutoRefresh"
        Me.cbAutoRefresh.Size = New System.Drawing.Size(72, 16)
        Me.cbAutoRefresh.TabIndex = 99
        Me.cbAutoRefresh.Text = "自動更新"
        Me.cbAutoRefresh.UseVisualStyleBackColor = True
        '
        'tmRefresh
        '
        Me.tmRefresh.Enabled = True
        Me.tmRefresh.Interval = 2000
        '
        'cmsModerator
        '
        Me.cmsModerator.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiCommentSeek, Me.ToolStripSeparator1, Me.tsmiModeratorDetail})
        Me.cmsModerator.Name = "cmsModerator"
        Me.cmsModerator.Size = New System.Drawing.Size(196, 54)
        '
        'tsmiCommentSeek
        '
        Me.tsmiCommentSeek.Name = "tsmiCommentSeek"
        Me.tsmiCommentSeek.Size = New System.Drawing.Size(195, 22)
        Me.tsmiCommentSeek.Text = "このコメントの位置にシーク"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(192, 6)
        '
        'tsmiModeratorDetail
        '
        Me.tsmiModeratorDetail.Name = "tsmiModeratorDetail"
        Me.tsmiModeratorDetail.Size = New System.Drawing.Size(195, 22)
        Me.tsmiModeratorDetail.Text = "詳細"
        '
        'cmsNewMember
        '
        Me.cmsNewMember.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiNewMemberCommentSeek, Me.ToolStripSeparator2, Me.tsmiNewMemberDetail})
        Me.cmsNewMember.Name = "cmsModerator"
        Me.cmsNewMember.Size = New System.Drawing.Size(196, 54)
        '
        'tsmiNewMemberCommentSeek
        '
        Me.tsmiNewMemberCommentSeek.Name = "tsmiNewMemberCommentSeek"
        Me.tsmiNewMemberCommentSeek.Size = New System.Drawing.Size(195, 22)
        Me.tsmiNewMemberCommentSeek.Text = "このコメントの位置にシーク"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(192, 6)
        '
        'tsmiNewMemberDetail
        '
        Me.tsmiNewMemberDetail.Name = "tsmiNewMemberDetail"
        Me.tsmiNewMemberDetail.Size = New System.Drawing.Size(195, 22)
        Me.tsmiNewMemberDetail.Text = "詳細"
        '
        'cmsSuperChat
        '
        Me.cmsSuperChat.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiSuperChatCommentSeek, Me.ToolStripSeparator3, Me.tsmiSuperChatDetail})
        Me.cmsSuperChat.Name = "cmsModerator"
        Me.cmsSuperChat.Size = New System.Drawing.Size(196, 54)
        '
        'tsmiSuperChatCommentSeek
        '
        Me.tsmiSuperChatCommentSeek.Name = "tsmiSuperChatCommentSeek"
        Me.tsmiSuperChatCommentSeek.Size = New System.Drawing.Size(195, 22)
        Me.tsmiSuperChatCommentSeek.Text = "このコメントの位置にシーク"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(192, 6)
        '
        'tsmiSuperChatDetail
        '
        Me.tsmiSuperChatDetail.Name = "tsmiSuperChatDetail"
        Me.tsmiSuperChatDetail.Size = New System.Drawing.Size(195, 22)
        Me.tsmiSuperChatDetail.Text = "詳細"
        '
        'frmStatistics
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(440, 451)
        Me.Controls.Add(Me.cbAutoRefresh)
        Me.Controls.Add(Me.btnReload)
        Me.Controls.Add(Me.tcMain)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmStatistics"
        Me.Text = "統計情報"
        Me.tcMain.ResumeLayout(False)
        Me.tpMain.ResumeLayout(False)
        Me.tpMain.PerformLayout()
        Me.tpUser.ResumeLayout(False)
        Me.tpSuperChat.ResumeLayout(False)
        Me.tpNewMember.ResumeLayout(False)
        Me.tpModerator.ResumeLayout(False)
        Me.cmsDetail.ResumeLayout(False)
        Me.cmsModerator.ResumeLayout(False)
        Me.cmsNewMember.ResumeLayout(False)
        Me.cmsSuperChat.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents txtCommentCount As TextBox
    Friend WithEvents txtUserCount As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents txtPremiumCount As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents txtMaxActiveCount As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents txtMaxForce As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents btnOk As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents Label11 As Label
    Friend WithEvents tcMain As TabControl
    Friend WithEvents tpMain As TabPage
    Friend WithEvents tpUser As TabPage
    Friend WithEvents lvUserComment As BufferedListView
    Friend WithEvents userId As ColumnHeader
    Friend WithEvents commentCnt As ColumnHeader
    Friend WithEvents cmsDetail As ContextMenuStrip
    Friend WithEvents tsmiDetail As ToolStripMenuItem
    Friend WithEvents btnReload As Button
    Friend WithEvents cbAutoRefresh As CheckBox
    Friend WithEvents tmRefresh As Timer
    Friend WithEvents Label12 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents txtAmount As TextBox
    Friend WithEvents tpSuperChat As TabPage
    Friend WithEvents lvSuperChat As BufferedListView
    Friend WithEvents chChannelId As ColumnHeader
    Friend WithEvents chAmount As ColumnHeader
    Friend WithEvents chComment As ColumnHeader
    Friend WithEvents chPostDate As ColumnHeader
    Friend WithEvents tpNewMember As TabPage
    Friend WithEvents lvNewMember As BufferedListView
    Friend WithEvents chNewMemberName As ColumnHeader
    Friend WithEvents chNewMemberPostDate As ColumnHeader
    Friend WithEvents Label14 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents txtNewSponsor As TextBox
    Friend WithEvents chAmountJPY As ColumnHeader
    Friend WithEvents Label10 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents txtSponsor As TextBox
    Friend WithEvents tpModerator As TabPage
    Friend WithEvents lvModerator As BufferedListView
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents ColumnHeader4 As ColumnHeader
    Friend WithEvents ColumnHeader5 As ColumnHeader
    Friend WithEvents cmsModerator As ContextMenuStrip
    Friend WithEvents tsmiModeratorDetail As ToolStripMenuItem
    Friend WithEvents tsmiCommentSeek As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents cmsNewMember As ContextMenuStrip
    Friend WithEvents tsmiNewMemberCommentSeek As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents tsmiNewMemberDetail As ToolStripMenuItem
    Friend WithEvents cmsSuperChat As ContextMenuStrip
    Friend WithEvents tsmiSuperChatCommentSeek As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents tsmiSuperChatDetail As ToolStripMenuItem
End Class
