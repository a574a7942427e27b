Imports Microsoft.Web.WebView2.WinForms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWebView2LoginNico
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWebView2LoginNico))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnGetLoginSessionId = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(1047, 646)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(88, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnGetLoginSessionId
        '
        Me.btnGetLoginSessionId.Location = New System.Drawing.Point(855, 646)
        Me.btnGetLoginSessionId.Name = "btnGetLoginSessionId"
        Me.btnGetLoginSessionId.Size = New System.Drawing.Size(186, 23)
        Me.btnGetLoginSessionId.TabIndex = 2
        Me.btnGetLoginSessionId.Text = "ログインセッションIDを取得"
        Me.btnGetLoginSessionId.UseVisualStyleBackColor = True
        '
        'frmWebView2LoginNico
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1157, 681)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnGetLoginSessionId)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmWebView2LoginNico"
        Me.Text = "ログイン用WebView2ブラウザ"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnCancel As Button
    Friend WithEvents btnGetLoginSessionId As Button
End Class
