' Collects statistics from the shared comment list and shows them in this window. The figures are
' comment and user counts, premium users, the paid total in yen, and new and existing members.
' Below them are a per-user comment ranking and three lists: paid comments, new members, and
' moderator, owner or verified comments. reload rebuilds everything under the
' clsCommon.syncCommentList lock, taking it once per pass; it runs on load, on the reload button
' and on timer ticks while auto-refresh is checked. Right-clicks store the clicked entry in a
' field that the context-menu items read later, and double-clicks or seek items move playback to
' that comment's time through commentSeek. Window bounds are read from clsCommon on load and
' written back on close.
Imports System.Threading

Public Class frmStatistics
    ''' <summary>
    ''' Read by commentSeek only when a movie file is playing; its ms member is checked for Nothing
    ''' there, but this field itself must be set before such a seek.
    ''' </summary>
    Public mainWindow As MainWindow
    ''' <summary>
    ''' Used by commentSeek without a Nothing check, so the caller must assign it before any
    ''' double-click or seek menu item can run.
    ''' </summary>
    Public commentPlayer As CommentPlayerWindow
    ''' <summary>
    ''' Rebuilt by reload in sorted order; its index order matches the rows of lvUserComment, which
    ''' lvUserComment_MouseDown relies on when it maps item.Index back to an entry.
    ''' </summary>
    Private userCommentList As New List(Of clsUserCommentCount)
    ''' <summary>
    ''' Set on right-click in lvUserComment and read by tsmiDetail_Click; the clicked entry is
    ''' stored as a clone.
    ''' </summary>
    Private selectedUserComment As clsUserCommentCount
    ''' <summary>
    ''' The three selected* comment fields are set by their list's right-click handler and read by
    ''' that list's detail menu item.
    ''' </summary>
    Private selectedModeratorComment As clsComment
    Private selectedNewMemberComment As clsComment
    Private selectedSuperChatComment As clsComment


    ''' <summary>
    ''' Only lvSuperChat and lvModerator are owner-drawn, matching the DrawSubItem and
    ''' DrawColumnHeader handlers at the end of the class.
    ''' </summary>
    Private Sub frmStatistics_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lvSuperChat.OwnerDraw = True
        lvModerator.OwnerDraw = True

        Me.Left = clsCommon.statistics_window_left
        Me.Top = clsCommon.statistics_window_top
        Me.Width = clsCommon.statistics_window_width
        Me.Height = clsCommon.statistics_window_height

        ' The ratio is taken before lvUserComment.Font is replaced, otherwise it would be 1, and
        ' the same ratio scales the columns of all four lists. For example, a 12pt list font over
        ' a 9pt designer font gives 1.333, so a 90-pixel column becomes 120.
        Dim sizeFactor As Double = clsCommon.LIST_VIEW_FONT.Size / lvUserComment.Font.Size

        lvUserComment.ForeColor = clsCommon.COMMENT_LIST_FORE_COLOR
        lvUserComment.BackColor = clsCommon.COMMENT_LIST_BACK_COLOR
        lvUserComment.Font = clsCommon.LIST_VIEW_FONT
        For i As Integer = 0 To lvUserComment.Columns.Count - 1
            lvUserComment.Columns(i).Width = lvUserComment.Columns(i).Width * sizeFactor
        Next

        lvSuperChat.ForeColor = clsCommon.COMMENT_LIST_FORE_COLOR
        lvSuperChat.BackColor = clsCommon.COMMENT_LIST_BACK_COLOR
        lvSuperChat.Font = clsCommon.LIST_VIEW_FONT
        For i As Integer = 0 To lvSuperChat.Columns.Count - 1
            lvSuperChat.Columns(i).Width = lvSuperChat.Columns(i).Width * sizeFactor
        Next

        lvNewMember.ForeColor = clsCommon.COMMENT_LIST_FORE_COLOR
        lvNewMember.BackColor = clsCommon.COMMENT_LIST_BACK_COLOR
        lvNewMember.Font = clsCommon.LIST_VIEW_FONT
        For i As Integer = 0 To lvNewMember.Columns.Count - 1
            lvNewMember.Columns(i).Width = lvNewMember.Columns(i).Width * sizeFactor
        Next

        lvModerator.ForeColor = clsCommon.COMMENT_LIST_FORE_COLOR
        lvModerator.BackColor = clsCommon.COMMENT_LIST_BACK_COLOR
        lvModerator.Font = clsCommon.LIST_VIEW_FONT
        For i As Integer = 0 To lvModerator.Columns.Count - 1
            lvModerator.Columns(i).Width = lvModerator.Columns(i).Width * sizeFactor
        Next

        ' Rates are requested before the first reload so that the paid amounts converted during
        ' reload can use them.
        clsCommon.callExchangeRatesApi()
        ' Without rates foreign paid amounts count as 0; the unit beside the total says so.
        If clsCommon.exchangeRates Is Nothing OrElse clsCommon.exchangeRates.rates Is Nothing Then Label12.Text = "円（為替レートを取得できず、外貨は含まず）"

        reload()
    End Sub
    ''' <summary>
    ''' Runs four separate locked passes over clsCommon.commentList: totals and per-user counts,
    ''' then paid comments, new members, and moderators. The lock is released between passes, so
    ''' comments added in between can make rows differ slightly from the totals.
    ''' </summary>
    Private Sub reload()
        Dim commentCount As Integer = 0
        Dim useridTable As New HashSet(Of String)
        Dim userCommentTable As New Hashtable
        Dim premiumCount As Integer = 0
        ' Monitor.Enter sets this flag only once the lock is actually held, so the Catch block
        ' releases the lock only when it was taken. Any exception abandons the rest of the pass,
        ' and the counts gathered so far are still shown.
        Dim lockObj As Boolean = False
        Dim amount As Double = 0
        Dim newSponsorCount As Integer = 0
        Dim sponsorTable As New Hashtable
        Try
            Monitor.Enter(clsCommon.syncCommentList, lockObj)
            For Each comment As clsComment In clsCommon.commentList
                ' Comments with isPerm set are left out of the comment, user, premium and per-user
                ' counts, but are still checked below for paid amounts and membership.
                If comment.isPerm = False Then
                    commentCount = commentCount + 1

                    'ユーザーIDのHashSetにAddして追加できていればユーザー数がカウントアップされている
                    If useridTable.Add(comment.userId) = True Then
                        'プレミアム判定
                        If comment.premium = "1" OrElse comment.premium = "9" OrElse comment.premium = "25" Then
                            ' Premium is judged only on the first non-perm comment of each user.
                            ' If that comment has premium "0" and a later one has "1", the user is
                            ' not counted.
                            premiumCount = premiumCount + 1
                        End If
                    End If

                    ' The Hashtable holds Object values, so this increment is late-bound. The
                    ' table maps each user id to that user's count of non-perm comments.
                    If userCommentTable.ContainsKey(comment.userId) = True Then
                        userCommentTable(comment.userId) = userCommentTable(comment.userId) + 1
                    Else
                        userCommentTable.Add(comment.userId, 1)
                    End If
                End If

                ' A non-empty amountText marks a paid comment. comment.amount is read after
                ' clsCommon.getAmountJpy runs, and only positive amounts are added to the total.
                If comment.amountText IsNot Nothing AndAlso comment.amountText.Length > 0 Then
                    clsCommon.getAmountJpy(comment)
                    If comment.amount > 0 Then
                        amount += comment.amount
                    End If
                End If
                If comment.isNewSponsor = True Then
                    ' New sponsors are counted only when headerPrimaryText is empty, the same test
                    ' lvNewMember uses, so this count matches that list's rows.
                    If comment.headerPrimaryText Is Nothing OrElse comment.headerPrimaryText.Length = 0 Then
                        newSponsorCount = newSponsorCount + 1
                    End If
                End If
                If comment.isSponsor = True Then
                    ' Only the number of distinct member ids is shown, so the per-user counts kept
                    ' here are not displayed.
                    If sponsorTable.ContainsKey(comment.userId) = True Then
                        sponsorTable(comment.userId) = sponsorTable(comment.userId) + 1
                    Else
                        sponsorTable.Add(comment.userId, 1)
                    End If

                End If
            Next
            Monitor.Exit(clsCommon.syncCommentList)
        Catch ex As Exception
            If lockObj = True Then
                Monitor.Exit(clsCommon.syncCommentList)
            End If
        End Try

        'コメント数
        txtCommentCount.Text = commentCount
        'ユーザー数
        txtUserCount.Text = useridTable.Count
        'プレミアム会員数
        txtPremiumCount.Text = premiumCount
        'スパチャ総額
        txtAmount.Text = amount.ToString("#,0")
        '新規メンバー数
        txtNewSponsor.Text = newSponsorCount
        'メンバー数
        txtSponsor.Text = sponsorTable.Count

        ' Each user's nickname is copied only when clsCommon.nickNameList has one; otherwise
        ' nickName stays unset and the id is shown instead.
        userCommentList.Clear()
        For Each userId As String In userCommentTable.Keys
            Dim uc As New clsUserCommentCount()

            uc.userId = userId
            If clsCommon.nickNameList.ContainsKey(uc.userId) Then
                uc.nickName = clsCommon.nickNameList(uc.userId)
            End If
            uc.cnt = userCommentTable(userId)

            userCommentList.Add(uc)
        Next

        Dim usercs As New clsUserCommentCountSorter()
        Dim ucl() As clsUserCommentCount
        ucl = userCommentList.ToArray
        ' The order comes from clsUserCommentCountSorter.
        Array.Sort(ucl, usercs)

        ' The sorted array is copied back so the list index equals the row index added below.
        userCommentList.Clear()
        For Each uc As clsUserCommentCount In ucl
            userCommentList.Add(uc)
        Next

        lvUserComment.BeginUpdate()
        lvUserComment.Items.Clear()
        For Each uc As clsUserCommentCount In userCommentList
            Dim userId As String = uc.userId
            If uc.nickName IsNot Nothing AndAlso uc.nickName.Length > 0 Then
                userId = uc.nickName
            End If
            Dim lvi As New ListViewItem(userId)
            ' The count is read from userCommentTable by the real user id, not the displayed
            ' nickname, giving the same value as uc.cnt.
            lvi.SubItems.Add(userCommentTable(uc.userId))
            lvUserComment.Items.Add(lvi)
        Next
        lvUserComment.EndUpdate()

        lvSuperChat.BeginUpdate()
        Dim lc As Boolean = False
        Try
            Monitor.Enter(clsCommon.syncCommentList, lc)
            lvSuperChat.Items.Clear()
            For Each comment As clsComment In clsCommon.commentList
                If comment.amountText IsNot Nothing AndAlso comment.amountText.Length > 0 Then
                    Dim lvItem As New ListViewItem(clsCommon.nickNameList(comment.userId))
                    lvItem.SubItems.Add(comment.amountText)
                    ' Shows the converted yen amount with thousands separators, so 1500 becomes
                    ' "￥1,500", beside the original amountText.
                    lvItem.SubItems.Add("￥" + comment.amount.ToString("#,0"))
                    lvItem.SubItems.Add(clsCommon.convertUnixTime(comment.postDate).ToString("yyyy/MM/dd HH:mm:ss"))
                    lvItem.SubItems.Add(comment.comment)
                    ' The row background mixes the list background with the colour returned by
                    ' clsCommon.getSuperChatColor for this comment.
                    lvItem.BackColor = clsCommon.colorBrend(lvSuperChat.BackColor, clsCommon.getSuperChatColor(comment), 64)
                    Dim ownerDrawItem As New clsOwnerDrawItem
                    ownerDrawItem.comment = comment
                    ' The Tag carries the comment itself, so owner drawing, the detail menu and
                    ' commentSeek can get back to it from a row.
                    lvItem.Tag = ownerDrawItem
                    lvSuperChat.Items.Add(lvItem)
                End If
            Next
            Monitor.Exit(clsCommon.syncCommentList)
        Catch ex As Exception
            If lc = True Then
                Monitor.Exit(clsCommon.syncCommentList)
            End If
        End Try
        lvSuperChat.EndUpdate()
        ' Only auto-refresh scrolls to the last row, which keeps the newest entries in view; a
        ' manual reload leaves the scroll position as the rebuilt list gives it.
        If cbAutoRefresh.Checked Then
            If lvSuperChat.Items.Count > 0 Then
                lvSuperChat.Items(lvSuperChat.Items.Count - 1).EnsureVisible()
            End If
        End If

        lvNewMember.BeginUpdate()
        Dim l2 As Boolean = False
        Try
            Monitor.Enter(clsCommon.syncCommentList, l2)
            lvNewMember.Items.Clear()
            For Each comment As clsComment In clsCommon.commentList
                If comment.isNewSponsor Then
                    If comment.headerPrimaryText Is Nothing OrElse comment.headerPrimaryText.Length = 0 Then
                        Dim lvItem As New ListViewItem(clsCommon.nickNameList(comment.userId))
                        lvItem.SubItems.Add(clsCommon.convertUnixTime(comment.postDate).ToString("yyyy/MM/dd HH:mm:ss"))
                        Dim ownerDrawItem As New clsOwnerDrawItem
                        ownerDrawItem.comment = comment
                        lvItem.Tag = ownerDrawItem
                        lvNewMember.Items.Add(lvItem)
                    End If
                End If
            Next
            Monitor.Exit(clsCommon.syncCommentList)
        Catch ex As Exception
            If l2 = True Then
                Monitor.Exit(clsCommon.syncCommentList)
            End If
        End Try
        lvNewMember.EndUpdate()
        If cbAutoRefresh.Checked Then
            If lvNewMember.Items.Count > 0 Then
                lvNewMember.Items(lvNewMember.Items.Count - 1).EnsureVisible()
            End If
        End If

        lvModerator.BeginUpdate()
        Dim l3 As Boolean = False
        Try
            Monitor.Enter(clsCommon.syncCommentList, l3)
            lvModerator.Items.Clear()
            For Each comment As clsComment In clsCommon.commentList
                ' Owner and verified comments are listed here along with moderator comments.
                If comment.isModerator OrElse comment.isOwner OrElse comment.isVerified Then
                    Dim lvItem As New ListViewItem(clsCommon.nickNameList(comment.userId))
                    lvItem.SubItems.Add(clsCommon.convertUnixTime(comment.postDate).ToString("yyyy/MM/dd HH:mm:ss"))
                    lvItem.SubItems.Add(comment.comment)
                    Dim ownerDrawItem As New clsOwnerDrawItem
                    ownerDrawItem.comment = comment
                    lvItem.Tag = ownerDrawItem
                    lvModerator.Items.Add(lvItem)
                End If
            Next
            Monitor.Exit(clsCommon.syncCommentList)
        Catch ex As Exception
            If l3 = True Then
                Monitor.Exit(clsCommon.syncCommentList)
            End If
        End Try
        lvModerator.EndUpdate()
        If cbAutoRefresh.Checked Then
            If lvModerator.Items.Count > 0 Then
                lvModerator.Items(lvModerator.Items.Count - 1).EnsureVisible()
            End If
        End If
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub lvUserComment_MouseDown(sender As Object, e As MouseEventArgs) Handles lvUserComment.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim item As ListViewItem = lvUserComment.GetItemAt(e.X, e.Y)
            If item IsNot Nothing Then
                ' item.Index is valid here because reload added the rows in userCommentList order,
                ' and lvUserComment has no column sorting to reorder them.
                selectedUserComment = userCommentList(item.Index).Clone
                cmsDetail.Show(lvUserComment, e.X, e.Y)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens a modal dialog with the stored selection's id, nickname and count.
    ''' </summary>
    Private Sub tsmiDetail_Click(sender As Object, e As EventArgs) Handles tsmiDetail.Click
        Dim f As New frmStatisticsDetail
        f.userId = selectedUserComment.userId
        f.nickName = selectedUserComment.nickName
        f.cnt = selectedUserComment.cnt
        f.ShowDialog()
    End Sub

    Private Sub btnReload_Click(sender As Object, e As EventArgs) Handles btnReload.Click
        reload()
    End Sub

    Private Sub tmRefresh_Tick(sender As Object, e As EventArgs) Handles tmRefresh.Tick
        ' The timer keeps firing but only rebuilds the lists while auto-refresh is checked.
        If cbAutoRefresh.Checked Then
            reload()
        End If
    End Sub

    Private Sub frmStatistics_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        If clsCommon.COMMENT_LIST_TOP_MOST = True Then
            Me.TopMost = True
        End If
    End Sub

    Private Sub lvSuperChat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvSuperChat.SelectedIndexChanged
    End Sub
    Private Sub lvSuperChat_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lvSuperChat.ColumnClick

        ' A new comparer is set on each header click. Assigning ListViewItemSorter sorts the list
        ' immediately, and later rows added by reload are placed by that comparer. Seeking still
        ' works after sorting because each row's Tag carries its comment.
        lvSuperChat.ListViewItemSorter = New ListViewItemComparer(e.Column)
    End Sub

    Private Sub frmStatistics_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        ' Keeps the button row 5 pixels above the bottom of the client area.
        btnReload.Top = Me.ClientSize.Height - btnReload.Height - 5
        ' Centres the checkbox vertically on the reload button; a 23-pixel button and a 17-pixel
        ' checkbox give an offset of 3.
        cbAutoRefresh.Top = btnReload.Top + (btnReload.Height - cbAutoRefresh.Height) / 2

        btnOk.Top = btnReload.Top
        btnCancel.Top = btnReload.Top
        btnCancel.Left = Me.ClientSize.Width - btnCancel.Width - 10
        btnOk.Left = btnCancel.Left - btnOk.Width - 5

        ' The tab control fills the client area above the button row, and each list fills its tab
        ' minus fixed margins.
        tcMain.Width = Me.ClientSize.Width - 10
        tcMain.Height = Me.ClientSize.Height - btnReload.Height - 15

        lvUserComment.Width = tcMain.Width - 15
        lvUserComment.Height = tcMain.Height - btnReload.Height - 10

        lvSuperChat.Width = tcMain.Width - 15
        lvSuperChat.Height = tcMain.Height - btnReload.Height - 10

        lvNewMember.Width = tcMain.Width - 15
        lvNewMember.Height = tcMain.Height - btnReload.Height - 10

        lvModerator.Width = tcMain.Width - 15
        lvModerator.Height = tcMain.Height - btnReload.Height - 10

    End Sub

    Private Sub lvModerator_MouseDown(sender As Object, e As MouseEventArgs) Handles lvModerator.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim item As ListViewItem = lvModerator.GetItemAt(e.X, e.Y)
            If item IsNot Nothing Then
                ' The Tag set by reload is cast back to reach the row's comment.
                Dim ownerDrawItem As clsOwnerDrawItem = item.Tag
                selectedModeratorComment = ownerDrawItem.comment
                cmsModerator.Show(lvModerator, e.X, e.Y)
            End If
        End If
    End Sub

    Private Sub tsmiModeratorDetail_Click(sender As Object, e As EventArgs) Handles tsmiModeratorDetail.Click
        ' Shown modeless, so several detail windows can be open at once.
        Dim f As New frmCommentDetail
        f.selectComment = selectedModeratorComment
        f.Show()
    End Sub

    ''' <summary>
    ''' Seeks playback to the first selected row's comment. When a movie file is playing it uses the
    ''' DirectShow seeking interface on mainWindow.ms; during comment-only playback it moves
    ''' commentPlayer's seek bar. In both cases it then resets the stopwatch and the comment
    ''' positions.
    ''' </summary>
    Private Sub commentSeek(lv As BufferedListView)
        ' Nothing is done when no movie file is open and comment-only playback is not running.
        If clsCommon.playingMovieInfo.playingMovieFilePath Is Nothing = True AndAlso clsCommon.playingMovieInfo.isCommentOnlyPlaying = False Then
            Exit Sub
        End If
        For Each item As ListViewItem In lv.SelectedItems
            If clsCommon.playingMovieInfo.playingMovieFilePath Is Nothing = False Then
                Dim flag As DirectShowLib.AMSeekingSeekingFlags
                If clsCommon.SEEK_TO_KEYFRAME Then
                    flag = DirectShowLib.AMSeekingSeekingFlags.SeekToKeyFrame Or DirectShowLib.AMSeekingSeekingFlags.AbsolutePositioning
                Else
                    flag = DirectShowLib.AMSeekingSeekingFlags.AbsolutePositioning
                End If
                ' When the seeking interface is missing, the method leaves without changing any
                ' position state.
                If mainWindow.ms Is Nothing Then Exit Sub
                ' vpos is divided by 100 to get seconds, and the log offset in milliseconds is
                ' converted to seconds and subtracted. For example, vpos 12345 with 3450 ms gives
                ' 123.45 − 3.45 = 120 seconds.
                Dim currentpos As Double = CType(item.Tag, clsOwnerDrawItem).comment.vpos / 100 - clsCommon.logElapsedMilliseconds / 1000
                ' DirectShow positions are in 100-nanosecond units, so 120 seconds becomes
                ' 1,200,000,000.
                currentpos = currentpos * 1000 * 1000 * 10
                Dim ipos As Long = currentpos
                clsCommon.limitCurrentPostion(ipos)
                currentpos = ipos
                mainWindow.ms.SetPositions(currentpos, flag, Nothing, DirectShowLib.AMSeekingSeekingFlags.NoPositioning)
                ' Converts the applied position back to milliseconds, so 1,200,000,000 becomes
                ' 120000.
                clsCommon.currentPositionMilliseconds = currentpos / 1000 / 1000 / 10 * 1000

            Else
                ' Comment-only playback keeps the position in milliseconds and the seek bar in
                ' seconds, so 120 seconds becomes 120000 ms and a seek bar value of 120.
                Dim currentpos As Double = CType(item.Tag, clsOwnerDrawItem).comment.vpos / 100 - clsCommon.logElapsedMilliseconds / 1000
                clsCommon.currentPositionMilliseconds = CLng(currentpos * 1000)
                commentPlayer.seekBarValue = currentpos
            End If

            ' While playing, the stopwatch restarts so elapsed time counts from the new position;
            ' while stopped, it is reset to zero.
            If commentPlayer.bPlaying = CommentPlayerWindow.PLAY_STAT.PLAYING Then
                clsCommon.sw.Restart()
            Else
                clsCommon.sw.Reset()
            End If
            commentPlayer.commentPositionReset()
            ' Only the first selected row is used.
            Exit For
        Next
    End Sub

    ''' <summary>
    ''' The double-click and the moderator menu seek item both route to commentSeek for this list.
    ''' </summary>
    Private Sub lvModerator_DoubleClick(sender As Object, e As EventArgs) Handles lvModerator.DoubleClick
        commentSeek(lvModerator)
    End Sub

    Private Sub tsmiCommentSeek_Click(sender As Object, e As EventArgs) Handles tsmiCommentSeek.Click
        commentSeek(lvModerator)
    End Sub

    Private Sub tsmiNewMemberDetail_Click(sender As Object, e As EventArgs) Handles tsmiNewMemberDetail.Click
        Dim f As New frmCommentDetail
        f.selectComment = selectedNewMemberComment
        f.Show()
    End Sub

    Private Sub lvNewMember_MouseDown(sender As Object, e As MouseEventArgs) Handles lvNewMember.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim item As ListViewItem = lvNewMember.GetItemAt(e.X, e.Y)
            If item IsNot Nothing Then
                Dim ownerDrawItem As clsOwnerDrawItem = item.Tag
                selectedNewMemberComment = ownerDrawItem.comment
                cmsNewMember.Show(lvNewMember, e.X, e.Y)
            End If
        End If
    End Sub

    Private Sub tsmiNewMemberCommentSeek_Click(sender As Object, e As EventArgs) Handles tsmiNewMemberCommentSeek.Click
        commentSeek(lvNewMember)
    End Sub

    Private Sub lvNewMember_DoubleClick(sender As Object, e As EventArgs) Handles lvNewMember.DoubleClick
        commentSeek(lvNewMember)
    End Sub

    Private Sub lvSuperChat_MouseDown(sender As Object, e As MouseEventArgs) Handles lvSuperChat.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim item As ListViewItem = lvSuperChat.GetItemAt(e.X, e.Y)
            If item IsNot Nothing Then
                Dim ownerDrawItem As clsOwnerDrawItem = item.Tag
                selectedSuperChatComment = ownerDrawItem.comment
                cmsSuperChat.Show(lvSuperChat, e.X, e.Y)
            End If
        End If
    End Sub

    Private Sub tsmiSuperChatDetail_Click(sender As Object, e As EventArgs) Handles tsmiSuperChatDetail.Click
        Dim f As New frmCommentDetail
        f.selectComment = selectedSuperChatComment
        f.Show()
    End Sub

    Private Sub tsmiSuperChatCommentSeek_Click(sender As Object, e As EventArgs) Handles tsmiSuperChatCommentSeek.Click
        commentSeek(lvSuperChat)
    End Sub

    Private Sub lvSuperChat_DoubleClick(sender As Object, e As EventArgs) Handles lvSuperChat.DoubleClick
        commentSeek(lvSuperChat)
    End Sub

    Private Sub frmStatistics_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Bounds are saved only in the normal window state, so minimized or maximized sizes are
        ' never stored.
        If Me.WindowState = FormWindowState.Normal Then
            clsCommon.statistics_window_left = Me.Left
            clsCommon.statistics_window_top = Me.Top
            clsCommon.statistics_window_width = Me.Width
            clsCommon.statistics_window_height = Me.Height
        End If
    End Sub

    Private Sub lvSuperChat_DrawSubItem(sender As Object, e As DrawListViewSubItemEventArgs) Handles lvSuperChat.DrawSubItem
        ' The value 4 matches the index of the comment text sub-item in the rows reload builds for
        ' this list.
        clsCommentListOwnerDraw.DrawSubItem(sender, e, clsCommon.COMMENT_LIST_COLOR_EMOJI, 4, 0)
    End Sub

    Private Sub lvSuperChat_DrawColumnHeader(sender As Object, e As DrawListViewColumnHeaderEventArgs) Handles lvSuperChat.DrawColumnHeader
        ' Owner drawing is enabled, so headers would not appear unless default drawing is
        ' requested here.
        e.DrawDefault = True
    End Sub

    Private Sub lvModerator_DrawSubItem(sender As Object, e As DrawListViewSubItemEventArgs) Handles lvModerator.DrawSubItem
        ' The value 2 matches the index of the comment text sub-item in the moderator rows.
        clsCommentListOwnerDraw.DrawSubItem(sender, e, clsCommon.COMMENT_LIST_COLOR_EMOJI, 2, 0)
    End Sub

    Private Sub lvModerator_DrawColumnHeader(sender As Object, e As DrawListViewColumnHeaderEventArgs) Handles lvModerator.DrawColumnHeader
        e.DrawDefault = True
    End Sub
End Class
