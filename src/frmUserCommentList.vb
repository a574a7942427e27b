' Lists every comment in clsCommon.commentList whose userId equals argUserId, in an owner-drawn
' ListView. Each row gets a color that reflects the comment's state. The form keeps its own
' commentList in exactly the same order as the ListView rows, so every handler maps a selected row
' back to its comment through item.Index. Sorting by column rewrites both in step. A right-click
' stores the selection in selectComment, selectCommentList and clsCommon.selectComment, and the
' context-menu actions read it from there. Changes to the NG lists go back to the player through
' commentPlayer.RefreshCommentList, so commentPlayer and mainWindow must be set before those
' actions run.
Imports System.Drawing
Imports System.Threading

Public Class frmUserCommentList

    Public mainWindow As MainWindow
    Public commentPlayer As CommentPlayerWindow

    ''' <summary>
    ''' Filter for the rows shown; it must be set before the form loads, because loadCommentList
    ''' compares each comment's userId against it.
    ''' </summary>
    Public argUserId As String

    ''' <summary>
    ''' First selected comment at the last right-click, or Nothing when no row was selected then.
    ''' </summary>
    Private selectComment As clsComment

    ''' <summary>
    ''' Every comment selected at the last right-click, in SelectedItems order.
    ''' </summary>
    Private selectCommentList As New List(Of clsComment)
    ''' <summary>
    ''' Mirrors the ListView rows one to one: entry i is the comment shown in item i.
    ''' </summary>
    Private commentList As New List(Of clsComment)

    ''' <summary>
    ''' Starts at 1, the 時間 column, so the first sortMark call puts ▲ on that header. The rows are
    ''' still in clsCommon.commentList order at that point.
    ''' </summary>
    Private columnIdx As Integer = 1
    Private desc As Boolean = False

    ''' <summary>
    ''' Rebuilds the rows by reusing existing ListView slots instead of clearing the list. Slot
    ''' cnt-1 is replaced when it exists, otherwise a row is appended, and leftover slots are
    ''' trimmed at the end.
    ''' </summary>
    Private Sub loadCommentList()
        Try
            lvCommentList.BeginUpdate()

            commentList.Clear()

            Dim cnt As Integer = 0
            For Each comment As clsComment In clsCommon.commentList
                If comment.userId = argUserId Then
                    commentList.Add(comment)

                    Dim item As ListViewItem = drawListView(comment)

                    Dim ownerDrawItem = New clsOwnerDrawItem()
                    ownerDrawItem.comment = comment

                    item.Tag = ownerDrawItem

                    cnt += 1
                    If cnt > lvCommentList.Items.Count Then
                        lvCommentList.Items.Add(item)
                    Else
                        lvCommentList.Items(cnt - 1) = item
                    End If

                End If

            Next
            ' Removes surplus rows from the end. Example: with 5 rows and 3 matches, idx runs 5
            ' then 4, removing indexes 4 and 3.
            For idx As Integer = lvCommentList.Items.Count To cnt + 1 Step -1
                lvCommentList.Items.RemoveAt(idx - 1)
            Next

            sortMark()

            ' The status text is the match count followed by ｺﾒ; with no matches it reads 0ｺﾒ.
            tsslResult.Text = commentList.Count & "ｺﾒ"

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical)
        Finally
            ' Called in Finally so that painting resumes even when a row fails to build.
            lvCommentList.EndUpdate()
        End Try
    End Sub

    Private Sub frmUserCommentList_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Without OwnerDraw the DrawSubItem and DrawColumnHeader handlers below are not raised.
        lvCommentList.OwnerDraw = True

        Me.Width = clsCommon.USER_COMMENT_LIST_WIDTH
        Me.Height = clsCommon.USER_COMMENT_LIST_HEIGHT

        lvCommentList.Font = clsCommon.LIST_VIEW_FONT
        lvCommentList.BackColor = clsCommon.COMMENT_LIST_BACK_COLOR
        lvCommentList.ForeColor = clsCommon.COMMENT_LIST_FORE_COLOR

        ' LIST_VIEW_WIDTHS is a comma-separated list of widths indexed by column. The first nine
        ' entries have no fallback, so a missing or non-numeric entry among them makes Load throw.
        lvCommentList.Columns.Add("", CInt(clsCommon.LIST_VIEW_WIDTHS.Split(","c)(0)))
        lvCommentList.Columns.Add("時間", CInt(clsCommon.LIST_VIEW_WIDTHS.Split(","c)(1)))
        lvCommentList.Columns.Add("コメント", CInt(clsCommon.LIST_VIEW_WIDTHS.Split(","c)(2)))
        lvCommentList.Columns.Add("コメ番", CInt(clsCommon.LIST_VIEW_WIDTHS.Split(","c)(3)))
        lvCommentList.Columns.Add("ユーザーID", CInt(clsCommon.LIST_VIEW_WIDTHS.Split(","c)(4)))
        lvCommentList.Columns.Add("premium", CInt(clsCommon.LIST_VIEW_WIDTHS.Split(","c)(5)))
        lvCommentList.Columns.Add("locale", CInt(clsCommon.LIST_VIEW_WIDTHS.Split(","c)(6)))
        lvCommentList.Columns.Add("score", CInt(clsCommon.LIST_VIEW_WIDTHS.Split(","c)(7)))
        lvCommentList.Columns.Add("投稿日時", CInt(clsCommon.LIST_VIEW_WIDTHS.Split(","c)(8)))
        ' Columns 9 to 13 fall back to a width of 50 when their entry is missing or cannot be
        ' converted.
        Dim widthFork As Integer = 50
        Try
            widthFork = CInt(clsCommon.LIST_VIEW_WIDTHS.Split(","c)(9))
        Catch ex As Exception

        End Try
        lvCommentList.Columns.Add("fork", widthFork)
        Dim widthNicoru As Integer = 50
        Try
            widthNicoru = CInt(clsCommon.LIST_VIEW_WIDTHS.Split(","c)(10))
        Catch ex As Exception

        End Try
        lvCommentList.Columns.Add("nicoru", widthNicoru)
        Dim widthCommand As Integer = 50
        Try
            widthCommand = CInt(clsCommon.LIST_VIEW_WIDTHS.Split(","c)(11))
        Catch ex As Exception

        End Try
        lvCommentList.Columns.Add("コマンド", widthCommand)
        Dim widthDeleted As Integer = 50
        Try
            widthDeleted = CInt(clsCommon.LIST_VIEW_WIDTHS.Split(","c)(12))
        Catch ex As Exception

        End Try
        lvCommentList.Columns.Add("deleted", widthDeleted)

        Dim commentCount As Integer
        Try
            commentCount = CInt(clsCommon.LIST_VIEW_WIDTHS.Split(","c)(13))
        Catch ex As Exception
            commentCount = 50
        End Try
        lvCommentList.Columns.Add("回数", commentCount)
        ' Column 13 is 回数, the count column, and is right-aligned.
        lvCommentList.Columns(13).TextAlign = HorizontalAlignment.Right

        ' Applies the whole LIST_VIEW_COLUMN_ORDER pass once per column. A non-numeric entry falls
        ' back to the column's own position. An entry beyond the last column makes the fallback
        ' throw as well, and the outer Catch then ends that pass silently.
        For shift As Integer = 0 To lvCommentList.Columns.Count - 1
            Try

                Dim idx As Integer = 0
                For Each val As String In Split(clsCommon.LIST_VIEW_COLUMN_ORDER, ",")

                    Try
                        lvCommentList.Columns(idx).DisplayIndex = CInt(val)
                    Catch ex As Exception
                        lvCommentList.Columns(idx).DisplayIndex = idx
                    End Try

                    idx += 1

                Next
            Catch ex As Exception
            End Try
        Next

        loadCommentList()

    End Sub

    Private Sub frmUserCommentList_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        lvCommentList.Left = 0
        lvCommentList.Top = 0
        lvCommentList.Width = ClientSize.Width
        ' The expression reduces to ssMain.Top, so the list fills the client area down to the
        ' status strip.
        lvCommentList.Height = ClientSize.Height - (Me.ClientSize.Height - Me.ssMain.Top)

    End Sub

    ''' <summary>
    ''' Matches commentPlayer.RefreshCommentList so that it can be called through Me.Invoke.
    ''' </summary>
    Public Delegate Sub refreshCommentListDelegate()

    ''' <summary>
    ''' Adds the user this form is showing to the NG users, refreshes the player's list, then closes
    ''' this form.
    ''' </summary>
    Private Sub btnAddNgUser_Click(sender As Object, e As EventArgs)
        clsCommon.ngUserList.Add(argUserId)

        Me.Invoke(New refreshCommentListDelegate(AddressOf commentPlayer.RefreshCommentList))

        Me.Close()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Private Sub lvCommentList_MouseDown(sender As Object, e As MouseEventArgs) Handles lvCommentList.MouseDown
    End Sub

    Private Sub tsmiCommentDetail_Click(sender As Object, e As EventArgs) Handles tsmiCommentDetail.Click

        ' Shows the comment captured at the last right-click, which may be Nothing.
        Dim frmCommentDetail As frmCommentDetail = New frmCommentDetail()

        frmCommentDetail.selectComment = selectComment

        frmCommentDetail.Show()

    End Sub

    ''' <summary>
    ''' Adds the user ID of every selected comment, then refreshes the player once after all the
    ''' additions.
    ''' </summary>
    Private Sub tsmiAddNgUser_Click(sender As Object, e As EventArgs) Handles tsmiAddNgUser.Click
        If selectCommentList.Count = 0 Then
            Return
        End If
        For Each comment As clsComment In selectCommentList
            clsCommon.ngUserList.Add(comment.userId)
        Next

        Me.Invoke(New refreshCommentListDelegate(AddressOf commentPlayer.RefreshCommentList))
    End Sub

    ''' <summary>
    ''' Same flow as NG users, but each selected comment's text goes into ngCommentList.
    ''' </summary>
    Private Sub tsmiAddNgComment_Click(sender As Object, e As EventArgs) Handles tsmiAddNgComment.Click
        If selectCommentList.Count = 0 Then
            Return
        End If
        For Each comment As clsComment In selectCommentList
            clsCommon.ngCommentList.Add(comment.comment)
        Next

        Me.Invoke(New refreshCommentListDelegate(AddressOf commentPlayer.RefreshCommentList))
    End Sub

    ''' <summary>
    ''' Opens the NG settings modally. User and text are prefilled only when a row was selected at
    ''' the last right-click.
    ''' </summary>
    Private Sub tsmiNgConfig_Click(sender As Object, e As EventArgs) Handles tsmiNgConfig.Click
        Dim frmNgComment As New frmNgComment()
        frmNgComment.commentPlayer = commentPlayer
        If Not selectComment Is Nothing Then
            frmNgComment.argNgUser = selectComment.userId
            frmNgComment.argNgComment = selectComment.comment
        End If
        frmNgComment.ShowDialog()
    End Sub
    ''' <summary>
    ''' Acts only when a movie file is loaded or comment-only playback is running.
    ''' bCommentShiftReset is set before commentShift receives the selected vpos.
    ''' </summary>
    Private Sub tsmiCommentShift_Click(sender As Object, e As EventArgs) Handles tsmiCommentShift.Click

        If clsCommon.playingMovieInfo.playingMovieFilePath IsNot Nothing OrElse clsCommon.playingMovieInfo.isCommentOnlyPlaying Then
            commentPlayer.bCommentShiftReset = True
            commentPlayer.commentShift(selectComment.vpos)
        End If

    End Sub


    Private Sub lvCommentList_DoubleClick(sender As Object, e As EventArgs) Handles lvCommentList.DoubleClick
        commentSeek()
    End Sub

    ''' <summary>
    ''' Seeks to the first selected row only, because of the Exit For. Movie playback seeks the
    ''' DirectShow graph, while comment-only playback moves the seek bar.
    ''' </summary>
    Private Sub commentSeek()

        If clsCommon.playingMovieInfo.playingMovieFilePath IsNot Nothing OrElse clsCommon.playingMovieInfo.isCommentOnlyPlaying Then
            For Each item As ListViewItem In lvCommentList.SelectedItems

                If clsCommon.playingMovieInfo.playingMovieFilePath IsNot Nothing Then

                    Dim dsSeekingCaps As DirectShowLib.AMSeekingSeekingFlags
                    If clsCommon.SEEK_TO_KEYFRAME Then
                        dsSeekingCaps = DirectShowLib.AMSeekingSeekingFlags.AbsolutePositioning Or DirectShowLib.AMSeekingSeekingFlags.SeekToKeyFrame
                    Else
                        dsSeekingCaps = DirectShowLib.AMSeekingSeekingFlags.AbsolutePositioning
                    End If

                    ' Returns without seeking when the main window has no seeking interface.
                    If mainWindow.ms Is Nothing Then
                        Return
                    End If

                    ' vpos / 100 gives seconds, and the log offset in seconds is subtracted from
                    ' it. Example: vpos 12345 with logElapsedMilliseconds 2000 gives 123.45 - 2 =
                    ' 121.45 s.
                    Dim pos As Double = commentList(item.Index).vpos / 100 - clsCommon.logElapsedMilliseconds / 1000
                    ' Converts seconds to 100-nanosecond units: 121.45 s becomes 1,214,500,000.
                    pos = pos * 1000 * 1000 * 10

                    ' Goes through a Long so the value can be passed to
                    ' clsCommon.limitCurrentPostion and then copied back into pos.
                    Dim posi As Long = pos
                    clsCommon.limitCurrentPostion(posi)
                    pos = posi

                    ' Only the current position moves; NoPositioning leaves the stop position
                    ' unchanged.
                    mainWindow.ms.SetPositions(CLng(pos), dsSeekingCaps, Nothing, DirectShowLib.AMSeekingSeekingFlags.NoPositioning)
                    ' Converts back to milliseconds: 1,214,500,000 / 10,000,000 × 1000 = 121,450
                    ' ms.
                    clsCommon.currentPositionMilliseconds = pos / 1000 / 1000 / 10 * 1000

                Else

                    ' Comment-only playback has no graph, so the position in seconds goes straight
                    ' to the seek bar.
                    Dim value As Double = commentList(item.Index).vpos / 100 - clsCommon.logElapsedMilliseconds / 1000

                    commentPlayer.seekBarValue = value

                End If

                ' While playing, the stopwatch is stopped and zeroed. Otherwise it is zeroed and
                ' started.
                If commentPlayer.bPlaying Then
                    clsCommon.sw.Reset()
                Else
                    clsCommon.sw.Restart()
                End If

                commentPlayer.commentPositionReset()

                Exit For
            Next

        End If

    End Sub

    ''' <summary>
    ''' Clicking the same column again flips the direction, and a different column starts ascending.
    ''' </summary>
    Private Sub lvCommentList_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lvCommentList.ColumnClick

        If columnIdx = e.Column Then
            desc = Not desc
        Else
            desc = False
        End If
        columnIdx = e.Column

        Dim comparer As New clsCommentListSorter
        comparer.columnIdx = columnIdx
        comparer.desc = desc

        ' Sorts a copy and then overwrites the existing slots by index. The row count is
        ' unchanged, so Items(cnt) always stays in range.
        Dim commentArray = commentList.ToArray()

        Array.Sort(commentArray, comparer)

        Dim cnt As Integer = 0

        lvCommentList.BeginUpdate()

        For Each comment As clsComment In commentArray

            Dim listViewItem = drawListView(comment)

            Dim ownerDrawItem = New clsOwnerDrawItem()
            ownerDrawItem.comment = comment

            listViewItem.Tag = ownerDrawItem

            lvCommentList.Items(cnt) = listViewItem

            cnt += 1
        Next
        lvCommentList.EndUpdate()

        ' commentList is rebuilt in the sorted order so that item.Index still maps each row to its
        ' comment.
        commentList.Clear()
        For Each comment As clsComment In commentArray
            commentList.Add(comment)
        Next

        sortMark()
    End Sub

    ''' <summary>
    ''' Builds a row whose subitems follow the column order set in Load. The first cell is empty and
    ''' the command column shows comment.mail.
    ''' </summary>
    Private Function drawListView(comment As clsComment) As ListViewItem

        Dim item As New ListViewItem("")

        item.SubItems.Add(clsCommon.getFormatTime(comment.vpos))
        item.SubItems.Add(clsCommon.getValidString(comment.comment))
        item.SubItems.Add(comment.no)
        ' A registered nickname replaces the raw user ID in the user column.
        If Not clsCommon.nickNameList.ContainsKey(comment.userId) Then
            item.SubItems.Add(comment.userId)
        Else
            item.SubItems.Add(clsCommon.nickNameList(comment.userId))
        End If
        item.SubItems.Add(comment.premium)
        item.SubItems.Add(comment.locale)
        item.SubItems.Add(comment.score)

        ' postDate is a Unix time string; Nothing or empty leaves the cell blank.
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

        ' Foreground color: the perm color applies only to plain perm comments, and the red for
        ' deleted comments is set afterwards, so it overrides the perm color.
        If clsCommon.PERM_COMMENT Then
            If comment.isPerm AndAlso Not comment.isSuperChat AndAlso Not comment.isNewSponsor Then
                item.ForeColor = clsCommon.PERM_COMMENT_COLOR
            End If
        End If

        If clsCommon.OWNER_DELETED_COMMENT_EFFECT Then
            If comment.isDeleted Then
                item.ForeColor = Color.Red
            End If
        End If

        ' Background priority: own posts are yellow, then a per-user color, then a nicoru tint,
        ' then a blend for special comment kinds, then the default color.
        If comment.selfComment OrElse comment.isMyPost Then
            item.BackColor = Color.Yellow
        Else
            If clsCommon.userColorList.ContainsKey(comment.userId) Then
                item.BackColor = clsCommon.userColorList(comment.userId)
            ElseIf clsCommon.COMMENT_LIST_NICORU_EFFECT AndAlso comment.nicoru > 0 Then

                ' The tint's alpha comes from the nicoru count through
                ' clsCommon.getNicoruColorAlpha.
                item.BackColor = clsCommon.colorBrend(clsCommon.COMMENT_LIST_BACK_COLOR, Color.FromArgb(255, 192, 0), clsCommon.getNicoruColorAlpha(comment.nicoru))
            Else

                If comment.isSuperChat OrElse comment.isNewSponsor OrElse comment.isOwner OrElse comment.isModerator OrElse comment.isVerified Then

                    Dim superChatColor = clsCommon.getSuperChatColor(comment)

                    ' The special color is blended into the list background at a fixed strength of
                    ' 64.
                    item.BackColor = clsCommon.colorBrend(clsCommon.COMMENT_LIST_BACK_COLOR, superChatColor, 64)

                Else
                    item.BackColor = clsCommon.COMMENT_LIST_BACK_COLOR
                End If

            End If
        End If

        Return item
    End Function

    ''' <summary>
    ''' Strips any ▲ or ▼ suffix from every header, then marks the current sort column: ▲ when
    ''' ascending, ▼ when desc.
    ''' </summary>
    Private Sub sortMark()
        For idx As Integer = 0 To Me.lvCommentList.Columns.Count - 1
            If lvCommentList.Columns(idx).Text.EndsWith("▲") OrElse lvCommentList.Columns(idx).Text.EndsWith("▼") Then
                lvCommentList.Columns(idx).Text = lvCommentList.Columns(idx).Text.Substring(0, lvCommentList.Columns(idx).Text.Length - 1)
            End If
        Next

        For idx As Integer = 0 To Me.lvCommentList.Columns.Count - 1
            If idx = columnIdx Then
                If Not desc Then
                    lvCommentList.Columns(idx).Text = lvCommentList.Columns(idx).Text & "▲"
                Else
                    lvCommentList.Columns(idx).Text = lvCommentList.Columns(idx).Text & "▼"
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Only a right-click rebuilds the selection and opens the menu. The menu items that need a row
    ''' are hidden when nothing is selected.
    ''' </summary>
    Private Sub lvCommentList_MouseUp(sender As Object, e As MouseEventArgs) Handles lvCommentList.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then

            selectComment = Nothing
            selectCommentList.Clear()

            Dim idx As Integer = 0
            For Each item As ListViewItem In lvCommentList.SelectedItems
                ' The first selected row also becomes the shared clsCommon.selectComment, which
                ' cmsComment_Closing clears again.
                If idx = 0 Then
                    selectComment = commentList(item.Index)
                    clsCommon.selectComment = selectComment
                End If

                selectCommentList.Add(commentList(item.Index))

                idx += 1
            Next

            For Each item As ToolStripItem In cmsComment.Items

                If item.Name = "tsmiAddNgUser" Then
                    If selectComment Is Nothing Then
                        item.Visible = False
                    Else
                        item.Visible = True
                    End If
                End If

                If item.Name = "tsmiAddNgComment" Then
                    If selectComment Is Nothing Then
                        item.Visible = False
                    Else
                        item.Visible = True
                    End If
                End If

                If item.Name = "tsmiCommentSeek" Then
                    If selectComment Is Nothing Then
                        item.Visible = False
                    Else
                        item.Visible = True
                    End If
                End If

                If item.Name = "tsmiCommentShift" Then
                    If selectComment Is Nothing Then
                        item.Visible = False
                    Else
                        item.Visible = True
                    End If
                End If

                If item.Name = "tsmiNicoru" Then
                    If selectComment Is Nothing Then
                        item.Visible = False
                    Else
                        item.Visible = True
                        If selectComment.nicoru > 0 Then
                            ' clsCommon.selectComment is the same object that was assigned to
                            ' selectComment above.
                            tsmiNicoru.Text = "このコメントをニコる (" & clsCommon.selectComment.nicoru & ")"
                        Else
                            tsmiNicoru.Text = "このコメントをニコる (0)"
                        End If
                    End If
                    ' Nicoru is hidden whenever nicoInfo.id is Nothing or empty, whatever the
                    ' selection.
                    If clsCommon.nicoInfo.id Is Nothing OrElse clsCommon.nicoInfo.id.Length <= 0 Then
                        tsmiNicoru.Visible = False
                    End If
                End If

                If item.Name = "tsmiCommentDetail" Then
                    If selectComment Is Nothing Then
                        item.Visible = False
                    Else
                        item.Visible = True
                    End If
                End If
            Next

            cmsComment.Show(lvCommentList, e.X, e.Y)

        End If
    End Sub

    ''' <summary>
    ''' Ctrl+A selects every row, and Escape closes the form.
    ''' </summary>
    Private Sub lvCommentList_KeyDown(sender As Object, e As KeyEventArgs) Handles lvCommentList.KeyDown
        If e.Control Then
            If e.KeyCode = Keys.A Then
                For Each item As ListViewItem In lvCommentList.Items
                    item.Selected = True
                Next
            End If
        End If
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Clears the shared selection whenever the context menu closes.
    ''' </summary>
    Private Sub cmsComment_Closing(sender As Object, e As ToolStripDropDownClosingEventArgs) Handles cmsComment.Closing
        clsCommon.selectComment = Nothing
    End Sub

    Private Sub frmUserCommentList_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The size is saved only in the Normal state, so minimized or maximized sizes are never
        ' stored.
        If Me.WindowState = FormWindowState.Normal Then
            clsCommon.USER_COMMENT_LIST_WIDTH = Me.Width
            clsCommon.USER_COMMENT_LIST_HEIGHT = Me.Height
        End If
    End Sub

    Private Sub tsmiCommentSeek_Click(sender As Object, e As EventArgs) Handles tsmiCommentSeek.Click
        commentSeek()
    End Sub

    ''' <summary>
    ''' Posts a nicoru for selectComment on a background STA thread. It does nothing in offline mode
    ''' or when the id is empty.
    ''' </summary>
    Private Sub tsmiNicoru_Click(sender As Object, e As EventArgs) Handles tsmiNicoru.Click
        If clsCommon.OFFLINE_MODE Then
            Return
        End If

        If clsCommon.nicoInfo.id.Length <= 0 Then
            Return
        End If

        Dim nicoruPostArg As New clsNicoruPostArg()

        nicoruPostArg.comment = selectComment
        ' False marks the request as coming from this list rather than from the comment player.
        nicoruPostArg.isCommentPlayer = False

        Dim nicoruThread As Thread = New Threading.Thread(AddressOf clsCommon.nicoruPost)

        nicoruThread.IsBackground = True
        nicoruThread.SetApartmentState(ApartmentState.STA)
        nicoruThread.Start(nicoruPostArg)
    End Sub

    Private Sub lvCommentList_DrawSubItem(sender As Object, e As DrawListViewSubItemEventArgs) Handles lvCommentList.DrawSubItem
        ' 2 and 4 are the positions of the コメント and ユーザーID columns.
        clsCommentListOwnerDraw.DrawSubItem(sender, e, clsCommon.COMMENT_LIST_COLOR_EMOJI, 2, 4)
    End Sub

    Private Sub lvCommentList_DrawColumnHeader(sender As Object, e As DrawListViewColumnHeaderEventArgs) Handles lvCommentList.DrawColumnHeader
        ' Only the subitems are custom-drawn; the headers are drawn by the system.
        e.DrawDefault = True
    End Sub

End Class
