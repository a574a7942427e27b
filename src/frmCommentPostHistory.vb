' Shows the comment post history held in clsCommon.commentPostHistoryList in a single shared
' window, and restores and saves the window's bounds and list column layout through clsCommon
' settings. Rows are built in the same order as the shared list, so a row index equals a list
' index; deleting and opening entries both depend on this. Opening an entry passes its path to
' mainWindow, either through its bookmark or m3u routines or by setting play-start fields. Timer1
' polls the public flags, so other code can request activation or a reload just by setting one.
Imports System.IO

Public Class frmCommentPostHistory
    ' フォームのインスタンスを一つにする
    Public Shared _instance As frmCommentPostHistory
    ''' <summary>
    ''' A new form is created whenever none exists or the previous one was disposed by closing, so
    ''' callers always get a usable window.
    ''' </summary>
    Public Shared ReadOnly Property Instance() As frmCommentPostHistory
        Get
            If _instance Is Nothing OrElse _instance.IsDisposed Then
                _instance = New frmCommentPostHistory()
            End If
            Return _instance
        End Get
    End Property
    ''' <summary>
    ''' Checks the same condition as Instance but never creates a form.
    ''' </summary>
    Public Shared ReadOnly Property isInstance() As Boolean
        Get
            If _instance Is Nothing OrElse _instance.IsDisposed Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' Must be assigned before an entry is opened, because every branch of selectFile calls into
    ''' it.
    ''' </summary>
    Public mainWindow As MainWindow
    ''' <summary>
    ''' Timer1_Tick clears this flag, then restores the window from minimized and activates it.
    ''' </summary>
    Public bTopMost As Boolean = False
    ''' <summary>
    ''' Timer1_Tick clears this flag, then rebuilds the list from the shared history.
    ''' </summary>
    Public bCommentReload As Boolean = False

    Private Sub frmCommentPostHistory_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '位置、大きさを復元する
        Me.Left = clsCommon.comment_post_history_list_left
        Me.Top = clsCommon.comment_post_history_list_top
        Me.Width = clsCommon.comment_post_history_list_width
        Me.Height = clsCommon.comment_post_history_list_height

        '文字色、文字の背景色、フォントを復元する
        Me.lvCommentList.Font = clsCommon.LIST_VIEW_FONT
        Me.lvCommentList.BackColor = clsCommon.COMMENT_LIST_BACK_COLOR
        Me.lvCommentList.ForeColor = clsCommon.COMMENT_LIST_FORE_COLOR

        'ListViewの幅を復元する
        Me.lvCommentList.Columns.Add("動画サイト", clsCommon.COMMENT_POST_HISTORY_LIST_VIEW_WIDTHS.Split(CChar(","))(0))
        Me.lvCommentList.Columns.Add("ファイル名", clsCommon.COMMENT_POST_HISTORY_LIST_VIEW_WIDTHS.Split(CChar(","))(1))
        Me.lvCommentList.Columns.Add("コメント", clsCommon.COMMENT_POST_HISTORY_LIST_VIEW_WIDTHS.Split(CChar(","))(2))
        Me.lvCommentList.Columns.Add("時間", clsCommon.COMMENT_POST_HISTORY_LIST_VIEW_WIDTHS.Split(CChar(","))(3))
        Me.lvCommentList.Columns.Add("投稿日時", clsCommon.COMMENT_POST_HISTORY_LIST_VIEW_WIDTHS.Split(CChar(","))(4))
        ' The whole ordering pass runs once per column. Each pass gives column idx the saved
        ' DisplayIndex and falls back to idx when an entry is not a number. For example,
        ' "4,0,1,2,3" moves the site column to the far right. An entry past the last column
        ' throws, and the outer Try swallows it.
        For i = 0 To Me.lvCommentList.Columns.Count - 1
            Try
                Dim idx = 0
                For Each sOrder As String In Split(clsCommon.COMMENT_POST_HISTORY_LIST_VIEW_COLUMN_ORDER, ",")
                    Try
                        Me.lvCommentList.Columns(idx).DisplayIndex = CInt(sOrder)
                    Catch ex As Exception
                        Me.lvCommentList.Columns(idx).DisplayIndex = idx
                    End Try
                    idx += 1
                Next
            Catch ex As Exception

            End Try
        Next

        Call loadCommentList()
    End Sub

    ''' <summary>
    ''' Clearing first makes this safe to call again on reload. The vpos value goes through
    ''' getFormatTime, and postDate is treated as Unix time.
    ''' </summary>
    Private Sub loadCommentList()
        '一覧を表示する
        Me.lvCommentList.Items.Clear()
        For Each h As clsCommentPostHistory In clsCommon.commentPostHistoryList
            Dim lvi As New ListViewItem
            lvi.Text = h.siteName
            lvi.SubItems.Add(IO.Path.GetFileName(h.filePath))
            lvi.SubItems.Add(h.comment)
            lvi.SubItems.Add(clsCommon.getFormatTime(h.vpos))
            lvi.SubItems.Add(clsCommon.convertUnixTime(h.postDate).ToString("yyyy/MM/dd HH:mm:ss"))
            Me.lvCommentList.Items.Add(lvi)
        Next
    End Sub
    ''' <summary>
    ''' Keeps the list filling the whole client area at every size.
    ''' </summary>
    Private Sub resizeControl()
        '一覧をリサイズする
        Me.lvCommentList.Left = 0
        Me.lvCommentList.Top = 0
        Me.lvCommentList.Width = Me.ClientSize.Width
        Me.lvCommentList.Height = Me.ClientSize.Height
    End Sub

    Private Sub frmCommentPostHistory_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Call resizeControl()
    End Sub

    ''' <summary>
    ''' Delete removes the selected rows after confirmation, Ctrl+A selects every row, and Enter
    ''' opens the first selected row.
    ''' </summary>
    Private Sub lvCommentList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvCommentList.KeyDown
        If e.KeyCode = Keys.Delete Then
            Call deleteFile()
        End If
        If e.Control AndAlso e.KeyCode = Keys.A Then
            For Each lvi As ListViewItem In lvCommentList.Items
                lvi.Selected = True
            Next
        End If
        If e.KeyCode = Keys.Enter Then
            Call selectFile()
        End If
    End Sub

    Private Sub deleteFile()
        If lvCommentList.SelectedItems.Count > 0 Then
            ' DefaultButton2 makes No the default answer, so pressing Enter does not delete.
            If MsgBox("削除してもよろしいですか？", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
                ' Walks backwards so that removing row i never shifts rows still to be visited.
                ' This keeps each row index equal to its list index for RemoveAt(i).
                For i As Integer = lvCommentList.Items.Count - 1 To 0 Step -1
                    Dim lvi As ListViewItem = lvCommentList.Items(i)
                    If lvi.Selected Then
                        lvCommentList.Items.Remove(lvi)
                        clsCommon.commentPostHistoryList.RemoveAt(i)
                    End If
                Next
            End If
        End If

    End Sub

    Private Sub lvCommentList_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvCommentList.MouseDoubleClick
        Call selectFile()
    End Sub

    ''' <summary>
    ''' Only the first selected row in display order is opened. Its history object is found by using
    ''' the row position as an index into the shared list.
    ''' </summary>
    Private Sub selectFile()
        '選択されているファイルを開く
        If lvCommentList.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        Dim selectHistory As clsCommentPostHistory = Nothing
        Dim idx As Integer = 0
        For Each lvi As ListViewItem In lvCommentList.Items
            If lvi.Selected Then
                selectHistory = clsCommon.commentPostHistoryList(idx)
                Exit For
            End If
            idx += 1
        Next

        If selectHistory Is Nothing Then
            Exit Sub
        End If
        If selectHistory.filePath Is Nothing Then
            Exit Sub
        End If

        ' The extension decides the route, case-insensitively: .cbm opens as a bookmark, .m3u and
        ' .m3u8 open as a stream, and anything else plays as a file. Every route first calls
        ' bookmarkHistoryAdd.
        If IO.Path.GetExtension(selectHistory.filePath).ToLower = ".cbm" Then
            '登録だけはするけどブックマークからは追加しない項目なのでここで登録しちゃう
            clsCommon.bookmarkHistoryAdd(mainWindow)

            'ブックマークの場合
            Call mainWindow.bookmarkOpenCore(selectHistory.filePath)
        ElseIf IO.Path.GetExtension(selectHistory.filePath).ToLower = ".m3u" OrElse IO.Path.GetExtension(selectHistory.filePath).ToLower = ".m3u8" Then
            '登録だけはするけどブックマークからは追加しない項目なのでここで登録しちゃう
            clsCommon.bookmarkHistoryAdd(mainWindow)

            'ストリームの場合
            Call mainWindow.m3uOpenCore(selectHistory.filePath)

        Else
            '登録だけはするけどブックマークからは追加しない項目なのでここで登録しちゃう
            clsCommon.bookmarkHistoryAdd(mainWindow)

            ' The start time in seconds is vpos × 10 / 1000. For example, vpos 12345 gives 123.45.
            clsCommon.playStatus = New clsPlayStatus With {.playingMovieFilePath = selectHistory.filePath, .playingTime = (selectHistory.vpos * 10) / 1000}
            clsCommon.bPlayStatusWaiting = True

            Dim playList As New List(Of String)
            playList.Add(selectHistory.filePath)

            ' Switches sequential play off and empties its queue under the syncPlayNext lock
            ' before handing over the new list.
            SyncLock clsCommon.syncPlayNext
                clsCommon.seqPlayFlg = False
                clsCommon.seqPlayList.Clear()
            End SyncLock

            ' Sets the single-file list on mainWindow together with bPlayStart. The play list form
            ' is flagged for a redraw only if it already exists, so this never creates it.
            mainWindow.bStreamingStopFlag = True
            mainWindow.bPlayStart = True
            mainWindow.playStartFiles = playList
            If frmPlayList.isInstance Then
                frmPlayList.Instance.bDrawPlayingFileList = True
            End If
        End If


    End Sub

    Private Sub frmCommentPostHistory_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        '位置、大きさを保存する
        If Me.WindowState = FormWindowState.Normal Then
            clsCommon.comment_post_history_list_left = Me.Left
            clsCommon.comment_post_history_list_top = Me.Top
            clsCommon.comment_post_history_list_width = Me.Width
            clsCommon.comment_post_history_list_height = Me.Height
        End If

        'ListViewの幅を保存する
        Dim widths As String = ""
        Dim iCount As Integer
        ' Builds the same comma-separated width format that Load reads back.
        For iCount = 0 To Me.lvCommentList.Columns.Count - 1
            If widths.Length > 0 Then
                widths += ","
            End If
            widths &= Me.lvCommentList.Columns(iCount).Width
        Next
        clsCommon.COMMENT_POST_HISTORY_LIST_VIEW_WIDTHS = widths

        ' Stores each column's DisplayIndex in column order; Load reapplies entry idx to column
        ' idx.
        Dim s = ""
        For Each column As ColumnHeader In Me.lvCommentList.Columns
            If s.Length > 0 Then
                s += ","
            End If
            s &= column.DisplayIndex
        Next
        clsCommon.COMMENT_POST_HISTORY_LIST_VIEW_COLUMN_ORDER = s
    End Sub

    ''' <summary>
    ''' Each flag is reset before its action runs, so a single request is handled on one tick.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If bTopMost Then
            bTopMost = False
            If Me.WindowState = FormWindowState.Minimized Then Me.WindowState = FormWindowState.Normal
            Me.Activate()
        End If
        If bCommentReload Then
            bCommentReload = False
            Call loadCommentList()
        End If
    End Sub

    Private Sub tsmiOpen_Click(sender As Object, e As EventArgs) Handles tsmiOpen.Click
        selectFile()
    End Sub

    Private Sub tsmiDelete_Click(sender As Object, e As EventArgs) Handles tsmiDelete.Click
        deleteFile()
    End Sub
End Class
