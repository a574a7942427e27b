<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogDownload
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLogDownload))
        Me.cbChannel = New System.Windows.Forms.ComboBox()
        Me.dtpDateStart = New System.Windows.Forms.DateTimePicker()
        Me.dtpTimeStart = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dtpTimeEnd = New System.Windows.Forms.DateTimePicker()
        Me.dtpDateEnd = New System.Windows.Forms.DateTimePicker()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnConnect = New System.Windows.Forms.Button()
        Me.btnCopy = New System.Windows.Forms.Button()
        Me.cbAutoEndDateTime = New System.Windows.Forms.CheckBox()
        Me.cbLogDownloadVposRecompute = New System.Windows.Forms.CheckBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tssMsg = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.btnAdd30Min = New System.Windows.Forms.Button()
        Me.tcMain = New System.Windows.Forms.TabControl()
        Me.tpNico = New System.Windows.Forms.TabPage()
        Me.lblUseTVRemotePlusAPI = New System.Windows.Forms.Label()
        Me.cbUseTVRemotePlusAPI = New System.Windows.Forms.CheckBox()
        Me.btnGetTOTInfo = New System.Windows.Forms.Button()
        Me.lvCommentList = New commeon.BufferedListView()
        Me.StatusStrip1.SuspendLayout()
        Me.tcMain.SuspendLayout()
        Me.tpNico.SuspendLayout()
        Me.SuspendLayout()
        '
        'cbChannel
        '
        Me.cbChannel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbChannel.FormattingEnabled = True
        Me.cbChannel.IntegralHeight = False
        Me.cbChannel.Location = New System.Drawing.Point(20, 84)
        Me.cbChannel.MaxDropDownItems = 20
        Me.cbChannel.Name = "cbChannel"
        Me.cbChannel.Size = New System.Drawing.Size(145, 20)
        Me.cbChannel.TabIndex = 0
        '
        'dtpDateStart
        '
        Me.dtpDateStart.Location = New System.Drawing.Point(20, 131)
        Me.dtpDateStart.Name = "dtpDateStart"
        Me.dtpDateStart.Size = New System.Drawing.Size(112, 19)
        Me.dtpDateStart.TabIndex = 1
        '
        'dtpTimeStart
        '
        Me.dtpTimeStart.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dtpTimeStart.Location = New System.Drawing.Point(138, 131)
        Me.dtpTimeStart.Name = "dtpTimeStart"
        Me.dtpTimeStart.ShowUpDown = True
        Me.dtpTimeStart.Size = New System.Drawing.Size(76, 19)
        Me.dtpTimeStart.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 66)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 12)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "チャンネル"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(18, 114)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 12)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "開始"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(18, 203)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 12)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "終了"
        '
        'dtpTimeEnd
        '
        Me.dtpTimeEnd.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dtpTimeEnd.Location = New System.Drawing.Point(138, 220)
        Me.dtpTimeEnd.Name = "dtpTimeEnd"
        Me.dtpTimeEnd.ShowUpDown = True
        Me.dtpTimeEnd.Size = New System.Drawing.Size(76, 19)
        Me.dtpTimeEnd.TabIndex = 6
        '
        'dtpDateEnd
        '
        Me.dtpDateEnd.Location = New System.Drawing.Point(20, 220)
        Me.dtpDateEnd.Name = "dtpDateEnd"
        Me.dtpDateEnd.Size = New System.Drawing.Size(112, 19)
        Me.dtpDateEnd.TabIndex = 5
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(147, 360)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(85, 23)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnConnect
        '
        Me.btnConnect.Location = New System.Drawing.Point(31, 360)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(85, 23)
        Me.btnConnect.TabIndex = 10
        Me.btnConnect.Text = "ダウンロード"
        Me.btnConnect.UseVisualStyleBackColor = True
        '
        'btnCopy
        '
        Me.btnCopy.Location = New System.Drawing.Point(85, 178)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(71, 23)
        Me.btnCopy.TabIndex = 4
        Me.btnCopy.Text = "↓"
        Me.btnCopy.UseVisualStyleBackColor = True
        '
        'cbAutoEndDateTime
        '
        Me.cbAutoEndDateTime.AutoSize = True
        Me.cbAutoEndDateTime.Location = New System.Drawing.Point(20, 156)
        Me.cbAutoEndDateTime.Name = "cbAutoEndDateTime"
        Me.cbAutoEndDateTime.Size = New System.Drawing.Size(129, 16)
        Me.cbAutoEndDateTime.TabIndex = 3
        Me.cbAutoEndDateTime.Text = "終了日時を自動設定"
        Me.cbAutoEndDateTime.UseVisualStyleBackColor = True
        '
        'cbLogDownloadVposRecompute
        '
        Me.cbLogDownloadVposRecompute.AutoSize = True
        Me.cbLogDownloadVposRecompute.Location = New System.Drawing.Point(20, 282)
        Me.cbLogDownloadVposRecompute.Name = "cbLogDownloadVposRecompute"
        Me.cbLogDownloadVposRecompute.Size = New System.Drawing.Size(202, 16)
        Me.cbLogDownloadVposRecompute.TabIndex = 8
        Me.cbLogDownloadVposRecompute.Text = "経過時間を投稿日時から再計算する"
        Me.cbLogDownloadVposRecompute.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tssMsg})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 448)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(682, 22)
        Me.StatusStrip1.TabIndex = 10
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tssMsg
        '
        Me.tssMsg.Name = "tssMsg"
        Me.tssMsg.Size = New System.Drawing.Size(0, 17)
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 200
        '
        'btnAdd30Min
        '
        Me.btnAdd30Min.Location = New System.Drawing.Point(138, 245)
        Me.btnAdd30Min.Name = "btnAdd30Min"
        Me.btnAdd30Min.Size = New System.Drawing.Size(76, 23)
        Me.btnAdd30Min.TabIndex = 7
        Me.btnAdd30Min.Text = "+30分"
        Me.btnAdd30Min.UseVisualStyleBackColor = True
        '
        'tcMain
        '
        Me.tcMain.Controls.Add(Me.tpNico)
        Me.tcMain.Location = New System.Drawing.Point(12, 12)
        Me.tcMain.Name = "tcMain"
        Me.tcMain.SelectedIndex = 0
        Me.tcMain.Size = New System.Drawing.Size(308, 433)
        Me.tcMain.TabIndex = 0
        '
        'tpNico
        '
        Me.tpNico.Controls.Add(Me.lblUseTVRemotePlusAPI)
        Me.tpNico.Controls.Add(Me.cbUseTVRemotePlusAPI)
        Me.tpNico.Controls.Add(Me.btnGetTOTInfo)
        Me.tpNico.Controls.Add(Me.Label1)
        Me.tpNico.Controls.Add(Me.btnAdd30Min)
        Me.tpNico.Controls.Add(Me.cbChannel)
        Me.tpNico.Controls.Add(Me.dtpDateStart)
        Me.tpNico.Controls.Add(Me.dtpTimeStart)
        Me.tpNico.Controls.Add(Me.Label2)
        Me.tpNico.Controls.Add(Me.cbLogDownloadVposRecompute)
        Me.tpNico.Controls.Add(Me.dtpDateEnd)
        Me.tpNico.Controls.Add(Me.cbAutoEndDateTime)
        Me.tpNico.Controls.Add(Me.dtpTimeEnd)
        Me.tpNico.Controls.Add(Me.btnCopy)
        Me.tpNico.Controls.Add(Me.Label3)
        Me.tpNico.Controls.Add(Me.btnCancel)
        Me.tpNico.Controls.Add(Me.btnConnect)
        Me.tpNico.Location = New System.Drawing.Point(4, 22)
        Me.tpNico.Name = "tpNico"
        Me.tpNico.Padding = New System.Windows.Forms.Padding(3)
        Me.tpNico.Size = New System.Drawing.Size(300, 407)
        Me.tpNico.TabIndex = 0
        Me.tpNico.Text = "ニコニコ実況"
        Me.tpNico.UseVisualStyleBackColor = True
        '
        'lblUseTVRemotePlusAPI
        '
        Me.lblUseTVRemotePlusAPI.AutoSize = True
        Me.lblUseTVRemotePlusAPI.Location = New System.Drawing.Point(45, 323)
        Me.lblUseTVRemotePlusAPI.Name = "lblUseTVRemotePlusAPI"
        Me.lblUseTVRemotePlusAPI.Size = New System.Drawing.Size(228, 12)
        Me.lblUseTVRemotePlusAPI.TabIndex = 15
        Me.lblUseTVRemotePlusAPI.Text = "https://jikkyo.tsukumijima.net/api/kakolog/"
        '
        'cbUseTVRemotePlusAPI
        '
        Me.cbUseTVRemotePlusAPI.AutoSize = True
        Me.cbUseTVRemotePlusAPI.Location = New System.Drawing.Point(20, 304)
        Me.cbUseTVRemotePlusAPI.Name = "cbUseTVRemotePlusAPI"
        Me.cbUseTVRemotePlusAPI.Size = New System.Drawing.Size(152, 16)
        Me.cbUseTVRemotePlusAPI.TabIndex = 9
        Me.cbUseTVRemotePlusAPI.Text = "非公式過去ログAPI を使う"
        Me.cbUseTVRemotePlusAPI.UseVisualStyleBackColor = True
        '
        'btnGetTOTInfo
        '
        Me.btnGetTOTInfo.Location = New System.Drawing.Point(20, 26)
        Me.btnGetTOTInfo.Name = "btnGetTOTInfo"
        Me.btnGetTOTInfo.Size = New System.Drawing.Size(194, 23)
        Me.btnGetTOTInfo.TabIndex = 0
        Me.btnGetTOTInfo.Text = "TOT情報から日時を取得"
        Me.btnGetTOTInfo.UseVisualStyleBackColor = True
        '
        'lvCommentList
        '
        Me.lvCommentList.AllowColumnReorder = True
        Me.lvCommentList.FullRowSelect = True
        Me.lvCommentList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvCommentList.HideSelection = False
        Me.lvCommentList.Location = New System.Drawing.Point(326, 34)
        Me.lvCommentList.MultiSelect = False
        Me.lvCommentList.Name = "lvCommentList"
        Me.lvCommentList.ShowItemToolTips = True
        Me.lvCommentList.Size = New System.Drawing.Size(344, 407)
        Me.lvCommentList.TabIndex = 1
        Me.lvCommentList.UseCompatibleStateImageBehavior = False
        Me.lvCommentList.View = System.Windows.Forms.View.Details
        '
        'frmLogDownload
        '
        Me.AcceptButton = Me.btnConnect
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(682, 470)
        Me.Controls.Add(Me.tcMain)
        Me.Controls.Add(Me.lvCommentList)
        Me.Controls.Add(Me.StatusStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmLogDownload"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "ニコニコ実況過去ログをダウンロード"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.tcMain.ResumeLayout(False)
        Me.tpNico.ResumeLayout(False)
        Me.tpNico.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cbChannel As System.Windows.Forms.ComboBox
    Friend WithEvents dtpDateStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpTimeStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dtpTimeEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpDateEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnConnect As Button
    Friend WithEvents btnCopy As Button
    Friend WithEvents cbAutoEndDateTime As CheckBox
    Friend WithEvents cbLogDownloadVposRecompute As CheckBox
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents tssMsg As ToolStripStatusLabel
    Friend WithEvents Timer1 As Timer
    Friend WithEvents lvCommentList As BufferedListView
    Friend WithEvents btnAdd30Min As Button
    Friend WithEvents tcMain As TabControl
    Friend WithEvents tpNico As TabPage
    Friend WithEvents btnGetTOTInfo As Button
    Friend WithEvents cbUseTVRemotePlusAPI As System.Windows.Forms.CheckBox
    Friend WithEvents lblUseTVRemotePlusAPI As System.Windows.Forms.Label
End Class
