''' <summary>
''' Searches the shared comments in clsCommon.commentList by the field chosen in the toolbar combo
''' box and lists the matches in an owner-drawn ListView. Column widths, column display order and
''' window size are read from clsCommon settings, and the window size is written back on close. The
''' private commentList holds the matched comments in the same order as the ListView rows, so a
''' row's Index is used throughout to find its comment; searching and column sorting both rebuild
''' the two together. A right-click captures the selection into selectComment and selectCommentList,
''' which the context-menu handlers then act on: NG lists, detail and per-user windows, seeking or
''' shifting playback through commentPlayer and mainWindow, and posting a nicoru on a background
''' thread.
''' </summary>
Public Class frmSearchCommentList
    Public mainWindow As MainWindow
    Public commentPlayer As CommentPlayerWindow

    ''' <summary>
    ''' First selected comment at the last right-click, or Nothing when no row was selected; MouseUp
    ''' hides the comment commands in that case, and the menu handlers read this field.
    ''' </summary>
    Private selectComment As clsComment
    ''' <summary>
    ''' Every comment selected at the last right-click, in the ListView's selection order; the NG
    ''' menu handlers add all of them.
    ''' </summary>
    Private selectCommentList As New List(Of clsComment)

    ''' <summary>
    ''' Matched comments kept in the same order as the lvCommentList rows, so
    ''' commentList(item.Index) is the comment shown on a row; any change to the rows must be
    ''' mirrored here.
    ''' </summary>
    Private commentList As New List(Of clsComment)

    ''' <summary>
    ''' Column index of the current sort, with desc giving its direction; sortMark draws the arrow
    ''' from these, and ColumnClick compares against them to decide whether to toggle. Starts at 1,
    ''' the time column.
    ''' </summary>
    Private columnIdx As Integer = 1
    Private desc As Boolean = False

    ''' <summary>
    ''' Signature used to call CommentPlayerWindow.RefreshCommentList through Invoke after an NG
    ''' list changes.
    ''' </summary>
    Public Delegate Sub refreshCommentListDelegate()

    Private Sub frmSearchCommentList_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub frmUserCommentList_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.lvCommentList.OwnerDraw = True

        ' The search branches compare the combo box text to these exact strings, so renaming an
        ' entry here means its search never matches.
        Me.tscbSearchColumnItem.Items.Add("コメント")
        Me.tscbSearchColumnItem.Items.Add("ユーザーID")
        Me.tscbSearchColumnItem.Items.Add("ニックネーム")
        Me.tscbSearchColumnItem.Items.Add("コメ番")
        Me.tscbSearchColumnItem.Items.Add("コマンド")
        Me.tscbSearchColumnItem.Items.Add("モデレータ")

        Me.Width = clsCommon.COMMENT_SEARCH_WIDTH
        Me.Height = clsCommon.COMMENT_SEARCH_HEIGHT

        ' Index 0 selects comment-text search by default.
        Me.tscbSearchColumnItem.SelectedIndex = 0
        Me.tsslResult.Text = ""
        '列の設定
        Me.lvCommentList.Font = clsCommon.LIST_VIEW_FONT
        Me.lvCommentList.BackColor = clsCommon.COMMENT_LIST_BACK_COLOR
        Me.lvCommentList.ForeColor = clsCommon.COMMENT_LIST_FORE_COLOR
        ' LIST_VIEW_WIDTHS is a comma-separated width list; the first nine entries are read
        ' without a guard, so it must hold at least nine numeric values or Load throws. The order
        ' of columns added here fixes the subitem order in drawListView.
        Me.lvCommentList.Columns.Add("", clsCommon.LIST_VIEW_WIDTHS.Split(",")(0))
        Me.lvCommentList.Columns.Add("時間", clsCommon.LIST_VIEW_WIDTHS.Split(",")(1))
        Me.lvCommentList.Columns.Add("コメント", clsCommon.LIST_VIEW_WIDTHS.Split(",")(2))
        Me.lvCommentList.Columns.Add("コメ番", clsCommon.LIST_VIEW_WIDTHS.Split(",")(3))
        Me.lvCommentList.Columns.Add("ユーザーID", clsCommon.LIST_VIEW_WIDTHS.Split(",")(4))
        Me.lvCommentList.Columns.Add("premium", clsCommon.LIST_VIEW_WIDTHS.Split(",")(5))
        Me.lvCommentList.Columns.Add("locale", clsCommon.LIST_VIEW_WIDTHS.Split(",")(6))
        Me.lvCommentList.Columns.Add("score", clsCommon.LIST_VIEW_WIDTHS.Split(",")(7))
        Me.lvCommentList.Columns.Add("投稿日時", clsCommon.LIST_VIEW_WIDTHS.Split(",")(8))
        ' Entries 9 to 13 are optional: a missing or non-numeric entry leaves the width at 50, so
        ' a nine-value width list still loads.
        Dim forkWidth As Integer = 50
        Try
            forkWidth = clsCommon.LIST_VIEW_WIDTHS.Split(",")(9)
        Catch ex As Exception

        End Try
        Me.lvCommentList.Columns.Add("fork", forkWidth)
        Dim nicoruWidth As Integer = 50
        Try
            nicoruWidth = clsCommon.LIST_VIEW_WIDTHS.Split(",")(10)
        Catch ex As Exception

        End Try
        Me.lvCommentList.Columns.Add("nicoru", nicoruWidth)
        Dim commandWidth As Integer = 50
        Try
            commandWidth = clsCommon.LIST_VIEW_WIDTHS.Split(",")(11)
        Catch ex As Exception

        End Try
        Me.lvCommentList.Columns.Add("コマンド", commandWidth)
        Dim deletedWidth As Integer = 50
        Try
            deletedWidth = clsCommon.LIST_VIEW_WIDTHS.Split(",")(12)
        Catch ex As Exception

        End Try
        Me.lvCommentList.Columns.Add("deleted", deletedWidth)
        Dim commentCountWidth As Integer
        Try
            commentCountWidth = clsCommon.LIST_VIEW_WIDTHS.Split(",")(13)
        Catch ex As Exception
            commentCountWidth = 50
        End Try
        Me.lvCommentList.Columns.Add("回数", commentCountWidth)

        ' Column 13 is the count column, right-aligned because it holds numbers.
        Me.lvCommentList.Columns(13).TextAlign = HorizontalAlignment.Right
        ' Applies LIST_VIEW_COLUMN_ORDER, whose Nth entry becomes the DisplayIndex of column N; an
        ' entry that is not a valid index leaves that column at its own position. The whole pass
        ' runs once per column, and any other error ends that pass silently. The local columnIdx
        ' is separate from the sort field.
        For i As Integer = 0 To Me.lvCommentList.Columns.Count - 1
            Try
                Dim columnIdx As Integer = 0
                For Each order As String In Split(clsCommon.LIST_VIEW_COLUMN_ORDER, ",")
                    Try
                        Me.lvCommentList.Columns(columnIdx).DisplayIndex = order
                    Catch ex As Exception
                        Me.lvCommentList.Columns(columnIdx).DisplayIndex = columnIdx
                    End Try
                    columnIdx += 1
                Next
            Catch ex As Exception

            End Try
        Next
        ' Fits the list between the toolbar and the status bar; Resize repeats this whenever the
        ' form size changes.
        Call resizeControl()
    End Sub
    ''' <summary>
    ''' Places the list below tsMain and above ssMain across the full client width; for example, a
    ''' client height of 500 with 25-pixel strips gives a 450-pixel list.
    ''' </summary>
    Private Sub resizeControl()
        Me.lvCommentList.Left = 0
        Me.lvCommentList.Top = Me.tsMain.Height
        Me.lvCommentList.Width = Me.ClientSize.Width
        Me.lvCommentList.Height = Me.ClientSize.Height - Me.tsMain.Height - Me.ssMain.Height
    End Sub
    Private Sub frmUserCommentList_Resize(sender As System.Object, e As System.EventArgs) Handles Me.Resize
        Call resizeControl()
    End Sub
    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs)
        Me.Close()
    End Sub
    Private Sub lvCommentList_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles lvCommentList.MouseDown

    End Sub

    ''' <summary>
    ''' Rebuilds the result from scratch: it clears commentList and the rows, then walks every
    ''' comment in clsCommon.commentList and keeps those that match the selected field. The search
    ''' word and the field values are both lowercased and converted to full width with StrConv, so
    ''' typing ABC matches abc or ＡＢＣ in a comment.
    ''' </summary>
    Private Sub btnSearch_Click(sender As System.Object, e As System.EventArgs)
        Dim cnt As Integer = 0
        ' Collects the distinct user IDs of the matches for the user count in the status text.
        Dim userList As New HashSet(Of String)
        Dim bHit As Boolean = False
        Try
            ' BeginUpdate pauses redrawing while many rows are added; the Finally block calls
            ' EndUpdate even when a comment throws.
            Me.lvCommentList.BeginUpdate()
            Me.commentList.Clear()
            Me.lvCommentList.Items.Clear()
            For Each comment As clsComment In clsCommon.commentList
                '全角小文字統一で確認
                '大文字小文字区別せず
                Dim word As String = Me.tstbWord.Text.ToLower
                word = StrConv(word, VbStrConv.Wide)

                Dim commentWord As String = StrConv(comment.rawComment.ToLower, VbStrConv.Wide)
                Dim userId As String = comment.userId.ToLower
                userId = StrConv(userId, VbStrConv.Wide)
                ' A user without a nickname leaves this as Nothing; LCase of Nothing gives an
                ' empty string, so the nickname test then matches only an empty search word.
                Dim nickName As String = Nothing
                If clsCommon.nickNameList.ContainsKey(comment.userId) Then
                    nickName = clsCommon.nickNameList(comment.userId)
                End If
                nickName = StrConv(LCase(nickName), VbStrConv.Wide)
                ' Comment numbers are matched as text, so searching 12 also matches 112 or 1203.
                Dim commentNo As String = comment.no
                commentNo = StrConv(commentNo, VbStrConv.Wide)

                ' Each nested If holds the match test for one field and has an empty Then, so a
                ' match falls through to the adding code below; only when no test matches does
                ' Continue For skip the comment. An empty search word is contained in every
                ' string, so it lists every comment for any field but モデレータ.
                If commentWord.Contains(word) And Me.tscbSearchColumnItem.Text = "コメント" Then
                Else
                    ' Second test for comment text: it checks the unconverted comment field
                    ' against the raw search word with case-sensitive Contains.
                    If comment.comment.Contains(Me.tstbWord.Text) And Me.tscbSearchColumnItem.Text = "コメント" Then
                    Else
                        If userId.Contains(word) And Me.tscbSearchColumnItem.Text = "ユーザーID" Then
                        Else
                            If nickName.Contains(word) And Me.tscbSearchColumnItem.Text = "ニックネーム" Then
                            Else
                                If commentNo.Contains(word) And Me.tscbSearchColumnItem.Text = "コメ番" Then
                                Else
                                    ' Command search checks the mail field against the raw word,
                                    ' case-sensitive and without width conversion.
                                    If (comment.mail.Contains(Me.tstbWord.Text) And Me.tscbSearchColumnItem.Text = "コマンド") Then
                                    Else
                                        ' Moderator search ignores the search word and lists every
                                        ' comment from a moderator, owner or verified user.
                                        If (comment.isModerator = True OrElse comment.isOwner OrElse comment.isVerified) And Me.tscbSearchColumnItem.Text = "モデレータ" Then
                                        Else
                                            Continue For
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                ' The row and the commentList entry are added together, so the row Index and the
                ' list position stay equal.
                Me.commentList.Add(comment)
                Dim item As ListViewItem = Me.drawListView(comment)
                Dim ownerDrawItem As New clsOwnerDrawItem
                ownerDrawItem.comment = comment
                item.Tag = ownerDrawItem
                Me.lvCommentList.Items.Add(item)
                cnt += 1
                userList.Add(comment.userId)
            Next
            ' Resets the sort state to ascending on column 1 and marks it, while the rows keep
            ' clsCommon.commentList order; a first click on the time column then sorts descending.
            Me.columnIdx = 1
            Me.desc = False
            Call sortMark()
        Catch ex As Exception
            ' An exception stops the search at that comment and is shown in a message box; rows
            ' added so far remain.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            Me.lvCommentList.EndUpdate()
        End Try
        ' For example, three matches from two users give 3ｺﾒ 2人.
        Me.tsslResult.Text = cnt & "ｺﾒ " & userList.Count & "人"
    End Sub

    Private Sub txtWord_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            Call btnSearch_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub txtWord_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs)
        If (e.KeyChar = vbCr) Or (e.KeyChar = Chr(Keys.Escape)) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Opens a non-modal detail window for selectComment, as captured at the last right-click.
    ''' </summary>
    Private Sub tsmiCommentDetail_Click(sender As System.Object, e As System.EventArgs) Handles tsmiCommentDetail.Click
        Dim d As New frmCommentDetail()
        d.selectComment = Me.selectComment
        d.Show()
    End Sub

    ''' <summary>
    ''' Adds the user ID of every selected comment to clsCommon.ngUserList, then has the comment
    ''' player refresh its list on this form's UI thread through Invoke.
    ''' </summary>
    Private Sub tsmiAddNgUser_Click(sender As System.Object, e As System.EventArgs) Handles tsmiAddNgUser.Click
        If Me.selectCommentList.Count = 0 Then
            Exit Sub
        End If
        For Each comment As clsComment In Me.selectCommentList
            clsCommon.ngUserList.Add(comment.userId)
        Next
        Me.Invoke(New refreshCommentListDelegate(AddressOf Me.commentPlayer.RefreshCommentList))
    End Sub

    ''' <summary>
    ''' Works like the NG user handler but adds each selected comment's text to
    ''' clsCommon.ngCommentList.
    ''' </summary>
    Private Sub tsmiAddNgComment_Click(sender As System.Object, e As System.EventArgs) Handles tsmiAddNgComment.Click
        If Me.selectCommentList.Count = 0 Then
            Exit Sub
        End If
        For Each comment As clsComment In Me.selectCommentList
            clsCommon.ngCommentList.Add(comment.comment)
        Next
        Me.Invoke(New refreshCommentListDelegate(AddressOf Me.commentPlayer.RefreshCommentList))
    End Sub

    ''' <summary>
    ''' Opens the NG settings dialog modally, pre-filled with the selected comment's user and text
    ''' when a row was selected.
    ''' </summary>
    Private Sub tsmiNgConfig_Click(sender As System.Object, e As System.EventArgs) Handles tsmiNgConfig.Click
        Dim f As New frmNgComment()
        f.commentPlayer = Me.commentPlayer
        If Me.selectComment IsNot Nothing Then
            f.argNgUser = Me.selectComment.userId
            f.argNgComment = Me.selectComment.comment
        End If

        f.ShowDialog()
    End Sub

    ''' <summary>
    ''' Relies on MouseUp hiding this item when selectComment is Nothing.
    ''' </summary>
    Private Sub tsmiUserCommentList_Click(sender As System.Object, e As System.EventArgs) Handles tsmiUserCommentList.Click
        Dim f As New frmUserCommentList
        f.mainWindow = Me.mainWindow
        f.commentPlayer = Me.commentPlayer
        f.argUserId = Me.selectComment.userId
        f.Show()
    End Sub

    ''' <summary>
    ''' Acts only while a movie file or comment-only playback is active; it sets the player's reset
    ''' flag before shifting comments to the selected comment's vpos.
    ''' </summary>
    Private Sub tsmiCommentShift_Click(sender As System.Object, e As System.EventArgs) Handles tsmiCommentShift.Click
        If clsCommon.playingMovieInfo.playingMovieFilePath IsNot Nothing OrElse clsCommon.playingMovieInfo.isCommentOnlyPlaying Then
            Me.commentPlayer.bCommentShiftReset = True
            Call Me.commentPlayer.commentShift(Me.selectComment.vpos)
        End If
    End Sub

    Private Sub lvCommentList_DoubleClick(sender As System.Object, e As System.EventArgs) Handles lvCommentList.DoubleClick
        Call commentSeek()
    End Sub

    ''' <summary>
    ''' Seeks playback to the comment of the first selected row and ignores any other selected rows
    ''' because of Exit For. The target is vpos divided by 100, giving seconds, minus
    ''' clsCommon.logElapsedMilliseconds converted to seconds.
    ''' </summary>
    Private Sub commentSeek()
        If clsCommon.playingMovieInfo.playingMovieFilePath IsNot Nothing OrElse clsCommon.playingMovieInfo.isCommentOnlyPlaying Then
            For Each item As ListViewItem In Me.lvCommentList.SelectedItems
                Dim seekPos As Double
                If clsCommon.playingMovieInfo.playingMovieFilePath IsNot Nothing Then
                    Dim flags As DirectShowLib.AMSeekingSeekingFlags
                    ' SEEK_TO_KEYFRAME adds SeekToKeyFrame, letting DirectShow land on a nearby
                    ' key frame instead of the exact time.
                    If clsCommon.SEEK_TO_KEYFRAME Then
                        flags = DirectShowLib.AMSeekingSeekingFlags.AbsolutePositioning Or DirectShowLib.AMSeekingSeekingFlags.SeekToKeyFrame
                    Else
                        flags = DirectShowLib.AMSeekingSeekingFlags.AbsolutePositioning
                    End If
                    ' Without a media seeking interface on mainWindow, the seek is abandoned.
                    If Me.mainWindow.ms Is Nothing Then
                        Exit Sub
                    End If
                    ' Converts to DirectShow reference time in 100-nanosecond units (10,000,000
                    ' per second): vpos 12345 with logElapsedMilliseconds 2000 gives 123.45 - 2 =
                    ' 121.45 s, or 1,214,500,000 units.
                    seekPos = (commentList.Item(item.Index).vpos / 100) - (clsCommon.logElapsedMilliseconds / 1000)
                    seekPos = seekPos * 1000 * 1000 * 10

                    Dim pos As Long = seekPos
                    ' The position is passed to clsCommon.limitCurrentPostion as a Long, and the
                    ' result is read back into seekPos before seeking.
                    Call clsCommon.limitCurrentPostion(pos)

                    seekPos = pos
                    Me.mainWindow.ms.SetPositions(CLng(seekPos), flags, Nothing, DirectShowLib.AMSeekingSeekingFlags.NoPositioning)
                    ' Records the new position in milliseconds in shared state; 1,214,500,000
                    ' units become 121450 ms.
                    clsCommon.currentPositionMilliseconds = (seekPos / 1000 / 1000 / 10) * 1000
                Else
                    ' Comment-only playback has no media graph, so the same seconds value is set
                    ' directly on the player's seek bar.
                    Dim pos As Double = (commentList.Item(item.Index).vpos / 100) - (clsCommon.logElapsedMilliseconds / 1000)
                    commentPlayer.seekBarValue = pos
                End If
                ' The shared stopwatch restarts from zero while playing and stays reset otherwise;
                ' the player then recalculates its comment positions.
                If Me.commentPlayer.bPlaying = CommentPlayerWindow.PLAY_STAT.PLAYING Then
                    clsCommon.sw.Restart()
                Else
                    clsCommon.sw.Reset()
                End If
                Me.commentPlayer.commentPositionReset()
                Exit For
            Next
        End If
    End Sub

    ''' <summary>
    ''' Clicking the sorted column flips the direction, and clicking another column starts
    ''' ascending. An array copy of the comments is sorted by clsCommentListSorter, rows are
    ''' overwritten in place by index, and commentList is refilled in the sorted order so row index
    ''' and list position still agree.
    ''' </summary>
    Private Sub lvCommentList_ColumnClick(sender As System.Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles lvCommentList.ColumnClick
        If Me.columnIdx = e.Column Then
            Me.desc = Not Me.desc
        Else
            Me.desc = False
        End If
        Me.columnIdx = e.Column
        Dim comp As New clsCommentListSorter
        comp.columnIdx = Me.columnIdx
        comp.desc = Me.desc

        Dim sortList() As clsComment = Me.commentList.ToArray
        Array.Sort(sortList, comp)

        Dim idx As Integer = 0
        Me.lvCommentList.BeginUpdate()
        For Each comment In sortList
            Dim item As ListViewItem = Me.drawListView(comment)
            Dim ownerDrawItem As New clsOwnerDrawItem
            ownerDrawItem.comment = comment
            item.Tag = ownerDrawItem
            ' Replaces rows in place; the row count stays the same because sortList has one entry
            ' per existing row.
            Me.lvCommentList.Items(idx) = item
            idx += 1
        Next
        Me.lvCommentList.EndUpdate()

        Me.commentList.Clear()
        For Each comment As clsComment In sortList
            Me.commentList.Add(comment)
        Next

        Call sortMark()
    End Sub

    ''' <summary>
    ''' Builds one row: an empty first cell, then subitems in the same order as the columns added in
    ''' Load, so a new column must be added in both places.
    ''' </summary>
    Private Function drawListView(comment As clsComment) As ListViewItem
        Dim item As New ListViewItem("")

        item.SubItems.Add(clsCommon.getFormatTime(comment.vpos))
        item.SubItems.Add(clsCommon.getValidString(comment.comment))
        item.SubItems.Add(comment.no)
        ' Shows the nickname instead of the user ID when one is registered; search and the NG
        ' lists still use the real user ID.
        If clsCommon.nickNameList.ContainsKey(comment.userId) = False Then
            item.SubItems.Add(comment.userId)
        Else
            item.SubItems.Add(clsCommon.nickNameList.Item(comment.userId))
        End If
        item.SubItems.Add(comment.premium)
        item.SubItems.Add(comment.locale)
        item.SubItems.Add(comment.score)
        ' postDate holds Unix time as text; an empty or missing value gives an empty cell.
        If comment.postDate Is Nothing OrElse comment.postDate = "" Then
            item.SubItems.Add("")
        Else
            item.SubItems.Add(clsCommon.convertUnixTime(comment.postDate).ToString("yyyy/MM/dd HH:mm:ss"))
        End If
        item.SubItems.Add(comment.fork)
        item.SubItems.Add(comment.nicoru)
        item.SubItems.Add(comment.mail)
        item.SubItems.Add(comment.deleted)
        item.SubItems.Add(comment.commentCount)
        ' Text color: permanent comments get PERM_COMMENT_COLOR unless they are super chats or new
        ' sponsors, and when the deleted effect is on, a deleted comment's red overrides it.
        If clsCommon.PERM_COMMENT AndAlso comment.isPerm AndAlso comment.isSuperChat = False AndAlso comment.isNewSponsor = False Then
            item.ForeColor = clsCommon.PERM_COMMENT_COLOR
        End If
        If clsCommon.OWNER_DELETED_COMMENT_EFFECT AndAlso comment.isDeleted = True Then
            item.ForeColor = System.Drawing.Color.Red
        End If
        ' Background follows the first matching rule: own posts are yellow, then a per-user color,
        ' then an orange blend scaled by nicoru when enabled and nicoru is above 0, then a blend
        ' at 64 for super chats, sponsors, owners, moderators and verified users, else the default
        ' list color.
        If comment.selfComment OrElse comment.isMyPost Then
            item.BackColor = Color.Yellow
        ElseIf clsCommon.userColorList.ContainsKey(comment.userId) Then
            item.BackColor = clsCommon.userColorList(comment.userId)
        ElseIf clsCommon.COMMENT_LIST_NICORU_EFFECT AndAlso comment.nicoru > 0 Then
            item.BackColor = clsCommon.colorBrend(clsCommon.COMMENT_LIST_BACK_COLOR, Color.FromArgb(255, 192, 0), clsCommon.getNicoruColorAlpha(comment.nicoru))
        ElseIf comment.isSuperChat OrElse comment.isNewSponsor OrElse comment.isOwner OrElse comment.isModerator OrElse comment.isVerified Then
            item.BackColor = clsCommon.colorBrend(clsCommon.COMMENT_LIST_BACK_COLOR, clsCommon.getSuperChatColor(comment), 64)
        Else
            item.BackColor = clsCommon.COMMENT_LIST_BACK_COLOR
        End If
        Return item
    End Function
    ''' <summary>
    ''' Strips a trailing ▲ or ▼ from every header, then appends ▲ for ascending or ▼ for descending
    ''' to column columnIdx, so only one header carries an arrow.
    ''' </summary>
    Private Sub sortMark()
        '矢印を削除
        For idx As Integer = 0 To Me.lvCommentList.Columns.Count - 1
            If Me.lvCommentList.Columns(idx).Text.EndsWith("▲") OrElse Me.lvCommentList.Columns(idx).Text.EndsWith("▼") Then
                Me.lvCommentList.Columns(idx).Text = Me.lvCommentList.Columns(idx).Text.Substring(0, Me.lvCommentList.Columns(idx).Text.Length - 1)
            End If
        Next

        '矢印を付与
        For idx As Integer = 0 To Me.lvCommentList.Columns.Count - 1
            If idx = Me.columnIdx Then
                If Me.desc = False Then
                    Me.lvCommentList.Columns(idx).Text = Me.lvCommentList.Columns(idx).Text & "▲"
                Else
                    Me.lvCommentList.Columns(idx).Text = Me.lvCommentList.Columns(idx).Text & "▼"
                End If
            End If
        Next
    End Sub

    Private Sub tsbSearch_Click(sender As System.Object, e As System.EventArgs) Handles tsbSearch.Click
        Call btnSearch_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Enter runs the same search as the toolbar button.
    ''' </summary>
    Private Sub tstbWord_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles tstbWord.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call btnSearch_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Marks Enter and Escape as handled so the text box does not process them as typed characters.
    ''' </summary>
    Private Sub tstbWord_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles tstbWord.KeyPress
        If (e.KeyChar = vbCr) Or (e.KeyChar = Chr(Keys.Escape)) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Puts the cursor in the search box so typing can start right away.
    ''' </summary>
    Private Sub frmSearchCommentList_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        Me.tstbWord.Focus()
    End Sub

    ''' <summary>
    ''' A right-click records the selection: the first selected row becomes selectComment and
    ''' clsCommon.selectComment, and all selected rows go into selectCommentList. The menu then
    ''' hides each comment command when no row is selected, shows the nicoru count, and hides the
    ''' nicoru item when no account id is set.
    ''' </summary>
    Private Sub lvCommentList_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles lvCommentList.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Me.selectComment = Nothing
            Me.selectCommentList.Clear()
            Dim cnt As Integer = 0
            For Each item As ListViewItem In Me.lvCommentList.SelectedItems
                If cnt = 0 Then
                    Me.selectComment = Me.commentList(item.Index)
                    clsCommon.selectComment = Me.selectComment
                End If
                Me.selectCommentList.Add(Me.commentList(item.Index))
                cnt += 1
            Next

            For Each item As ToolStripItem In Me.cmsComment.Items
                If item.Name = "tsmiAddNgUser" Then
                    If Me.selectComment Is Nothing Then
                        item.Visible = False
                    Else
                        item.Visible = True
                    End If
                End If
                If item.Name = "tsmiAddNgComment" Then
                    If Me.selectComment Is Nothing Then
                        item.Visible = False
                    Else
                        item.Visible = True
                    End If
                End If
                If item.Name = "tsmiUserCommentList" Then
                    If Me.selectComment Is Nothing Then
                        item.Visible = False
                    Else
                        item.Visible = True
                    End If
                End If
                If item.Name = "tsmiCommentSeek" Then
                    If Me.selectComment Is Nothing Then
                        item.Visible = False
                    Else
                        item.Visible = True
                    End If
                End If
                If item.Name = "tsmiCommentShift" Then
                    If Me.selectComment Is Nothing Then
                        item.Visible = False
                    Else
                        item.Visible = True
                    End If
                End If
                If item.Name = "tsmiNicoru" Then
                    If Me.selectComment Is Nothing Then
                        item.Visible = False
                    Else
                        item.Visible = True
                        If Me.selectComment.nicoru > 0 Then
                            ' clsCommon.selectComment was set to the same comment above, so this
                            ' is the selected comment's count.
                            Me.tsmiNicoru.Text = "このコメントをニコる (" & clsCommon.selectComment.nicoru & ")"
                        Else
                            Me.tsmiNicoru.Text = "このコメントをニコる (0)"
                        End If
                    End If
                    If clsCommon.nicoInfo.id Is Nothing OrElse clsCommon.nicoInfo.id.Length <= 0 Then
                        Me.tsmiNicoru.Visible = False
                    End If
                End If
                If item.Name = "tsmiCommentDetail" Then
                    If Me.selectComment Is Nothing Then
                        item.Visible = False
                    Else
                        item.Visible = True
                    End If
                End If
            Next
            Me.cmsComment.Show(Me.lvCommentList, e.X, e.Y)
        End If
    End Sub

    ''' <summary>
    ''' Ctrl+A selects every row.
    ''' </summary>
    Private Sub lvCommentList_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles lvCommentList.KeyDown
        If e.Control AndAlso e.KeyCode = Keys.A Then
            '全選択
            For Each item As ListViewItem In Me.lvCommentList.Items
                item.Selected = True
            Next
        End If
    End Sub

    ''' <summary>
    ''' Clears the shared selection when the menu closes; the form keeps its own selectComment for
    ''' the menu handlers.
    ''' </summary>
    Private Sub cmsComment_Closing(sender As System.Object, e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles cmsComment.Closing
        clsCommon.selectComment = Nothing
    End Sub

    ''' <summary>
    ''' Saves the size only in the normal state, so a maximized or minimized size is not kept as the
    ''' next opening size.
    ''' </summary>
    Private Sub frmSearchCommentList_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Me.WindowState = FormWindowState.Normal Then
            clsCommon.COMMENT_SEARCH_WIDTH = Me.Width
            clsCommon.COMMENT_SEARCH_HEIGHT = Me.Height
        End If
    End Sub

    Private Sub tsmiCommentSeek_Click(sender As System.Object, e As System.EventArgs) Handles tsmiCommentSeek.Click
        Call commentSeek()
    End Sub

    ''' <summary>
    ''' Posts a nicoru only when online with an account id set, on a background STA thread so the
    ''' form stays responsive.
    ''' </summary>
    Private Sub tsmiNicoru_Click(sender As System.Object, e As System.EventArgs) Handles tsmiNicoru.Click
        'コメントをニコる
        If clsCommon.OFFLINE_MODE = False AndAlso clsCommon.nicoInfo.id.Length > 0 Then
            Dim args As New clsNicoruPostArg
            args.comment = Me.selectComment
            args.isCommentPlayer = False
            Dim nicoruPostThread As New System.Threading.Thread(AddressOf clsCommon.nicoruPost)
            nicoruPostThread.IsBackground = True
            nicoruPostThread.SetApartmentState(Threading.ApartmentState.STA)
            nicoruPostThread.Start(args)
        End If
    End Sub

    ''' <summary>
    ''' OwnerDraw is set in Load, so every cell is painted by clsCommentListOwnerDraw.DrawSubItem
    ''' with COMMENT_LIST_COLOR_EMOJI, while headers use default drawing.
    ''' </summary>
    Private Sub lvCommentList_DrawSubItem(sender As System.Object, e As System.Windows.Forms.DrawListViewSubItemEventArgs) Handles lvCommentList.DrawSubItem
        Call clsCommentListOwnerDraw.DrawSubItem(sender, e, clsCommon.COMMENT_LIST_COLOR_EMOJI, 2, 4)
    End Sub

    Private Sub lvCommentList_DrawColumnHeader(sender As System.Object, e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs) Handles lvCommentList.DrawColumnHeader
        e.DrawDefault = True
    End Sub
End Class
