''' <summary>
''' The comment player's openers of the comment list windows (list, search, user list, detail,
''' NG settings, comment edit) and the messages that keep the comment list beside the player and
''' on the current comment.
''' </summary>
Partial Public Class CommentPlayerWindow

    Private isCommentListFormCreating As Boolean
    Private isCommentEditFormCreating As Boolean

#Region "コメントリスト"
    ''' <summary>
    ''' The list runs on its own thread (its WndProc takes the posted WM_USER messages, its timer
    ''' the requests); an open list is brought to the front instead.
    ''' </summary>
    Private Sub openCommentList()
        If isCommentListFormCreating Then Exit Sub
        isCommentListFormCreating = True
        If frmCommentList.isInstance Then
            frmCommentList.Instance.bTopMost = True
            isCommentListFormCreating = False
            Exit Sub
        End If
        Dim newThread As New System.Threading.Thread(AddressOf openCommentListThread)
        newThread.IsBackground = True
        newThread.SetApartmentState(System.Threading.ApartmentState.STA)
        newThread.Start()
    End Sub

    Private Sub openCommentListThread()
        Dim f As frmCommentList = frmCommentList.Instance
        f.mainWindow = mainWindow
        f.commentPlayer = Me
        f.Show()
        isCommentListFormCreating = False
        ' Load left bWindowMove set: this docks the new list beside the window at once.
        postCommentListWindowMove()
        clsCommon.COMMENT_LIST_DISPLAY = True
        System.Windows.Forms.Application.Run(f)
        ' Run returns when the list closes: by the user, or by the main window at the end.
        If Not f.bWindowClose Then clsCommon.COMMENT_LIST_DISPLAY = False
    End Sub

    ''' <summary>
    ''' WM_USER+1: the list docks again beside the main window (commentListWindowPos).
    ''' CommentPlayer_LocationChanged/SizeChanged/StateChanged post it after the main window's
    ''' handlers have stored winLeft... and set bWindowMove, since the list's thread may read
    ''' them as soon as it is posted.
    ''' </summary>
    Private Sub postCommentListWindowMove()
        If frmCommentList.isInstance Then
            PostMessage(commentListFormInstanceHandle, 1025UI, IntPtr.Zero, IntPtr.Zero)
        End If
    End Sub

    ''' <summary>
    ''' Called by the drawing loop (drawComments) with the comment time now (ms, as vpos * 10 counts): sets
    ''' ensureCommentIndex to the last comment of commentList (in time order) whose time has come,
    ''' and when that changes posts WM_USER+5 so the list highlights the row and scrolls to it.
    ''' </summary>
    Private Sub commentListEnsure(ByVal now As Long)
        Dim idx As Integer = -1
        SyncLock clsCommon.syncCommentList
            Dim lo As Integer = 0
            Dim hi As Integer = clsCommon.commentList.Count - 1
            Do While lo <= hi
                Dim mid As Integer = (lo + hi) \ 2
                If clsCommon.commentList(mid).vpos * 10 <= now Then
                    idx = mid
                    lo = mid + 1
                Else
                    hi = mid - 1
                End If
            Loop
            clsCommon.ensureCommentIndex = idx
        End SyncLock
        If idx <> prevEnsureCommentIndex Then
            prevEnsureCommentIndex = idx
            If frmCommentList.isInstance Then
                ' 1029 is WM_USER + 5.
                PostMessage(commentListFormInstanceHandle, 1029UI, IntPtr.Zero, IntPtr.Zero)
            End If
        End If
    End Sub

    ''' <summary>
    ''' frmSearchCommentList on its own thread; several can be open.
    ''' </summary>
    Public Sub searchComment()
        Dim newThread As New System.Threading.Thread(AddressOf searchCommentThread)
        newThread.IsBackground = True
        newThread.SetApartmentState(System.Threading.ApartmentState.STA)
        newThread.Start()
    End Sub

    Private Sub searchCommentThread()
        Dim f As New frmSearchCommentList
        f.mainWindow = mainWindow
        f.commentPlayer = Me
        f.Show()
        System.Windows.Forms.Application.Run(f)
    End Sub

    ''' <summary>
    ''' The right-clicked comment's user; read here, before the menu closes and clears it.
    ''' </summary>
    Private Sub openUserCommentList()
        Dim comment As clsComment = clsCommon.selectComment
        If comment Is Nothing Then Exit Sub
        Dim newThread As New System.Threading.Thread(Sub() openUserCommentListThread(comment.userId))
        newThread.IsBackground = True
        newThread.SetApartmentState(System.Threading.ApartmentState.STA)
        newThread.Start()
    End Sub

    Private Sub openUserCommentListThread(ByVal userId As String)
        Dim f As New frmUserCommentList
        f.mainWindow = mainWindow
        f.commentPlayer = Me
        f.argUserId = userId
        f.Show()
        System.Windows.Forms.Application.Run(f)
    End Sub

    Private Sub openCommentDetail()
        Dim comment As clsComment = clsCommon.selectComment
        If comment Is Nothing Then Exit Sub
        Dim topMost As Boolean = Me.Topmost
        Dim newThread As New System.Threading.Thread(Sub() openCommentDetailThread(comment, topMost))
        newThread.IsBackground = True
        newThread.SetApartmentState(System.Threading.ApartmentState.STA)
        newThread.Start()
    End Sub

    Private Sub openCommentDetailThread(ByVal comment As clsComment, ByVal topMost As Boolean)
        Dim f As New frmCommentDetail
        f.selectComment = comment
        f.TopMost = topMost
        f.Show()
        System.Windows.Forms.Application.Run(f)
    End Sub
#End Region

#Region "NG"
    ''' <summary>
    ''' The NG dialog, modal over the player; a right-clicked comment fills its input boxes.
    ''' </summary>
    Private Sub openNgConfig()
        Dim f As New frmNgComment
        f.commentPlayer = Me
        f.TopMost = Me.Topmost
        If clsCommon.selectComment IsNot Nothing Then
            f.argNgUser = clsCommon.selectComment.userId
            f.argNgComment = clsCommon.selectComment.comment
        End If
        f.ShowDialog()
    End Sub

    Private Sub ngUserAdd()
        If clsCommon.selectComment Is Nothing Then Exit Sub
        clsCommon.ngUserList.Add(clsCommon.selectComment.userId)
        RefreshCommentList()
    End Sub

    Private Sub ngCommentAdd()
        If clsCommon.selectComment Is Nothing Then Exit Sub
        clsCommon.ngCommentList.Add(clsCommon.selectComment.comment)
        RefreshCommentList()
    End Sub
#End Region

#Region "コメント編集"
    ''' <summary>
    ''' One edit window, on its own thread like the comment list; an open one comes to the front.
    ''' </summary>
    Private Sub openCommentEdit()
        If isCommentEditFormCreating Then Exit Sub
        isCommentEditFormCreating = True
        If frmCommentEdit.isInstance Then
            frmCommentEdit.Instance.bTopMost = True
            isCommentEditFormCreating = False
            Exit Sub
        End If
        Dim newThread As New System.Threading.Thread(AddressOf openCommentEditThread)
        newThread.IsBackground = True
        newThread.SetApartmentState(System.Threading.ApartmentState.STA)
        newThread.Start()
    End Sub

    Private Sub openCommentEditThread()
        Dim f As frmCommentEdit = frmCommentEdit.Instance
        f.mainWindow = mainWindow
        f.commentPlayer = Me
        f.Show()
        isCommentEditFormCreating = False
        System.Windows.Forms.Application.Run(f)
    End Sub
#End Region

End Class
