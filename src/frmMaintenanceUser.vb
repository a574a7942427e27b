''' <summary>
''' Edits one user's nickname and background colour in a modal dialog. The caller sets userId,
''' nickName and userColor first, Load copies them into the controls, and the caller reads them back
''' after the dialog closes. The nickname is copied back only on OK, but colour buttons overwrite
''' userColor at once. For all-digit ids the form loads the user's icon asynchronously, falls back
''' to a blank placeholder on failure, and caches a successful download.
''' </summary>
Public Class frmMaintenanceUser

    Public userId As String
    Public userColor As Color = Nothing
    Public nickName As String
    Private bImageLoadError As Boolean = False

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' This is the only place the text box is copied back, so a nickname fetched by
        ' btnGetNickName is kept only if OK is pressed.
        nickName = txtNickName.Text

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnOpenUserPage_Click(sender As Object, e As EventArgs) Handles btnOpenUserPage.Click
        ' Only ids made wholly of digits form a profile address; anything else is reported and no
        ' browser opens.
        If System.Text.RegularExpressions.Regex.IsMatch(userId, "^[0-9]+$", System.Text.RegularExpressions.RegexOptions.ECMAScript) = False Then
            MsgBox("ユーザーIDが暗号化されています。", MsgBoxStyle.Critical, "エラー")
            Exit Sub
        End If
        clsCommon.openWebBrowser("http://www.nicovideo.jp/user/" + userId)
    End Sub

    Private Sub btnGetNickName_Click(sender As Object, e As EventArgs) Handles btnGetNickName.Click
        Dim userInfo As New clsUserInfo()
        userInfo.userId = userId
        ' The text box changes only when the lookup reports success, so a typed name otherwise
        ' stays.
        If userInfo.getNickName() Then
            txtNickName.Text = userInfo.nickName
        End If
    End Sub

    Private Sub btnUserColor_Click(sender As Object, e As EventArgs) Handles btnUserColor.Click
        Dim cdUserColor As ColorDialog = New ColorDialog()

        ' Seeding the dialog with the current colour means Cancel leaves both the label and
        ' userColor unchanged.
        cdUserColor.Color = userColor
        If cdUserColor.ShowDialog() = Windows.Forms.DialogResult.OK Then
            lblUserColor.BackColor = cdUserColor.Color
            userColor = cdUserColor.Color
        End If
        cdUserColor.Dispose()
    End Sub

    Private Sub btnUserColorRand_Click(sender As Object, e As EventArgs) Handles btnUserColorRand.Click
        Try
            Dim rand As Random = New Random()
            ' The upper bound is exclusive, so each channel falls between 0 and 254, and alpha is
            ' fixed at fully opaque.
            Dim newR As Integer = rand.Next(0, 255)
            Dim newG As Integer = rand.Next(0, 255)
            Dim newB As Integer = rand.Next(0, 255)
            lblUserColor.BackColor = Color.FromArgb(&HFF, newR, newG, newB)
            userColor = lblUserColor.BackColor
        Catch ex As Exception
            lblUserColor.BackColor = SystemColors.Window
            userColor = Nothing
        End Try
    End Sub

    Private Sub btnUserColorClear_Click(sender As Object, e As EventArgs) Handles btnUserColorClear.Click
        lblUserColor.BackColor = SystemColors.Window
        userColor = Nothing
    End Sub

    Private Sub frmMaintenanceUser_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.DialogResult = System.Windows.Forms.DialogResult.None

        ToolTip1.SetToolTip(btnOpenUserPage, "このユーザーのページを開く")
        ToolTip1.SetToolTip(btnGetNickName, "このユーザーの名前を取得する")
        ToolTip1.SetToolTip(btnUserColor, "このユーザーに背景色を指定する")

        txtUserId.Text = userId
        txtNickName.Text = nickName
        ' An empty Color means no custom colour and is shown as the plain window colour.
        If userColor = Nothing Then
            lblUserColor.BackColor = SystemColors.Window
        Else
            lblUserColor.BackColor = userColor
        End If


        Try
            If System.Text.RegularExpressions.Regex.IsMatch(userId, "^[0-9]+$", System.Text.RegularExpressions.RegexOptions.ECMAScript) Then
                Dim imageUrl As String = "http://usericon.nimg.jp/usericon"

                ' Ids longer than four digits are bucketed by all but their last four digits, so
                ' 123456789 gives /12345/123456789.jpg, while 42 gives /0/42.jpg.
                If userId.Length > 4 Then
                    imageUrl = imageUrl + "/" + userId.Substring(0, userId.Length - 4) + "/" + userId + ".jpg"
                Else
                    imageUrl = imageUrl + "/0/" + userId + ".jpg"
                End If

                ' Clearing the flag before loading lets LoadCompleted tell the real icon apart
                ' from the fallback.
                bImageLoadError = False
                pbUserImage.WaitOnLoad = False
                pbUserImage.LoadAsync(imageUrl)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub pbUserImage_Click(sender As Object, e As EventArgs) Handles pbUserImage.Click

    End Sub

    Private Sub pbUserImage_LoadCompleted(sender As Object, e As ComponentModel.AsyncCompletedEventArgs) Handles pbUserImage.LoadCompleted
        If e.Error IsNot Nothing Then
            ' The flag allows one fallback attempt only, so a failing placeholder cannot retrigger
            ' loading.
            If bImageLoadError = False Then
                bImageLoadError = True
                pbUserImage.LoadAsync("http://uni.res.nimg.jp/img/user/thumb/blank.jpg")
            End If
        ElseIf bImageLoadError = False Then
            Try
                Dim saveFileName As String = clsCommon.CONFIG_FOLDER + "\" + clsCommon.appFileName + "_usericon"

                ' Icons are spread over subfolders named by the id's last character, so 123456789
                ' is saved under subfolder 9.
                saveFileName = saveFileName + "\" + Microsoft.VisualBasic.Strings.Right(userId, 1)

                IO.Directory.CreateDirectory(saveFileName)
                pbUserImage.Image.Save(saveFileName + "\" + userId + ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub frmMaintenanceUser_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown

    End Sub

    Private Sub frmMaintenanceUser_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The form is only raised here and never lowered, following the shared setting.
        If clsCommon.COMMENT_LIST_TOP_MOST Then
            Me.TopMost = True
        End If
    End Sub
End Class
