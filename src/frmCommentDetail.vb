' Shows one clsComment in a dialog and lets the user edit the per-user memo and background colour
' kept in the shared clsCommon lists. Load fills the fields, draws the rich comment image through
' clsCommentDetailOwnerDraw and starts loading the user's icon in the background. Colour buttons
' change only the form's userColor field. btnOk_Click then writes the memo and colour back to
' clsCommon and flags the comment list for a refresh. A second tab builds a WebView2 page showing
' the comment in Google Translate the first time it is selected, and the form remembers whether
' that tab was open for next time.
Imports System.Text.RegularExpressions
Imports System.Web
Imports System.IO
Imports Microsoft.Web.WebView2.Core


Public Class frmCommentDetail

    ''' <summary>
    ''' Must be set by the caller before the form loads; Load exits early when it is Nothing,
    ''' leaving every field empty.
    ''' </summary>
    Public selectComment As clsComment = Nothing
    ''' <summary>
    ''' Pending colour choice, applied only when OK is pressed. Nothing means no colour, and OK then
    ''' removes the user's entry from clsCommon.userColorList.
    ''' </summary>
    Private userColor As Color = Nothing
    Private bImageLoadError As Boolean = False
    Private srcVpos As String

    ''' <summary>
    ''' Ensures the translation WebView is created at most once per form instance, even if the tab
    ''' is selected repeatedly.
    ''' </summary>
    Private isTranslated As Boolean = False

    Public Delegate Sub refreshCommentListDelegate()

    Private Sub frmCommentDetail_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        If selectComment Is Nothing Then
            Exit Sub
        End If

        ' Nicoru posting needs a logged-in account id, so the button is hidden when there is none.
        If clsCommon.nicoInfo.id Is Nothing OrElse clsCommon.nicoInfo.id.Length <= 0 Then
            btnNicoru.Visible = False
        End If

        pbUserImage.BackColor = Color.Transparent


        ' Replaces any second tab from the designer with a fresh empty "翻訳" page. translate()
        ' later fills that page with its WebView.
        If tcMain.TabPages.Count > 1 Then
            tcMain.TabPages.RemoveAt(1)
        End If
        Dim t As TabPage = New TabPage
        t.Text = "翻訳"
        tcMain.TabPages.Add(t)

        ' The plain text box starts hidden so the drawn image in pnlCommentEmoji is shown by
        ' default; cbTextView swaps the two.
        txtComment.Visible = False
        txtComment.Font = clsCommon.LIST_VIEW_FONT

        Me.Width = clsCommon.COMMENT_DETAIL_WIDTH
        Me.Height = clsCommon.COMMENT_DETAIL_HEIGHT

        ToolTip1.SetToolTip(btnOpenUserPage, "このユーザーのページを開く（ニコニコ）")
        ToolTip1.SetToolTip(btnOpenUserPageForYoutube, "このユーザーのページを開く（Youtube）")
        ToolTip1.SetToolTip(btnUserColor, "このユーザーに背景色を指定する")
        ToolTip1.SetToolTip(btnNicoru, "このコメントをニコる")

        If selectComment.postDate Is Nothing OrElse selectComment.postDate = "" Then
            txtDateTime.Text = ""
        Else
            ' postDate holds Unix time as a string; an empty or missing value leaves the date
            ' blank instead of failing in CDbl.
            txtDateTime.Text = clsCommon.convertUnixTime(CDbl(selectComment.postDate)).ToString("yyyy/MM/dd HH:mm:ss")
        End If


        txtNo.Text = selectComment.no
        txtUserId.Text = selectComment.userId
        If clsCommon.nickNameList.ContainsKey(selectComment.userId) Then
            txtNickName.Text = clsCommon.nickNameList(selectComment.userId)
        End If
        If clsCommon.userMemoList.ContainsKey(selectComment.userId) Then
            txtUserMemo.Text = clsCommon.userMemoList(selectComment.userId)
        End If
        txtPremium.Text = selectComment.premium
        txtLocale.Text = selectComment.locale
        txtAnonymity.Text = selectComment.anonymity
        txtScore.Text = selectComment.score
        txtNicoru.Text = CStr(selectComment.nicoru)
        txtFork.Text = selectComment.fork
        txtMail.Text = selectComment.mail
        txtDeleted.Text = selectComment.deleted

        txtComment.Text = selectComment.comment.Replace(vbLf, vbCrLf)
        lblHeaderPrimaryText.Text = selectComment.headerPrimaryText

        '■コメントのリッチ表示
        Dim bmp As Image = clsCommentDetailOwnerDraw.DrawComment(selectComment, txtComment)
        pbCommentEmoji.Image = bmp

        '■コメント投稿時間
        Dim l As Long = selectComment.vpos
        ' A negative vpos means the comment has no playback position, so both position labels are
        ' hidden.
        If l < 0 Then
            lblVpos.Visible = False
            lblVposTime.Visible = False
        Else
            srcVpos = clsCommon.getFormatTime(CStr(l))
            lblVpos.Text = DateTime.Parse(srcVpos).ToString("HH:mm:ss")
        End If


        If clsCommon.userColorList.ContainsKey(selectComment.userId) Then
            lblUserColor.BackColor = clsCommon.userColorList(selectComment.userId)
            userColor = lblUserColor.BackColor
        Else
            lblUserColor.BackColor = SystemColors.Window
            userColor = Nothing
        End If

        '■URL抽出
        Dim reg As Regex = New Regex("s?https?://[-_.!~*'()a-zA-Z0-9;/?:@&=+$,%#]+", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
        Dim ms As MatchCollection = reg.Matches(selectComment.rawComment)
        Dim idx As Integer = 0
        Dim tabNextIdx As Integer = txtComment.TabIndex + 1
        For Each m As Match In ms
            llUrl.Text = m.Value
            idx += 1
            Exit For
        Next
        If idx = 0 Then
            llUrl.Visible = False
        End If

        'Userアイコン
        Try
            ' A YouTube icon URL takes priority. Otherwise only numeric Niconico ids get an icon.
            ' LoadAsync returns at once, so a slow or failed download does not block the form.
            If Not (selectComment.youtubeIconUrl Is Nothing) AndAlso selectComment.youtubeIconUrl.Length > 0 Then
                'Youtubeアイコン
                Dim imageUrl As String = selectComment.youtubeIconUrl

                bImageLoadError = False
                pbUserImage.WaitOnLoad = False
                pbUserImage.LoadAsync(imageUrl)
            Else
                'ニコニコアイコン
                If Regex.IsMatch(selectComment.userId, "^[0-9]+$", RegexOptions.ECMAScript) Then
                    Dim imageUrl As String = "http://usericon.nimg.jp/usericon"
                    ' The folder is the id minus its last four digits, e.g. "12345678" gives
                    ' usericon/1234/12345678.jpg. Ids of four digits or fewer, like "123", go
                    ' under folder 0.
                    If selectComment.userId.Length > 4 Then
                        imageUrl = imageUrl + "/" + selectComment.userId.Substring(0, selectComment.userId.Length - 4) + "/" + selectComment.userId + ".jpg"
                    Else
                        imageUrl = imageUrl + "/0/" + selectComment.userId + ".jpg"
                    End If

                    bImageLoadError = False
                    pbUserImage.WaitOnLoad = False
                    pbUserImage.LoadAsync(imageUrl)
                End If
            End If
        Catch ex As Exception

        End Try

        '幅width
        Call control_resize()

        ' Selecting tab 1 here raises SelectedIndexChanged, which starts the translation straight
        ' away.
        If clsCommon.TRANSLATE_ON_OPEN Then
            tcMain.SelectedIndex = 1
        End If

    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOk_Click(sender As System.Object, e As System.EventArgs) Handles btnOk.Click

        ' A memo of only whitespace counts as empty and removes the user's entry instead of
        ' storing blanks.
        If (txtUserMemo.Text.Trim.Length > 0) Then
            If clsCommon.userMemoList.ContainsKey(selectComment.userId) Then
                clsCommon.userMemoList(selectComment.userId) = txtUserMemo.Text
            Else
                clsCommon.userMemoList.Add(selectComment.userId, txtUserMemo.Text)
            End If
        Else
            If clsCommon.userMemoList.ContainsKey(selectComment.userId) Then
                clsCommon.userMemoList.Remove(selectComment.userId)
            End If
        End If

        '■ユーザー背景色リスト
        If userColor = Nothing Then
            If clsCommon.userColorList.ContainsKey(selectComment.userId) Then
                clsCommon.userColorList.Remove(selectComment.userId)
            End If
        Else
            If clsCommon.userColorList.ContainsKey(selectComment.userId) Then
                clsCommon.userColorList(selectComment.userId) = userColor
            Else
                clsCommon.userColorList.Add(selectComment.userId, userColor)
            End If
        End If

        ' The comment list is told to refresh only through its flag, and only when an instance
        ' exists, so it can repaint with the new colour or memo.
        If frmCommentList.isInstance Then
            frmCommentList.Instance.bCommentRefresh = True
        End If

        Me.Close()

    End Sub

    Private Sub frmCommentDetail_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        If e.KeyCode = Keys.Escape Then
            btnClose_Click(Nothing, Nothing)
        End If
        ' Enter confirms the dialog like the OK button, and Escape closes it without saving.
        If e.KeyCode = Keys.Enter Then
            btnOk_Click(Nothing, Nothing)
        End If

    End Sub

    Private Sub llUrl_LinkClicked_1(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llUrl.LinkClicked
        ' The label text is the URL itself, so it is passed straight to the browser.
        DirectCast(sender, LinkLabel).LinkVisited = True
        clsCommon.openWebBrowser(DirectCast(sender, LinkLabel).Text)
    End Sub

    Private Sub txtComment_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtComment.KeyDown
        If e.Control AndAlso e.KeyCode = Keys.A Then
            txtComment.SelectAll()
        End If
    End Sub
    ''' <summary>
    ''' Keeps the two buttons at the bottom right with 5-pixel margins and fits the tab control
    ''' above them. The comment box fills the first tab down to the URL label, and the image panel
    ''' is laid exactly over the comment box so toggling cbTextView swaps them in the same space.
    ''' </summary>
    Private Sub control_resize()
        btnCancel.Left = Me.ClientSize.Width - btnCancel.Width - 5
        btnCancel.Top = Me.ClientSize.Height - btnCancel.Height - 5

        btnOk.Left = btnCancel.Left - btnOk.Width - 5
        btnOk.Top = btnCancel.Top

        tcMain.Width = Me.ClientSize.Width - 5
        tcMain.Height = Me.ClientSize.Height - btnOk.Height - 10
        lblUrlList.Top = tcMain.TabPages(0).Height - lblUrlList.Height - 5
        llUrl.Top = lblUrlList.Top
        txtComment.Width = tcMain.Width - txtComment.Left - 15
        txtComment.Height = lblUrlList.Top - txtComment.Top - 5

        pnlCommentEmoji.Left = txtComment.Left
        pnlCommentEmoji.Top = txtComment.Top
        pnlCommentEmoji.Width = txtComment.Width
        pnlCommentEmoji.Height = txtComment.Height
        pbCommentEmoji.Location = New Point(2, 2)
    End Sub

    Private Sub frmCommentDetail_Resize(sender As Object, e As System.EventArgs) Handles MyBase.Resize
        control_resize()
    End Sub

    Private Sub cbRawComment_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles cbRawComment.CheckedChanged
        If cbRawComment.Checked Then
            ' Switches between the processed and raw comment text; vbLf becomes vbCrLf so the
            ' multiline TextBox shows the line breaks.
            txtComment.Text = selectComment.rawComment.Replace(vbLf, vbCrLf)
        Else
            txtComment.Text = selectComment.comment.Replace(vbLf, vbCrLf)
        End If
    End Sub

    Private Sub btnUserColor_Click(sender As System.Object, e As System.EventArgs) Handles btnUserColor.Click
        Dim dig As New ColorDialog

        ' The dialog opens on the user's current saved colour. Cancelling leaves both the label
        ' and userColor unchanged.
        If clsCommon.userColorList.ContainsKey(selectComment.userId) Then
            dig.Color = clsCommon.userColorList(selectComment.userId)
        End If

        If dig.ShowDialog() = Windows.Forms.DialogResult.OK Then
            lblUserColor.BackColor = dig.Color


            userColor = dig.Color
        End If
        dig.Dispose()

    End Sub

    Private Sub btnUserColorRand_Click(sender As System.Object, e As System.EventArgs) Handles btnUserColorRand.Click
        Try
            Dim rd As New Random
            ' Random.Next excludes its upper bound, so each channel falls in 0–254. Alpha is fixed
            ' at 255 so the colour is opaque.
            Dim r As Integer = rd.Next(0, 255)
            Dim g As Integer = rd.Next(0, 255)
            Dim b As Integer = rd.Next(0, 255)
            lblUserColor.BackColor = Color.FromArgb(255, r, g, b)
            userColor = lblUserColor.BackColor
        Catch ex As Exception
            lblUserColor.BackColor = SystemColors.Window
            userColor = Nothing
        End Try

    End Sub

    Private Sub btnUserColorClear_Click(sender As System.Object, e As System.EventArgs) Handles btnUserColorClear.Click

        lblUserColor.BackColor = SystemColors.Window
        userColor = Nothing

    End Sub

    Private Sub btnOpenUserPage_Click(sender As System.Object, e As System.EventArgs) Handles btnOpenUserPage.Click

        ' Only all-digit ids can be opened as a Niconico user page; any other id shows an error
        ' message and stops.
        If Not Regex.IsMatch(selectComment.userId, "^[0-9]+$", RegexOptions.ECMAScript) Then
            MsgBox("ユーザーIDが暗号化されています。", MsgBoxStyle.Critical, "エラー")
            Return
        End If

        clsCommon.openWebBrowser("http://www.nicovideo.jp/user/" + selectComment.userId)
    End Sub

    Private Sub btnOpenUserPageForYoutube_Click(sender As System.Object, e As System.EventArgs) Handles btnOpenUserPageForYoutube.Click
        ' The user id is used directly as the YouTube channel id, with no check.
        clsCommon.openWebBrowser("https://www.youtube.com/channel/" + selectComment.userId)
    End Sub

    Private Sub frmCommentDetail_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' Size is saved only in the Normal state, so a maximized or minimized size never becomes
        ' the next default.
        If Me.WindowState = FormWindowState.Normal Then
            clsCommon.COMMENT_DETAIL_WIDTH = Me.Width
            clsCommon.COMMENT_DETAIL_HEIGHT = Me.Height
        End If
    End Sub

    Private Sub btnNicoru_Click(sender As System.Object, e As System.EventArgs) Handles btnNicoru.Click
        ' Also guards on the account id here, since the button could be clicked while offline or
        ' without one.
        If clsCommon.OFFLINE_MODE Then
            Exit Sub
        End If
        If clsCommon.nicoInfo.id.Length <= 0 Then
            Exit Sub
        End If

        Dim postArg As New clsNicoruPostArg
        postArg.comment = selectComment
        postArg.isCommentPlayer = False

        ' The post runs on a background STA thread so the UI stays responsive, and being a
        ' background thread it does not keep the process alive on exit. clsNicoruPostArg carries
        ' the comment, and isCommentPlayer = False marks the call as coming from this dialog.
        Dim th As New Threading.Thread(AddressOf clsCommon.nicoruPost) With {.IsBackground = True}
        th.SetApartmentState(Threading.ApartmentState.STA)
        th.Start(postArg)

    End Sub

    Private Sub cbTextView_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles cbTextView.CheckedChanged
        If cbTextView.Checked Then
            txtComment.Visible = True
            pnlCommentEmoji.Visible = False
        Else
            txtComment.Visible = False
            pnlCommentEmoji.Visible = True
        End If
    End Sub

    Private Sub btnZoomOut_Click(sender As System.Object, e As System.EventArgs) Handles btnZoomOut.Click

        ' Each zoom-out divides the size by 1.5 with a floor of 1pt, e.g. 9 → 6 → 4 → 2.67, and a
        ' step that would fall below 1 stops at 1.
        Dim s As Single = txtComment.Font.Size / 1.5
        If s < 1 Then
            s = 1
        End If

        txtComment.Font = New Font(txtComment.Font.Name, s)

        '■コメントのリッチ表示
        Dim bmp As Image = clsCommentDetailOwnerDraw.DrawComment(selectComment, txtComment)
        Dim oldBmp As Image = pbCommentEmoji.Image
        pbCommentEmoji.Image = bmp
        ' The previous bitmap is disposed after replacement unless DrawComment returned the same
        ' instance.
        If oldBmp IsNot Nothing AndAlso oldBmp IsNot bmp Then oldBmp.Dispose()
    End Sub

    Private Sub btnZoomIn_Click(sender As System.Object, e As System.EventArgs) Handles btnZoomIn.Click

        ' Zoom-in multiplies by 1.5 with no upper limit, e.g. 9 → 13.5 → 20.25.
        Dim s As Single = txtComment.Font.Size * 1.5
        txtComment.Font = New Font(txtComment.Font.Name, s)

        '■コメントのリッチ表示
        Dim bmp As Image = clsCommentDetailOwnerDraw.DrawComment(selectComment, txtComment)
        Dim oldBmp As Image = pbCommentEmoji.Image
        pbCommentEmoji.Image = bmp
        If oldBmp IsNot Nothing AndAlso oldBmp IsNot bmp Then oldBmp.Dispose()
    End Sub

    Private Sub tcMain_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles tcMain.SelectedIndexChanged
        ' Remembers whether the translation tab was chosen, so Load reopens on it next time.
        If tcMain.SelectedIndex = 1 Then
            clsCommon.TRANSLATE_ON_OPEN = True
        Else
            clsCommon.TRANSLATE_ON_OPEN = False
        End If

        'ブラウザ関連
        If tcMain.SelectedIndex = 1 Then
            translate()
        End If
    End Sub

    ''' <summary>
    ''' Async Sub, so callers never wait for it. The outer Try keeps any exception from escaping to
    ''' the UI thread.
    ''' </summary>
    Private Async Sub translate()
        Try
            If isTranslated Then
                Return
            End If
            ' The flag is set before the WebView is built, so a failure is reported once and not
            ' retried for this form.
            isTranslated = True

            ' Captured before any Await, since the user may switch tabs while WebView2
            ' initializes.
            Dim tp As TabPage = tcMain.SelectedTab

            Try

                Dim web As Microsoft.Web.WebView2.WinForms.WebView2 = New Microsoft.Web.WebView2.WinForms.WebView2()
                ' WebView2 keeps its profile under the app's config folder; CreateDirectory has no
                ' effect if the folder already exists.
                Dim userDataFolder As String = clsCommon.CONFIG_FOLDER & "\WebView2"
                Directory.CreateDirectory(userDataFolder)
                Dim env As CoreWebView2Environment =
                Await CoreWebView2Environment.CreateAsync(Nothing, userDataFolder)
                Await web.EnsureCoreWebView2Async(env)

                tp.Controls.Add(web)
                web.Dock = DockStyle.Fill
                web.BringToFront()



                ' The processed comment is URL-encoded into the query, with source language auto
                ' and target Japanese.
                web.CoreWebView2.Navigate("https://translate.google.co.jp/?hl=ja&sl=auto&tl=ja&text=" & HttpUtility.UrlEncode(selectComment.comment) & "&op=translate")

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        Catch e As Exception
            'フリーズ対策
        End Try
    End Sub


End Class
