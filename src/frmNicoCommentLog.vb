''' <summary>
''' A dialog that picks a start date, start time and comment count for fetching logged comments of
''' the current video, then passes the count and the Unix start time to commentPlayer.getLogComment.
''' The shared Instance property keeps one live form and builds a new one after disposal. The start
''' date can be changed with the date picker, by dragging or wheeling over a strip that draws months
''' at one pixel per day, and by Timer1 continuing a drag; each path clamps the date between
''' firstRetrieve and Now. Closing is cancelled unless a button path clears bCloseCancel, and the
''' last choices are saved to clsCommon on close and restored on Load. commentPlayer must be
''' assigned before either fetch button is pressed.
''' </summary>
Public Class frmNicoCommentLog

    Public Shared _instance As frmNicoCommentLog 'シングルトン
    ''' <summary>
    ''' Start of the fetch range as returned by clsCommon.getUnixTime, filled in by getComment.
    ''' </summary>
    Public minDate As Long
    Public getCnt As Integer
    ''' <summary>
    ''' Set by the caller; both fetch buttons call into it and getComment reads bPlaying from it.
    ''' </summary>
    Public commentPlayer As CommentPlayerWindow
    ''' <summary>
    ''' While True, FormClosing cancels every close, so the form stays open; only btnCancel and the
    ''' closing path of getComment set it False.
    ''' </summary>
    Private bCloseCancel As Boolean = True
    Private bMouseDown As Boolean = False
    Private prevMouseX As Integer = 0
    ''' <summary>
    ''' Day step from the last drag move; Timer1 shrinks it by one toward zero and shifts the date
    ''' by it each tick.
    ''' </summary>
    Private kansei As Integer = 0

    ''' <summary>
    ''' Creates the form on first use or after it has been disposed, so callers always get a usable
    ''' instance.
    ''' </summary>
    Public Shared ReadOnly Property Instance() As frmNicoCommentLog
        Get
            If _instance Is Nothing OrElse _instance.IsDisposed Then
                _instance = New frmNicoCommentLog
            End If
            Return _instance
        End Get
    End Property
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
    ''' When a close is allowed, stores the chosen date, count index and clear flag so the next Load
    ''' can restore them.
    ''' </summary>
    Private Sub frmNicoCommentLog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If bCloseCancel Then
            e.Cancel = True
            Exit Sub
        End If
        clsCommon.prevNicoLogDateTime = dtpDateStart.Value
        clsCommon.prevNicoLogGetCntSelectedIndex = cbGetCnt.SelectedIndex
        clsCommon.prevNicoLogClear = cbCommentClear.Checked

    End Sub

    ''' <summary>
    ''' The five count choices are added before the saved index is restored, because setting
    ''' SelectedIndex on an empty list throws.
    ''' </summary>
    Private Sub frmNicoCommentLog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.DialogResult = System.Windows.Forms.DialogResult.None

        cbGetCnt.Items.Add("1000")
        cbGetCnt.Items.Add("2000")
        cbGetCnt.Items.Add("3000")
        cbGetCnt.Items.Add("4000")
        cbGetCnt.Items.Add("5000")
        cbGetCnt.SelectedIndex = 0

        dtpDateStart.Value = clsCommon.prevNicoLogDateTime
        ' The time picker is reset to midnight on every open; only the date part of the saved
        ' value is kept.
        dtpTimeStart.Value = clsCommon.prevNicoLogDateTime.ToString("yyyy/MM/dd") & " 00:00:00"

        cbGetCnt.SelectedIndex = clsCommon.prevNicoLogGetCntSelectedIndex
        cbCommentClear.Checked = clsCommon.prevNicoLogClear


        ' With no known posting date the label stays blank and the date clamps against
        ' firstRetrieve are skipped.
        If clsCommon.nicoInfo.firstRetrieve Is Nothing Then
            lblMessage.Text = ""
        Else
            lblMessage.Text = "動画投稿日：" & CDate(clsCommon.nicoInfo.firstRetrieve).ToString("yyyy/MM/dd HH:mm:ss")
        End If


    End Sub

    ''' <summary>
    ''' Fetches and closes the dialog, because getComment(True) leaves bCloseCancel False.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        If getComment(True) Then
            clsCommon.youtubeInfo = New clsYoutubeInfo
            clsCommon.nicoLiveInfo = New clsNicoLiveInfo
            clsCommon.himaInfo = New clsHimaInfo
            clsCommon.nicoLiveInfo = New clsNicoLiveInfo
            commentPlayer.getLogComment(getCnt, minDate)
        End If
    End Sub

    ''' <summary>
    ''' Fetches but keeps the dialog open: getComment(False) sets bCloseCancel True, so its Close
    ''' call is cancelled in FormClosing.
    ''' </summary>
    Private Sub btnCommentGet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCommentGet.Click
        If getComment(False) Then
            clsCommon.youtubeInfo = New clsYoutubeInfo
            clsCommon.nicoLiveInfo = New clsNicoLiveInfo
            clsCommon.himaInfo = New clsHimaInfo
            clsCommon.nicoLiveInfo = New clsNicoLiveInfo
            commentPlayer.getLogComment(getCnt, minDate)
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the inputs were read and the window step ran; a missing video id or
    ''' any exception shows a message and returns False, so the callers skip the fetch.
    ''' </summary>
    Private Function getComment(ByVal bWindowClose As Boolean) As Boolean
        Try
            If clsCommon.nicoInfo.id.Length = 0 Then
                MsgBox("ニコニコ動画の動画IDを取得していません。", MsgBoxStyle.Critical)
                Return False
            End If
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            ' Joins the date picker's date with the time picker's time into one string, parses it
            ' and converts it to Unix time.
            minDate = clsCommon.getUnixTime(DateTime.Parse(dtpDateStart.Value.ToString("yyyy/MM/dd") & " " & dtpTimeStart.Value.ToString("HH:mm:ss")))
            ' A non-numeric count throws here and ends in the Catch below.
            getCnt = CInt(cbGetCnt.Text)
            If cbCommentClear.Checked Then
                Dim ccl As New List(Of clsComment)
                Dim bSyncLock As Boolean = False

                Try
                    ' The list is swapped only while holding syncCommentList, so code locking the
                    ' same object sees either the old or the new empty list.
                    System.Threading.Monitor.Enter(clsCommon.syncCommentList, bSyncLock)
                    clsCommon.commentList = ccl
                    System.Threading.Monitor.Exit(clsCommon.syncCommentList)

                Catch ex As Exception
                    ' Releases the lock only if Enter actually took it.
                    If bSyncLock Then
                        System.Threading.Monitor.Exit(clsCommon.syncCommentList)
                    End If
                End Try


                Dim l As Long
                clsCommon.getCurrentPosition(l)
                ' Divides the position by 10,000; for example 50,000,000 becomes 5,000.
                clsCommon.currentPositionMilliseconds = CLng(l / 1000 / 10)
                ' A playing player resets sw, a stopped one restarts it.
                If commentPlayer.bPlaying Then
                    clsCommon.sw.Reset()
                Else
                    clsCommon.sw.Restart()
                End If

                ' After the list is emptied, the player's comment position is rewound to match.
                commentPlayer.commentPositionReset()
            End If
            ' True closes for real; False makes the following Close a no-op through FormClosing.
            bCloseCancel = Not bWindowClose
            Me.Close()
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Clears the guard so the close goes through and FormClosing saves the current choices.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        bCloseCancel = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' A left press starts a drag and zeroes kansei, stopping any movement Timer1 is still
    ''' applying.
    ''' </summary>
    Private Sub pbDateScroll_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbDateScroll.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            bMouseDown = True
            prevMouseX = e.X
            kansei = 0
        End If
    End Sub

    ''' <summary>
    ''' Each pixel of horizontal movement is one day, and moving left goes forward in time: from x
    ''' 100 to x 95 adds 5 days and sets kansei to 5.
    ''' </summary>
    Private Sub pbDateScroll_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbDateScroll.MouseMove
        If bMouseDown Then
            kansei = prevMouseX - e.X
            dtpDateStart.Value = DateAdd(DateInterval.Day, prevMouseX - e.X, dtpDateStart.Value)
            If Not clsCommon.nicoInfo.firstRetrieve Is Nothing Then
                If dtpDateStart.Value < clsCommon.nicoInfo.firstRetrieve Then
                    dtpDateStart.Value = clsCommon.nicoInfo.firstRetrieve
                End If
            End If
            If dtpDateStart.Value > Now() Then
                dtpDateStart.Value = Now()
            End If
            prevMouseX = e.X
        End If
    End Sub

    Private Sub pbDateScroll_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbDateScroll.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            bMouseDown = False
        End If
    End Sub

    ''' <summary>
    ''' Draws the date strip with the selected date on the centre line, one pixel per day, months in
    ''' alternating shades with the month number and, for January, the year.
    ''' </summary>
    Private Sub pbDateScroll_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pbDateScroll.Paint
        Dim g As Drawing.Graphics = e.Graphics
        Dim font As New Drawing.Font("MS UI Gothic", 14)
        Dim smallFont As New Drawing.Font("MS UI Gothic", 10)
        Dim s As SizeF
        Dim backColor As Drawing.Brush
        Dim foreColor As Drawing.Brush
        Dim start As Integer
        Dim end_ As Integer
        Dim work As DateTime

        g.FillRectangle(Drawing.Brushes.LightGray, New RectangleF(0, 0, pbDateScroll.Width, pbDateScroll.Height))

        If dtpDateStart.Value.Month Mod 2 = 0 Then
            backColor = Drawing.SystemBrushes.ControlLight
            foreColor = Drawing.SystemBrushes.ControlDarkDark
        Else
            backColor = Drawing.Brushes.LightGray
            foreColor = Drawing.SystemBrushes.ControlDarkDark
        End If
        ' Left edge of the current month: for a 200-pixel strip on day 16, 100 - 15 = 85, so a
        ' 31-day month spans pixels 85 to 116.
        start = CInt(pbDateScroll.Width / 2 - DateDiff(DateInterval.Day, New DateTime(dtpDateStart.Value.Year, dtpDateStart.Value.Month, 1), dtpDateStart.Value))
        end_ = start + DateTime.DaysInMonth(dtpDateStart.Value.Year, dtpDateStart.Value.Month)
        g.FillRectangle(backColor, New RectangleF(start, 0, DateTime.DaysInMonth(dtpDateStart.Value.Year, dtpDateStart.Value.Month), pbDateScroll.Height))
        s = g.MeasureString(dtpDateStart.Value.Month, font)
        g.DrawString(dtpDateStart.Value.Month, font, foreColor, New Point(CInt(start + (DateTime.DaysInMonth(dtpDateStart.Value.Year, dtpDateStart.Value.Month) - s.Width) / 2), CInt((pbDateScroll.Height - s.Height) / 2)))
        If dtpDateStart.Value.Month = 1 Then
            g.DrawString(dtpDateStart.Value.Year, smallFont, Drawing.Brushes.White, New Point(CInt(start + (DateTime.DaysInMonth(dtpDateStart.Value.Year, dtpDateStart.Value.Month) - g.MeasureString(dtpDateStart.Value.Year, smallFont).Width) / 2), 0))
        End If
        ' Steps back a month at a time, subtracting each month's length from start, until a band
        ' reaches past the left edge.
        work = dtpDateStart.Value
        Do
            work = DateAdd(DateInterval.Month, -1, work)
            start -= DateTime.DaysInMonth(work.Year, work.Month)
            If work.Month Mod 2 = 0 Then
                backColor = Drawing.SystemBrushes.ControlLight
                foreColor = Drawing.SystemBrushes.ControlDarkDark
            Else
                backColor = Drawing.Brushes.LightGray
                foreColor = Drawing.SystemBrushes.ControlDarkDark
            End If
            g.FillRectangle(backColor, New RectangleF(start, 0, DateTime.DaysInMonth(work.Year, work.Month), pbDateScroll.Height))
            s = g.MeasureString(work.Month, font)
            g.DrawString(work.Month, font, foreColor, New Point(CInt(start + (DateTime.DaysInMonth(work.Year, work.Month) - s.Width) / 2), CInt((pbDateScroll.Height - s.Height) / 2)))


            If work.Month = 1 Then
                g.DrawString(work.Year, smallFont, Drawing.Brushes.White, New Point(CInt(start + (DateTime.DaysInMonth(work.Year, work.Month) - g.MeasureString(work.Year, smallFont).Width) / 2), 0))
            End If
        Loop While (start >= 0)

        ' Steps forward from end_, drawing bands until one has been drawn starting beyond the
        ' right edge.
        work = dtpDateStart.Value
        Do
            work = DateAdd(DateInterval.Month, 1, work)
            If work.Month Mod 2 = 0 Then
                backColor = Drawing.SystemBrushes.ControlLight
                foreColor = Drawing.SystemBrushes.ControlDarkDark
            Else
                backColor = Drawing.Brushes.LightGray
                foreColor = Drawing.SystemBrushes.ControlDarkDark
            End If
            g.FillRectangle(backColor, New RectangleF(end_, 0, DateTime.DaysInMonth(work.Year, work.Month), pbDateScroll.Height))
            s = g.MeasureString(work.Month, font)
            g.DrawString(work.Month, font, foreColor, New Point(CInt(end_ + (DateTime.DaysInMonth(work.Year, work.Month) - s.Width) / 2), CInt((pbDateScroll.Height - s.Height) / 2)))
            If work.Month = 1 Then
                g.DrawString(work.Year, smallFont, Drawing.Brushes.White, New Point(CInt(end_ + (DateTime.DaysInMonth(work.Year, work.Month) - g.MeasureString(work.Year, smallFont).Width) / 2), 0))
            End If
            If end_ > pbDateScroll.Width Then
                Exit Do
            End If
            end_ += DateTime.DaysInMonth(work.Year, work.Month)
        Loop

        ' Dotted white line at the centre marks the selected date.
        Dim p As New Drawing.Pen(Drawing.Brushes.White, 3)
        p.DashStyle = Drawing.Drawing2D.DashStyle.Dot
        g.DrawLine(p, New Point(CInt(pbDateScroll.Width / 2), 0), New Point(CInt(pbDateScroll.Width / 2), pbDateScroll.Height))
        p.Dispose()
        smallFont.Dispose()
        font.Dispose()
    End Sub

    ''' <summary>
    ''' Continues a drag after the last move: kansei 5 shifts the date by 4, 3, 2 and 1 days on
    ''' later ticks, 10 days in all, then stops at zero.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If kansei <> 0 Then
            If kansei < 0 Then
                kansei += 1
            Else
                kansei -= 1
            End If
            dtpDateStart.Value = DateAdd(DateInterval.Day, kansei, dtpDateStart.Value)
            If Not clsCommon.nicoInfo.firstRetrieve Is Nothing Then
                If dtpDateStart.Value < clsCommon.nicoInfo.firstRetrieve Then
                    dtpDateStart.Value = clsCommon.nicoInfo.firstRetrieve
                End If
            End If
            If dtpDateStart.Value > Now() Then
                dtpDateStart.Value = Now()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Every date change, from any path, repaints the strip so it follows the picker.
    ''' </summary>
    Private Sub dtpDateStart_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpDateStart.ValueChanged
        pbDateScroll.Refresh()
    End Sub

    ''' <summary>
    ''' Wheel up moves one day earlier, wheel down one day later, with the same clamps as dragging.
    ''' </summary>
    Private Sub frmNicoCommentLog_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        If e.Delta > 0 Then
            dtpDateStart.Value = DateAdd(DateInterval.Day, -1, dtpDateStart.Value)
        Else
            dtpDateStart.Value = DateAdd(DateInterval.Day, 1, dtpDateStart.Value)
        End If
        If Not clsCommon.nicoInfo.firstRetrieve Is Nothing Then
            If dtpDateStart.Value < clsCommon.nicoInfo.firstRetrieve Then
                dtpDateStart.Value = clsCommon.nicoInfo.firstRetrieve
            End If
        End If
        If dtpDateStart.Value > Now() Then
            dtpDateStart.Value = Now()
        End If
    End Sub
End Class
