<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCommentListConfig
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCommentListConfig))
        Me.gbWindowPos = New System.Windows.Forms.GroupBox()
        Me.rbBottom = New System.Windows.Forms.RadioButton()
        Me.rbTop = New System.Windows.Forms.RadioButton()
        Me.rbRight = New System.Windows.Forms.RadioButton()
        Me.rbLeft = New System.Windows.Forms.RadioButton()
        Me.rbFree = New System.Windows.Forms.RadioButton()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblFontName = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.btnFont = New System.Windows.Forms.Button()
        Me.cbMouseEnterAutoScrollOff = New System.Windows.Forms.CheckBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.btnCommentListForeColor = New System.Windows.Forms.Button()
        Me.lblCommentListForeColor = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnCommentListBackColor = New System.Windows.Forms.Button()
        Me.lblCommentListBackColor = New System.Windows.Forms.Label()
        Me.tbCommentListOpacity = New System.Windows.Forms.TrackBar()
        Me.lblCommentListOpacity = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.cbCommentListWindowFrameRemove = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbCommentListActivate = New System.Windows.Forms.CheckBox()
        Me.cbCommentListPaddingComment = New System.Windows.Forms.CheckBox()
        Me.cbCurrentCommentHightlight = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnCurrentCommentHighlightColor = New System.Windows.Forms.Button()
        Me.lblCurrentCommentHighlightColor = New System.Windows.Forms.Label()
        Me.cbCommentListNicoruEffect = New System.Windows.Forms.CheckBox()
        Me.cbPermComment = New System.Windows.Forms.CheckBox()
        Me.btnPermCommentColor = New System.Windows.Forms.Button()
        Me.lblPermCommentColor = New System.Windows.Forms.Label()
        Me.cbCommentListColorEmoji = New System.Windows.Forms.CheckBox()
        Me.cbCommentListColorCommand = New System.Windows.Forms.CheckBox()
        Me.cbCommentListAutoOpen = New System.Windows.Forms.CheckBox()
        Me.gbWindowPos.SuspendLayout()
        CType(Me.tbCommentListOpacity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbWindowPos
        '
        Me.gbWindowPos.Controls.Add(Me.rbBottom)
        Me.gbWindowPos.Controls.Add(Me.rbTop)
        Me.gbWindowPos.Controls.Add(Me.rbRight)
        Me.gbWindowPos.Controls.Add(Me.rbLeft)
        Me.gbWindowPos.Controls.Add(Me.rbFree)
        Me.gbWindowPos.Location = New System.Drawing.Point(12, 12)
        Me.gbWindowPos.Name = "gbWindowPos"
        Me.gbWindowPos.Size = New System.Drawing.Size(351, 56)
        Me.gbWindowPos.TabIndex = 0
        Me.gbWindowPos.TabStop = False
        Me.gbWindowPos.Text = "コメントリストウィンドウの位置"
        '
        'rbBottom
        '
        Me.rbBottom.AutoSize = True
        Me.rbBottom.Location = New System.Drawing.Point(195, 27)
        Me.rbBottom.Name = "rbBottom"
        Me.rbBottom.Size = New System.Drawing.Size(35, 16)
        Me.rbBottom.TabIndex = 4
        Me.rbBottom.TabStop = True
        Me.rbBottom.Text = "下"
        Me.rbBottom.UseVisualStyleBackColor = True
        '
        'rbTop
        '
        Me.rbTop.AutoSize = True
        Me.rbTop.Location = New System.Drawing.Point(151, 27)
        Me.rbTop.Name = "rbTop"
        Me.rbTop.Size = New System.Drawing.Size(35, 16)
        Me.rbTop.TabIndex = 3
        Me.rbTop.TabStop = True
        Me.rbTop.Text = "上"
        Me.rbTop.UseVisualStyleBackColor = True
        '
        'rbRight
        '
        Me.rbRight.AutoSize = True
        Me.rbRight.Location = New System.Drawing.Point(110, 27)
        Me.rbRight.Name = "rbRight"
        Me.rbRight.Size = New System.Drawing.Size(35, 16)
        Me.rbRight.TabIndex = 2
        Me.rbRight.TabStop = True
        Me.rbRight.Text = "右"
        Me.rbRight.UseVisualStyleBackColor = True
        '
        'rbLeft
        '
        Me.rbLeft.AutoSize = True
        Me.rbLeft.Location = New System.Drawing.Point(69, 27)
        Me.rbLeft.Name = "rbLeft"
        Me.rbLeft.Size = New System.Drawing.Size(35, 16)
        Me.rbLeft.TabIndex = 1
        Me.rbLeft.TabStop = True
        Me.rbLeft.Text = "左"
        Me.rbLeft.UseVisualStyleBackColor = True
        '
        'rbFree
        '
        Me.rbFree.AutoSize = True
        Me.rbFree.Location = New System.Drawing.Point(15, 27)
        Me.rbFree.Name = "rbFree"
        Me.rbFree.Size = New System.Drawing.Size(48, 16)
        Me.rbFree.TabIndex = 0
        Me.rbFree.TabStop = True
        Me.rbFree.Text = "フリー"
        Me.rbFree.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOk.Location = New System.Drawing.Point(257, 423)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 20
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(338, 423)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 30
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblFontName
        '
        Me.lblFontName.AutoSize = True
        Me.lblFontName.Location = New System.Drawing.Point(94, 118)
        Me.lblFontName.Name = "lblFontName"
        Me.lblFontName.Size = New System.Drawing.Size(50, 12)
        Me.lblFontName.TabIndex = 50
        Me.lblFontName.Text = "フォント名"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(18, 118)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(38, 12)
        Me.Label15.TabIndex = 49
        Me.Label15.Text = "フォント"
        '
        'btnFont
        '
        Me.btnFont.Location = New System.Drawing.Point(62, 113)
        Me.btnFont.Name = "btnFont"
        Me.btnFont.Size = New System.Drawing.Size(26, 23)
        Me.btnFont.TabIndex = 3
        Me.btnFont.Text = "..."
        Me.btnFont.UseVisualStyleBackColor = True
        '
        'cbMouseEnterAutoScrollOff
        '
        Me.cbMouseEnterAutoScrollOff.AutoSize = True
        Me.cbMouseEnterAutoScrollOff.Location = New System.Drawing.Point(16, 206)
        Me.cbMouseEnterAutoScrollOff.Name = "cbMouseEnterAutoScrollOff"
        Me.cbMouseEnterAutoScrollOff.Size = New System.Drawing.Size(279, 16)
        Me.cbMouseEnterAutoScrollOff.TabIndex = 7
        Me.cbMouseEnterAutoScrollOff.Text = "コメントリスト上にマウスがある時は自動スクロールしない"
        Me.cbMouseEnterAutoScrollOff.UseVisualStyleBackColor = True
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(160, 86)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(50, 12)
        Me.Label31.TabIndex = 66
        Me.Label31.Text = "コメント色"
        '
        'btnCommentListForeColor
        '
        Me.btnCommentListForeColor.Location = New System.Drawing.Point(273, 80)
        Me.btnCommentListForeColor.Name = "btnCommentListForeColor"
        Me.btnCommentListForeColor.Size = New System.Drawing.Size(26, 23)
        Me.btnCommentListForeColor.TabIndex = 2
        Me.btnCommentListForeColor.Text = "..."
        Me.btnCommentListForeColor.UseVisualStyleBackColor = True
        '
        'lblCommentListForeColor
        '
        Me.lblCommentListForeColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCommentListForeColor.Location = New System.Drawing.Point(216, 82)
        Me.lblCommentListForeColor.Name = "lblCommentListForeColor"
        Me.lblCommentListForeColor.Size = New System.Drawing.Size(51, 18)
        Me.lblCommentListForeColor.TabIndex = 65
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(18, 87)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 12)
        Me.Label4.TabIndex = 64
        Me.Label4.Text = "背景色"
        '
        'btnCommentListBackColor
        '
        Me.btnCommentListBackColor.Location = New System.Drawing.Point(122, 81)
        Me.btnCommentListBackColor.Name = "btnCommentListBackColor"
        Me.btnCommentListBackColor.Size = New System.Drawing.Size(26, 23)
        Me.btnCommentListBackColor.TabIndex = 1
        Me.btnCommentListBackColor.Text = "..."
        Me.btnCommentListBackColor.UseVisualStyleBackColor = True
        '
        'lblCommentListBackColor
        '
        Me.lblCommentListBackColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCommentListBackColor.Location = New System.Drawing.Point(65, 83)
        Me.lblCommentListBackColor.Name = "lblCommentListBackColor"
        Me.lblCommentListBackColor.Size = New System.Drawing.Size(51, 18)
        Me.lblCommentListBackColor.TabIndex = 63
        '
        'tbCommentListOpacity
        '
        Me.tbCommentListOpacity.AutoSize = False
        Me.tbCommentListOpacity.Location = New System.Drawing.Point(86, 173)
        Me.tbCommentListOpacity.Maximum = 100
        Me.tbCommentListOpacity.Name = "tbCommentListOpacity"
        Me.tbCommentListOpacity.Size = New System.Drawing.Size(213, 23)
        Me.tbCommentListOpacity.TabIndex = 6
        Me.tbCommentListOpacity.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'lblCommentListOpacity
        '
        Me.lblCommentListOpacity.AutoSize = True
        Me.lblCommentListOpacity.Location = New System.Drawing.Point(306, 178)
        Me.lblCommentListOpacity.Name = "lblCommentListOpacity"
        Me.lblCommentListOpacity.Size = New System.Drawing.Size(11, 12)
        Me.lblCommentListOpacity.TabIndex = 69
        Me.lblCommentListOpacity.Text = "%"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(17, 178)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(53, 12)
        Me.Label35.TabIndex = 68
        Me.Label35.Text = "不透明度"
        '
        'cbCommentListWindowFrameRemove
        '
        Me.cbCommentListWindowFrameRemove.AutoSize = True
        Me.cbCommentListWindowFrameRemove.Location = New System.Drawing.Point(16, 228)
        Me.cbCommentListWindowFrameRemove.Name = "cbCommentListWindowFrameRemove"
        Me.cbCommentListWindowFrameRemove.Size = New System.Drawing.Size(190, 16)
        Me.cbCommentListWindowFrameRemove.TabIndex = 8
        Me.cbCommentListWindowFrameRemove.Text = "独自のウィンドウフレームを使用する"
        Me.cbCommentListWindowFrameRemove.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label1.Location = New System.Drawing.Point(33, 247)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(232, 12)
        Me.Label1.TabIndex = 70
        Me.Label1.Text = "（反映するには一旦コメントリストを閉じてください）"
        '
        'cbCommentListActivate
        '
        Me.cbCommentListActivate.AutoSize = True
        Me.cbCommentListActivate.Location = New System.Drawing.Point(16, 271)
        Me.cbCommentListActivate.Name = "cbCommentListActivate"
        Me.cbCommentListActivate.Size = New System.Drawing.Size(330, 16)
        Me.cbCommentListActivate.TabIndex = 9
        Me.cbCommentListActivate.Text = "コメントプレイヤーがアクティブになったときに連動してアクティブにする"
        Me.cbCommentListActivate.UseVisualStyleBackColor = True
        '
        'cbCommentListPaddingComment
        '
        Me.cbCommentListPaddingComment.AutoSize = True
        Me.cbCommentListPaddingComment.Location = New System.Drawing.Point(16, 293)
        Me.cbCommentListPaddingComment.Name = "cbCommentListPaddingComment"
        Me.cbCommentListPaddingComment.Size = New System.Drawing.Size(246, 16)
        Me.cbCommentListPaddingComment.TabIndex = 10
        Me.cbCommentListPaddingComment.Text = "リストの先頭に余白行を挿入する(見切れ防止)"
        Me.cbCommentListPaddingComment.UseVisualStyleBackColor = True
        '
        'cbCurrentCommentHightlight
        '
        Me.cbCurrentCommentHightlight.AutoSize = True
        Me.cbCurrentCommentHightlight.Location = New System.Drawing.Point(16, 315)
        Me.cbCurrentCommentHightlight.Name = "cbCurrentCommentHightlight"
        Me.cbCurrentCommentHightlight.Size = New System.Drawing.Size(160, 16)
        Me.cbCurrentCommentHightlight.TabIndex = 11
        Me.cbCurrentCommentHightlight.Text = "カレントコメントハイライト表示"
        Me.cbCurrentCommentHightlight.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(195, 317)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 12)
        Me.Label3.TabIndex = 76
        Me.Label3.Text = "ハイライト色"
        '
        'btnCurrentCommentHighlightColor
        '
        Me.btnCurrentCommentHighlightColor.Location = New System.Drawing.Point(324, 313)
        Me.btnCurrentCommentHighlightColor.Name = "btnCurrentCommentHighlightColor"
        Me.btnCurrentCommentHighlightColor.Size = New System.Drawing.Size(26, 23)
        Me.btnCurrentCommentHighlightColor.TabIndex = 12
        Me.btnCurrentCommentHighlightColor.Text = "..."
        Me.btnCurrentCommentHighlightColor.UseVisualStyleBackColor = True
        '
        'lblCurrentCommentHighlightColor
        '
        Me.lblCurrentCommentHighlightColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCurrentCommentHighlightColor.Location = New System.Drawing.Point(267, 315)
        Me.lblCurrentCommentHighlightColor.Name = "lblCurrentCommentHighlightColor"
        Me.lblCurrentCommentHighlightColor.Size = New System.Drawing.Size(51, 18)
        Me.lblCurrentCommentHighlightColor.TabIndex = 75
        '
        'cbCommentListNicoruEffect
        '
        Me.cbCommentListNicoruEffect.AutoSize = True
        Me.cbCommentListNicoruEffect.Location = New System.Drawing.Point(16, 337)
        Me.cbCommentListNicoruEffect.Name = "cbCommentListNicoruEffect"
        Me.cbCommentListNicoruEffect.Size = New System.Drawing.Size(170, 16)
        Me.cbCommentListNicoruEffect.TabIndex = 13
        Me.cbCommentListNicoruEffect.Text = "ニコられコメントをハイライト表示"
        Me.cbCommentListNicoruEffect.UseVisualStyleBackColor = True
        '
        'cbPermComment
        '
        Me.cbPermComment.AutoSize = True
        Me.cbPermComment.Location = New System.Drawing.Point(16, 359)
        Me.cbPermComment.Name = "cbPermComment"
        Me.cbPermComment.Size = New System.Drawing.Size(200, 16)
        Me.cbPermComment.TabIndex = 14
        Me.cbPermComment.Text = "配信者側コメントの文字に色を付ける"
        Me.cbPermComment.UseVisualStyleBackColor = True
        '
        'btnPermCommentColor
        '
        Me.btnPermCommentColor.Location = New System.Drawing.Point(282, 357)
        Me.btnPermCommentColor.Name = "btnPermCommentColor"
        Me.btnPermCommentColor.Size = New System.Drawing.Size(26, 23)
        Me.btnPermCommentColor.TabIndex = 15
        Me.btnPermCommentColor.Text = "..."
        Me.btnPermCommentColor.UseVisualStyleBackColor = True
        '
        'lblPermCommentColor
        '
        Me.lblPermCommentColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPermCommentColor.Location = New System.Drawing.Point(225, 359)
        Me.lblPermCommentColor.Name = "lblPermCommentColor"
        Me.lblPermCommentColor.Size = New System.Drawing.Size(51, 18)
        Me.lblPermCommentColor.TabIndex = 79
        '
        'cbCommentListColorEmoji
        '
        Me.cbCommentListColorEmoji.AutoSize = True
        Me.cbCommentListColorEmoji.Location = New System.Drawing.Point(20, 146)
        Me.cbCommentListColorEmoji.Name = "cbCommentListColorEmoji"
        Me.cbCommentListColorEmoji.Size = New System.Drawing.Size(218, 16)
        Me.cbCommentListColorEmoji.TabIndex = 5
        Me.cbCommentListColorEmoji.Text = "カラー絵文字 && YouTubeカスタム絵文字"
        Me.cbCommentListColorEmoji.UseVisualStyleBackColor = True
        '
        'cbCommentListColorCommand
        '
        Me.cbCommentListColorCommand.AutoSize = True
        Me.cbCommentListColorCommand.Location = New System.Drawing.Point(216, 117)
        Me.cbCommentListColorCommand.Name = "cbCommentListColorCommand"
        Me.cbCommentListColorCommand.Size = New System.Drawing.Size(141, 16)
        Me.cbCommentListColorCommand.TabIndex = 4
        Me.cbCommentListColorCommand.Text = "カラーコマンドの色を反映"
        Me.cbCommentListColorCommand.UseVisualStyleBackColor = True
        '
        'cbCommentListAutoOpen
        '
        Me.cbCommentListAutoOpen.AutoSize = True
        Me.cbCommentListAutoOpen.Location = New System.Drawing.Point(16, 386)
        Me.cbCommentListAutoOpen.Name = "cbCommentListAutoOpen"
        Me.cbCommentListAutoOpen.Size = New System.Drawing.Size(221, 16)
        Me.cbCommentListAutoOpen.TabIndex = 16
        Me.cbCommentListAutoOpen.Text = "起動時にコメントリストウィンドウを表示する"
        Me.cbCommentListAutoOpen.UseVisualStyleBackColor = True
        '
        'frmCommentListConfig
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(425, 457)
        Me.Controls.Add(Me.cbCommentListAutoOpen)
        Me.Controls.Add(Me.cbCommentListColorCommand)
        Me.Controls.Add(Me.cbCommentListColorEmoji)
        Me.Controls.Add(Me.cbPermComment)
        Me.Controls.Add(Me.btnPermCommentColor)
        Me.Controls.Add(Me.lblPermCommentColor)
        Me.Controls.Add(Me.cbCommentListNicoruEffect)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnCurrentCommentHighlightColor)
        Me.Controls.Add(Me.lblCurrentCommentHighlightColor)
        Me.Controls.Add(Me.cbCurrentCommentHightlight)
        Me.Controls.Add(Me.cbCommentListPaddingComment)
        Me.Controls.Add(Me.cbCommentListActivate)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbCommentListWindowFrameRemove)
        Me.Controls.Add(Me.tbCommentListOpacity)
        Me.Controls.Add(Me.lblCommentListOpacity)
        Me.Controls.Add(Me.Label35)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.btnCommentListForeColor)
        Me.Controls.Add(Me.lblCommentListForeColor)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnCommentListBackColor)
        Me.Controls.Add(Me.lblCommentListBackColor)
        Me.Controls.Add(Me.cbMouseEnterAutoScrollOff)
        Me.Controls.Add(Me.lblFontName)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.btnFont)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.gbWindowPos)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCommentListConfig"
        Me.Text = "コメントリストの設定"
        Me.gbWindowPos.ResumeLayout(False)
        Me.gbWindowPos.PerformLayout()
        CType(Me.tbCommentListOpacity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents gbWindowPos As System.Windows.Forms.GroupBox
    Friend WithEvents rbRight As System.Windows.Forms.RadioButton
    Friend WithEvents rbLeft As System.Windows.Forms.RadioButton
    Friend WithEvents rbFree As System.Windows.Forms.RadioButton
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents rbBottom As System.Windows.Forms.RadioButton
    Friend WithEvents rbTop As System.Windows.Forms.RadioButton
    Friend WithEvents lblFontName As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents btnFont As System.Windows.Forms.Button
    Friend WithEvents cbMouseEnterAutoScrollOff As System.Windows.Forms.CheckBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents btnCommentListForeColor As System.Windows.Forms.Button
    Friend WithEvents lblCommentListForeColor As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnCommentListBackColor As System.Windows.Forms.Button
    Friend WithEvents lblCommentListBackColor As System.Windows.Forms.Label
    Friend WithEvents tbCommentListOpacity As System.Windows.Forms.TrackBar
    Friend WithEvents lblCommentListOpacity As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents cbCommentListWindowFrameRemove As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbCommentListActivate As System.Windows.Forms.CheckBox
    Friend WithEvents cbCommentListPaddingComment As System.Windows.Forms.CheckBox
    Friend WithEvents cbCurrentCommentHightlight As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnCurrentCommentHighlightColor As System.Windows.Forms.Button
    Friend WithEvents lblCurrentCommentHighlightColor As System.Windows.Forms.Label
    Friend WithEvents cbCommentListNicoruEffect As System.Windows.Forms.CheckBox
    Friend WithEvents cbPermComment As System.Windows.Forms.CheckBox
    Friend WithEvents btnPermCommentColor As System.Windows.Forms.Button
    Friend WithEvents lblPermCommentColor As System.Windows.Forms.Label
    Friend WithEvents cbCommentListColorEmoji As System.Windows.Forms.CheckBox
    Friend WithEvents cbCommentListColorCommand As System.Windows.Forms.CheckBox
    Friend WithEvents cbCommentListAutoOpen As System.Windows.Forms.CheckBox
End Class
