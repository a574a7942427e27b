''' <summary>
''' A borderless, semi-transparent tool window for typing a comment and posting it, kept as one form
''' that is rebuilt on demand after it is disposed. Load tints the controls from
''' clsCommon.controlOpacity, restores the two checkbox settings and calls controlReset, which
''' switches the comment box between single-line and multiline mode and resizes the form to fit.
''' Posting goes through commentPost, from the button or from Enter, which passes the text boxes to
''' clsCommon's posting routines along with mainWindow and commentPlayer, so the caller must set
''' those two fields first. Because there is no border, mouse handlers on the title label and the
''' form body share mousePoint to drag the window.
''' </summary>
Public Class frmCommentArt
    Public Shared _instance As frmCommentArt
    Public mainWindow As MainWindow
    Public commentPlayer As CommentPlayerWindow
    Public bTopMost As Boolean = False
    ''' <summary>
    ''' Left-button press position, in the pressed control's coordinates; the move handlers subtract
    ''' it from the current position to get how far to shift the form.
    ''' </summary>
    Private mousePoint As System.Windows.Point

    ''' <summary>
    ''' Returns the existing form, or builds a new one when none exists or the last one was
    ''' disposed, for example after being closed, so callers get a form they can show.
    ''' </summary>
    Public Shared ReadOnly Property Instance() As frmCommentArt
        Get
            If _instance Is Nothing OrElse _instance.IsDisposed Then
                _instance = New frmCommentArt()
            End If

            Return _instance
        End Get
    End Property

    ''' <summary>
    ''' Reports whether a live form exists without creating one, which Instance would do.
    ''' </summary>
    Public Shared ReadOnly Property isInstance() As Boolean
        Get
            If _instance Is Nothing OrElse _instance.IsDisposed Then
                Return False
            End If
            Return True
        End Get
    End Property

    Public Sub New()

        ' InitializeComponent()により、Windows フォーム デザイナで行われた変更を反映します。
        InitializeComponent()

        ' Temporary height; Load calls controlReset, which replaces it.
        Me.Height = 67
    End Sub

    Private Sub frmCommentArt_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Escape Then
            Me.Close()
        End If

    End Sub

    Private Sub frmCommentArt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each RGB channel is 64 scaled by the opacity percentage, e.g. controlOpacity 50 gives
        ' 64*50/100 = 32, a dark grey; a percentage that pushes a channel above 255 makes FromArgb
        ' throw.
        Me.BackColor = Color.FromArgb(64 * clsCommon.controlOpacity / 100, 64 * clsCommon.controlOpacity / 100, 64 * clsCommon.controlOpacity / 100)
        lblTitleBar.BackColor = Color.FromArgb(64 * clsCommon.controlOpacity / 100, 64 * clsCommon.controlOpacity / 100, 64 * clsCommon.controlOpacity / 100)
        cbExp.BackColor = Color.FromArgb(64 * clsCommon.controlOpacity / 100, 64 * clsCommon.controlOpacity / 100, 64 * clsCommon.controlOpacity / 100)
        cbTopMost.BackColor = Color.FromArgb(64 * clsCommon.controlOpacity / 100, 64 * clsCommon.controlOpacity / 100, 64 * clsCommon.controlOpacity / 100)
        picClose.BackColor = Color.FromArgb(64 * clsCommon.controlOpacity / 100, 64 * clsCommon.controlOpacity / 100, 64 * clsCommon.controlOpacity / 100)
        btnComment.BackColor = Color.FromArgb(64 * clsCommon.controlOpacity / 100, 64 * clsCommon.controlOpacity / 100, 64 * clsCommon.controlOpacity / 100)
        If clsCommon.COMMENT_PLAYER_TOP_MOST Then
            Me.TopMost = True
        End If
        Me.Opacity = 0.8
        Me.lblTitleBar.Text = ""
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        ' Assigning Checked raises cbExp_CheckedChanged only if the value changes, so controlReset
        ' is still called below to set the layout in every case.
        cbExp.Checked = clsCommon.bCommentPostExp
        ' If this changes the checkbox, cbTopMost_CheckedChanged sets TopMost from the stored
        ' setting, overriding the value set above.
        cbTopMost.Checked = clsCommon.bCommentPostTopMost
        txtVpos.TabStop = cbExp.Checked
        Call Me.controlReset()

    End Sub

    Private Sub btnComment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnComment.Click
        Call commentPost()
    End Sub

    ''' <summary>
    ''' Does nothing when offline or when the comment is empty, and any exception from posting is
    ''' shown in a message box instead of reaching the event handler.
    ''' </summary>
    Private Sub commentPost()

        Try

            If clsCommon.OFFLINE_MODE Then
                Exit Sub
            End If
            If txtComment.Text.Length = 0 Then
                Exit Sub
            End If
            ' Outside expanded mode the vpos box is hidden, so it is cleared to keep an old value
            ' from being sent.
            If cbExp.Checked = False Then
                txtVpos.Text = ""
            End If

            ' The two checks are independent, so when both ids are non-empty the same comment is
            ' posted once to each service.
            If clsCommon.himaInfo.id.Length > 0 Then
                Call clsCommon.himaCommentPost(mainWindow, commentPlayer, txtCommand, txtComment, txtVpos, Nothing)
            End If
            If clsCommon.nicoInfo.id.Length > 0 Then
                Call clsCommon.nicoCommentPost(mainWindow, commentPlayer, txtCommand, txtComment, txtVpos, Nothing)
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try


    End Sub
    ''' <summary>
    ''' bTopMost works as a one-shot request: the next tick clears it and brings the form to the
    ''' front.
    ''' </summary>
    Private Sub tmTick_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmTick.Tick
        If (bTopMost) Then
            bTopMost = False
            Me.Activate()
        End If

    End Sub
    Private Sub txtComment_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtComment.KeyDown

        If e.Control AndAlso e.KeyCode = Keys.A Then
            Me.txtComment.SelectAll()
        End If

        ' Enter posts only in single-line mode; in multiline mode it adds a newline and the button
        ' posts.
        If e.KeyCode = Keys.Enter AndAlso Me.txtComment.Multiline = False Then
            Call commentPost()
        End If
    End Sub

    ''' <summary>
    ''' Marks carriage return and Escape as handled in single-line mode, so the text box does not
    ''' process them as typed characters; posting on Enter happens in KeyDown.
    ''' </summary>
    Private Sub txtComment_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtComment.KeyPress
        'Enterキーが押されたとき
        If Not Me.txtComment.Multiline Then
            '改行コードが入力されたみたい
            If e.KeyChar = vbCr OrElse e.KeyChar = ChrW(Keys.Escape) Then
                'イベントをキャンセルする
                e.Handled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' The layout is rebuilt before the new state is stored in clsCommon, which Load reads next
    ''' time.
    ''' </summary>
    Private Sub cbExp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbExp.CheckedChanged
        Call Me.controlReset()
        clsCommon.bCommentPostExp = cbExp.Checked
    End Sub

    Private Sub controlReset()
        If cbExp.Checked Then
            txtComment.Multiline = True
            txtComment.Height = 100
            txtVpos.Visible = True
            txtVpos.TabStop = True
            ' Height is the comment box's bottom plus border overhead plus an 8 px margin; with
            ' the box at Top 13 and no border, multiline gives 13+100+8 = 121 and single-line
            ' gives 13+19+8 = 40.
            Me.Height = txtComment.Top + txtComment.Height + (Me.Height - Me.ClientSize.Height) + 8
        Else
            txtComment.Multiline = False
            txtComment.Height = 19
            txtVpos.Visible = False
            ' Tab skips invisible controls, so the hidden vpos box is not reached even with
            ' TabStop on.
            txtVpos.TabStop = True
            Me.Height = txtComment.Top + txtComment.Height + (Me.Height - Me.ClientSize.Height) + 8
        End If

    End Sub

    ''' <summary>
    ''' Lays out a 12 px title strip with a square close box at its right end, puts the control row
    ''' just below it at 13, and places the vpos row 20 px under the command box.
    ''' </summary>
    Private Sub frmCommentArt_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        lblTitleBar.Top = 0
        lblTitleBar.Left = 0
        lblTitleBar.Width = Me.ClientSize.Width
        lblTitleBar.Height = 12
        picClose.Width = lblTitleBar.Height
        picClose.Height = lblTitleBar.Height
        picClose.Left = Me.ClientSize.Width - picClose.Width
        picClose.Top = 0

        cbExp.Top = lblTitleBar.Height + 1
        cbTopMost.Top = cbExp.Top
        txtCommand.Top = cbExp.Top
        txtComment.Top = cbExp.Top
        btnComment.Top = cbExp.Top
        btnComment.Height = txtCommand.Height

        txtVpos.Top = txtCommand.Top + txtCommand.Height + 20
        lblVpos1.Top = txtVpos.Top + 5
        lblVpos2.Top = txtVpos.Top + 5
    End Sub

    Private Sub picClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picClose.Click
        Me.Close()
    End Sub

    Private Sub picClose_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles picClose.DragEnter

    End Sub

    Private Sub picClose_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picClose.MouseEnter
        ' On hover the grey doubles, e.g. opacity 50 gives 64 instead of 32; MouseLeave restores
        ' the base tint.
        picClose.BackColor = Color.FromArgb(64 * 2 * clsCommon.controlOpacity / 100, 64 * 2 * clsCommon.controlOpacity / 100, 64 * 2 * clsCommon.controlOpacity / 100)
    End Sub

    Private Sub picClose_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picClose.MouseLeave
        picClose.BackColor = Color.FromArgb(64 * clsCommon.controlOpacity / 100, 64 * clsCommon.controlOpacity / 100, 64 * clsCommon.controlOpacity / 100)
    End Sub

    ''' <summary>
    ''' The label sits at the client origin, so its coordinates match the form's, and both sets of
    ''' drag handlers can share mousePoint.
    ''' </summary>
    Private Sub lblTitleBar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblTitleBar.MouseDown
        If (e.Button And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left Then
            mousePoint = New System.Windows.Point(e.X, e.Y)
        End If
    End Sub

    Private Sub lblTitleBar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblTitleBar.MouseMove
        If (e.Button And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left Then
            ' After each shift the cursor is back at mousePoint relative to the control, so each
            ' event applies only the movement since the last one.
            Me.Left = Me.Left + (e.X - mousePoint.X)
            Me.Top = Me.Top + (e.Y - mousePoint.Y)
        End If
    End Sub

    Private Sub frmCommentArt_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        If (e.Button And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left Then
            mousePoint = New System.Windows.Point(e.X, e.Y)
        End If
    End Sub

    Private Sub frmCommentArt_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        If (e.Button And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left Then
            Me.Left = Me.Left + (e.X - mousePoint.X)
            Me.Top = Me.Top + (e.Y - mousePoint.Y)
        End If
    End Sub

    Private Sub lblTitleBar_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblTitleBar.MouseDoubleClick
        ' Closes only when the last press was within picClose.Width pixels of the title bar's left
        ' edge.
        If mousePoint.X < picClose.Width Then
            Me.Close()
        End If
    End Sub

    Private Sub cbTopMost_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTopMost.CheckedChanged
        Me.TopMost = cbTopMost.Checked
        ' Stored in clsCommon so Load restores the choice when the form is next created.
        clsCommon.bCommentPostTopMost = cbTopMost.Checked
    End Sub

End Class
