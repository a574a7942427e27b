<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfigSeekPreviewFilter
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

    'メモ: 次のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfigSeekPreviewFilter))
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rbDefault = New System.Windows.Forms.RadioButton()
        Me.rbEVR = New System.Windows.Forms.RadioButton()
        Me.gbAudio = New System.Windows.Forms.GroupBox()
        Me.lvUseFilter = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lvAllFilter = New System.Windows.Forms.ListView()
        Me.chName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.btnRemoveFilter = New System.Windows.Forms.Button()
        Me.btnAddFilter = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.cmsFilterAll = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmsFilterUser = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiPropUser = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPropAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox2.SuspendLayout()
        Me.gbAudio.SuspendLayout()
        Me.cmsFilterAll.SuspendLayout()
        Me.cmsFilterUser.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rbDefault)
        Me.GroupBox2.Controls.Add(Me.rbEVR)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(455, 45)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "ビデオレンダラ"
        '
        'rbDefault
        '
        Me.rbDefault.AutoSize = True
        Me.rbDefault.Location = New System.Drawing.Point(15, 18)
        Me.rbDefault.Name = "rbDefault"
        Me.rbDefault.Size = New System.Drawing.Size(67, 16)
        Me.rbDefault.TabIndex = 0
        Me.rbDefault.TabStop = True
        Me.rbDefault.Text = "デフォルト"
        Me.rbDefault.UseVisualStyleBackColor = True
        '
        'rbEVR
        '
        Me.rbEVR.AutoSize = True
        Me.rbEVR.Location = New System.Drawing.Point(107, 18)
        Me.rbEVR.Name = "rbEVR"
        Me.rbEVR.Size = New System.Drawing.Size(46, 16)
        Me.rbEVR.TabIndex = 1
        Me.rbEVR.TabStop = True
        Me.rbEVR.Text = "EVR"
        Me.rbEVR.UseVisualStyleBackColor = True
        '
        'gbAudio
        '
        Me.gbAudio.Controls.Add(Me.lvUseFilter)
        Me.gbAudio.Controls.Add(Me.lvAllFilter)
        Me.gbAudio.Controls.Add(Me.btnRemoveFilter)
        Me.gbAudio.Controls.Add(Me.btnAddFilter)
        Me.gbAudio.Location = New System.Drawing.Point(12, 63)
        Me.gbAudio.Name = "gbAudio"
        Me.gbAudio.Size = New System.Drawing.Size(455, 225)
        Me.gbAudio.TabIndex = 1
        Me.gbAudio.TabStop = False
        Me.gbAudio.Text = "外部フィルタ"
        '
        'lvUseFilter
        '
        Me.lvUseFilter.CheckBoxes = True
        Me.lvUseFilter.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvUseFilter.ContextMenuStrip = Me.cmsFilterUser
        Me.lvUseFilter.FullRowSelect = True
        Me.lvUseFilter.HideSelection = False
        Me.lvUseFilter.Location = New System.Drawing.Point(245, 18)
        Me.lvUseFilter.MultiSelect = False
        Me.lvUseFilter.Name = "lvUseFilter"
        Me.lvUseFilter.Size = New System.Drawing.Size(204, 201)
        Me.lvUseFilter.TabIndex = 3
        Me.lvUseFilter.UseCompatibleStateImageBehavior = False
        Me.lvUseFilter.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "フィルタ名"
        Me.ColumnHeader1.Width = 204
        '
        'lvAllFilter
        '
        Me.lvAllFilter.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chName})
        Me.lvAllFilter.ContextMenuStrip = Me.cmsFilterAll
        Me.lvAllFilter.FullRowSelect = True
        Me.lvAllFilter.HideSelection = False
        Me.lvAllFilter.Location = New System.Drawing.Point(6, 18)
        Me.lvAllFilter.MultiSelect = False
        Me.lvAllFilter.Name = "lvAllFilter"
        Me.lvAllFilter.Size = New System.Drawing.Size(189, 201)
        Me.lvAllFilter.TabIndex = 0
        Me.lvAllFilter.UseCompatibleStateImageBehavior = False
        Me.lvAllFilter.View = System.Windows.Forms.View.Details
        '
        'chName
        '
        Me.chName.Text = "フィルタ名"
        Me.chName.Width = 204
        '
        'btnRemoveFilter
        '
        Me.btnRemoveFilter.Location = New System.Drawing.Point(201, 115)
        Me.btnRemoveFilter.Name = "btnRemoveFilter"
        Me.btnRemoveFilter.Size = New System.Drawing.Size(38, 23)
        Me.btnRemoveFilter.TabIndex = 2
        Me.btnRemoveFilter.Text = "<<"
        Me.btnRemoveFilter.UseVisualStyleBackColor = True
        '
        'btnAddFilter
        '
        Me.btnAddFilter.Location = New System.Drawing.Point(201, 86)
        Me.btnAddFilter.Name = "btnAddFilter"
        Me.btnAddFilter.Size = New System.Drawing.Size(38, 23)
        Me.btnAddFilter.TabIndex = 1
        Me.btnAddFilter.Text = ">>"
        Me.btnAddFilter.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(386, 294)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(301, 294)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'cmsFilterAll
        '
        Me.cmsFilterAll.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiPropAll})
        Me.cmsFilterAll.Name = "cmsFilterAll"
        Me.cmsFilterAll.Size = New System.Drawing.Size(119, 26)
        '
        'cmsFilterUser
        '
        Me.cmsFilterUser.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiPropUser})
        Me.cmsFilterUser.Name = "cmsFilterUser"
        Me.cmsFilterUser.Size = New System.Drawing.Size(181, 48)
        '
        'tsmiPropUser
        '
        Me.tsmiPropUser.Name = "tsmiPropUser"
        Me.tsmiPropUser.Size = New System.Drawing.Size(180, 22)
        Me.tsmiPropUser.Text = "プロパティ"
        '
        'tsmiPropAll
        '
        Me.tsmiPropAll.Name = "tsmiPropAll"
        Me.tsmiPropAll.Size = New System.Drawing.Size(118, 22)
        Me.tsmiPropAll.Text = "プロパティ"
        '
        'frmConfigSeekPreviewFilter
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(478, 329)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.gbAudio)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmConfigSeekPreviewFilter"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "シークプレビューのフィルタ設定"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.gbAudio.ResumeLayout(False)
        Me.cmsFilterAll.ResumeLayout(False)
        Me.cmsFilterUser.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbDefault As System.Windows.Forms.RadioButton
    Friend WithEvents rbEVR As System.Windows.Forms.RadioButton
    Friend WithEvents gbAudio As System.Windows.Forms.GroupBox
    Friend WithEvents lvUseFilter As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvAllFilter As System.Windows.Forms.ListView
    Friend WithEvents chName As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnRemoveFilter As System.Windows.Forms.Button
    Friend WithEvents btnAddFilter As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents cmsFilterUser As ContextMenuStrip
    Friend WithEvents tsmiPropUser As ToolStripMenuItem
    Friend WithEvents cmsFilterAll As ContextMenuStrip
    Friend WithEvents tsmiPropAll As ToolStripMenuItem
End Class
