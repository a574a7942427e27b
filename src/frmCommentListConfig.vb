''' <summary>
''' Settings dialog for the comment list window, working on the shared settings held in clsCommon.
''' Load copies every setting from clsCommon into the controls, and the font and colour buttons edit
''' working copies: the listViewFont field and the BackColor of the preview labels. OK rejects an
''' opacity below 10, then writes all working values back to clsCommon and returns DialogResult.OK,
''' while Cancel closes without writing them. The opacity slider is the exception: it writes
''' clsCommon and the fCommentList window's opacity as it moves, so fCommentList must be assigned
''' before the dialog is shown.
''' </summary>
Public Class frmCommentListConfig

    ' 一時変数
    '-------------------------------------------------------
    Public listViewFont As Font
    ''' <summary>
    ''' Comment list window whose Opacity the slider changes live; the scroll handler uses it
    ''' without a Nothing check.
    ''' </summary>
    Public fCommentList As frmCommentList

    '================================================================
    ' OKボタンが押された時の処理
    '================================================================
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' 不透明度のチェック
        If tbCommentListOpacity.Value < 10 Then
            ' The check runs before anything is stored, so a value such as 9 leaves every
            ' clsCommon setting unchanged and keeps the dialog open, while 10 passes.
            MsgBox("不透明度は10以上にしてください。", MsgBoxStyle.Critical, "エラー")
            Exit Sub
        End If

        ' ウィンドウの位置を保存
        If rbFree.Checked Then clsCommon.commentListWindowPos = 0
        ' Position codes are Free 0, Left 1, Right 2, Top 3, Bottom 4; Load uses the same mapping,
        ' so both places must change together. If no button is checked, the previous code is kept.
        If rbLeft.Checked Then clsCommon.commentListWindowPos = 1
        If rbRight.Checked Then clsCommon.commentListWindowPos = 2
        If rbTop.Checked Then clsCommon.commentListWindowPos = 3
        If rbBottom.Checked Then clsCommon.commentListWindowPos = 4

        clsCommon.MOUSE_ENTER_AUTO_SCROLL_OFF = cbMouseEnterAutoScrollOff.Checked

        ' The colour dialogs only change these labels' BackColor, so the chosen colours reach
        ' clsCommon only here.
        clsCommon.COMMENT_LIST_BACK_COLOR = lblCommentListBackColor.BackColor
        clsCommon.COMMENT_LIST_FORE_COLOR = lblCommentListForeColor.BackColor
        clsCommon.COMMENT_LIST_CURRENT_COMMENT_HIGHLIGHT_COLOR = lblCurrentCommentHighlightColor.BackColor
        clsCommon.COMMENT_LIST_OPACITY = tbCommentListOpacity.Value
        clsCommon.bCommentListWindowRemoveFrame = cbCommentListWindowFrameRemove.Checked
        clsCommon.bCommentListActivate = cbCommentListActivate.Checked
        clsCommon.COMMENT_LIST_AUTO_OPEN = cbCommentListAutoOpen.Checked
        clsCommon.COMMENT_LIST_COLOR_EMOJI = cbCommentListColorEmoji.Checked
        clsCommon.COMMENT_LIST_COLOR_COMMAND = cbCommentListColorCommand.Checked
        clsCommon.COMMENT_LIST_PADDING_COMMENT = cbCommentListPaddingComment.Checked
        clsCommon.CURRENT_COMMENT_HIGHTLIGHT = cbCurrentCommentHightlight.Checked
        ' Either the font loaded from clsCommon in Load or the one picked in btnFont_Click.
        clsCommon.LIST_VIEW_FONT = Me.listViewFont
        clsCommon.COMMENT_LIST_NICORU_EFFECT = cbCommentListNicoruEffect.Checked
        clsCommon.PERM_COMMENT = cbPermComment.Checked
        clsCommon.PERM_COMMENT_COLOR = lblPermCommentColor.BackColor

        ' Load reset the result to None, so the caller sees OK only when this save path completed.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    '================================================================
    ' キャンセルボタンが押された時の処理
    '================================================================
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' 何もせず終了する
        Me.Close()
    End Sub

    '================================================================
    ' フォームがアクティブになった時の処理
    '================================================================
    Private Sub frmCommentListConfig_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated

    End Sub

    '================================================================
    ' フォームをロードする時の処理
    '================================================================
    Private Sub frmCommentListConfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' フォームの戻り値
        Me.DialogResult = Windows.Forms.DialogResult.None

        '-------------------------------------------------------------
        ' ウィンドウの位置
        If clsCommon.commentListWindowPos = 0 Then rbFree.Checked = True
        ' A stored code outside 0 to 4 checks no button, leaving whatever the designer preset.
        If clsCommon.commentListWindowPos = 1 Then rbLeft.Checked = True
        If clsCommon.commentListWindowPos = 2 Then rbRight.Checked = True
        If clsCommon.commentListWindowPos = 3 Then rbTop.Checked = True
        If clsCommon.commentListWindowPos = 4 Then rbBottom.Checked = True

        'フォント
        Me.listViewFont = clsCommon.LIST_VIEW_FONT
        ' The label shows the family name followed by the point size, e.g. a 12-point font shows
        ' its name then "12".
        lblFontName.Text = Me.listViewFont.FontFamily.Name & " " & Me.listViewFont.Size

        cbMouseEnterAutoScrollOff.Checked = clsCommon.MOUSE_ENTER_AUTO_SCROLL_OFF

        'リスト色
        lblCommentListBackColor.BackColor = clsCommon.COMMENT_LIST_BACK_COLOR
        lblCommentListForeColor.BackColor = clsCommon.COMMENT_LIST_FORE_COLOR
        lblCurrentCommentHighlightColor.BackColor = clsCommon.COMMENT_LIST_CURRENT_COMMENT_HIGHLIGHT_COLOR
        '不透明度
        tbCommentListOpacity.Value = clsCommon.COMMENT_LIST_OPACITY
        lblCommentListOpacity.Text = clsCommon.COMMENT_LIST_OPACITY & "%"

        cbCommentListWindowFrameRemove.Checked = clsCommon.bCommentListWindowRemoveFrame
        cbCommentListActivate.Checked = clsCommon.bCommentListActivate

        cbCommentListAutoOpen.Checked = clsCommon.COMMENT_LIST_AUTO_OPEN

        cbCommentListColorEmoji.Checked = clsCommon.COMMENT_LIST_COLOR_EMOJI
        cbCommentListColorCommand.Checked = clsCommon.COMMENT_LIST_COLOR_COMMAND
        cbCommentListPaddingComment.Checked = clsCommon.COMMENT_LIST_PADDING_COMMENT
        cbCurrentCommentHightlight.Checked = clsCommon.CURRENT_COMMENT_HIGHTLIGHT
        cbCommentListNicoruEffect.Checked = clsCommon.COMMENT_LIST_NICORU_EFFECT
        cbPermComment.Checked = clsCommon.PERM_COMMENT
        lblPermCommentColor.BackColor = clsCommon.PERM_COMMENT_COLOR
    End Sub

    '================================================================
    ' フォント選択ボタンがクリックされた時の処理
    '================================================================
    Private Sub btnFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFont.Click
        Try
            ' The dialog opens on the current working font. With colour and effects hidden, only
            ' family, style and size can be chosen, and size is limited to 9 through 64.
            Dim FontDlg As New FontDialog
            FontDlg.Font = listViewFont
            FontDlg.ShowColor = False
            FontDlg.MaxSize = 64
            FontDlg.MinSize = 9
            FontDlg.FontMustExist = True
            FontDlg.AllowVerticalFonts = False
            FontDlg.ShowEffects = False
            FontDlg.FixedPitchOnly = False
            FontDlg.AllowVectorFonts = True

            'ダイアログ表示
            If FontDlg.ShowDialog() <> Windows.Forms.DialogResult.Cancel Then
                listViewFont = FontDlg.Font
                lblFontName.Text = listViewFont.FontFamily.Name & " " & listViewFont.Size
            End If
        Catch ex As Exception
            ' On an exception the previous listViewFont and label text are kept and the message is
            ' shown.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "エラー")
        End Try
    End Sub

    '================================================================
    ' 背景色ボタンがクリックされた時の処理
    '================================================================
    Private Sub btnCommentListBackColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCommentListBackColor.Click
        ' The dialog opens on the label's current colour; only OK copies the new colour back, and
        ' the dialog is disposed either way.
        Dim cd As New ColorDialog

        cd.Color = lblCommentListBackColor.BackColor

        If cd.ShowDialog = Windows.Forms.DialogResult.OK Then
            lblCommentListBackColor.BackColor = cd.Color
        End If
        cd.Dispose()
    End Sub

    '================================================================
    ' 文字色ボタンがクリックされた時の処理
    '================================================================
    Private Sub btnCommentListForeColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCommentListForeColor.Click
        ' Same pattern as the background colour: the label holds the working foreground colour
        ' until OK.
        Dim cd As New ColorDialog

        cd.Color = lblCommentListForeColor.BackColor

        If cd.ShowDialog = Windows.Forms.DialogResult.OK Then
            lblCommentListForeColor.BackColor = cd.Color
        End If
        cd.Dispose()
    End Sub

    '================================================================
    ' 不透明度スクロール時
    '================================================================
    Private Sub tbCommentListOpacity_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbCommentListOpacity.Scroll
        ' Unlike the other settings, the opacity is stored in clsCommon at once rather than on OK,
        ' so Cancel does not restore the earlier value. The under-10 check runs only in
        ' btnOk_Click.
        clsCommon.COMMENT_LIST_OPACITY = tbCommentListOpacity.Value
        lblCommentListOpacity.Text = clsCommon.COMMENT_LIST_OPACITY & "%"
        ' The percentage becomes the 0 to 1 fraction Form.Opacity expects, e.g. 75 gives 0.75.
        fCommentList.Opacity = clsCommon.COMMENT_LIST_OPACITY / 100
    End Sub

    '================================================================
    ' カレントコメントの文字色ボタンがクリックされた時の処理
    '================================================================
    Private Sub btnCurrentCommentHighlightColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCurrentCommentHighlightColor.Click
        ' Working highlight colour for the current comment, committed to clsCommon only by OK.
        Dim cd As New ColorDialog

        cd.Color = lblCurrentCommentHighlightColor.BackColor

        If cd.ShowDialog = Windows.Forms.DialogResult.OK Then
            lblCurrentCommentHighlightColor.BackColor = cd.Color
        End If
        cd.Dispose()
    End Sub

    '================================================================
    ' 配信者側コメントの色
    '================================================================
    Private Sub btnPermCommentColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPermCommentColor.Click
        ' Working colour for the distributor's own comments, committed by OK together with
        ' cbPermComment.
        Dim cd As New ColorDialog

        cd.Color = lblPermCommentColor.BackColor

        If cd.ShowDialog = Windows.Forms.DialogResult.OK Then
            lblPermCommentColor.BackColor = cd.Color
        End If
        cd.Dispose()
    End Sub
End Class
