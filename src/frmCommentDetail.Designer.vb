<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCommentDetail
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCommentDetail))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtDateTime = New System.Windows.Forms.TextBox()
        Me.txtComment = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtNo = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtUserId = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtPremium = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtLocale = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.txtMail = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtAnonymity = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblUrlList = New System.Windows.Forms.Label()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtScore = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.tcMain = New System.Windows.Forms.TabControl()
        Me.tpMain = New System.Windows.Forms.TabPage()
        Me.lblHeaderPrimaryText = New System.Windows.Forms.Label()
        Me.pbUserImage = New System.Windows.Forms.PictureBox()
        Me.btnZoomOut = New System.Windows.Forms.Button()
        Me.btnZoomIn = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtUserMemo = New System.Windows.Forms.TextBox()
        Me.cbTextView = New System.Windows.Forms.CheckBox()
        Me.pnlCommentEmoji = New System.Windows.Forms.Panel()
        Me.pbCommentEmoji = New System.Windows.Forms.PictureBox()
        Me.btnNicoru = New System.Windows.Forms.Button()
        Me.btnOpenUserPageForYoutube = New System.Windows.Forms.Button()
        Me.btnOpenUserPage = New System.Windows.Forms.Button()
        Me.btnUserColorRand = New System.Windows.Forms.Button()
        Me.btnUserColorClear = New System.Windows.Forms.Button()
        Me.lblUserColor = New System.Windows.Forms.Label()
        Me.btnUserColor = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtNickName = New System.Windows.Forms.TextBox()
        Me.cbRawComment = New System.Windows.Forms.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtDeleted = New System.Windows.Forms.TextBox()
        Me.txtNicoru = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtFork = New System.Windows.Forms.TextBox()
        Me.lblVpos = New System.Windows.Forms.TextBox()
        Me.lblVposTime = New System.Windows.Forms.Label()
        Me.llUrl = New System.Windows.Forms.LinkLabel()
        Me.tcMain.SuspendLayout()
        Me.tpMain.SuspendLayout()
        CType(Me.pbUserImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCommentEmoji.SuspendLayout()
        CType(Me.pbCommentEmoji, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 265)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "投稿日時"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDateTime
        '
        Me.txtDateTime.Location = New System.Drawing.Point(69, 262)
        Me.txtDateTime.Name = "txtDateTime"
        Me.txtDateTime.ReadOnly = True
        Me.txtDateTime.Size = New System.Drawing.Size(124, 19)
        Me.txtDateTime.TabIndex = 56
        '
        'txtComment
        '
        Me.txtComment.Location = New System.Drawing.Point(69, 312)
        Me.txtComment.Multiline = True
        Me.txtComment.Name = "txtComment"
        Me.txtComment.ReadOnly = True
        Me.txtComment.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtComment.Size = New System.Drawing.Size(323, 94)
        Me.txtComment.TabIndex = 62
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 314)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "コメント"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtNo
        '
        Me.txtNo.Location = New System.Drawing.Point(69, 32)
        Me.txtNo.Name = "txtNo"
        Me.txtNo.ReadOnly = True
        Me.txtNo.Size = New System.Drawing.Size(82, 19)
        Me.txtNo.TabIndex = 20
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 35)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 12)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "コメ番"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtUserId
        '
        Me.txtUserId.Location = New System.Drawing.Point(69, 57)
        Me.txtUserId.Name = "txtUserId"
        Me.txtUserId.ReadOnly = True
        Me.txtUserId.Size = New System.Drawing.Size(205, 19)
        Me.txtUserId.TabIndex = 30
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 60)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 12)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "ユーザーID"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPremium
        '
        Me.txtPremium.Location = New System.Drawing.Point(69, 162)
        Me.txtPremium.Name = "txtPremium"
        Me.txtPremium.ReadOnly = True
        Me.txtPremium.Size = New System.Drawing.Size(26, 19)
        Me.txtPremium.TabIndex = 40
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 163)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 12)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "premium"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtLocale
        '
        Me.txtLocale.Location = New System.Drawing.Point(69, 187)
        Me.txtLocale.Name = "txtLocale"
        Me.txtLocale.ReadOnly = True
        Me.txtLocale.Size = New System.Drawing.Size(102, 19)
        Me.txtLocale.TabIndex = 50
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 188)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(35, 12)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "locale"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(342, 482)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 110
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'txtMail
        '
        Me.txtMail.Location = New System.Drawing.Point(69, 287)
        Me.txtMail.Name = "txtMail"
        Me.txtMail.ReadOnly = True
        Me.txtMail.Size = New System.Drawing.Size(323, 19)
        Me.txtMail.TabIndex = 57
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 289)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(40, 12)
        Me.Label7.TabIndex = 62
        Me.Label7.Text = "コマンド"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtAnonymity
        '
        Me.txtAnonymity.Location = New System.Drawing.Point(69, 212)
        Me.txtAnonymity.Name = "txtAnonymity"
        Me.txtAnonymity.ReadOnly = True
        Me.txtAnonymity.Size = New System.Drawing.Size(26, 19)
        Me.txtAnonymity.TabIndex = 52
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 214)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(57, 12)
        Me.Label8.TabIndex = 63
        Me.Label8.Text = "anonymity"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblUrlList
        '
        Me.lblUrlList.AutoSize = True
        Me.lblUrlList.Location = New System.Drawing.Point(6, 415)
        Me.lblUrlList.Name = "lblUrlList"
        Me.lblUrlList.Size = New System.Drawing.Size(51, 12)
        Me.lblUrlList.TabIndex = 64
        Me.lblUrlList.Text = "URL抽出"
        Me.lblUrlList.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnOk
        '
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOk.Location = New System.Drawing.Point(261, 482)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 100
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'txtScore
        '
        Me.txtScore.Location = New System.Drawing.Point(69, 237)
        Me.txtScore.Name = "txtScore"
        Me.txtScore.ReadOnly = True
        Me.txtScore.Size = New System.Drawing.Size(66, 19)
        Me.txtScore.TabIndex = 53
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 239)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(33, 12)
        Me.Label10.TabIndex = 72
        Me.Label10.Text = "score"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tcMain
        '
        Me.tcMain.Controls.Add(Me.tpMain)
        Me.tcMain.Location = New System.Drawing.Point(2, 3)
        Me.tcMain.Name = "tcMain"
        Me.tcMain.SelectedIndex = 0
        Me.tcMain.Size = New System.Drawing.Size(419, 473)
        Me.tcMain.TabIndex = 0
        '
        'tpMain
        '
        Me.tpMain.Controls.Add(Me.lblHeaderPrimaryText)
        Me.tpMain.Controls.Add(Me.pbUserImage)
        Me.tpMain.Controls.Add(Me.btnZoomOut)
        Me.tpMain.Controls.Add(Me.btnZoomIn)
        Me.tpMain.Controls.Add(Me.Label15)
        Me.tpMain.Controls.Add(Me.txtUserMemo)
        Me.tpMain.Controls.Add(Me.cbTextView)
        Me.tpMain.Controls.Add(Me.pnlCommentEmoji)
        Me.tpMain.Controls.Add(Me.btnNicoru)
        Me.tpMain.Controls.Add(Me.btnOpenUserPageForYoutube)
        Me.tpMain.Controls.Add(Me.btnOpenUserPage)
        Me.tpMain.Controls.Add(Me.btnUserColorRand)
        Me.tpMain.Controls.Add(Me.btnUserColorClear)
        Me.tpMain.Controls.Add(Me.lblUserColor)
        Me.tpMain.Controls.Add(Me.btnUserColor)
        Me.tpMain.Controls.Add(Me.Label14)
        Me.tpMain.Controls.Add(Me.Label13)
        Me.tpMain.Controls.Add(Me.txtNickName)
        Me.tpMain.Controls.Add(Me.cbRawComment)
        Me.tpMain.Controls.Add(Me.Label12)
        Me.tpMain.Controls.Add(Me.txtDeleted)
        Me.tpMain.Controls.Add(Me.txtNicoru)
        Me.tpMain.Controls.Add(Me.Label11)
        Me.tpMain.Controls.Add(Me.Label9)
        Me.tpMain.Controls.Add(Me.txtFork)
        Me.tpMain.Controls.Add(Me.lblVpos)
        Me.tpMain.Controls.Add(Me.lblVposTime)
        Me.tpMain.Controls.Add(Me.llUrl)
        Me.tpMain.Controls.Add(Me.Label4)
        Me.tpMain.Controls.Add(Me.Label1)
        Me.tpMain.Controls.Add(Me.txtDateTime)
        Me.tpMain.Controls.Add(Me.Label2)
        Me.tpMain.Controls.Add(Me.txtComment)
        Me.tpMain.Controls.Add(Me.Label3)
        Me.tpMain.Controls.Add(Me.txtNo)
        Me.tpMain.Controls.Add(Me.txtUserId)
        Me.tpMain.Controls.Add(Me.Label5)
        Me.tpMain.Controls.Add(Me.txtPremium)
        Me.tpMain.Controls.Add(Me.txtScore)
        Me.tpMain.Controls.Add(Me.Label6)
        Me.tpMain.Controls.Add(Me.Label10)
        Me.tpMain.Controls.Add(Me.txtLocale)
        Me.tpMain.Controls.Add(Me.Label7)
        Me.tpMain.Controls.Add(Me.txtMail)
        Me.tpMain.Controls.Add(Me.Label8)
        Me.tpMain.Controls.Add(Me.txtAnonymity)
        Me.tpMain.Controls.Add(Me.lblUrlList)
        Me.tpMain.Location = New System.Drawing.Point(4, 22)
        Me.tpMain.Name = "tpMain"
        Me.tpMain.Padding = New System.Windows.Forms.Padding(3)
        Me.tpMain.Size = New System.Drawing.Size(411, 447)
        Me.tpMain.TabIndex = 0
        Me.tpMain.Text = "詳細"
        Me.tpMain.UseVisualStyleBackColor = True
        '
        'lblHeaderPrimaryText
        '
        Me.lblHeaderPrimaryText.AutoSize = True
        Me.lblHeaderPrimaryText.Location = New System.Drawing.Point(112, 215)
        Me.lblHeaderPrimaryText.Name = "lblHeaderPrimaryText"
        Me.lblHeaderPrimaryText.Size = New System.Drawing.Size(39, 12)
        Me.lblHeaderPrimaryText.TabIndex = 96
        Me.lblHeaderPrimaryText.Text = "header"
        '
        'pbUserImage
        '
        Me.pbUserImage.ErrorImage = Nothing
        Me.pbUserImage.InitialImage = Nothing
        Me.pbUserImage.Location = New System.Drawing.Point(342, 55)
        Me.pbUserImage.Name = "pbUserImage"
        Me.pbUserImage.Size = New System.Drawing.Size(50, 50)
        Me.pbUserImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbUserImage.TabIndex = 95
        Me.pbUserImage.TabStop = False
        '
        'btnZoomOut
        '
        Me.btnZoomOut.Location = New System.Drawing.Point(8, 382)
        Me.btnZoomOut.Name = "btnZoomOut"
        Me.btnZoomOut.Size = New System.Drawing.Size(20, 23)
        Me.btnZoomOut.TabIndex = 60
        Me.btnZoomOut.Text = "-"
        Me.btnZoomOut.UseVisualStyleBackColor = True
        '
        'btnZoomIn
        '
        Me.btnZoomIn.Location = New System.Drawing.Point(34, 382)
        Me.btnZoomIn.Name = "btnZoomIn"
        Me.btnZoomIn.Size = New System.Drawing.Size(20, 23)
        Me.btnZoomIn.TabIndex = 61
        Me.btnZoomIn.Text = "+"
        Me.btnZoomIn.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(6, 110)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(22, 12)
        Me.Label15.TabIndex = 94
        Me.Label15.Text = "メモ"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtUserMemo
        '
        Me.txtUserMemo.Location = New System.Drawing.Point(69, 107)
        Me.txtUserMemo.Name = "txtUserMemo"
        Me.txtUserMemo.Size = New System.Drawing.Size(205, 19)
        Me.txtUserMemo.TabIndex = 35
        '
        'cbTextView
        '
        Me.cbTextView.AutoSize = True
        Me.cbTextView.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbTextView.Location = New System.Drawing.Point(6, 338)
        Me.cbTextView.Name = "cbTextView"
        Me.cbTextView.Size = New System.Drawing.Size(50, 16)
        Me.cbTextView.TabIndex = 58
        Me.cbTextView.Text = "ﾃｷｽﾄ"
        Me.cbTextView.UseVisualStyleBackColor = True
        '
        'pnlCommentEmoji
        '
        Me.pnlCommentEmoji.AutoScroll = True
        Me.pnlCommentEmoji.BackColor = System.Drawing.SystemColors.Control
        Me.pnlCommentEmoji.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlCommentEmoji.Controls.Add(Me.pbCommentEmoji)
        Me.pnlCommentEmoji.Location = New System.Drawing.Point(293, 162)
        Me.pnlCommentEmoji.Name = "pnlCommentEmoji"
        Me.pnlCommentEmoji.Size = New System.Drawing.Size(112, 59)
        Me.pnlCommentEmoji.TabIndex = 92
        '
        'pbCommentEmoji
        '
        Me.pbCommentEmoji.Location = New System.Drawing.Point(0, 0)
        Me.pbCommentEmoji.Name = "pbCommentEmoji"
        Me.pbCommentEmoji.Size = New System.Drawing.Size(100, 50)
        Me.pbCommentEmoji.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbCommentEmoji.TabIndex = 82
        Me.pbCommentEmoji.TabStop = False
        '
        'btnNicoru
        '
        Me.btnNicoru.Image = CType(resources.GetObject("btnNicoru.Image"), System.Drawing.Image)
        Me.btnNicoru.Location = New System.Drawing.Point(313, 234)
        Me.btnNicoru.Name = "btnNicoru"
        Me.btnNicoru.Size = New System.Drawing.Size(24, 24)
        Me.btnNicoru.TabIndex = 55
        Me.btnNicoru.Text = "..."
        Me.btnNicoru.UseVisualStyleBackColor = True
        '
        'btnOpenUserPageForYoutube
        '
        Me.btnOpenUserPageForYoutube.Image = CType(resources.GetObject("btnOpenUserPageForYoutube.Image"), System.Drawing.Image)
        Me.btnOpenUserPageForYoutube.Location = New System.Drawing.Point(311, 55)
        Me.btnOpenUserPageForYoutube.Name = "btnOpenUserPageForYoutube"
        Me.btnOpenUserPageForYoutube.Size = New System.Drawing.Size(26, 23)
        Me.btnOpenUserPageForYoutube.TabIndex = 32
        Me.btnOpenUserPageForYoutube.Text = "..."
        Me.btnOpenUserPageForYoutube.UseVisualStyleBackColor = True
        '
        'btnOpenUserPage
        '
        Me.btnOpenUserPage.Image = CType(resources.GetObject("btnOpenUserPage.Image"), System.Drawing.Image)
        Me.btnOpenUserPage.Location = New System.Drawing.Point(281, 55)
        Me.btnOpenUserPage.Name = "btnOpenUserPage"
        Me.btnOpenUserPage.Size = New System.Drawing.Size(26, 23)
        Me.btnOpenUserPage.TabIndex = 31
        Me.btnOpenUserPage.Text = "..."
        Me.btnOpenUserPage.UseVisualStyleBackColor = True
        '
        'btnUserColorRand
        '
        Me.btnUserColorRand.Location = New System.Drawing.Point(175, 132)
        Me.btnUserColorRand.Name = "btnUserColorRand"
        Me.btnUserColorRand.Size = New System.Drawing.Size(26, 23)
        Me.btnUserColorRand.TabIndex = 37
        Me.btnUserColorRand.Text = "乱"
        Me.btnUserColorRand.UseVisualStyleBackColor = True
        '
        'btnUserColorClear
        '
        Me.btnUserColorClear.Location = New System.Drawing.Point(207, 132)
        Me.btnUserColorClear.Name = "btnUserColorClear"
        Me.btnUserColorClear.Size = New System.Drawing.Size(55, 23)
        Me.btnUserColorClear.TabIndex = 38
        Me.btnUserColorClear.Text = "クリア"
        Me.btnUserColorClear.UseVisualStyleBackColor = True
        '
        'lblUserColor
        '
        Me.lblUserColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblUserColor.Location = New System.Drawing.Point(69, 134)
        Me.lblUserColor.Name = "lblUserColor"
        Me.lblUserColor.Size = New System.Drawing.Size(68, 18)
        Me.lblUserColor.TabIndex = 91
        '
        'btnUserColor
        '
        Me.btnUserColor.Location = New System.Drawing.Point(143, 132)
        Me.btnUserColor.Name = "btnUserColor"
        Me.btnUserColor.Size = New System.Drawing.Size(26, 23)
        Me.btnUserColor.TabIndex = 36
        Me.btnUserColor.Text = "..."
        Me.btnUserColor.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(6, 135)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(41, 12)
        Me.Label14.TabIndex = 90
        Me.Label14.Text = "背景色"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 85)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(59, 12)
        Me.Label13.TabIndex = 86
        Me.Label13.Text = "ニックネーム"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtNickName
        '
        Me.txtNickName.Location = New System.Drawing.Point(69, 82)
        Me.txtNickName.Name = "txtNickName"
        Me.txtNickName.ReadOnly = True
        Me.txtNickName.Size = New System.Drawing.Size(205, 19)
        Me.txtNickName.TabIndex = 34
        '
        'cbRawComment
        '
        Me.cbRawComment.AutoSize = True
        Me.cbRawComment.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbRawComment.Location = New System.Drawing.Point(6, 360)
        Me.cbRawComment.Name = "cbRawComment"
        Me.cbRawComment.Size = New System.Drawing.Size(39, 16)
        Me.cbRawComment.TabIndex = 59
        Me.cbRawComment.Text = "raw"
        Me.cbRawComment.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(196, 164)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(42, 12)
        Me.Label12.TabIndex = 85
        Me.Label12.Text = "deleted"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDeleted
        '
        Me.txtDeleted.Location = New System.Drawing.Point(248, 162)
        Me.txtDeleted.Name = "txtDeleted"
        Me.txtDeleted.ReadOnly = True
        Me.txtDeleted.Size = New System.Drawing.Size(26, 19)
        Me.txtDeleted.TabIndex = 42
        '
        'txtNicoru
        '
        Me.txtNicoru.Location = New System.Drawing.Point(241, 236)
        Me.txtNicoru.Name = "txtNicoru"
        Me.txtNicoru.ReadOnly = True
        Me.txtNicoru.Size = New System.Drawing.Size(66, 19)
        Me.txtNicoru.TabIndex = 54
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(202, 239)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(36, 12)
        Me.Label11.TabIndex = 83
        Me.Label11.Text = "nicoru"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(114, 164)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(25, 12)
        Me.Label9.TabIndex = 81
        Me.Label9.Text = "fork"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFork
        '
        Me.txtFork.Location = New System.Drawing.Point(145, 162)
        Me.txtFork.Name = "txtFork"
        Me.txtFork.ReadOnly = True
        Me.txtFork.Size = New System.Drawing.Size(26, 19)
        Me.txtFork.TabIndex = 41
        '
        'lblVpos
        '
        Me.lblVpos.Location = New System.Drawing.Point(69, 7)
        Me.lblVpos.Name = "lblVpos"
        Me.lblVpos.ReadOnly = True
        Me.lblVpos.Size = New System.Drawing.Size(55, 19)
        Me.lblVpos.TabIndex = 10
        '
        'lblVposTime
        '
        Me.lblVposTime.AutoSize = True
        Me.lblVposTime.Location = New System.Drawing.Point(6, 10)
        Me.lblVposTime.Name = "lblVposTime"
        Me.lblVposTime.Size = New System.Drawing.Size(29, 12)
        Me.lblVposTime.TabIndex = 80
        Me.lblVposTime.Text = "時間"
        Me.lblVposTime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'llUrl
        '
        Me.llUrl.AutoSize = True
        Me.llUrl.Location = New System.Drawing.Point(67, 415)
        Me.llUrl.Name = "llUrl"
        Me.llUrl.Size = New System.Drawing.Size(130, 12)
        Me.llUrl.TabIndex = 70
        Me.llUrl.TabStop = True
        Me.llUrl.Text = "http://www.nicovideo.jp/"
        '
        'frmCommentDetail
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(421, 512)
        Me.Controls.Add(Me.tcMain)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmCommentDetail"
        Me.Text = "コメントの詳細"
        Me.tcMain.ResumeLayout(False)
        Me.tpMain.ResumeLayout(False)
        Me.tpMain.PerformLayout()
        CType(Me.pbUserImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCommentEmoji.ResumeLayout(False)
        Me.pnlCommentEmoji.PerformLayout()
        CType(Me.pbCommentEmoji, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDateTime As System.Windows.Forms.TextBox
    Friend WithEvents txtComment As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtNo As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtUserId As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtPremium As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtLocale As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtMail As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtAnonymity As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblUrlList As System.Windows.Forms.Label
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents txtScore As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents tcMain As System.Windows.Forms.TabControl
    Friend WithEvents tpMain As System.Windows.Forms.TabPage
    Friend WithEvents llUrl As System.Windows.Forms.LinkLabel
    Friend WithEvents lblVposTime As System.Windows.Forms.Label
    Friend WithEvents lblVpos As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtFork As System.Windows.Forms.TextBox
    Friend WithEvents txtNicoru As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtDeleted As System.Windows.Forms.TextBox
    Friend WithEvents cbRawComment As System.Windows.Forms.CheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtNickName As System.Windows.Forms.TextBox
    Friend WithEvents btnUserColorRand As System.Windows.Forms.Button
    Friend WithEvents btnUserColorClear As System.Windows.Forms.Button
    Friend WithEvents lblUserColor As System.Windows.Forms.Label
    Friend WithEvents btnUserColor As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents btnOpenUserPage As System.Windows.Forms.Button
    Friend WithEvents btnOpenUserPageForYoutube As System.Windows.Forms.Button
    Friend WithEvents btnNicoru As System.Windows.Forms.Button
    Friend WithEvents pnlCommentEmoji As System.Windows.Forms.Panel
    Friend WithEvents pbCommentEmoji As System.Windows.Forms.PictureBox
    Friend WithEvents cbTextView As System.Windows.Forms.CheckBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtUserMemo As System.Windows.Forms.TextBox
    Friend WithEvents btnZoomOut As System.Windows.Forms.Button
    Friend WithEvents btnZoomIn As System.Windows.Forms.Button
    Friend WithEvents pbUserImage As System.Windows.Forms.PictureBox
    Friend WithEvents lblHeaderPrimaryText As System.Windows.Forms.Label
End Class
