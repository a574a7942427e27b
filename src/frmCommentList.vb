' Shows the comment list window: a virtual ListView of commentList sorted by the chosen column,
' which can be docked to the main window and can draw its own title bar when the frame is removed.
' Other code asks for work by setting the public request flags, which tmTick handles on the UI
' thread, or by posting WM_USER+1, +2 and +5, which WndProc turns into docking, dropping top-most,
' and highlighting or scrolling. loadCommentList fills localCommentList and lvCommentListItems
' together, padding rows first, and the other methods index both by the same row number. Bounds,
' column widths and column order go to settings globals on closing and are read back in Load.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Public Class frmCommentList
    ''' <summary>
    ''' Reading Me.Handle forces the native window to be created before InitializeComponent runs,
    ''' and the handle is kept in commentListFormInstanceHandle as soon as the form exists.
    ''' </summary>
    Public Sub New()
        commentListFormInstanceHandle = Me.Handle
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Asks DWM for rounded corners, or square ones while maximized, when WINDOW_ROUND is set. The
    ''' final 4 is the byte size of the preference value. Any failure from the call is swallowed so
    ''' the form still works. It is called from Resize, so the corners follow maximize and restore.
    ''' </summary>
    Sub windowRound()
        '角丸
        '全画面表示の場合は角丸を解除
        If WINDOW_ROUND Then
            Try
                If Me.WindowState = FormWindowState.Maximized Then
                    Call clsWindowRoundAPI.DwmSetWindowAttribute(Me.Handle, clsWindowRoundAPI.DWMWINDOWATTRIBUTE.DWMWA_WINDOW_CORNER_PREFERENCE, _
                        clsWindowRoundAPI.DWM_WINDOW_CORNER_PREFERENCE.DWMWCP_DONOTROUND, 4)
                Else
                    Call clsWindowRoundAPI.DwmSetWindowAttribute(Me.Handle, clsWindowRoundAPI.DWMWINDOWATTRIBUTE.DWMWA_WINDOW_CORNER_PREFERENCE, _
                        clsWindowRoundAPI.DWM_WINDOW_CORNER_PREFERENCE.DWMWCP_ROUND, 4)
                End If
            Catch ex As Exception
            End Try
        End If

    End Sub
    ''' <summary>
    ''' WndProc uses this to drop the top-most state without moving, sizing or activating the
    ''' window.
    ''' </summary>
    Public Declare Function SetWindowPos Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As UInteger

    Private Declare Auto Function PostMessage Lib "user32.dll" Alias "PostMessage" (
        ByVal hWnd As IntPtr,
        ByVal Msg As UInt32,
        ByVal wParam As IntPtr,
        ByVal lParam As IntPtr) As Boolean

    ''' <summary>
    ''' GetWindowThreadProcessId, GetForegroundWindow, AttachThreadInput and GetCurrentThreadId
    ''' serve this_activate, which borrows the foreground thread's input state to activate the form.
    ''' </summary>
    Private Declare Function GetWindowThreadProcessId Lib "user32.dll" (
        ByVal hWnd As IntPtr,
        ByVal ProcessId As IntPtr) As Integer

    Private Declare Function GetForegroundWindow Lib "user32.dll" () As IntPtr

    Private Declare Function AttachThreadInput Lib "user32.dll" (
        ByVal idAttach As Integer,
        ByVal idAttachTo As Integer,
        ByVal fAttach As Boolean) As Boolean

    Public Declare Function GetCurrentThreadId Lib "kernel32.dll" () As Integer

    ''' <summary>
    ''' Backing field for Instance. It is shared, so the same form is returned until it is disposed.
    ''' </summary>
    Public Shared _instance As frmCommentList
    ''' <summary>
    ''' Number of blank padding rows at the top of the list. A comment index i from
    ''' ensureCommentIndex sits at row i + commentPaddingCount; for example, index 3 with 100
    ''' padding rows is row 103.
    ''' </summary>
    Dim commentPaddingCount As Integer = 0
    ''' <summary>
    ''' Item cache that RetrieveVirtualItem serves to the virtual ListView. Row r pairs with
    ''' localCommentList(r) because loadCommentList fills both in the same loop.
    ''' </summary>
    Dim lvCommentListItems As New List(Of ListViewItem)
    ''' <summary>
    ''' Creates the form on first use, and again after it has been disposed (for example after the
    ''' user closed it), so callers always get a live form.
    ''' </summary>
    Public Shared ReadOnly Property Instance As frmCommentList
        Get
            If _instance Is Nothing OrElse _instance.IsDisposed Then
                _instance = New frmCommentList
            End If
            Return _instance
        End Get
    End Property
    ''' <summary>
    ''' Reports whether a live form exists without creating one, unlike Instance.
    ''' </summary>
    Public Shared ReadOnly Property isInstance As Boolean
        Get
            If _instance Is Nothing OrElse _instance.IsDisposed Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property
    ''' <summary>
    ''' These public flags are requests from other code. tmTick polls them on the UI thread and then
    ''' reloads, refreshes, activates or closes, so callers never touch the controls directly.
    ''' </summary>
    Public bCommentReload As Boolean = False    'コメントのリロード
    Public bTopMost As Boolean = False          '最前面に移動
    Public bCommentRefresh As Boolean = False
    Public bWindowClose As Boolean = False
    Public bWindowMove As Boolean = False
    ''' <summary>
    ''' Copied from bCommentListWindowRemoveFrame in Load. When it is set, WndProc supplies resize
    ''' edges and Resize leaves room for the custom title bar.
    ''' </summary>
    Dim bWindowFrameRemove As Boolean = False
    Public mainWindow As MainWindow
    Public commentPlayer As CommentPlayerWindow
    ''' <summary>
    ''' First non-padding comment of the last right-click selection, or Nothing. The context menu
    ''' actions read it.
    ''' </summary>
    Dim selectComment As clsComment

    ''' <summary>
    ''' Hit-test codes returned from WM_NCHITTEST so that a borderless form can still be resized
    ''' from its edges.
    ''' </summary>
    Const WM_NCHITTEST = &H84
    Const HTERROR = (-2)
    Const HTTRANSPARENT = (-1)
    Const HTNOWHERE = 0
    Const HTCLIENT = 1
    Const HTCAPTION = 2
    Const HTSYSMENU = 3
    Const HTGROWBOX = 4
    Const HTSIZE = HTGROWBOX
    Const HTMENU = 5
    Const HTHSCROLL = 6
    Const HTVSCROLL = 7
    Const HTMINBUTTON = 8
    Const HTMAXBUTTON = 9
    Const HTLEFT = 10
    Const HTRIGHT = 11
    Const HTTOP = 12
    Const HTTOPLEFT = 13
    Const HTTOPRIGHT = 14
    Const HTBOTTOM = 15
    Const HTBOTTOMLEFT = 16
    Const HTBOTTOMRIGHT = 17
    Const HTBORDER = 18

    Const HTREDUCE = HTMINBUTTON
    Const HTZOOM = HTMAXBUTTON
    Const HTSIZEFIRST = HTLEFT
    Const HTSIZELAST = HTBOTTOMRIGHT

    ''' <summary>
    ''' Row index (without padding) that commentHighlight last painted, and the back colour that row
    ''' had before. They let the highlight be undone when the current comment moves; -1 means there
    ''' is nothing to restore.
    ''' </summary>
    Private prevEnsureCommentIndex As Integer = -1
    Private prevEnsureCommentBackColor As Color
    ''' <summary>
    ''' bLoading and bRefreshing stop loadCommentList and refreshCommentList from re-entering
    ''' themselves. WM_USER+5 is also ignored while a load is running.
    ''' </summary>
    Dim bLoading As Boolean = False
    Const WM_USER As Integer = &H400
    Dim bRefreshing As Boolean = False

    ''' <summary>
    ''' Handles the form's custom messages before default processing. One message may be tested
    ''' against several cases, and hit-test results return early without calling the base handler.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        ' WM_USER+1 re-docks the form to the main window, but windowMove acts only while
        ' bWindowMove is set.
        If m.Msg = WM_USER + 1 Then
            windowMove()
        End If
        ' WM_USER+2 removes the top-most state, but only while bCommentListActivate is set.
        If m.Msg = WM_USER + 2 AndAlso bCommentListActivate Then
            Dim HWND_NOTOPMOST As Integer = -1
            Dim SWP_NOSIZE As UInteger = 1
            Dim SWP_NOMOVE As UInteger = 2
            Dim SWP_NOACTIVATE As UInteger = &H10
            Dim SWP_SHOWWINDOW As UInteger = &H40
            Dim SWP_NOSENDCHANGING As UInteger = &H400
            ' HWND_NOTOPMOST with NOSIZE, NOMOVE and NOACTIVATE changes only the z-order band and
            ' leaves position, size and focus alone. TopMost is then cleared so the WinForms
            ' property agrees with the window.
            SetWindowPos(Me.Handle, New IntPtr(HWND_NOTOPMOST), 0, 0, 0, 0, CInt(SWP_NOACTIVATE Or SWP_NOMOVE Or SWP_NOSENDCHANGING Or SWP_NOSIZE Or SWP_SHOWWINDOW))
            Me.TopMost = False
        End If
        ' WM_USER+5 highlights the current comment and, under the auto-scroll conditions, scrolls
        ' it into view. ensureCommentIndex is copied once so both steps use the same value even if
        ' it changes in the meantime.
        If m.Msg = WM_USER + 5 AndAlso Not bLoading Then
            Dim localEnsureCommentIndex As Integer = ensureCommentIndex
            commentHighlight(localEnsureCommentIndex)
            ' Auto-scroll needs all of these: the box is checked, the list is sorted by the time
            ' column (index 1) ascending, the pointer is not over the list, and the context menu
            ' is closed.
            If cbAutoScroll.Checked AndAlso
                    columnIdx = 1 AndAlso
                    desc = False AndAlso
                    Not bMouseEnter AndAlso
                    Not isMenuPopup Then
                Try
                    ' Bounds check in row terms: -1 and anything past the last row are skipped.
                    ' For example, 480 rows with 100 padding rows accepts indices 0 to 379.
                    If lvCommentListItems.Count > 0 AndAlso
                        localEnsureCommentIndex > -1 AndAlso
                        (localEnsureCommentIndex + commentPaddingCount) < lvCommentListItems.Count Then
                        lvCommentList.EnsureVisible(localEnsureCommentIndex + commentPaddingCount)
                    End If
                Catch ex As Exception

                End Try
            End If
        End If
        ' Borderless resizing applies only in the Normal state. Maximized or framed windows fall
        ' through to the default handler.
        If bWindowFrameRemove AndAlso Me.WindowState = FormWindowState.Normal Then
            Select Case m.Msg
                Case WM_NCHITTEST
                    ' LParam carries the screen point, with X in the low 16 bits and Y in the high
                    ' 16 bits. Reading each as a signed Int16 keeps the negative coordinates of
                    ' monitors left of or above the primary one.
                    Dim p As Point = Me.PointToClient(New Point(BitConverter.ToInt16(BitConverter.GetBytes(m.LParam.ToInt64), 0), BitConverter.ToInt16(BitConverter.GetBytes(m.LParam.ToInt64), 2)))
                    If p.X <= Me.ClientRectangle.Right AndAlso
                        p.X >= Me.ClientRectangle.Left AndAlso
                        p.Y >= Me.ClientRectangle.Top AndAlso
                        p.Y <= Me.ClientRectangle.Bottom Then
                        ' A 5-pixel band inside each client edge returns a resize code, with
                        ' corners checked first. For example, in a 300-pixel-wide client, X = 297
                        ' and Y = 2 gives HTTOPRIGHT. Points away from the band fall through to
                        ' normal hit testing.
                        If p.X < Me.ClientRectangle.Left + 5 Then
                            If p.Y < Me.ClientRectangle.Top + 5 Then
                                m.Result = New IntPtr(HTTOPLEFT)
                            ElseIf p.Y > Me.ClientRectangle.Bottom - 5 Then
                                m.Result = New IntPtr(HTBOTTOMLEFT)
                            Else
                                m.Result = New IntPtr(HTLEFT)
                            End If
                            Exit Sub
                        ElseIf p.X > Me.ClientRectangle.Right - 5 Then
                            If p.Y < Me.ClientRectangle.Top + 5 Then
                                m.Result = New IntPtr(HTTOPRIGHT)
                            ElseIf p.Y > Me.ClientRectangle.Bottom - 5 Then
                                m.Result = New IntPtr(HTBOTTOMRIGHT)
                            Else
                                m.Result = New IntPtr(HTRIGHT)
                            End If
                            Exit Sub
                        ElseIf p.Y < Me.ClientRectangle.Top + 5 Then
                            m.Result = New IntPtr(HTTOP)
                            Exit Sub
                        ElseIf p.Y > Me.ClientRectangle.Bottom - 5 Then
                            m.Result = New IntPtr(HTBOTTOM)
                            Exit Sub
                        End If
                    End If
            End Select
        End If
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Double-clicking the form within the title bar's height toggles maximize.
    ''' </summary>
    Private Sub frmCommentList_DoubleClick(sender As Object, e As EventArgs) Handles Me.DoubleClick
        Dim p As Point = Cursor.Position
        If Me.PointToClient(p).Y < lblTitleBar.Height Then
            If Me.WindowState = FormWindowState.Maximized Then
                Me.WindowState = FormWindowState.Normal
            Else
                Me.WindowState = FormWindowState.Maximized
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves state into the settings globals. Bounds are saved only when this form and the main
    ''' window are both Normal, so a maximized or minimized size is never stored.
    ''' </summary>
    Private Sub frmCommentList_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If WindowState = FormWindowState.Normal AndAlso mainWindow.winState = FormWindowState.Normal Then
            comment_list_left = Me.Left
            comment_list_top = Me.Top
            comment_list_width = Me.Width
            comment_list_height = Me.Height
        End If
        AUTO_SCROLL = cbAutoScroll.Checked
        ' Widths are joined in column-index order into a comma list such as "20,60,300", the
        ' format that Load splits back.
        Dim temporary_LIST_VIEW_WIDTHS As String = ""
        For i As Integer = 0 To lvCommentList.Columns.Count - 1
            If temporary_LIST_VIEW_WIDTHS.Length > 0 Then
                temporary_LIST_VIEW_WIDTHS = temporary_LIST_VIEW_WIDTHS & ","
            End If
            temporary_LIST_VIEW_WIDTHS = temporary_LIST_VIEW_WIDTHS & lvCommentList.Columns(i).Width
        Next
        LIST_VIEW_WIDTHS = temporary_LIST_VIEW_WIDTHS
        ' DisplayIndex values are written in column-index order. Load assigns the n-th value to
        ' column n, so both loops must keep the same order.
        Dim temporary_LIST_VIEW_COLUMN_ORDER As String = ""
        For Each c As ColumnHeader In lvCommentList.Columns
            If temporary_LIST_VIEW_COLUMN_ORDER.Length > 0 Then
                temporary_LIST_VIEW_COLUMN_ORDER = temporary_LIST_VIEW_COLUMN_ORDER & ","
            End If
            temporary_LIST_VIEW_COLUMN_ORDER = temporary_LIST_VIEW_COLUMN_ORDER & c.DisplayIndex
        Next
        LIST_VIEW_COLUMN_ORDER = temporary_LIST_VIEW_COLUMN_ORDER

    End Sub
    ''' <summary>
    ''' Rebuilds every row. It sorts a snapshot of commentList, puts padding rows first and creates
    ''' fresh items, then restores header arrows, highlight and scroll. A failure sets
    ''' bCommentReload so tmTick retries on its next tick.
    ''' </summary>
    Private Sub loadCommentList()
        If Not bLoading Then
            bLoading = True
            Dim bLockTaken As Boolean = False
            Try
                Dim sorter As New clsCommentListSorter
                sorter.columnIdx = columnIdx
                sorter.desc = desc
                ' Sorting a ToArray copy leaves commentList itself unsorted. clsCommentListSorter
                ' gets the current column and direction.
                Dim a() As clsComment = commentList.ToArray
                Array.Sort(a, sorter)

                localCommentList.Clear()
                commentPaddingCount = 0
                If COMMENT_LIST_PADDING_COMMENT Then
                    ' The padding count is screen height divided by the font size in points,
                    ' stored as an Integer with rounding. For example, 1080 / 10.5 = 102.86 gives
                    ' 103 blank rows, each with vpos 0 and an empty user id.
                    Dim lvHeight As Integer = Screen.FromControl(Me).Bounds.Height
                    Dim lvWidth As Integer = Screen.FromControl(Me).Bounds.Width
                    commentPaddingCount = lvHeight / lvCommentList.Font.SizeInPoints
                    For i As Integer = 1 To commentPaddingCount
                        Dim comment As New clsComment
                        comment.isPaddingComment = True
                        comment.vpos = 0
                        comment.userId = ""
                        localCommentList.Add(comment)
                    Next

                End If
                ' Real comments follow the padding, so row r of localCommentList is comment r -
                ' commentPaddingCount of the sorted array.
                For Each comment In a
                    localCommentList.Add(comment)
                Next

                lvCommentList.BeginUpdate()
                Dim cnt As Integer = 0
                For Each comment In localCommentList
                    ' Column 0 text is empty, and 13 subitems follow in the order of the 14
                    ' columns created in Load. That makes subitem 2 the comment text, which
                    ' refreshCommentList rewrites.
                    Dim lvI As New ListViewItem("")

                    If comment.isPaddingComment Then
                        lvI.SubItems.Add("")
                    Else
                        lvI.SubItems.Add(getFormatTime(comment.vpos))
                    End If
                    ' NG comments show an empty text cell unless isPriority is set.
                    If comment.isNg AndAlso Not comment.isPriority Then
                        lvI.SubItems.Add("")
                    Else
                        lvI.SubItems.Add(getValidString(comment.comment))
                    End If
                    lvI.SubItems.Add(comment.no)
                    ' A nickname registered for the user id replaces the raw id in the user
                    ' column.
                    If Not nickNameList.ContainsKey(comment.userId) Then
                        lvI.SubItems.Add(comment.userId)
                    Else
                        lvI.SubItems.Add(nickNameList.Item(comment.userId))
                    End If
                    lvI.SubItems.Add(comment.premium)
                    lvI.SubItems.Add(comment.locale)
                    lvI.SubItems.Add(comment.score)
                    ' postDate holds Unix time as text. Empty or Nothing leaves the cell blank
                    ' instead of converting.
                    If comment.postDate Is Nothing OrElse comment.postDate = "" Then
                        lvI.SubItems.Add("")
                    Else
                        lvI.SubItems.Add(convertUnixTime(comment.postDate).ToString("yyyy/MM/dd HH:mm:ss"))
                    End If
                    lvI.SubItems.Add(comment.fork)
                    lvI.SubItems.Add(comment.nicoru)
                    lvI.SubItems.Add(comment.mail)
                    lvI.SubItems.Add(comment.deleted)
                    If comment.isPaddingComment Then
                        lvI.SubItems.Add("")
                    Else
                        lvI.SubItems.Add(comment.commentCount)
                    End If

                    ' Permanent comments that are not super chats or new sponsors get
                    ' PERM_COMMENT_COLOR. Owner-deleted comments then override it with red,
                    ' because that check runs second.
                    If PERM_COMMENT AndAlso comment.isPerm AndAlso Not comment.isSuperChat AndAlso Not comment.isNewSponsor Then
                        lvI.ForeColor = PERM_COMMENT_COLOR
                    End If
                    If OWNER_DELETED_COMMENT_EFFECT AndAlso comment.isDeleted Then
                        lvI.ForeColor = Color.Red
                    End If
                    ' The back colour takes the first case that matches: own post is yellow, then
                    ' the user's own colour, then a blend toward RGB(255,192,0) with an alpha from
                    ' the nicoru count, then a role or super-chat blend at 64, else the list
                    ' default.
                    If comment.selfComment OrElse comment.isMyPost Then
                        lvI.BackColor = Color.Yellow
                    ElseIf userColorList.ContainsKey(comment.userId) Then
                        lvI.BackColor = userColorList(comment.userId)
                    ElseIf COMMENT_LIST_NICORU_EFFECT AndAlso comment.nicoru > 0 Then
                        lvI.BackColor = colorBrend(COMMENT_LIST_BACK_COLOR, Color.FromArgb(255, 192, 0), getNicoruColorAlpha(comment.nicoru))
                    ElseIf comment.isSuperChat OrElse comment.isNewSponsor OrElse comment.isOwner OrElse comment.isModerator OrElse comment.isVerified Then
                        lvI.BackColor = colorBrend(COMMENT_LIST_BACK_COLOR, getSuperChatColor(comment), 64)
                    Else
                        lvI.BackColor = COMMENT_LIST_BACK_COLOR
                    End If

                    ' The owner-draw wrapper in Tag links the row back to its comment.
                    Dim ownerDrawItem As New clsOwnerDrawItem
                    ownerDrawItem.comment = comment
                    lvI.Tag = ownerDrawItem
                    cnt += 1
                    ' Existing slots are overwritten and new ones appended, so the list is reused.
                    ' cnt is the 1-based count of rows written so far.
                    If cnt > lvCommentListItems.Count Then
                        lvCommentListItems.Add(lvI)
                    Else
                        lvCommentListItems(cnt - 1) = lvI
                    End If
                Next
                ' Drops rows left over from a longer previous load. For example, 500 cached rows
                ' with cnt = 480 removes indices 499 down to 480, so the cache length equals
                ' localCommentList's.
                For i As Integer = lvCommentListItems.Count To cnt + 1 Step -1
                    lvCommentListItems.RemoveAt(i - 1)
                Next
                ' VirtualListSize must equal the cache length because RetrieveVirtualItem indexes
                ' the cache directly.
                lvCommentList.VirtualListSize = lvCommentListItems.Count
                ' The count label leaves out the padding rows.
                lblCommentCnt.Text = (localCommentList.Count - commentPaddingCount) & "ｺﾒ"
                lblCommentCnt.Top = cbAutoScroll.Top
                lblCommentCnt.Left = ClientSize.Width - lblCommentCnt.Width - 10
            Catch ex As Exception
                bCommentReload = True
            Finally
                lvCommentList.EndUpdate()

                ' Any trailing ▲ or ▼ is removed from every header before the sorted column gets
                ' its new arrow, so arrows never pile up across reloads.
                For i As Integer = 0 To lvCommentList.Columns.Count - 1
                    If lvCommentList.Columns(i).Text.EndsWith("▲") OrElse lvCommentList.Columns(i).Text.EndsWith("▼") Then
                        lvCommentList.Columns(i).Text = lvCommentList.Columns(i).Text.Substring(0, lvCommentList.Columns(i).Text.Length - 1)
                    End If
                Next
                For i As Integer = 0 To lvCommentList.Columns.Count - 1
                    If i = columnIdx Then
                        If desc = False Then
                            lvCommentList.Columns(i).Text = lvCommentList.Columns(i).Text & "▲"
                        Else
                            lvCommentList.Columns(i).Text = lvCommentList.Columns(i).Text & "▼"
                        End If
                    End If
                Next

                ' The old items were replaced, so the saved pre-highlight colour belongs to a
                ' discarded row. Setting -1 stops commentHighlight from restoring it.
                prevEnsureCommentIndex = -1
                Dim localEnsureCommentIndex = ensureCommentIndex
                commentHighlight(localEnsureCommentIndex)
                If cbAutoScroll.Checked AndAlso
                        columnIdx = 1 AndAlso
                        desc = False AndAlso
                        Not bMouseEnter AndAlso
                        Not isMenuPopup Then
                    Try
                        If lvCommentListItems.Count > 0 Then
                            ' Scrolling to row 0 first means the next EnsureVisible scrolls down
                            ' only as far as needed, which leaves the target at the lower edge of
                            ' the view.
                            lvCommentList.EnsureVisible(0)
                            If localEnsureCommentIndex > -1 AndAlso
                                (localEnsureCommentIndex + commentPaddingCount) < lvCommentListItems.Count Then
                                lvCommentList.EnsureVisible(localEnsureCommentIndex + commentPaddingCount)
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                End If

                ' bLoading is cleared in Finally, so a failed load does not block later loads.
                bLoading = False

            End Try
        End If
    End Sub
    ''' <summary>
    ''' The configurable shortcut for the comment search window opens it through commentPlayer and
    ''' marks the key handled.
    ''' </summary>
    Private Sub frmCommentList_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If isKeyHit("コメント検索ウィンドウ表示", e) Then
            commentPlayer.searchComment()
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Attached in Load. Turning the wheel unchecks auto-scroll while it is active with
    ''' time-ascending sort, unless MOUSE_ENTER_AUTO_SCROLL_OFF is set.
    ''' </summary>
    Private Sub lvMouseWheel(sender As Object, e As MouseEventArgs)
        If Not MOUSE_ENTER_AUTO_SCROLL_OFF Then
            If cbAutoScroll.Checked AndAlso
                columnIdx = 1 AndAlso
                desc = False Then
                cbAutoScroll.Checked = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies saved settings and builds the 14 columns before the first load. It must finish
    ''' before loadCommentList, because rows are built to match these columns.
    ''' </summary>
    Private Sub frmUserCommentList_Load(sender As Object, e As EventArgs) Handles Me.Load
        lvCommentList.OwnerDraw = True
        ' Chrome colours scale gray 64 by the controlOpacity percentage; for example, 50 gives
        ' RGB(32, 32, 32).
        BackColor = Color.FromArgb(64 * controlOpacity / 100, 64 * controlOpacity / 100, 64 * controlOpacity / 100)
        lblTitleBar.BackColor = Color.FromArgb(64 * controlOpacity / 100, 64 * controlOpacity / 100, 64 * controlOpacity / 100)
        picClose.BackColor = Color.FromArgb(64 * controlOpacity / 100, 64 * controlOpacity / 100, 64 * controlOpacity / 100)
        picMin.BackColor = Color.FromArgb(64 * controlOpacity / 100, 64 * controlOpacity / 100, 64 * controlOpacity / 100)
        picMax.BackColor = Color.FromArgb(64 * controlOpacity / 100, 64 * controlOpacity / 100, 64 * controlOpacity / 100)
        cbAutoScroll.BackColor = Color.FromArgb(64 * controlOpacity / 100, 64 * controlOpacity / 100, 64 * controlOpacity / 100)
        btnComment.BackColor = Color.FromArgb(64 * controlOpacity / 100, 64 * controlOpacity / 100, 64 * controlOpacity / 100)
        lblTitleBar.Text = ""
        bWindowFrameRemove = bCommentListWindowRemoveFrame
        If bWindowFrameRemove Then
            Me.FormBorderStyle = FormBorderStyle.None
            lblTitleBar.Visible = True
            picClose.Visible = True
            picMax.Visible = True
            picMin.Visible = True
        Else
            lblTitleBar.Visible = False
            picClose.Visible = False
            picMax.Visible = False
            picMin.Visible = False
        End If
        AddHandler lvCommentList.MouseWheel, AddressOf lvMouseWheel
        ' Gives the list control a reference back to this form.
        lvCommentList.fCommentList = Me
        tsmiTopMost.Checked = COMMENT_LIST_TOP_MOST
        Me.Left = comment_list_left
        Me.Top = comment_list_top
        Me.Width = comment_list_width
        Me.Height = comment_list_height
        cbAutoScroll.Checked = AUTO_SCROLL
        lvCommentList.Font = LIST_VIEW_FONT
        lvCommentList.BackColor = COMMENT_LIST_BACK_COLOR
        lvCommentList.ForeColor = COMMENT_LIST_FORE_COLOR
        Me.Opacity = COMMENT_LIST_OPACITY / 100

        ' Widths 0 to 8 are read from LIST_VIEW_WIDTHS directly. Later columns fall back to 50
        ' when the saved list is shorter or holds a bad value.
        lvCommentList.Columns.Add("", LIST_VIEW_WIDTHS.Split(",")(0))
        lvCommentList.Columns.Add("時間", LIST_VIEW_WIDTHS.Split(",")(1))
        lvCommentList.Columns.Add("コメント", LIST_VIEW_WIDTHS.Split(",")(2))
        lvCommentList.Columns.Add("コメ番", LIST_VIEW_WIDTHS.Split(",")(3))
        lvCommentList.Columns.Add("ユーザーID", LIST_VIEW_WIDTHS.Split(",")(4))
        lvCommentList.Columns.Add("premium", LIST_VIEW_WIDTHS.Split(",")(5))
        lvCommentList.Columns.Add("locale", LIST_VIEW_WIDTHS.Split(",")(6))
        lvCommentList.Columns.Add("score", LIST_VIEW_WIDTHS.Split(",")(7))
        lvCommentList.Columns.Add("投稿日時", LIST_VIEW_WIDTHS.Split(",")(8))
        Dim forkWidth As Integer = 50
        Try
            forkWidth = LIST_VIEW_WIDTHS.Split(",")(9)
        Catch ex As Exception

        End Try
        lvCommentList.Columns.Add("fork", forkWidth)
        Dim nicoruWidth As Integer = 50
        Try
            nicoruWidth = LIST_VIEW_WIDTHS.Split(",")(10)
        Catch ex As Exception

        End Try
        lvCommentList.Columns.Add("nicoru", nicoruWidth)
        Dim mailWidth As Integer = 50
        Try
            mailWidth = LIST_VIEW_WIDTHS.Split(",")(11)
        Catch ex As Exception

        End Try
        lvCommentList.Columns.Add("コマンド", mailWidth)
        Dim deletedWidth As Integer = 50
        Try
            deletedWidth = LIST_VIEW_WIDTHS.Split(",")(12)
        Catch ex As Exception

        End Try
        lvCommentList.Columns.Add("deleted", deletedWidth)
        Dim commentCountWidth As Integer
        Try
            commentCountWidth = LIST_VIEW_WIDTHS.Split(",")(13)
        Catch ex As Exception
            commentCountWidth = 50
        End Try
        lvCommentList.Columns.Add("回数", commentCountWidth)
        ' Column 13 holds the count subitem, so its numbers are right-aligned.
        lvCommentList.Columns(13).TextAlign = HorizontalAlignment.Right

        'カラムの表示順の反映
        '例外が発生した場合は保存されていない新規作成ユーザーと判定、初期値を採用する
        For iColumn As Integer = 0 To lvCommentList.Columns.Count - 1
            Try
                Dim iRetryCnt As Integer = 0
                'ユーザー設定保存時と同じ順序で読み込む必要あり
                For Each strColumnIndex As String In Split(LIST_VIEW_COLUMN_ORDER, ",")
                    Dim iColumnIndex As Integer = 0

                    Try
                        lvCommentList.Columns(iRetryCnt).DisplayIndex = CInt(strColumnIndex)
                    Catch ex As Exception
                        lvCommentList.Columns(iRetryCnt).DisplayIndex = iRetryCnt
                    End Try
                    iRetryCnt += 1
                Next
            Catch ex As Exception

            End Try
        Next

        loadCommentList()

        ' bWindowMove is set only after the first load, so docking through WM_USER+1 takes effect
        ' once the form is ready.
        bWindowMove = True
    End Sub
    Dim bCommentListHeightAdjust As Boolean = False
    ''' <summary>
    ''' Lays out the custom chrome and the controls for the current size, scaled by the monitor DPI.
    ''' It is skipped while minimized.
    ''' </summary>
    Private Sub frmUserCommentList_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If Me.WindowState <> FormWindowState.Minimized Then
            'ウィンドウ角処理
            windowRound()
            Dim sd As New clsScreenDpi
            sd.getDpi(Me.Handle)
            lblTitleBar.Top = 2
            lblTitleBar.Left = 2
            lblTitleBar.Width = ClientSize.Width - 2 - 2
            ' Title bar height scales CAPTION_HEIGHT from 96 DPI; for example, 30 at 144 DPI gives
            ' 45 - 2 = 43 pixels. The three buttons are squares of that size, packed in from the
            ' right edge.
            lblTitleBar.Height = CAPTION_HEIGHT * (sd.dpiX / 96) - 2
            picClose.Width = lblTitleBar.Height
            picClose.Height = lblTitleBar.Height
            picMax.Width = lblTitleBar.Height
            picMax.Height = lblTitleBar.Height
            picMin.Width = lblTitleBar.Height
            picMin.Height = lblTitleBar.Height
            picClose.Left = ClientSize.Width - picClose.Width - 1
            picClose.Top = 1
            picMax.Left = picClose.Left - picMax.Width
            picMax.Top = 1
            picMin.Left = picMax.Left - picMin.Width
            picMin.Top = 1
            ' With the frame removed, the list starts below the custom title bar; otherwise it
            ' starts at the top.
            Dim topOffset As Integer = 0
            If bWindowFrameRemove Then
                topOffset = lblTitleBar.Height + 2
            End If
            ' Bottom row from the left: command box, comment box stretched to fill, and the post
            ' button at the right. The auto-scroll checkbox sits just above.
            txtCommand.Top = ClientSize.Height - txtCommand.Height - 4
            txtCommand.Left = 5
            txtComment.Top = txtCommand.Top
            txtComment.Left = txtCommand.Left + txtCommand.Width + 2
            btnComment.Top = txtCommand.Top
            btnComment.Height = txtCommand.Height
            btnComment.Left = ClientSize.Width - btnComment.Width - 3
            txtComment.Width = ClientSize.Width - txtComment.Left - btnComment.Width - 5
            cbAutoScroll.Left = 7
            cbAutoScroll.Top = txtCommand.Top - cbAutoScroll.Height - 3
            If bWindowFrameRemove Then
                lvCommentList.Left = 2
                lvCommentList.Top = topOffset
                lvCommentList.Width = ClientSize.Width - 2 - 2
                ' The list fills the space between the top offset and the checkbox, with 6 pixels
                ' of gap.
                lvCommentList.Height = txtCommand.Top - cbAutoScroll.Height - topOffset - 6
            Else
                lvCommentList.Left = 0
                lvCommentList.Top = topOffset
                lvCommentList.Width = ClientSize.Width
                lvCommentList.Height = txtCommand.Top - cbAutoScroll.Height - topOffset - 6
            End If
            lblCommentCnt.Top = cbAutoScroll.Top
            lblCommentCnt.Left = ClientSize.Width - lblCommentCnt.Width - 10

            ' Asks the next DrawSubItem to trim the list to a whole number of rows, which needs
            ' the new size and a laid-out top item.
            bCommentListHeightAdjust = True
        End If
    End Sub
    Private Sub btnClose_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
    ''' <summary>
    ''' True from a right mouse-down until the context menu closes, which pauses auto-scroll.
    ''' </summary>
    Dim isMenuPopup As Boolean = False
    ''' <summary>
    ''' Sort column and direction. Column 1 ascending is also required for auto-scroll and for
    ''' current-comment highlighting.
    ''' </summary>
    Public columnIdx As Integer = 1
    Public desc As Boolean = False
    Private Sub lvCommentList_MouseDown(sender As Object, e As MouseEventArgs) Handles lvCommentList.MouseDown
        If e.Button = MouseButtons.Right Then
            isMenuPopup = True
        End If
    End Sub
    ''' <summary>
    ''' Opens a details window for selectComment, matching this form's top-most state.
    ''' </summary>
    Private Sub tsmiCommentDetail_Click(sender As Object, e As EventArgs) Handles tsmiCommentDetail.Click
        Dim f As New frmCommentDetail
        f.selectComment = selectComment
        f.TopMost = Me.TopMost
        f.Show()
    End Sub
    ''' <summary>
    ''' Every non-padding comment of the last right-click selection, in selection order.
    ''' </summary>
    Dim selectCommentList As New List(Of clsComment)
    ''' <summary>
    ''' Adds each selected user id to the NG user list, then refreshes the player's list
    ''' synchronously through Invoke. An empty selection does nothing.
    ''' </summary>
    Private Sub tsmiAddNgUser_Click(sender As Object, e As EventArgs) Handles tsmiAddNgUser.Click
        If selectCommentList.Count = 0 Then
            Exit Sub
        End If
        For Each comment In selectCommentList
            ngUserList.Add(comment.userId)
        Next
        Me.Invoke(New refreshCommentListDelegate(AddressOf commentPlayer.RefreshCommentList))
    End Sub
    Public Delegate Sub refreshCommentListDelegate()
    ''' <summary>
    ''' Same as tsmiAddNgUser_Click, but adds the comment texts to the NG comment list.
    ''' </summary>
    Private Sub tsmiAddNgComment_Click(sender As Object, e As EventArgs) Handles tsmiAddNgComment.Click
        If selectCommentList.Count = 0 Then
            Exit Sub
        End If
        For Each comment In selectCommentList
            ngCommentList.Add(comment.comment)
        Next
        Me.Invoke(New refreshCommentListDelegate(AddressOf commentPlayer.RefreshCommentList))
    End Sub
    ''' <summary>
    ''' Opens the NG settings dialog modally. When a comment is selected, the dialog is prefilled
    ''' with its user and text.
    ''' </summary>
    Private Sub tsmiNgConfig_Click(sender As Object, e As EventArgs) Handles tsmiNgConfig.Click
        Dim f As New frmNgComment
        f.commentPlayer = commentPlayer
        f.TopMost = Me.TopMost
        If Not selectComment Is Nothing Then
            f.argNgUser = selectComment.userId
            f.argNgComment = selectComment.comment
        End If
        f.ShowDialog()
    End Sub
    ''' <summary>
    ''' Padding rows followed by the sorted comments, rebuilt by loadCommentList. Row r here is row
    ''' r of lvCommentListItems.
    ''' </summary>
    Private localCommentList As New List(Of clsComment)
    ''' <summary>
    ''' Updates the colours, comment text and Tag of existing rows in place without resorting. It
    ''' relies on localCommentList and lvCommentListItems having the same length and order; if an
    ''' index fails, bCommentRefresh is set so tmTick retries.
    ''' </summary>
    Private Sub refreshCommentList()
        If Not bRefreshing Then
            bRefreshing = True
            Dim bLockTaken As Boolean = False
            Try
                lvCommentList.BeginUpdate()
                Dim cnt As Integer = 0
                For Each comment In localCommentList
                    If PERM_COMMENT AndAlso comment.isPerm AndAlso Not comment.isSuperChat AndAlso Not comment.isNewSponsor Then
                        lvCommentListItems(cnt).ForeColor = PERM_COMMENT_COLOR
                    End If
                    If OWNER_DELETED_COMMENT_EFFECT AndAlso comment.isDeleted Then
                        lvCommentListItems(cnt).ForeColor = Color.Red
                    End If
                    If comment.selfComment OrElse comment.isMyPost Then
                        lvCommentListItems(cnt).BackColor = Color.Yellow
                    ElseIf userColorList.ContainsKey(comment.userId) Then
                        lvCommentListItems(cnt).BackColor = userColorList(comment.userId)
                    ElseIf COMMENT_LIST_NICORU_EFFECT AndAlso comment.nicoru > 0 Then
                        lvCommentListItems(cnt).BackColor = colorBrend(COMMENT_LIST_BACK_COLOR, Color.FromArgb(255, 192, 0), getNicoruColorAlpha(comment.nicoru))

                    Else
                        If comment.isSuperChat OrElse comment.isNewSponsor OrElse comment.isOwner OrElse comment.isModerator OrElse comment.isVerified Then
                            lvCommentListItems(cnt).BackColor = colorBrend(COMMENT_LIST_BACK_COLOR, getSuperChatColor(comment), 64)
                        Else
                            lvCommentListItems(cnt).BackColor = COMMENT_LIST_BACK_COLOR
                        End If
                    End If
                    ' NG state may have changed since the load, so only the comment text (subitem
                    ' 2) is rewritten here.
                    If comment.isNg AndAlso Not comment.isPriority Then
                        lvCommentListItems(cnt).SubItems(2).Text = ""
                    Else
                        lvCommentListItems(cnt).SubItems(2).Text = getValidString(comment.comment)
                    End If

                    Dim ownerDrawItem As New clsOwnerDrawItem
                    ownerDrawItem.comment = comment
                    lvCommentListItems(cnt).Tag = ownerDrawItem
                    cnt += 1
                Next
            Catch ex As Exception
                bCommentRefresh = True
            Finally
                lvCommentList.EndUpdate()
                ' The loop just gave the highlighted row its normal colour, so the highlight is
                ' applied again.
                Dim localEnsureCommentIndex = ensureCommentIndex
                commentHighlight(localEnsureCommentIndex)
                bRefreshing = False

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Moves the highlight to the current comment. It restores the previously highlighted row's
    ''' saved colour, saves the new row's colour and paints the highlight colour, for example on row
    ''' 105 for index 5 with 100 padding rows. It runs only for time-ascending sort, and
    ''' out-of-range indices change nothing.
    ''' </summary>
    Private Sub commentHighlight(localEnsureCommentIndex As Integer)
        If CURRENT_COMMENT_HIGHTLIGHT AndAlso
                columnIdx = 1 AndAlso
                desc = False Then
            Try
                If lvCommentListItems.Count > 0 AndAlso
                    localEnsureCommentIndex > -1 AndAlso
                    (localEnsureCommentIndex + commentPaddingCount) < lvCommentListItems.Count Then

                    If prevEnsureCommentIndex > -1 AndAlso
                        (prevEnsureCommentIndex + commentPaddingCount) < lvCommentListItems.Count Then
                        lvCommentListItems(prevEnsureCommentIndex + commentPaddingCount).BackColor = prevEnsureCommentBackColor
                    End If
                    prevEnsureCommentIndex = localEnsureCommentIndex
                    prevEnsureCommentBackColor = lvCommentListItems(localEnsureCommentIndex + commentPaddingCount).BackColor
                    lvCommentListItems(localEnsureCommentIndex + commentPaddingCount).BackColor = COMMENT_LIST_CURRENT_COMMENT_HIGHLIGHT_COLOR
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Handles request flags in a fixed order on the UI thread: reload, refresh, bring to front,
    ''' close. The reload, refresh and top-most flags are cleared before their work, so a request
    ''' made during that work waits for the next tick.
    ''' </summary>
    Private Sub tmTick_Tick(sender As Object, e As EventArgs) Handles tmTick.Tick
        If bCommentReload Then
            bCommentReload = False
            Call loadCommentList()
        End If
        If bCommentRefresh Then
            bCommentRefresh = False
            Call refreshCommentList()
        End If
        If bTopMost Then
            bTopMost = False
            ' A minimized form is restored first so that activating it shows it.
            If Me.WindowState = FormWindowState.Minimized Then
                Me.WindowState = FormWindowState.Normal
            End If
            this_activate()
        End If
        If bWindowClose Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Attaches this thread's input to the foreground window's thread for the length of Activate,
    ''' so the form can take focus, then detaches again.
    ''' </summary>
    Public Sub this_activate()
        Dim foreThread As Integer = GetWindowThreadProcessId(GetForegroundWindow(), IntPtr.Zero)
        Dim appThread As Integer = GetCurrentThreadId
        AttachThreadInput(appThread, foreThread, True)
        Me.Activate()
        AttachThreadInput(appThread, foreThread, False)
    End Sub
    ''' <summary>
    ''' Docks the form to the main window according to commentListWindowPos: 1 is left of it, 2
    ''' right, 3 above and 4 below. It runs once per bWindowMove request, and errors (for example
    ''' when mainWindow is Nothing) are swallowed.
    ''' </summary>
    Private Sub windowMove()
        If bWindowMove Then
            bWindowMove = False
            Try
                ' Border sizes divided by winDpi are the offsets used to line up the frames. Both
                ' are 0 when the main window is maximized.
                Dim wOffset As Double = clsSystemParameters.getBorderWidth() / mainWindow.winDpi
                Dim hOffset As Double = clsSystemParameters.getBorderHeight() / mainWindow.winDpi
                Dim bWindowResizeNormal As Boolean = Not mainWindow.bWindowResizeBorder
                ' mainWindow.winState is a WPF WindowState. Its Normal, Minimized and Maximized
                ' values share numbering with FormWindowState, which lets it be assigned to
                ' WindowState below.
                If mainWindow.winState = System.Windows.WindowState.Maximized Then
                    wOffset = 0
                    hOffset = 0
                End If
                ' Position 1 puts this form's right edge on the main window's left edge. For
                ' example, winLeft 400 at winDpi 1.5 with Width 300 gives Left 300, and the height
                ' matches the main window. The four branches add or subtract border offsets for
                ' each mix of main-window resize border and removed frame.
                If commentListWindowPos = 1 Then
                    ' Only Normal and Minimized are copied, so this form never becomes maximized
                    ' along with the main window.
                    If mainWindow.winState = System.Windows.WindowState.Normal Or mainWindow.winState = System.Windows.WindowState.Minimized Then
                        Me.WindowState = mainWindow.winState
                    End If
                    If Me.WindowState <> FormWindowState.Minimized Then
                        If bWindowResizeNormal AndAlso bWindowFrameRemove Then
                            Me.Left = mainWindow.winLeft * mainWindow.winDpi - Me.Width
                            Me.Top = mainWindow.winTop * mainWindow.winDpi
                            Me.Height = mainWindow.winHeight * mainWindow.winDpi
                        ElseIf Not bWindowResizeNormal AndAlso bWindowFrameRemove Then
                            Me.Left = mainWindow.winLeft * mainWindow.winDpi - Me.Width + wOffset
                            Me.Top = mainWindow.winTop * mainWindow.winDpi
                            Me.Height = mainWindow.winHeight * mainWindow.winDpi - hOffset
                        ElseIf bWindowResizeNormal AndAlso Not bWindowFrameRemove Then
                            Me.Left = mainWindow.winLeft * mainWindow.winDpi - Me.Width + wOffset
                            Me.Top = mainWindow.winTop * mainWindow.winDpi
                            Me.Height = mainWindow.winHeight * mainWindow.winDpi + hOffset
                        Else
                            Me.Left = mainWindow.winLeft * mainWindow.winDpi - Me.Width + wOffset * 2
                            Me.Top = mainWindow.winTop * mainWindow.winDpi
                            Me.Height = mainWindow.winHeight * mainWindow.winDpi
                        End If
                    End If
                End If
                ' Position 2 sets Left to the main window's right edge, winLeft plus winWidth in
                ' scaled pixels.
                If commentListWindowPos = 2 Then
                    If mainWindow.winState = System.Windows.WindowState.Normal Or mainWindow.winState = System.Windows.WindowState.Minimized Then
                        Me.WindowState = mainWindow.winState
                    End If
                    If Me.WindowState <> FormWindowState.Minimized Then
                        If bWindowResizeNormal AndAlso bWindowFrameRemove Then
                            Me.Left = mainWindow.winLeft * mainWindow.winDpi + mainWindow.winWidth * mainWindow.winDpi
                            Me.Top = mainWindow.winTop * mainWindow.winDpi
                            Me.Height = mainWindow.winHeight * mainWindow.winDpi
                        ElseIf Not bWindowResizeNormal AndAlso bWindowFrameRemove Then
                            Me.Left = mainWindow.winLeft * mainWindow.winDpi + mainWindow.winWidth * mainWindow.winDpi - wOffset
                            Me.Top = mainWindow.winTop * mainWindow.winDpi
                            Me.Height = mainWindow.winHeight * mainWindow.winDpi - hOffset
                        ElseIf bWindowResizeNormal AndAlso Not bWindowFrameRemove Then
                            Me.Left = mainWindow.winLeft * mainWindow.winDpi + mainWindow.winWidth * mainWindow.winDpi - wOffset
                            Me.Top = mainWindow.winTop * mainWindow.winDpi
                            Me.Height = mainWindow.winHeight * mainWindow.winDpi + hOffset
                        Else
                            Me.Left = mainWindow.winLeft * mainWindow.winDpi + mainWindow.winWidth * mainWindow.winDpi - wOffset * 2
                            Me.Top = mainWindow.winTop * mainWindow.winDpi
                            Me.Height = mainWindow.winHeight * mainWindow.winDpi
                        End If
                    End If
                End If
                ' Position 3 uses the main window's left edge and width and puts this form's
                ' bottom at its top.
                If commentListWindowPos = 3 Then
                    If mainWindow.winState = System.Windows.WindowState.Normal Or mainWindow.winState = System.Windows.WindowState.Minimized Then
                        Me.WindowState = mainWindow.winState
                    End If
                    If Me.WindowState <> FormWindowState.Minimized Then
                        If bWindowResizeNormal AndAlso bWindowFrameRemove Then
                            Me.Left = mainWindow.winLeft * mainWindow.winDpi
                            Me.Width = mainWindow.winWidth * mainWindow.winDpi
                            Me.Top = mainWindow.winTop * mainWindow.winDpi - Me.Height
                        ElseIf Not bWindowResizeNormal AndAlso bWindowFrameRemove Then
                            Me.Left = mainWindow.winLeft * mainWindow.winDpi + wOffset
                            Me.Width = mainWindow.winWidth * mainWindow.winDpi - wOffset * 2
                            Me.Top = mainWindow.winTop * mainWindow.winDpi - Me.Height
                        ElseIf bWindowResizeNormal AndAlso Not bWindowFrameRemove Then
                            Me.Left = mainWindow.winLeft * mainWindow.winDpi - wOffset
                            Me.Width = mainWindow.winWidth * mainWindow.winDpi + wOffset * 2
                            Me.Top = mainWindow.winTop * mainWindow.winDpi - Me.Height + hOffset
                        Else
                            Me.Left = mainWindow.winLeft * mainWindow.winDpi
                            Me.Width = mainWindow.winWidth * mainWindow.winDpi
                            Me.Top = mainWindow.winTop * mainWindow.winDpi - Me.Height + hOffset
                        End If
                    End If
                End If
                ' Position 4 uses the same left edge and width and puts this form's top at the
                ' main window's bottom.
                If commentListWindowPos = 4 Then
                    If mainWindow.winState = System.Windows.WindowState.Normal Or mainWindow.winState = System.Windows.WindowState.Minimized Then
                        Me.WindowState = mainWindow.winState
                    End If
                    If Me.WindowState <> FormWindowState.Minimized Then
                        If bWindowResizeNormal AndAlso bWindowFrameRemove Then
                            Me.Left = mainWindow.winLeft * mainWindow.winDpi
                            Me.Width = mainWindow.winWidth * mainWindow.winDpi
                            Me.Top = mainWindow.winTop * mainWindow.winDpi + mainWindow.winHeight * mainWindow.winDpi
                        ElseIf Not bWindowResizeNormal AndAlso bWindowFrameRemove Then
                            Me.Left = mainWindow.winLeft * mainWindow.winDpi + wOffset
                            Me.Width = mainWindow.winWidth * mainWindow.winDpi - wOffset * 2
                            Me.Top = mainWindow.winTop * mainWindow.winDpi + mainWindow.winHeight * mainWindow.winDpi - hOffset
                        ElseIf bWindowResizeNormal AndAlso Not bWindowFrameRemove Then
                            Me.Left = mainWindow.winLeft * mainWindow.winDpi - wOffset
                            Me.Width = mainWindow.winWidth * mainWindow.winDpi + wOffset * 2
                            Me.Top = mainWindow.winTop * mainWindow.winDpi + mainWindow.winHeight * mainWindow.winDpi
                        Else
                            Me.Left = mainWindow.winLeft * mainWindow.winDpi
                            Me.Width = mainWindow.winWidth * mainWindow.winDpi
                            Me.Top = mainWindow.winTop * mainWindow.winDpi + mainWindow.winHeight * mainWindow.winDpi - hOffset
                        End If
                    End If
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Opens the per-user comment list for the selected comment's user.
    ''' </summary>
    Private Sub tsmiUserCommentList_Click(sender As Object, e As EventArgs) Handles tsmiUserCommentList.Click
        Dim f As New frmUserCommentList
        f.mainWindow = mainWindow
        f.commentPlayer = commentPlayer
        f.argUserId = selectComment.userId
        f.TopMost = Me.TopMost
        f.Show()

    End Sub
    Private Sub cbAutoScroll_CheckedChanged(sender As Object, e As EventArgs) Handles cbAutoScroll.CheckedChanged
        AUTO_SCROLL = cbAutoScroll.Checked
    End Sub

    ''' <summary>
    ''' Sets bCommentShiftReset on the player before shifting comments to the selected comment's
    ''' vpos.
    ''' </summary>
    Private Sub tsmiCommentShift_Click(sender As Object, e As EventArgs) Handles tsmiCommentShift.Click
        commentPlayer.bCommentShiftReset = True
        commentPlayer.commentShift(selectComment.vpos)

    End Sub

    Private Sub btnComment_Click(sender As Object, e As EventArgs) Handles btnComment.Click
        commentPost()
    End Sub
    ''' <summary>
    ''' Posting is skipped in offline mode or for empty text. Every service whose id is non-empty
    ''' gets the post, so both can be sent.
    ''' </summary>
    Private Sub commentPost()
        If OFFLINE_MODE Then
            Exit Sub
        End If
        If txtComment.Text.Length = 0 Then Exit Sub
        If himaInfo.id.Length > 0 Then himaCommentPost(mainWindow, commentPlayer, txtCommand, txtComment, Nothing, Nothing)
        If nicoInfo.id.Length > 0 Then nicoCommentPost(mainWindow, commentPlayer, txtCommand, txtComment, Nothing, Nothing)
    End Sub

    Private Sub txtComment_KeyDown(sender As Object, e As KeyEventArgs) Handles txtComment.KeyDown
        If e.KeyCode = Keys.Enter Then
            commentPost()
        End If
    End Sub

    ''' <summary>
    ''' Enter and Esc characters are swallowed so the text box does not act on them; Enter already
    ''' posts through KeyDown.
    ''' </summary>
    Private Sub txtComment_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtComment.KeyPress
        If e.KeyChar = ControlChars.Cr OrElse e.KeyChar = ChrW(27) Then
            e.Handled = True
        End If

    End Sub

    Private Sub cbPostDateSort_CheckedChanged(sender As Object, e As EventArgs)
        bCommentReload = True
    End Sub

    Private Sub lvCommentList_DoubleClick(sender As Object, e As EventArgs) Handles lvCommentList.DoubleClick
        commentSeek()
    End Sub
    ''' <summary>
    ''' Seeks playback to the first selected row's comment; padding rows have vpos 0. vpos / 100
    ''' gives seconds, minus logElapsedMilliseconds; for example, vpos 12345 with 3000 ms gives
    ''' 120.45 s.
    ''' </summary>
    Private Sub commentSeek()
        For Each x As Integer In lvCommentList.SelectedIndices
            Dim i As ListViewItem = lvCommentListItems(x)
            ' Without a movie file, the player's seek bar takes the seconds. Otherwise DirectShow
            ' seeking is applied through mainWindow.ms.
            If playingMovieInfo.playingMovieFilePath Is Nothing Then
                Dim vTime As Double = ((localCommentList(x).vpos / 100) - (logElapsedMilliseconds / 1000))
                commentPlayer.seekBarValue = vTime
            Else
                Dim amSeekingSeekingFlags As DirectShowLib.AMSeekingSeekingFlags
                If SEEK_TO_KEYFRAME Then
                    amSeekingSeekingFlags = DirectShowLib.AMSeekingSeekingFlags.AbsolutePositioning Or DirectShowLib.AMSeekingSeekingFlags.SeekToKeyFrame
                Else
                    amSeekingSeekingFlags = DirectShowLib.AMSeekingSeekingFlags.AbsolutePositioning
                End If
                If mainWindow.ms Is Nothing Then
                    Exit Sub
                End If
                Dim vTime As Double = localCommentList(x).vpos / 100 - (logElapsedMilliseconds / 1000)
                ' DirectShow positions are in 100-nanosecond units, so 120.45 s becomes
                ' 1,204,500,000. The value goes through limitCurrentPostion before SetPositions,
                ' and currentPositionMilliseconds gets it back in milliseconds.
                vTime = vTime * 1000 * 1000 * 10
                Dim glpCur As Long = CLng(vTime)
                limitCurrentPostion(glpCur)
                vTime = glpCur
                mainWindow.ms.SetPositions((vTime), amSeekingSeekingFlags,
                       Nothing, DirectShowLib.AMSeekingSeekingFlags.NoPositioning)
                currentPositionMilliseconds = vTime / 1000 / 1000 / 10 * 1000
            End If
            ' sw is restarted or reset depending on the play state, then comment positions are
            ' recomputed for the new time.
            If commentPlayer.bPlaying = CommentPlayerWindow.PLAY_STAT.PLAYING Then
                sw.Restart()
            Else
                sw.Reset()
            End If
            commentPlayer.commentPositionReset()
            ' Only the first selected index is used.
            Exit For
        Next

    End Sub

    ''' <summary>
    ''' On OK, the new font, colours and opacity are applied, and the form is re-docked, refreshed
    ''' and has its height trimmed again. On cancel, the opacity saved before the dialog is put
    ''' back.
    ''' </summary>
    Private Sub tsmiCommentListConfig_Click(sender As Object, e As EventArgs) Handles tsmiCommentListConfig.Click
        Dim prevOpacity As Integer = COMMENT_LIST_OPACITY
        Dim f As New frmCommentListConfig
        f.fCommentList = Me
        f.TopMost = Me.TopMost
        If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            lvCommentList.Font = LIST_VIEW_FONT
            lvCommentList.BackColor = COMMENT_LIST_BACK_COLOR
            lvCommentList.ForeColor = COMMENT_LIST_FORE_COLOR
            Opacity = COMMENT_LIST_OPACITY / 100

            bWindowMove = True
            bCommentRefresh = True
            windowMove()
            bCommentListHeightAdjust = True
        Else
            COMMENT_LIST_OPACITY = prevOpacity
            Opacity = COMMENT_LIST_OPACITY / 100
        End If

    End Sub

    ''' <summary>
    ''' Clicking the sorted column flips its direction, while another column starts ascending. The
    ''' reload runs on the next tick.
    ''' </summary>
    Private Sub lvCommentList_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lvCommentList.ColumnClick
        If columnIdx = e.Column Then
            desc = Not desc
        Else
            desc = False
        End If
        columnIdx = e.Column
        bCommentReload = True
    End Sub

    ''' <summary>
    ''' Right-button release collects the selected non-padding comments and makes the first one
    ''' selectComment, also shared through clsCommon. It then shows or hides the per-comment menu
    ''' items and opens the menu at the pointer.
    ''' </summary>
    Private Sub lvCommentList_MouseUp(sender As Object, e As MouseEventArgs) Handles lvCommentList.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            selectComment = Nothing
            selectCommentList.Clear()
            Dim cnt As Integer = 0
            For Each x As Integer In lvCommentList.SelectedIndices
                If Not localCommentList(x).isPaddingComment Then
                    Dim i As ListViewItem = lvCommentListItems(x)
                    If cnt = 0 Then
                        selectComment = localCommentList(x)
                        clsCommon.selectComment = selectComment
                    End If
                    selectCommentList.Add(localCommentList(x))
                    cnt += 1
                End If
            Next
            For Each menu As ToolStripItem In cmsComment.Items
                If menu.Name = "tsmiAddNgUser" Then
                    If selectComment Is Nothing Then
                        menu.Visible = False
                    Else
                        menu.Visible = True
                    End If
                End If
                If menu.Name = "tsmiAddNgComment" Then
                    If selectComment Is Nothing Then
                        menu.Visible = False
                    Else
                        menu.Visible = True
                    End If
                End If
                If menu.Name = "tsmiUserCommentList" Then
                    If selectComment Is Nothing Then
                        menu.Visible = False
                    Else
                        menu.Visible = True
                    End If
                End If
                If menu.Name = "tsmiCommentSeek" Then
                    If selectComment Is Nothing Then
                        menu.Visible = False
                    Else
                        menu.Visible = True
                    End If
                End If
                If menu.Name = "tsmiCommentShift" Then
                    If selectComment Is Nothing Then
                        menu.Visible = False
                    Else
                        menu.Visible = True
                    End If
                End If
                If menu.Name = "tsmiNicoru" Then
                    If selectComment Is Nothing Then
                        menu.Visible = False
                    Else
                        menu.Visible = True
                        ' The nicoru item shows the current count and is hidden when no nico id is
                        ' set.
                        If selectComment.nicoru > 0 Then
                            tsmiNicoru.Text = "このコメントをニコる (" & clsCommon.selectComment.nicoru & ")"
                        Else
                            tsmiNicoru.Text = "このコメントをニコる (0)"
                        End If
                    End If
                    If nicoInfo.id Is Nothing OrElse nicoInfo.id.Length <= 0 Then
                        tsmiNicoru.Visible = False
                    End If
                End If
                If menu.Name = "tsmiCommentDetail" Then
                    If selectComment Is Nothing Then
                        menu.Visible = False
                    Else
                        menu.Visible = True
                    End If
                End If
            Next

            cmsComment.Show(lvCommentList, e.X, e.Y)

        End If
    End Sub
    ''' <summary>
    ''' Ctrl+A selects all rows through NativeMethods.SelectAllItems.
    ''' </summary>
    Private Sub lvCommentList_KeyDown(sender As Object, e As KeyEventArgs) Handles lvCommentList.KeyDown
        If e.Control AndAlso e.KeyCode = Keys.A Then
            NativeMethods.SelectAllItems(lvCommentList)
        End If

    End Sub

    ''' <summary>
    ''' The top-most choice takes effect at once and is stored in COMMENT_LIST_TOP_MOST.
    ''' </summary>
    Private Sub tsmiTopMost_CheckedChanged(sender As Object, e As EventArgs) Handles tsmiTopMost.CheckedChanged
        Me.TopMost = tsmiTopMost.Checked
        COMMENT_LIST_TOP_MOST = TopMost
    End Sub

    ''' <summary>
    ''' A double-click within one button width of the title bar's left end closes the form;
    ''' elsewhere it toggles maximize. mousePoint comes from the mouse-down before it.
    ''' </summary>
    Private Sub lblTitleBar_DoubleClick(sender As Object, e As EventArgs) Handles lblTitleBar.DoubleClick
        If mousePoint.X < picClose.Width Then
            Me.Close()
        Else
            If Me.WindowState = FormWindowState.Maximized Then
                Me.WindowState = FormWindowState.Normal
            Else
                Me.WindowState = FormWindowState.Maximized
            End If
        End If
    End Sub

    ''' <summary>
    ''' Grab point inside the label, used by MouseMove.
    ''' </summary>
    Private Sub lblTitleBar_MouseDown(sender As Object, e As MouseEventArgs) Handles lblTitleBar.MouseDown
        If (e.Button And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left Then
            mousePoint = New Point(e.X, e.Y)
        End If
    End Sub
    Dim mousePoint As Point
    ''' <summary>
    ''' Dragging moves the form by the pointer's offset from the grab point. For example, a grab at
    ''' X 50 and a pointer at X 60 moves the form 10 pixels right.
    ''' </summary>
    Private Sub lblTitleBar_MouseMove(sender As Object, e As MouseEventArgs) Handles lblTitleBar.MouseMove
        If (e.Button And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left Then
            Me.Left += e.X - mousePoint.X
            Me.Top += e.Y - mousePoint.Y
        End If

    End Sub


    Private Sub picClose_Click(sender As Object, e As EventArgs) Handles picClose.Click
        Me.Close()
    End Sub

    Private Sub picMax_Click(sender As Object, e As EventArgs) Handles picMax.Click
        If Me.WindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Normal
        Else
            Me.WindowState = FormWindowState.Maximized
        End If

    End Sub

    Private Sub picMin_Click(sender As Object, e As EventArgs) Handles picMin.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    ''' <summary>
    ''' Hovering lightens the button to gray 128 scaled by controlOpacity; leaving restores the 64
    ''' used in Load.
    ''' </summary>
    Private Sub picClose_MouseEnter(sender As Object, e As EventArgs) Handles picClose.MouseEnter
        picClose.BackColor = Color.FromArgb(128 * controlOpacity / 100, 128 * controlOpacity / 100, 128 * controlOpacity / 100)
    End Sub

    Private Sub picClose_MouseLeave(sender As Object, e As EventArgs) Handles picClose.MouseLeave
        picClose.BackColor = Color.FromArgb(64 * controlOpacity / 100, 64 * controlOpacity / 100, 64 * controlOpacity / 100)
    End Sub

    Private Sub picMax_MouseEnter(sender As Object, e As EventArgs) Handles picMax.MouseEnter
        picMax.BackColor = Color.FromArgb(128 * controlOpacity / 100, 128 * controlOpacity / 100, 128 * controlOpacity / 100)
    End Sub

    Private Sub picMax_MouseLeave(sender As Object, e As EventArgs) Handles picMax.MouseLeave
        picMax.BackColor = Color.FromArgb(64 * controlOpacity / 100, 64 * controlOpacity / 100, 64 * controlOpacity / 100)
    End Sub

    Private Sub picMin_MouseEnter(sender As Object, e As EventArgs) Handles picMin.MouseEnter
        picMin.BackColor = Color.FromArgb(128 * controlOpacity / 100, 128 * controlOpacity / 100, 128 * controlOpacity / 100)
    End Sub

    Private Sub picMin_MouseLeave(sender As Object, e As EventArgs) Handles picMin.MouseLeave
        picMin.BackColor = Color.FromArgb(64 * controlOpacity / 100, 64 * controlOpacity / 100, 64 * controlOpacity / 100)
    End Sub


    ''' <summary>
    ''' In virtual mode, each row the list needs is fetched from the cache by index.
    ''' </summary>
    Private Sub lvCommentList_RetrieveVirtualItem(sender As Object, e As RetrieveVirtualItemEventArgs) Handles lvCommentList.RetrieveVirtualItem
        e.Item = lvCommentListItems(e.ItemIndex)
    End Sub

    ''' <summary>
    ''' The shared selection is cleared as the menu closes.
    ''' </summary>
    Private Sub cmsComment_Closing(sender As Object, e As ToolStripDropDownClosingEventArgs) Handles cmsComment.Closing
        clsCommon.selectComment = Nothing
    End Sub

    Private Sub frmCommentList_Shown(sender As Object, e As EventArgs) Handles Me.Shown
    End Sub

    Private Sub tsmiCommentSearch_Click(sender As Object, e As EventArgs) Handles tsmiCommentSearch.Click
        commentPlayer.searchComment()
    End Sub

    Private Sub tsmiCommentSeek_Click(sender As Object, e As EventArgs) Handles tsmiCommentSeek.Click
        commentSeek()
    End Sub
    ''' <summary>
    ''' True while the pointer is over the list, which pauses auto-scroll.
    ''' </summary>
    Dim bMouseEnter As Boolean = False
    Private Sub lvCommentList_MouseEnter(sender As Object, e As EventArgs) Handles lvCommentList.MouseEnter
        bMouseEnter = True

    End Sub

    Private Sub lvCommentList_MouseLeave(sender As Object, e As EventArgs) Handles lvCommentList.MouseLeave
        bMouseEnter = False
    End Sub

    ''' <summary>
    ''' Trims the list once per layout request so its height is a whole number of rows. For example,
    ''' client height 400, top item at 25 and rows 18 high give (400 - 25) mod 18 = 15 pixels
    ''' removed. Drawing then goes to clsCommentListOwnerDraw with the emoji option.
    ''' </summary>
    Private Sub lvCommentList_DrawSubItem(sender As Object, e As DrawListViewSubItemEventArgs) Handles lvCommentList.DrawSubItem
        ' リストビューの高さを1行の整数倍に再調整
        If 0 < lvCommentList.Items.Count AndAlso bCommentListHeightAdjust Then
            bCommentListHeightAdjust = False
            Dim d As Integer = (lvCommentList.ClientSize.Height - lvCommentList.TopItem.Bounds.Top) Mod lvCommentList.TopItem.Bounds.Height
            If 0 < d Then
                lvCommentList.Height -= d
            End If
        End If

        ' 描画関数へ要求
        clsCommentListOwnerDraw.DrawSubItem(sender, e, COMMENT_LIST_COLOR_EMOJI, 2, 4)
    End Sub

    ''' <summary>
    ''' Closing the menu lets auto-scroll resume.
    ''' </summary>
    Private Sub cmsComment_Closed(sender As Object, e As ToolStripDropDownClosedEventArgs) Handles cmsComment.Closed
        isMenuPopup = False
    End Sub

    ''' <summary>
    ''' Nicoru is posted on a background STA thread, so the UI thread does not wait for it. It is
    ''' skipped in offline mode or without a nico id.
    ''' </summary>
    Private Sub tsmiNicoru_Click(sender As Object, e As EventArgs) Handles tsmiNicoru.Click
        If Not OFFLINE_MODE AndAlso nicoInfo.id.Length > 0 Then
            Dim arg As New clsNicoruPostArg
            arg.comment = selectComment
            arg.isCommentPlayer = False
            Dim t As New System.Threading.Thread(AddressOf nicoruPost)
            t.IsBackground = True
            t.SetApartmentState(System.Threading.ApartmentState.STA)
            t.Start(arg)
        End If
    End Sub

    ''' <summary>
    ''' OwnerDraw is on for the custom cells, so headers are handed back to default drawing.
    ''' </summary>
    Private Sub lvCommentList_DrawColumnHeader(sender As Object, e As DrawListViewColumnHeaderEventArgs) Handles lvCommentList.DrawColumnHeader
        e.DrawDefault = True
    End Sub
End Class
