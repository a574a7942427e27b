' Lets the user pick a channel and a start and end time, downloads the comments posted in that
' window, and hands them to the comment player as one packet XML. There are two routes: a single
' request to a past-log XML API, or a niconico route that scrapes the channel page for a matching
' broadcast, reads its embedded JSON, opens a viewing WebSocket and, once that socket reports a
' room, a comment WebSocket. On the WebSocket route btnConnect_Click stays blocked in DoEvents
' loops while the async receive loops fill destDoc, cnList and edt. During that time Timer1 pages
' backwards with thread requests until no older comment arrives. Both routes then keep only chats
' at or after the start, sort them, optionally recompute vpos, pass the XML to loadComment and
' close the form. Settings are restored on load and written back to clsCommon on closing, and a
' dropped URL, shortcut file or .ts file can fill in the channel and times.
Imports System.Text
Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions
Imports System.Runtime.Serialization.Json
Imports System.Net.WebSockets

Public Class frmLogDownload
    ''' <summary>
    ''' Backing field for the single form instance; it is public, so other code can read it
    ''' directly, but only Instance replaces a disposed form.
    ''' </summary>
    Public Shared _instance As frmLogDownload

    ''' <summary>
    ''' Returns the live form, creating a new one when none exists yet or the previous one was
    ''' closed and disposed, so callers never receive a disposed form.
    ''' </summary>
    Public Shared ReadOnly Property Instance As frmLogDownload
        Get
            If _instance Is Nothing OrElse _instance.IsDisposed Then
                _instance = New frmLogDownload
            End If
            Return _instance
        End Get
    End Property

    ''' <summary>
    ''' Reports whether a usable form exists without creating one, unlike Instance; a disposed form
    ''' counts as absent.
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
    ''' Player that receives the finished comment XML in loadComment; it must be set before a
    ''' download completes, since loadComment calls it directly.
    ''' </summary>
    Public commentPlayer As CommentPlayerWindow
    ''' <summary>
    ''' Used by loadComment for its loading message and save counter, so it must also be set before
    ''' a download completes.
    ''' </summary>
    Public mainWindow As MainWindow

    ''' <summary>
    ''' Set by Cancel and by closing; every wait loop in btnConnect_Click tests it, and it is
    ''' cleared at the start of each WebSocket download.
    ''' </summary>
    Public bCancel As Boolean = False

    ''' <summary>
    ''' When raised, the next Timer1 tick restores the window from minimized and activates it, then
    ''' lowers the flag so this happens once per request.
    ''' </summary>
    Public bTopMost As Boolean = False
    ''' <summary>
    ''' Close request polled by Timer1, which closes the form on the next tick after it is set.
    ''' </summary>
    Public bWindowClose As Boolean = False

    ''' <summary>
    ''' Target address. In btnConnect_Click it becomes the scraped broadcast address plus a
    ''' start_date/end_date query; on the API route it becomes a log path whose last two segments
    ''' are the channel and the start-end range.
    ''' </summary>
    Public url As String

    ''' <summary>
    ''' Remembered from DragEnter so that DragDrop knows whether the payload is a URL or a file
    ''' list.
    ''' </summary>
    Private bDropUrl As Boolean = False

    ''' <summary>
    ''' Service id read from a dropped or playing .ts file; zero means none. A download binds it to
    ''' the chosen channel in sidBindJkList, so the next .ts file with that id selects the channel
    ''' automatically.
    ''' </summary>
    Private channelSid As Integer = 0

    ''' <summary>
    ''' Connection state for the WebSocket route. btnConnect_Click replaces it with a fresh object
    ''' on each run, and the receive loops, Timer1 helpers and request builders all read and write
    ''' it.
    ''' </summary>
    Private connectInfo As New clsConnectInfo()

    ''' <summary>
    ''' Viewing socket: it carries the startWatching, keepSeat and pong messages and delivers the
    ''' room message that leads to the comment socket.
    ''' </summary>
    Private _view_ws As MyWebSocket.ClientWebSocket2 = Nothing
    ''' <summary>
    ''' Comment socket, opened once the view socket reports a room; thread requests go out on it and
    ''' chats come back on it.
    ''' </summary>
    Private _comment_ws As MyWebSocket.ClientWebSocket2 = Nothing
    ''' <summary>
    ''' True only while the WebSocket download in btnConnect_Click runs. Timer1 sends paging
    ''' requests, keepSeat and empty messages only while it is set, and the Finally block clears it.
    ''' </summary>
    Private bNiconamaCommentDownloading As Boolean = False

    ''' <summary>
    ''' Time on sw, in milliseconds, of the last frame received on the comment socket.
    ''' </summary>
    Private read_last_time As Long

    ''' <summary>
    ''' Value of read_last_time when the last page was processed; a larger read_last_time means data
    ''' has arrived since then.
    ''' </summary>
    Private prev_read_last_time As Long
    ''' <summary>
    ''' Clock behind read_last_time, restarted on each WebSocket download.
    ''' </summary>
    Private sw As Stopwatch = New Stopwatch

    ''' <summary>
    ''' Separate clock for keepSeat and empty-message spacing, also restarted on each download.
    ''' </summary>
    Private connectStopWatch As Stopwatch = New Stopwatch

    ''' <summary>
    ''' Collects every chat from the comment socket under a packet root; after the download it is
    ''' filtered, sorted and loaded into the player.
    ''' </summary>
    Private destDoc As New Xml.XmlDocument
    ''' <summary>
    ''' Value of edt when the last page was requested; if edt is unchanged at the next check, the
    ''' download ends.
    ''' </summary>
    Private prevEdt As String = ""
    ''' <summary>
    ''' Oldest chat date seen so far, used as the when value of the next thread request. Field
    ''' initializers run in order, so connectInfo above already exists here; each download resets
    ''' this to the requested end time.
    ''' </summary>
    Private edt As String = connectInfo.endDateTime
    ''' <summary>
    ''' Number of chats at or after the start time, shown in the status bar.
    ''' </summary>
    Private chatCnt As Integer = 0

    ''' <summary>
    ''' Chats received since the last page flush, waiting to be shown in the list view.
    ''' </summary>
    Private cnList As New List(Of Xml.XmlNode)

    ''' <summary>
    ''' Time on connectStopWatch of the last keepSeat sent by sendPingForNiconama.
    ''' </summary>
    Private prevPingSend As Long = 0
    ''' <summary>
    ''' Time on connectStopWatch of the last empty message sent on the comment socket.
    ''' </summary>
    Private prevEmptyMessageSend As Long = 0

    ''' <summary>
    ''' Accepts files as Copy and browser URLs as Link, recording which kind arrived so DragDrop can
    ''' branch on it; any other data is refused.
    ''' </summary>
    Private Sub frmLogDownload_DragEnter(sender As Object, e As DragEventArgs) Handles Me.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
            bDropUrl = False
        ElseIf e.Data.GetDataPresent("UniformResourceLocator") Or e.Data.GetDataPresent("UniformResourceLocatorW") Then
            e.Effect = DragDropEffects.Link
            bDropUrl = True
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub frmLog_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' ends the wait loops of a download still running
        bCancel = True

        ' Saves every form choice to clsCommon so that frmLog_Load can restore it the next time
        ' the form opens.
        clsCommon.logChannel = cbChannel.SelectedIndex
        clsCommon.logDateStart = dtpDateStart.Value
        clsCommon.logTimeStart = dtpTimeStart.Value
        clsCommon.logDateEnd = dtpDateEnd.Value
        clsCommon.logTimeEnd = dtpTimeEnd.Value
        clsCommon.logAutoEndDateTime = cbAutoEndDateTime.Checked
        clsCommon.bLogDownloadVposRecompute = cbLogDownloadVposRecompute.Checked
        clsCommon.bUseTVRemotePlusAPI = cbUseTVRemotePlusAPI.Checked
    End Sub

    ''' <summary>
    ''' Fills clsCommon.channelNameList from a fixed XML channel table. If parsing fails it retries
    ''' once with each &amp; escaped as &amp;amp;. A second failure, or a channel whose name or
    ''' video element has no text, makes it return False. Each channel, radio_channel or bs_channel
    ''' child adds one clsChannel in document order, and the cbChannel index numbers used elsewhere
    ''' refer to that order.
    ''' </summary>
    Private Function getChannelList() As Boolean
        Try
            'チャンネル情報
            Dim strResponse As String
            strResponse = "" + _
           "<?xml version=""1.0"" encoding=""UTF-8""?>" + _
           "<channels status=""ok"">" + _
           "  <channel>" + _
           "    <id>1</id>" + _
           "    <no>1</no>" + _
           "    <name>NHK 総合</name>" + _
           "    <video>jk1</video>" + _
           "    <thread>" + _
           "      <id></id>" + _
           "      <last_res></last_res>" + _
           "      <force>0</force>" + _
           "    </thread>" + _
           "  </channel>" + _
           "  <channel>" + _
           "    <id>2</id>" + _
           "    <no>2</no>" + _
           "    <name>Eテレ</name>" + _
           "    <video>jk2</video>" + _
           "    <thread>" + _
           "      <id></id>" + _
           "      <last_res></last_res>" + _
           "      <force>0</force>" + _
           "    </thread>" + _
           "  </channel>" + _
           "  <channel>" + _
           "    <id>4</id>" + _
           "    <no>4</no>" + _
           "    <name>日本テレビ</name>" + _
           "    <video>jk4</video>" + _
           "    <thread>" + _
           "      <id></id>" + _
           "      <last_res></last_res>" + _
           "      <force>0</force>" + _
           "    </thread>" + _
           "  </channel>" + _
           "  <channel>" + _
           "    <id>5</id>" + _
           "    <no>5</no>" + _
           "    <name>テレビ朝日</name>" + _
           "    <video>jk5</video>" + _
           "    <thread>" + _
           "      <id></id>" + _
           "      <last_res></last_res>" + _
           "      <force>0</force>" + _
           "    </thread>" + _
           "  </channel>" + _
           "  <channel>" + _
           "    <id>6</id>" + _
           "    <no>6</no>" + _
           "    <name>TBS テレビ</name>" + _
           "    <video>jk6</video>" + _
           "    <thread>" + _
           "      <id></id>" + _
           "      <last_res></last_res>" + _
           "      <force>0</force>" + _
           "    </thread>" + _
           "  </channel>" + _
           "  <channel>" + _
           "    <id>7</id>" + _
           "    <no>7</no>" + _
           "    <name>テレビ東京</name>" + _
           "    <video>jk7</video>" + _
           "    <thread>" + _
           "      <id></id>" + _
           "      <last_res></last_res>" + _
           "      <force>0</force>" + _
           "    </thread>" + _
           "  </channel>" + _
           "  <channel>" + _
           "    <id>8</id>" + _
           "    <no>8</no>" + _
           "    <name>フジテレビ</name>" + _
           "    <video>jk8</video>" + _
           "    <thread>" + _
           "      <id></id>" + _
           "      <last_res></last_res>" + _
           "      <force>0</force>" + _
           "    </thread>" + _
           "  </channel>" + _
           "  <channel>" + _
           "    <id>9</id>" + _
           "    <no>9</no>" + _
           "    <name>TOKYO MX</name>" + _
           "    <video>jk9</video>" + _
           "    <thread>" + _
           "      <id></id>" + _
           "      <last_res></last_res>" + _
           "      <force>0</force>" + _
           "    </thread>" + _
           "  </channel>" + _
           "  <channel>" + _
           "    <id>211</id>" + _
           "    <no>211</no>" + _
           "    <name>BS11</name>" + _
           "    <video>jk211</video>" + _
           "    <thread>" + _
           "      <id></id>" + _
           "      <last_res></last_res>" + _
           "      <force>0</force>" + _
           "    </thread>" + _
           "  </channel>" + _
           "  <channel>" + _
           "    <id>101</id>" + _
           "    <no>101</no>" + _
           "    <name>NHK BS1</name>" + _
           "    <video>jk101</video>" + _
           "    <thread>" + _
           "      <id></id>" + _
           "      <last_res></last_res>" + _
           "      <force>0</force>" + _
           "    </thread>" + _
           "  </channel>" + _
           "</channels>"

            Dim doc As New Xml.XmlDocument
            Try
                doc.LoadXml(strResponse)
            Catch ex As Exception
                ' A bare ampersand makes LoadXml throw; escaping all of them gives the second
                ' parse a chance to succeed.
                strResponse = strResponse.Replace("&", "&amp;")
                doc.LoadXml(strResponse)
            End Try

            ' The list is cleared before filling, so an error partway through leaves only the
            ' channels read before it.
            clsCommon.channelNameList.Clear()

            For Each node As Xml.XmlElement In doc.DocumentElement.ChildNodes
                If node.Name = "channel" Or node.Name = "radio_channel" Or node.Name = "bs_channel" Then
                    Dim pn As New clsChannel
                    pn.name = node.SelectSingleNode("name").FirstChild.Value
                    pn.video = node.SelectSingleNode("video").FirstChild.Value
                    clsCommon.channelNameList.Add(pn)
                End If
            Next
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Restores the saved choices into the controls and builds the list view columns. The channel
    ''' list is built only when it is empty, so it is read once and then shared by later openings of
    ''' the form.
    ''' </summary>
    Private Sub frmLog_Load(sender As Object, e As EventArgs) Handles Me.Load
        DialogResult = DialogResult.None

        If clsCommon.channelNameList.Count = 0 Then
            getChannelList()
        End If

        For Each pn As clsChannel In clsCommon.channelNameList
            cbChannel.Items.Add(pn.name)
        Next
        ' An index in channelNameList order, saved by frmLog_FormClosing.
        cbChannel.SelectedIndex = clsCommon.logChannel

        dtpDateStart.Value = clsCommon.logDateStart
        dtpTimeStart.Value = clsCommon.logTimeStart
        dtpDateEnd.Value = clsCommon.logDateEnd
        dtpTimeEnd.Value = clsCommon.logTimeEnd
        cbAutoEndDateTime.Checked = clsCommon.logAutoEndDateTime
        cbLogDownloadVposRecompute.Checked = clsCommon.bLogDownloadVposRecompute
        cbUseTVRemotePlusAPI.Checked = clsCommon.bUseTVRemotePlusAPI

        ' LIST_VIEW_WIDTHS is comma-separated; the five columns take its first five entries in
        ' order, so it must hold at least five.
        lvCommentList.Columns.Add("", clsCommon.LIST_VIEW_WIDTHS.Split(",")(0))
        lvCommentList.Columns.Add("時刻", clsCommon.LIST_VIEW_WIDTHS.Split(",")(1))
        lvCommentList.Columns.Add("コメント", clsCommon.LIST_VIEW_WIDTHS.Split(",")(2))
        lvCommentList.Columns.Add("コメ番", clsCommon.LIST_VIEW_WIDTHS.Split(",")(3))
        lvCommentList.Columns.Add("ユーザーID", clsCommon.LIST_VIEW_WIDTHS.Split(",")(4))

        ' Runs after the pickers are restored, so in auto mode the saved end time is replaced by
        ' the start plus 30 minutes.
        If cbAutoEndDateTime.Checked Then
            adjustEndDateTime()
        End If
    End Sub

    ''' <summary>
    ''' Menu handler whose Tag holds three tab-separated fields: channel name, start Unix time and
    ''' end Unix time. It selects the first combo entry whose text equals the name and leaves the
    ''' selection alone when none matches. It then sets both the date picker and the time picker
    ''' from the same converted value.
    ''' </summary>
    Private Sub menuChannelClick(sender As Object, e As EventArgs)
        Dim mi As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim index As Integer = 0
        For Each l As String In cbChannel.Items
            If l = Split(mi.Tag, vbTab)(0) Then
                cbChannel.SelectedIndex = index
                Exit For
            End If
            index += 1
        Next
        ' Each picker receives the whole DateTime; elsewhere only the date part of the date picker
        ' and the time part of the time picker are read.
        dtpDateStart.Value = clsCommon.convertUnixTime(CDbl(Split(mi.Tag, vbTab)(1)))
        dtpTimeStart.Value = clsCommon.convertUnixTime(CDbl(Split(mi.Tag, vbTab)(1)))

        dtpDateEnd.Value = clsCommon.convertUnixTime(CDbl(Split(mi.Tag, vbTab)(2)))
        dtpTimeEnd.Value = clsCommon.convertUnixTime(CDbl(Split(mi.Tag, vbTab)(2)))
    End Sub

    ''' <summary>
    ''' Runs the whole download on the UI thread. With the API option it hands off to the API route.
    ''' Otherwise it checks the inputs, finds the broadcast covering the start time, logs in, reads
    ''' the broadcast page, opens the sockets and pumps DoEvents until the download ends. It then
    ''' loads the result and closes the form.
    ''' </summary>
    Private Sub btnConnect_Click(sender As Object, e As EventArgs) Handles btnConnect.Click
        If cbUseTVRemotePlusAPI.Checked Then
            downloadTvRemotePlusAPI()
            Return
        End If

        bCancel = False

        tssMsg.Text = ""
        StatusStrip1.Refresh()

        lvCommentList.Items.Clear()

        If cbChannel.SelectedIndex < 0 Then
            MsgBox("チャンネルを選択してください。", MsgBoxStyle.Critical, "エラー")
            Return
        End If

        ' The date picker supplies the date and the time picker the time. They are joined as text
        ' and parsed back with CDate, the same combination every check below uses.
        If CDate(dtpDateStart.Value.ToString("yyyy/MM/dd") + " " + dtpTimeStart.Value.ToString("HH:mm:ss")) > Now Then
            MsgBox("未来の日時は指定できません。", MsgBoxStyle.Critical, "エラー")
            Return
        End If
        If CDate(dtpDateEnd.Value.ToString("yyyy/MM/dd") + " " + dtpTimeEnd.Value.ToString("HH:mm:ss")) > Now Then
            MsgBox("未来の日時は指定できません。", MsgBoxStyle.Critical, "エラー")
            Return
        End If

        ' Only a difference below -1 second is rejected, so an end equal to the start, or one
        ' second before it, still passes. Example: start 21:30:00 and end 21:29:59 give -1 and
        ' pass; end 21:29:58 gives -2 and is refused.
        If DateDiff(DateInterval.Second, CDate(dtpDateStart.Value.ToString("yyyy/MM/dd") + " " + dtpTimeStart.Value.ToString("HH:mm:ss")), CDate(dtpDateEnd.Value.ToString("yyyy/MM/dd") + " " + dtpTimeEnd.Value.ToString("HH:mm:ss"))) < -1 Then
            MsgBox("開始日時と終了日時が矛盾しています。", MsgBoxStyle.Critical, "エラー")
            Return
        End If

        ' Default that the broadcast lookup below replaces when it finds a match; a failed lookup
        ' returns before this value is used.
        url = "http://jk.nicovideo.jp/log/"

        Dim selectName As clsChannel = clsCommon.channelNameList(cbChannel.SelectedIndex)

        Try
            Dim jkCh As String = selectName.video
            Dim chId As String = clsCommon.getChIdFromJkId(jkCh)

            Dim dataurl As String = "https://public.api.nicovideo.jp/v1/channel/channelapp/content/lives.json?channelId=" & chId
            Dim elemurl As String = "https://public.api.nicovideo.jp/v1/channel/channelapp/channels/" & chId & "/lives.json?sort=channelpage"

            ' Fetches the channel's HTML page with the session cookie and reads it line by line
            ' without an HTML parser, so the markers searched for below must appear on single
            ' lines.
            Dim req As HttpWebRequest = CType(
            WebRequest.Create("https://ch.nicovideo.jp/" & jkCh),
            HttpWebRequest
            )
            req.UserAgent = clsCommon.getNicoNicoUserAgent
            req.CookieContainer = clsCommon.userSessionCookie
            Dim res As HttpWebResponse = CType(req.GetResponse(), HttpWebResponse)
            Dim resStream As IO.Stream = res.GetResponseStream()
            Dim sr As IO.StreamReader = New IO.StreamReader(resStream, Encoding.UTF8)
            Dim html As String = sr.ReadToEnd()

            sr.Close()
            resStream.Close()
            res.Close()

            Dim articleList As New List(Of String)
            Dim articleFlag As Boolean = False
            Dim articleSb As New StringBuilder

            ' Collects broadcast blocks. A block starts at a line containing g-live-title and ends
            ' at the next line containing </p>, and both lines are included. A line holding both
            ' markers forms a one-line block.
            For Each l In Split(html, vbLf)
                If articleFlag = False AndAlso l.Contains("g-live-title") Then
                    articleFlag = True
                    articleSb.Length = 0
                End If
                If articleFlag AndAlso l.Contains("</p>") Then
                    articleFlag = False
                    articleSb.Append(l + vbLf)
                    articleList.Add(articleSb.ToString)
                End If
                If articleFlag Then
                    articleSb.Append(l + vbLf)
                End If
            Next
            Dim cLiveDataList As New List(Of cLiveData)
            ' Within a block, a later href, date or airtime line overwrites an earlier one, so the
            ' last line of each kind wins.
            For Each article In articleList
                Dim cLd As New cLiveData
                For Each l As String In Split(article, vbLf)
                    If l.Contains("href=") Then
                        ' Takes the text between the first two double quotes on the line, so the
                        ' href must be the first quoted value on it.
                        Dim id As String = l.Substring(l.IndexOf("""") + 1)
                        id = id.Substring(0, id.IndexOf(""""))
                        cLd.url = id
                    End If

                    If l.Contains("年") AndAlso l.Contains("月") AndAlso l.Contains("日") Then
                        'パターン: 2024年07月06日(土) 21:30 ~
                        Dim dateStart As DateTime = CDate(l.Substring(l.LastIndexOf("年") - 4))

                        dateStart = dateStart.AddHours(4)

                        Dim dateEnd As DateTime = dateStart.AddHours(24)
                        cLd.startDate = dateStart
                        cLd.endDate = dateEnd
                    End If

                    If l.Contains("g-live-airtime") Then
                        'パターン: <p class="g-Flex g-live-airtime onair"></p>
                        Dim airTime As String = l.Substring(l.IndexOf("""") + 1)
                        airTime = airTime.Substring(0, airTime.IndexOf(""""))
                        airTime = Replace(airTime, "g-live-airtime ", "")
                        cLd.airTime = airTime
                    End If
                Next
                cLiveDataList.Add(cLd)
            Next

            ' Picks a broadcast that is on air or already aired and whose window contains the
            ' requested start. The loop does not stop at a match, so the last matching block on
            ' the page wins.
            Dim bFlag As Boolean = False
            For Each cLd As cLiveData In cLiveDataList
                If cLd.airTime = "onair" OrElse cLd.airTime = "aired" Then
                    If cLd.startDate <= CDate(dtpDateStart.Value.ToString("yyyy/MM/dd") + " " + dtpTimeStart.Value.ToString("HH:mm:ss")) Then
                        If cLd.endDate > CDate(dtpDateStart.Value.ToString("yyyy/MM/dd") + " " + dtpTimeStart.Value.ToString("HH:mm:ss")) Then
                            url = cLd.url
                            bFlag = True
                        End If
                    End If
                End If
            Next

            If Not bFlag Then
                MsgBox("該当するタイムシフトがありません。", MsgBoxStyle.Critical, "エラー")
                Return
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
            Return
        End Try

        ' Binds the service id from a .ts file to the chosen channel, replacing any earlier
        ' binding for that id.
        If channelSid <> 0 Then
            If clsCommon.sidBindJkList.ContainsKey(channelSid) Then
                clsCommon.sidBindJkList(channelSid) = selectName.video
            Else
                clsCommon.sidBindJkList.Add(channelSid, selectName.video)
            End If
        End If

        ' Appends the range as 14-digit local timestamps, for example
        ' ?start_date=20240706213000&end_date=20240706220000; the regex code below reads them back
        ' from this same string.
        url = url + "?"
        url = url + "start_date=" + dtpDateStart.Value.ToString("yyyyMMdd")
        url = url + dtpTimeStart.Value.ToString("HHmmss")
        url = url + "&end_date=" + dtpDateEnd.Value.ToString("yyyyMMdd")
        url = url + dtpTimeEnd.Value.ToString("HHmmss")

        tssMsg.Text = "ログイン処理中・・・"
        StatusStrip1.Refresh()

        ' If the cookie is still Nothing after this call, login is treated as failed.
        clsCommon.login()

        If clsCommon.userSessionCookie Is Nothing Then
            tssMsg.Text = ""
            StatusStrip1.Refresh()
            MsgBox("ログインできません。", MsgBoxStyle.Critical, "エラー")
            Return
        End If

        tssMsg.Text = "playerstatus取得中・・・"
        StatusStrip1.Refresh()

        ' Both clocks and the receive-time markers start from zero, so the Timer1 checks measure
        ' only this download.
        sw.Restart()
        connectStopWatch.Restart()
        read_last_time = sw.ElapsedMilliseconds
        prev_read_last_time = read_last_time

        cnList = New List(Of Xml.XmlNode)

        ' Fresh state for each run; edt and the other fields that depend on it are reset below
        ' once it is filled.
        connectInfo = New clsConnectInfo()

        ' Takes the first start_date= followed by digits and converts it from yyyyMMddHHmmss local
        ' time with getUnixTime. ParseExact throws if the digit run is not exactly 14 characters
        ' long.
        If url.Contains("start_date=") Then
            Dim s As String = ""
            Dim mc As MatchCollection = Regex.Matches(url, "start_date=[0-9]+")
            For Each m As Match In mc
                s = m.Value.Substring("start_date=".Length)
                Exit For
            Next
            If s.Length > 0 Then
                connectInfo.niconamaTimeShiftStartDateTime = clsCommon.getUnixTime(DateTime.ParseExact(s, "yyyyMMddHHmmss", System.Globalization.DateTimeFormatInfo.InvariantInfo, System.Globalization.DateTimeStyles.None))
            End If
        End If

        If url.Contains("end_date=") Then
            Dim s As String = ""
            Dim mc As MatchCollection = Regex.Matches(url, "end_date=[0-9]+")
            For Each m As Match In mc
                s = m.Value.Substring("end_date=".Length)
                Exit For
            Next
            If s.Length > 0 Then
                connectInfo.niconamaTimeShiftEndDateTime = clsCommon.getUnixTime(DateTime.ParseExact(s, "yyyyMMddHHmmss", System.Globalization.DateTimeFormatInfo.InvariantInfo, System.Globalization.DateTimeStyles.None))
            End If
        End If

        connectInfo.url = url

        Try
            bNiconamaCommentDownloading = True

            ' Empty packet root to which ConnectCommentSession appends each received chat.
            Dim strXml As String = "<?xml version=""1.0"" encoding=""UTF-8"" ?><packet>"
            strXml = strXml & "</packet>"

            destDoc = New Xml.XmlDocument
            destDoc.LoadXml(strXml)

            ' Paging starts from the requested end time. edt only moves earlier as older chats
            ' arrive, and an empty prevEdt makes the first comparison in
            ' LogGetSendMsgForNiconamaTimeshift differ.
            prevEdt = ""
            edt = connectInfo.niconamaTimeShiftEndDateTime
            chatCnt = 0

            Dim resultText As String = Nothing
            ' Loads the broadcast page found above, sending the session cookie.
            Dim req As HttpWebRequest = CType(
            WebRequest.Create(connectInfo.url),
            HttpWebRequest
            )
            req.UserAgent = clsCommon.getNicoNicoUserAgent
            req.CookieContainer = clsCommon.userSessionCookie
            Dim resStream As IO.Stream = req.GetResponse().GetResponseStream()
            Dim sr As IO.StreamReader = New IO.StreamReader(resStream, Encoding.UTF8)
            resultText = sr.ReadToEnd()
            sr.Close()
            sr.Dispose()
            resStream.Close()
            resStream.Dispose()

            'HTML解析
            Dim embeddedDataIndex As Integer = resultText.IndexOf("<script id=""embedded-data"" data-props=""")
            ' Takes the data-props attribute up to the next double quote. Only &quot; is unescaped
            ' before JSON parsing, so any other entity stays in the text.
            Dim resultStr As String = resultText.Substring("<script id=""embedded-data"" data-props=""".Length + embeddedDataIndex)
            Dim quoteIndex As Integer = resultStr.IndexOf("""")
            resultStr = resultStr.Substring(0, quoteIndex)
            resultStr = resultStr.Replace("&quot;", """")

            ' DataContractJsonSerializer reads from a stream, so the JSON text is written through
            ' a StreamWriter, whose default UTF-8 output the serializer can read.
            Dim ms As New System.IO.MemoryStream()
            Dim writer As New System.IO.StreamWriter(ms)
            writer.Write(resultStr)
            writer.Flush()

            ' Rewinds so that the serializer reads from the first byte.
            ms.Position = 0

            Dim dataContractJsonSerializer As New DataContractJsonSerializer(GetType(NiconamaJson.NiconamaData))
            Dim data As NiconamaJson.NiconamaData = dataContractJsonSerializer.ReadObject(ms)

            writer.Close()
            ms.Close()

            Dim webSocketUrl As String = Nothing

            ' The viewing socket address comes from site.relive, with &frontend_id= and the site's
            ' frontendId appended.
            If data.site IsNot Nothing Then
                If data.site.relive IsNot Nothing Then
                    webSocketUrl = data.site.relive.webSocketUrl
                End If
                webSocketUrl &= "&frontend_id=" & data.site.frontendId
            End If

            If data.user IsNot Nothing Then
                '視聴者ならnullではない
                connectInfo.userId = data.user.id
            End If

            'コミュニティ放送ならとれない？
            '権限なし ログインしているならとれない
            If data.program IsNot Nothing Then
                ' The program fields fill the connection info. The start comes from the open time
                ' or the begin time, depending on bLiveLogOpenTime, and a start_date or end_date
                ' taken from the query overrides that end of the range.
                connectInfo.id = data.program.nicoliveProgramId
                connectInfo.channelName = data.program.title

                connectInfo.open_time = data.program.openTime
                connectInfo.start_time = data.program.beginTime
                connectInfo.end_time = data.program.endTime
                connectInfo.vposBaseTime = data.program.vposBaseTime

                If clsCommon.bLiveLogOpenTime Then
                    connectInfo.startDateTime = data.program.openTime
                Else
                    connectInfo.startDateTime = data.program.beginTime
                End If
                If connectInfo.niconamaTimeShiftStartDateTime IsNot Nothing Then
                    connectInfo.startDateTime = connectInfo.niconamaTimeShiftStartDateTime
                End If
                If connectInfo.niconamaTimeShiftEndDateTime IsNot Nothing Then
                    connectInfo.endDateTime = connectInfo.niconamaTimeShiftEndDateTime
                End If
                ' startDateTimeSave keeps this start as the vpos base used after the download.
                connectInfo.startDateTimeSave = connectInfo.startDateTime

                ' Timeshift mode decides how startCommentSession and Timer1 request comments.
                ' Because the query built above always carries a start_date, an ON_AIR program
                ' also ends up in timeshift mode whenever that date converted; any other status is
                ' timeshift as well.
                If data.program.status = "ON_AIR" Then

                    'lv301381505;lv301324543(2016-07-01)は終了している番組だがON_AIR : 2016.07.01
                    connectInfo.niconamaTimeShift = False
                    If connectInfo.niconamaTimeShiftStartDateTime IsNot Nothing Then
                        connectInfo.niconamaTimeShift = True
                        'タイムシフトのコメントならログインが必須
                        If clsCommon.userSessionCookie Is Nothing Then
                            MsgBox("ログインできません。", MsgBoxStyle.Critical, "エラー")
                            Return
                        End If
                    End If
                Else
                    connectInfo.niconamaTimeShift = True
                    'タイムシフトのコメントならログインが必須
                    If clsCommon.userSessionCookie Is Nothing Then
                        MsgBox("ログインできません。", MsgBoxStyle.Critical, "エラー")
                        Return
                    End If
                End If

            End If

            tssMsg.Text = "ｺﾒ取得中・・・"
            StatusStrip1.Refresh()

            ' Starts the async view connection, which returns here at its first Await; the loops
            ' below wait for its side effects by polling socket state.
            If Not bCancel Then
                ConnectViewSession(webSocketUrl)
            End If

            ' Pumps UI messages until the view socket opens, then sends startWatching. Only an
            ' open socket or bCancel ends this wait.
            While True
                If bCancel Then Exit While
                If _view_ws IsNot Nothing Then
                    If _view_ws.State = WebSocketState.Open Then
                        startViewSession()
                        Exit While
                    End If
                End If
                System.Windows.Forms.Application.DoEvents()
            End While

            ' _comment_ws is created only after the view socket has received a room message, so
            ' this wait also covers that round trip.
            While True
                If bCancel Then Exit While
                If _comment_ws IsNot Nothing Then
                    If _comment_ws.State = WebSocketState.Open Then
                        startCommentSession()
                        Exit While
                    End If
                End If
                System.Windows.Forms.Application.DoEvents()
            End While

            ' Sends one keepSeat right away; later ones come from Timer1 through
            ' sendPingForNiconama.
            If Not bCancel Then
                keepSeatSend()
            End If

            ' Main wait. Timer1 and the async receive loops do the work while this loop pumps
            ' messages, and it ends when paging sets bDisconnect or the user cancels. The 1 ms
            ' sleep keeps the loop from spinning without pause.
            While True
                If bCancel OrElse connectInfo.bDisconnect Then
                    Exit While
                End If
                System.Windows.Forms.Application.DoEvents()
                Threading.Thread.Sleep(1)
            End While
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' CloseAsync is started without awaiting and its exceptions are ignored, so a failure
            ' to close one socket does not stop the second close or the flag reset.
            Try
                If _view_ws IsNot Nothing Then
                    _view_ws.CloseAsync(WebSocketCloseStatus.NormalClosure, String.Empty, Threading.CancellationToken.None)
                End If
            Catch ex As Exception

            End Try
            Try
                If _comment_ws IsNot Nothing Then
                    _comment_ws.CloseAsync(WebSocketCloseStatus.NormalClosure, String.Empty, Threading.CancellationToken.None)
                End If
            Catch ex As Exception

            End Try
            bNiconamaCommentDownloading = False
        End Try
        ' A cancelled download loads nothing; Timer1 or the closing itself closes the window.
        If bCancel Then Return

        ' Keeps only chats at or after the start time. The date attributes are strings, and VB's
        ' late conversion turns them into numbers for the subtraction.
        Dim nl As New List(Of Xml.XmlNode)
        For Each element As Xml.XmlElement In destDoc.SelectSingleNode("packet")
            If element.Name = "chat" Then
                If element.GetAttribute("date") - connectInfo.startDateTime >= 0 Then
                    nl.Add(element)
                End If
            End If
        Next

        ' The chats are sorted with clsChatNodeSorter, then copied into a list for the passes
        ' below.
        Dim csns As New clsChatNodeSorter
        Dim narr() As Xml.XmlNode = nl.ToArray()
        Array.Sort(narr, csns)
        Dim n2list As New List(Of Xml.XmlNode)
        For Each n In narr
            n2list.Add(n)
        Next

        ' The saved start is the vpos base, so a recomputed vpos counts hundredths of a second
        ' from it.
        connectInfo.minPostDate = connectInfo.startDateTimeSave
        ' With recompute on and date_usec present, vpos is (date - base + usec/1e6) * 100: date
        ' 1000, base 900 and usec 500000 give 10050. Without date_usec it is (date - base) * 100
        ' plus a random 0 to 89, for example 10000 to 10089.
        If cbLogDownloadVposRecompute.Checked Then
            Dim Random1 As System.Random = New System.Random
            Dim rCnt As Integer = 0
            For Each element As Xml.XmlElement In n2list
                If element.GetAttribute("date_usec") IsNot Nothing AndAlso element.GetAttribute("date_usec").Length > 0 Then
                    element.SetAttribute("vpos", CLng((element.GetAttribute("date") - connectInfo.minPostDate + element.GetAttribute("date_usec") / 1000000) * 100))
                Else
                    element.SetAttribute("vpos", ((element.GetAttribute("date") - connectInfo.minPostDate) * 100) + Random1.Next(90))
                End If
                ' Once more than 10000 comments have used the generator, it is replaced with one
                ' seeded from TickCount.
                If rCnt > 10000 Then
                    Random1 = New System.Random(Environment.TickCount)
                    rCnt = 0
                End If
                rCnt += 1
            Next
        End If
        ' RemoveAll clears the packet's children and attributes; the sorted nodes already belong
        ' to destDoc, so appending them puts them back in order.
        destDoc.SelectSingleNode("packet").RemoveAll()
        For Each n3 In n2list
            destDoc.SelectSingleNode("packet").AppendChild(n3)
        Next

        ' The player's comment list is replaced with this XML.
        loadComment(destDoc.OuterXml)

        ' With no video open, the player switches to comment-only playback.
        If clsCommon.playingMovieInfo.playingMovieFilePath Is Nothing Then
            clsCommon.playingMovieInfo.isCommentOnlyPlaying = True
        End If

        Me.Close()
    End Sub

    ''' <summary>
    ''' One broadcast block scraped from the channel page: its link, its on-air class text, and the
    ''' 24-hour window derived from its date line.
    ''' </summary>
    Public Class cLiveData
        Public url As String
        Public airTime As String
        Public startDate As DateTime
        Public endDate As DateTime
    End Class

    ''' <summary>
    ''' Asks the viewing session to start watching; the replies include the room message that
    ''' ConnectViewSession turns into the comment connection. SendAsync is not awaited.
    ''' </summary>
    Private Sub startViewSession()
        If _view_ws.State = WebSocketState.Open Then
            '視聴セッションに接続
            Dim sendMsg As String = "{""type"":""startWatching"",""data"":{""stream"":{""quality"":""high"",""protocol"":""hls"",""latency"":""high"",""chasePlay"":false},""room"":{""protocol"":""webSocket"",""commentable"":true},""reconnect"":false}}" & vbCrLf
            Dim seg As ArraySegment(Of Byte) = New ArraySegment(Of Byte)(Encoding.UTF8.GetBytes(sendMsg))
            _view_ws.SendAsync(seg, WebSocketMessageType.Text, True, Threading.CancellationToken.None)
        End If
    End Sub

    ''' <summary>
    ''' Sends the first thread request on the comment socket. In timeshift mode it sends res_from
    ''' -1000 with when set to edt. Otherwise it sends res_from -20, plus the threadkey when a post
    ''' key was received. The user id falls back to guest when it is empty.
    ''' </summary>
    Private Sub startCommentSession()
        '取得開始
        If _comment_ws.State = WebSocketState.Open Then
            Dim user_id As String = "guest"
            If Not IsNothing(connectInfo.userId) AndAlso connectInfo.userId.Length > 0 Then
                user_id = connectInfo.userId
            End If
            Dim yourPostKey As String = ""
            If Not IsNothing(connectInfo.yourPostKey) AndAlso connectInfo.yourPostKey.Length > 0 Then
                yourPostKey = ",""threadkey"":""" + connectInfo.yourPostKey + """"
            End If

            ' Pings with counter 0 bracket this first request; LogGetSendMsgForNiconamaTimeshift
            ' sends later pages with growing counters.
            If connectInfo.niconamaTimeShift Then
                Dim res_from As Integer = -1000
                Dim sendMsg As String = "[{""ping"":{""content"":""rs:0""}},{""ping"":{""content"":""ps:0""}},{""thread"":{""thread"":""" + connectInfo.threadId + """,""version"":""20061206"",""when"":" + edt + ",""user_id"":""" + user_id + """,""res_from"":" & res_from & ",""with_global"":1,""scores"":1,""nicoru"":0,""waybackkey"":""""}},{""ping"":{""content"":""pf:0""}},{""ping"":{""content"":""rf:0""}}]"
                Dim seg As ArraySegment(Of Byte) = New ArraySegment(Of Byte)(Encoding.UTF8.GetBytes(sendMsg))
                _comment_ws.SendAsync(seg, WebSocketMessageType.Text, True, Threading.CancellationToken.None)
            Else
                '過去ログ取得
                Dim sendMsg As String = "[{""ping"":{""content"":""rs:0""}},{""ping"":{""content"":""ps:0""}},{""thread"":{""thread"":""" + connectInfo.threadId + """,""version"":""20061206"",""user_id"":""" + user_id + """,""res_from"":-20,""with_global"":1,""scores"":1,""nicoru"":0" + yourPostKey + "}},{""ping"":{""content"":""pf:0""}},{""ping"":{""content"":""rf:0""}}]"
                Dim seg As ArraySegment(Of Byte) = New ArraySegment(Of Byte)(Encoding.UTF8.GetBytes(sendMsg))
                _comment_ws.SendAsync(seg, WebSocketMessageType.Text, True, Threading.CancellationToken.None)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends keepSeat on the view socket if it is open; send failures are ignored and SendAsync is
    ''' not awaited.
    ''' </summary>
    Private Sub keepSeatSend()
        Try
            If _view_ws IsNot Nothing AndAlso _view_ws.State = WebSocketState.Open Then
                Dim sendMsg As String = "{""type"":""keepSeat""}"
                Dim seg As ArraySegment(Of Byte) = New ArraySegment(Of Byte)(Encoding.UTF8.GetBytes(sendMsg))
                _view_ws.SendAsync(seg, WebSocketMessageType.Text, True, Threading.CancellationToken.None)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reply to the server's ping, sent from ConnectViewSession.
    ''' </summary>
    Private Sub pongSend()
        Try
            If _view_ws IsNot Nothing AndAlso _view_ws.State = WebSocketState.Open Then
                Dim sendMsg As String = "{""type"":""pong""}"
                Dim seg As ArraySegment(Of Byte) = New ArraySegment(Of Byte)(Encoding.UTF8.GetBytes(sendMsg))
                _view_ws.SendAsync(seg, WebSocketMessageType.Text, True, Threading.CancellationToken.None)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Replaces the player's comments with commentXml while holding the clsCommon.syncLoadVideo
    ''' lock. saveMessageCnt is -1 during the load and is set back to 0 in Finally whatever happens.
    ''' The lockTaken flag tells the Catch whether the lock must be released.
    ''' </summary>
    Private Sub loadComment(commentXml As String)
        Dim bLock As Boolean = False
        Try
            mainWindow.saveMessageCnt = -1
            mainWindow.loadingMessage = "loading..."

            clsCommon.newCommentCnt = 0

            'ロック
            Threading.Monitor.Enter(clsCommon.syncLoadVideo, bLock)

            commentPlayer.clearCommentList()
            commentPlayer.loadCommentXml(commentXml, 0, False, False, False, Long.MaxValue, False, False)

            commentPlayer.RefreshCommentList()
            commentPlayer.commentListSort()

            Dim d As Long
            ' The position is read back and divided by 10000 into currentPositionMilliseconds; for
            ' example, 50000000 gives 5000.
            clsCommon.getCurrentPosition(d)
            clsCommon.currentPositionMilliseconds = d / 1000 / 10


            ' The stopwatch restarts only when the player is PLAYING; otherwise it is reset and
            ' left stopped.
            If commentPlayer.bPlaying = CommentPlayerWindow.PLAY_STAT.PLAYING Then
                clsCommon.sw.Restart()
            Else
                clsCommon.sw.Reset()
            End If
            clsCommon.logElapsedMilliseconds = 0

            ' Open comment list and comment edit windows are flagged to reload rather than being
            ' updated here.
            commentPlayer.commentPositionReset()
            If frmCommentList.isInstance Then
                frmCommentList.Instance.bCommentReload = True
            End If
            If frmCommentEdit.isInstance Then
                frmCommentEdit.Instance.bCommentReload = True
            End If

            'ロック解除
            Threading.Monitor.Exit(clsCommon.syncLoadVideo)

            mainWindow.loadingMessage = clsCommon.getLoadedMessage()
        Catch ex As Exception
            If bLock Then
                Threading.Monitor.Exit(clsCommon.syncLoadVideo)
            End If
        Finally
            mainWindow.saveMessageCnt = 0
        End Try
    End Sub

    ''' <summary>
    ''' Depth-first search for a chat element, used when the chat list's nesting in a response is
    ''' not fixed. Within one child list it stops at the first chat, but a match found deeper can
    ''' still be replaced by a later sibling chat at an outer level.
    ''' </summary>
    Private Sub searchChatNode(pNode As Xml.XmlNode, ByRef cNode As Xml.XmlNode)
        For Each node As Xml.XmlNode In pNode.ChildNodes
            If node.Name = "chat" Then
                cNode = node
                Exit For
            End If
            If node.HasChildNodes Then
                searchChatNode(node, cNode)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Closing is left to Timer1 through bWindowClose; bCancel stops a download in progress.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        bCancel = True
        bWindowClose = True
    End Sub

    ''' <summary>
    ''' Sets the end to the start plus 30 minutes, crossing midnight where needed: a start of 23:45
    ''' on the 6th gives an end of 00:15 on the 7th. Both end pickers receive the full value.
    ''' </summary>
    Private Sub adjustEndDateTime()
        Dim dTime As DateTime = CDate(dtpDateStart.Value.ToString("yyyy/MM/dd") + " " + dtpTimeStart.Value.ToString("HH:mm:ss"))
        dTime = DateAdd(DateInterval.Minute, 30, dTime)
        dtpDateEnd.Value = dTime
        dtpTimeEnd.Value = dTime
    End Sub

    ''' <summary>
    ''' Manual form of the auto end: copies the start plus 30 minutes into the end pickers.
    ''' </summary>
    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles btnCopy.Click
        adjustEndDateTime()
    End Sub

    ''' <summary>
    ''' A change to either start picker recomputes the end only when auto mode is on.
    ''' </summary>
    Private Sub dtpDateStart_ValueChanged(sender As Object, e As EventArgs) Handles dtpDateStart.ValueChanged
        If cbAutoEndDateTime.Checked Then
            adjustEndDateTime()
        End If
    End Sub

    Private Sub dtpTimeStart_ValueChanged(sender As Object, e As EventArgs) Handles dtpTimeStart.ValueChanged
        If cbAutoEndDateTime.Checked Then
            adjustEndDateTime()
        End If
    End Sub

    ''' <summary>
    ''' Runs alongside the blocked btnConnect_Click. On each tick it handles the close request,
    ''' brings the window forward, sends the next timeshift page, and sends keepSeat and the
    ''' keep-alive message, in that order.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If bWindowClose Then
            Me.Close()
        End If

        If bTopMost Then
            bTopMost = False
            If Me.WindowState = FormWindowState.Minimized Then
                Me.WindowState = FormWindowState.Normal
            End If
            Me.Activate()
        End If

        If bNiconamaCommentDownloading AndAlso connectInfo.niconamaTimeShift Then
            LogGetSendMsgForNiconamaTimeshift()
        End If

        If bNiconamaCommentDownloading Then
            sendPingForNiconama()
        End If

        If bNiconamaCommentDownloading Then
            sendEmptyMessageForNiconama()
        End If
    End Sub

    ''' <summary>
    ''' Pages backwards through timeshift comments. It acts only when a frame has arrived since the
    ''' last page and the socket has then been quiet for over 500 ms; for example, a last frame at
    ''' 2000 ms lets a tick at 2600 ms proceed. It moves the buffered chats into the list view, then
    ''' ends the download if edt has passed the start or did not move. Otherwise it requests the
    ''' next block ending at edt.
    ''' </summary>
    Private Sub LogGetSendMsgForNiconamaTimeshift()
        If Not connectInfo.bDisconnect AndAlso read_last_time > prev_read_last_time AndAlso read_last_time + 500 < sw.ElapsedMilliseconds Then
            prev_read_last_time = read_last_time
            lvCommentList.BeginUpdate()
            ' Walks cnList from the end while inserting at index 0, so the batch keeps cnList
            ' order at the top: [a, b, c] is inserted as c, b, a and then reads a, b, c above the
            ' earlier rows.
            For i As Integer = cnList.Count To 1 Step -1
                Dim el As Xml.XmlElement = cnList(i - 1)
                Dim lvi As New ListViewItem("")
                lvi.SubItems.Add(clsCommon.convertUnixTime(el.GetAttribute("date")).ToString("HH:mm:ss"))
                If el.FirstChild Is Nothing Then
                    lvi.SubItems.Add("")
                Else
                    lvi.SubItems.Add(clsCommon.getValidString(el.FirstChild.Value))
                End If
                lvi.SubItems.Add(el.GetAttribute("no"))
                lvi.SubItems.Add(el.GetAttribute("user_id"))

                lvCommentList.Items.Insert(0, lvi)
            Next
            lvCommentList.EndUpdate()
            lvCommentList.Refresh()

            cnList = New List(Of Xml.XmlNode)

            ' An edt earlier than the start means the pages now reach before the wanted range.
            If connectInfo.startDateTime > edt Then
                connectInfo.bDisconnect = True
                tssMsg.Text = "完了しました。合計 " & chatCnt & "ｺﾒ"
                Return
            End If

            ' No chat older than the previous request's edt arrived, so another page would bring
            ' nothing new.
            If edt = prevEdt Then
                connectInfo.bDisconnect = True
                tssMsg.Text = "完了しました。合計 " & chatCnt & "ｺﾒ"
                Return
            End If

            prevEdt = edt

            If _comment_ws IsNot Nothing AndAlso _comment_ws.State = WebSocketState.Open Then
                Try
                    Dim res_from As Integer = -1000
                    ' The ping counters grow with each page, rs by 1 and ps by 5 from their
                    ' current values in connectInfo, and the same numbers are echoed in the
                    ' closing rf and pf pings.
                    connectInfo.rs += 1
                    connectInfo.ps += 5
                    Dim rs As Integer = connectInfo.rs
                    Dim ps As Integer = connectInfo.ps
                    Dim tmpEdt As String = edt

                    ' Unlike startCommentSession, this request uses the user id as it is, with no
                    ' guest fallback.
                    Dim vSendMsg As String = "[{""ping"":{""content"":""rs:" & rs & """}},{""ping"":{""content"":""ps:" & ps & """}},{""thread"":{""thread"":""" & connectInfo.threadId & """,""version"":""20061206"",""when"":" & tmpEdt & ",""user_id"":""" & connectInfo.userId & """,""res_from"":" & res_from & ",""with_global"":1,""scores"":1,""nicoru"":0,""waybackkey"":""""}},{""ping"":{""content"":""pf:" & ps & """}},{""ping"":{""content"":""rf:" & rs & """}}]"
                    Dim seg As ArraySegment(Of Byte) = New ArraySegment(Of Byte)(Encoding.UTF8.GetBytes(vSendMsg))
                    _comment_ws.SendAsync(seg, WebSocketMessageType.Text, True, Threading.CancellationToken.None)
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' keepSeat spacing follows the server's keepIntervalSec but never drops below 30 s. An
    ''' interval of 0 or 20 becomes 30, so keepSeat goes out at most once every 30 s of
    ''' connectStopWatch.
    ''' </summary>
    Private Sub sendPingForNiconama()
        If Not connectInfo.bDisconnect Then
            Try
                If _view_ws IsNot Nothing AndAlso _view_ws.State = WebSocketState.Open Then
                    Dim keepIntervalSec As Integer = connectInfo.keepIntervalSec
                    If keepIntervalSec < 30 Then keepIntervalSec = 30
                    If connectStopWatch.ElapsedMilliseconds > prevPingSend + (keepIntervalSec * 1000) Then
                        prevPingSend = connectStopWatch.ElapsedMilliseconds
                        keepSeatSend()
                    End If
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Sends an empty text frame on the comment socket at most once every 60 s while still
    ''' connected.
    ''' </summary>
    Private Sub sendEmptyMessageForNiconama()
        If Not connectInfo.bDisconnect Then
            Try
                If _comment_ws IsNot Nothing AndAlso _comment_ws.State = WebSocketState.Open Then
                    If connectStopWatch.ElapsedMilliseconds > prevEmptyMessageSend + (60 * 1000) Then
                        prevEmptyMessageSend = connectStopWatch.ElapsedMilliseconds
                        emptyMessageSend()
                    End If
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub emptyMessageSend()
        Try
            If _comment_ws IsNot Nothing AndAlso _comment_ws.State = WebSocketState.Open Then
                Dim sendMsg As String = ""
                Dim seg As ArraySegment(Of Byte) = New ArraySegment(Of Byte)(Encoding.UTF8.GetBytes(sendMsg))
                _comment_ws.SendAsync(seg, WebSocketMessageType.Text, True, Threading.CancellationToken.None)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fills the channel and times from the drop. A URL is parsed by getNicoJikkyoInfo. In a file
    ''' list, a .ts file supplies the start, service id and end from its TOT data, and the loop
    ''' stops after the first .ts file. Other files are read as UTF-8; if one is an internet
    ''' shortcut, its URL line is parsed the same way as a dropped URL.
    ''' </summary>
    Private Sub frmLogDownload_DragDrop(sender As Object, e As DragEventArgs) Handles Me.DragDrop
        If bDropUrl Then
            Dim sTime As DateTime
            Dim eTime As DateTime
            Dim chNo As Integer
            'Nothingで初期化されて返されるので下3つの値は呼び出し後に処理
            If clsCommon.getNicoJikkyoInfo(e.Data.GetData(DataFormats.Text).ToString, sTime, eTime, chNo, clsCommon.channelNameList) Then
                cbChannel.SelectedIndex = chNo
                dtpDateStart.Value = sTime
                dtpTimeStart.Value = sTime

                dtpDateEnd.Value = eTime
                dtpTimeEnd.Value = eTime
            Else
                MsgBox("ニコニコ実況過去ログのURLを指定してください。", MsgBoxStyle.Critical, "エラー")
            End If
            Return
        End If

        For Each element In CType(e.Data.GetData(DataFormats.FileDrop, False), String())
            If System.IO.Path.GetExtension(element).ToLower = ".ts" Then
                Dim sid As Integer = 0
                Dim st As DateTime
                If clsCommon.getTOTStart(element, sid, st) Then
                    dtpDateStart.Value = st
                    dtpTimeStart.Value = st
                    If sid <> 0 Then
                        channelSid = sid
                        ' A service id already bound to a channel selects that channel, and GoTo
                        ' skips the rest of the search once it is found; with no binding, the
                        ' current channel stays selected.
                        If clsCommon.sidBindJkList.ContainsKey(sid) Then
                            Dim jk As String = clsCommon.sidBindJkList(sid)
                            Dim cnt As Integer = 0
                            For Each ac As clsChannel In clsCommon.channelNameList
                                If ac.video = jk Then
                                    cbChannel.SelectedIndex = cnt
                                    GoTo sidFound
                                End If
                                cnt += 1
                            Next
                        End If
                    End If
sidFound:
                    Dim et As DateTime
                    ' When an end time is found the handler returns at once; otherwise the loop
                    ' still stops after this file.
                    If clsCommon.getTOTEnd(element, et) Then
                        dtpDateEnd.Value = et
                        dtpTimeEnd.Value = et
                        Return
                    End If
                End If
                Exit For
            Else
                Dim sr As New IO.StreamReader(element, System.Text.Encoding.GetEncoding("utf-8"))
                Dim strLine As String = sr.ReadToEnd
                sr.Close()

                If InStr(strLine, "[InternetShortcut]") > 0 Then
                    ' String.Split receives vbCrLf as a single Char here, the carriage return, so
                    ' in a CRLF file each later line keeps a leading line feed. Trim removes it
                    ' for the key test, and Substring(5) skips the line feed and "URL=", leaving
                    ' the address.
                    Dim strArray As String() = strLine.Split(vbCrLf)
                    For Each str As String In strArray
                        If str.Split("=")(0).Trim = "URL" Then
                            Dim sTime As DateTime
                            Dim eTime As DateTime
                            Dim chNo As Integer
                            'Nothingで初期化されて返されるので下3つの値は呼び出し後に処理
                            If clsCommon.getNicoJikkyoInfo(str.Substring(5), sTime, eTime, chNo, clsCommon.channelNameList) Then
                                cbChannel.SelectedIndex = chNo
                                dtpDateStart.Value = sTime
                                dtpTimeStart.Value = sTime

                                dtpDateEnd.Value = eTime
                                dtpTimeEnd.Value = eTime
                            Else
                                MsgBox("ニコニコ実況過去ログのURLを指定してください。", MsgBoxStyle.Critical, "エラー")
                            End If
                            Exit For
                        End If
                    Next
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' TopMost follows the comment list's top-most setting.
    ''' </summary>
    Private Sub frmLogDownload_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If clsCommon.COMMENT_LIST_TOP_MOST Then
            Me.TopMost = True
        End If
    End Sub

    ''' <summary>
    ''' Moves the end 30 minutes past the current end, not past the start.
    ''' </summary>
    Private Sub btnAdd30Min_Click(sender As Object, e As EventArgs) Handles btnAdd30Min.Click
        Dim dTime As DateTime = CDate(dtpDateEnd.Value.ToString("yyyy/MM/dd") + " " + dtpTimeEnd.Value.ToString("HH:mm:ss"))
        dTime = DateAdd(DateInterval.Minute, 30, dTime)
        dtpDateEnd.Value = dTime
        dtpTimeEnd.Value = dTime
    End Sub

    ''' <summary>
    ''' Does the same TOT lookup as a dropped .ts file, but on the playing video; files of any other
    ''' type are ignored.
    ''' </summary>
    Private Sub btnGetTOTInfo_Click(sender As Object, e As EventArgs) Handles btnGetTOTInfo.Click
        If clsCommon.playingMovieInfo.playingMovieFilePath IsNot Nothing Then
            Dim playingFilePath As String = clsCommon.playingMovieInfo.playingMovieFilePath
            If System.IO.Path.GetExtension(playingFilePath).ToLower = ".ts" Then
                Dim sid As Integer = 0
                Dim st As DateTime
                If clsCommon.getTOTStart(playingFilePath, sid, st) Then
                    dtpDateStart.Value = st
                    dtpTimeStart.Value = st
                    If sid <> 0 Then
                        channelSid = sid
                        If clsCommon.sidBindJkList.ContainsKey(sid) Then
                            Dim jk As String = clsCommon.sidBindJkList(sid)
                            Dim cnt As Integer = 0
                            For Each ac As clsChannel In clsCommon.channelNameList
                                If ac.video = jk Then
                                    cbChannel.SelectedIndex = cnt
                                    GoTo sidFound
                                End If
                                cnt += 1
                            Next
                        End If
                    End If
sidFound:
                    Dim et As DateTime
                    If clsCommon.getTOTEnd(playingFilePath, et) Then
                        dtpDateEnd.Value = et
                        dtpTimeEnd.Value = et
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Downloads through the past-log XML API in one request and loads the result. Its connectInfo
    ''' and destDoc are locals that hide the fields of the same names, so the WebSocket state is
    ''' left alone, although edt below still writes the form's field. Ranges over 12 hours (43200 s)
    ''' are refused before any request is made.
    ''' </summary>
    Private Sub downloadTvRemotePlusAPI()
        'ダウンロード
        tssMsg.Text = ""
        StatusStrip1.Refresh()

        lvCommentList.Items.Clear()

        If cbChannel.SelectedIndex < 0 Then
            MsgBox("チャンネルを選択してください。", MsgBoxStyle.Critical, "エラー")
            Return
        End If

        If CDate(dtpDateStart.Value.ToString("yyyy/MM/dd") + " " + dtpTimeStart.Value.ToString("HH:mm:ss")) > Now Then
            MsgBox("未来の日時は指定できません。", MsgBoxStyle.Critical, "エラー")
            Return
        End If
        If CDate(dtpDateEnd.Value.ToString("yyyy/MM/dd") + " " + dtpTimeEnd.Value.ToString("HH:mm:ss")) > Now Then
            MsgBox("未来の日時は指定できません。", MsgBoxStyle.Critical, "エラー")
            Return
        End If

        If DateDiff(DateInterval.Second, CDate(dtpDateStart.Value.ToString("yyyy/MM/dd") + " " + dtpTimeStart.Value.ToString("HH:mm:ss")), CDate(dtpDateEnd.Value.ToString("yyyy/MM/dd") + " " + dtpTimeEnd.Value.ToString("HH:mm:ss"))) < -1 Then
            MsgBox("開始日時と終了日時が矛盾しています。", MsgBoxStyle.Critical, "エラー")
            Return
        End If

        If DateDiff(DateInterval.Second, CDate(dtpDateStart.Value.ToString("yyyy/MM/dd") + " " + dtpTimeStart.Value.ToString("HH:mm:ss")), CDate(dtpDateEnd.Value.ToString("yyyy/MM/dd") + " " + dtpTimeEnd.Value.ToString("HH:mm:ss"))) > 43200 Then
            MsgBox("12時間以上はダウンロードできません。", MsgBoxStyle.Critical, "エラー")
            Return
        End If

        ' This address is only split apart below and never requested: its fifth slash-separated
        ' field is the channel and the sixth is the start-end pair.
        url = "http://jk.nicovideo.jp/log/"

        Dim selectName As clsChannel = clsCommon.channelNameList(cbChannel.SelectedIndex)

        If channelSid <> 0 Then
            If clsCommon.sidBindJkList.ContainsKey(channelSid) Then
                clsCommon.sidBindJkList(channelSid) = selectName.video
            Else
                clsCommon.sidBindJkList.Add(channelSid, selectName.video)
            End If
        End If

        url = url + selectName.video
        url += "/"
        url = url + dtpDateStart.Value.ToString("yyyyMMdd")
        url = url + dtpTimeStart.Value.ToString("HHmmss")
        url += "-"
        url = url + dtpDateEnd.Value.ToString("yyyyMMdd")
        url = url + dtpTimeEnd.Value.ToString("HHmmss")

        Dim connectInfo As New clsConnectInfo
        Dim utf8Format As System.Text.Encoding = System.Text.Encoding.UTF8

        Try
            Me.Cursor = Cursors.WaitCursor

            ' Splitting on "/" gives "http:", an empty string, the host, "log", the channel and
            ' the range, so elements(4) is the channel id and elements(5) is, for example,
            ' 20240706213000-20240706220000.
            Dim elements As String() = url.Split("/")
            connectInfo.id = elements(4)
            Dim startDateTimeString As String = elements(5).Split("-")(0)
            Dim endDateTimeString As String = elements(5).Split("-")(1)

            ' Accepts either a 12-digit stamp (to the minute) or a 14-digit one (to the second);
            ' the builder above writes 14 digits.
            If startDateTimeString.Length = 12 Then
                connectInfo.startDateTime = clsCommon.getUnixTime(DateTime.ParseExact(startDateTimeString, "yyyyMMddHHmm", System.Globalization.DateTimeFormatInfo.InvariantInfo, System.Globalization.DateTimeStyles.None))
                connectInfo.startDateTimeSave = connectInfo.startDateTime
            Else
                connectInfo.startDateTime = clsCommon.getUnixTime(DateTime.ParseExact(startDateTimeString, "yyyyMMddHHmmss", System.Globalization.DateTimeFormatInfo.InvariantInfo, System.Globalization.DateTimeStyles.None))
                connectInfo.startDateTimeSave = connectInfo.startDateTime
            End If
            If endDateTimeString.Length = 12 Then
                connectInfo.endDateTime = clsCommon.getUnixTime(DateTime.ParseExact(endDateTimeString, "yyyyMMddHHmm", System.Globalization.DateTimeFormatInfo.InvariantInfo, System.Globalization.DateTimeStyles.None))
            Else
                connectInfo.endDateTime = clsCommon.getUnixTime(DateTime.ParseExact(endDateTimeString, "yyyyMMddHHmmss", System.Globalization.DateTimeFormatInfo.InvariantInfo, System.Globalization.DateTimeStyles.None))
            End If

            tssMsg.Text = "ｺﾒ取得中・・・"
            StatusStrip1.Refresh()

            Dim strXml = "<?xml version=""1.0"" encoding=""UTF-8"" ?><packet>"
            strXml = strXml & "</packet>"

            Dim destDoc As New Xml.XmlDocument
            destDoc.LoadXml(strXml)

            Dim cnt As Integer = 0

            ' Requests the chosen range as Unix times in XML, with gzip decompressed automatically
            ' and the application's own name and version as the user agent.
            Dim req As HttpWebRequest = CType(
                WebRequest.Create("https://jikkyo.tsukumijima.net/api/kakolog/" & selectName.video & "?starttime=" & connectInfo.startDateTime & "&endtime=" & connectInfo.endDateTime & "&format=xml"),
                HttpWebRequest)
            req.UserAgent = My.Application.Info.ProductName & "/" & My.Application.Info.Version.ToString
            req.AutomaticDecompression = Net.DecompressionMethods.GZip
            Dim resStream As IO.Stream = req.GetResponse().GetResponseStream()
            Dim sr As IO.StreamReader = New IO.StreamReader(resStream, Encoding.UTF8)
            Dim resultText As String = sr.ReadToEnd()
            sr.Close()
            sr.Dispose()
            resStream.Close()
            resStream.Dispose()

            Dim xmlDoc As New Xml.XmlDocument()
            xmlDoc.LoadXml(resultText)

            Dim cNode As Xml.XmlNode = Nothing
            ' The parent of the first chat found is taken as the chat list, whatever its depth in
            ' the response.
            searchChatNode(xmlDoc.DocumentElement, cNode)

            If cNode IsNot Nothing Then
                Dim nodes As Xml.XmlNodeList = cNode.ParentNode.ChildNodes

                ' edt takes the date of the first chat in that list.
                For Each node As Xml.XmlElement In nodes
                    If node.Name = "chat" Then
                        edt = node.GetAttribute("date")
                        Exit For
                    End If
                Next

                Dim nl As New List(Of Xml.XmlNode)
                Dim destRoot As Xml.XmlNode = destDoc.SelectSingleNode("packet")
                ' Every chat is copied into destDoc and counted, so the total shown includes chats
                ' before the start; only chats at or after the start go to the list view.
                For Each node As Xml.XmlElement In nodes
                    If node.Name = "chat" Then
                        Dim newNode As Xml.XmlNode = destDoc.ImportNode(node, True)
                        destRoot.AppendChild(newNode)
                        cnt += 1
                        If node.GetAttribute("date") - connectInfo.startDateTime >= 0 Then
                            nl.Add(node)
                        End If
                    End If
                Next

                lvCommentList.BeginUpdate()

                For i As Integer = nl.Count To 1 Step -1
                    Dim el As Xml.XmlElement = nl(i - 1)
                    Dim lvi As New ListViewItem("")
                    lvi.SubItems.Add(clsCommon.convertUnixTime(el.GetAttribute("date")).ToString("HH:mm:ss"))
                    If el.FirstChild Is Nothing Then
                        lvi.SubItems.Add("")
                    Else
                        lvi.SubItems.Add(clsCommon.getValidString(el.FirstChild.Value))
                    End If
                    lvi.SubItems.Add(el.GetAttribute("no"))
                    lvi.SubItems.Add(el.GetAttribute("user_id"))

                    lvCommentList.Items.Insert(0, lvi)
                Next
                lvCommentList.EndUpdate()
                lvCommentList.Refresh()
            End If

            tssMsg.Text = "完了しました。合計 " & cnt & "ｺﾒ"
            StatusStrip1.Refresh()

            ' Applies the same start filter, sort, vpos recompute and reload as the WebSocket
            ' route, working on the copies in destDoc.
            Dim nl2 As New List(Of Xml.XmlNode)
            For Each element As Xml.XmlElement In destDoc.SelectSingleNode("packet")
                If element.Name = "chat" Then
                    If element.GetAttribute("date") - connectInfo.startDateTime >= 0 Then
                        nl2.Add(element)
                    End If
                End If
            Next

            Dim csns As New clsChatNodeSorter
            Dim narr() As Xml.XmlNode = nl2.ToArray()
            Array.Sort(narr, csns)
            Dim n2list As New List(Of Xml.XmlNode)
            For Each n In narr
                n2list.Add(n)
            Next

            connectInfo.minPostDate = connectInfo.startDateTimeSave
            If cbLogDownloadVposRecompute.Checked Then
                Dim Random2 As System.Random = New System.Random
                Dim rCnt As Integer = 0
                For Each element As Xml.XmlElement In n2list
                    If element.GetAttribute("date_usec") IsNot Nothing AndAlso element.GetAttribute("date_usec").Length > 0 Then
                        element.SetAttribute("vpos", CLng((element.GetAttribute("date") - connectInfo.minPostDate + element.GetAttribute("date_usec") / 1000000) * 100))
                    Else
                        element.SetAttribute("vpos", ((element.GetAttribute("date") - connectInfo.minPostDate) * 100) + Random2.Next(90))
                    End If
                    If rCnt > 10000 Then
                        Random2 = New System.Random(Environment.TickCount)
                        rCnt = 0
                    End If
                    rCnt += 1
                Next
            End If
            destDoc.SelectSingleNode("packet").RemoveAll()
            For Each n3 In n2list
                destDoc.SelectSingleNode("packet").AppendChild(n3)
            Next

            loadComment(destDoc.OuterXml)

            If clsCommon.playingMovieInfo.playingMovieFilePath Is Nothing Then
                clsCommon.playingMovieInfo.isCommentOnlyPlaying = True
            End If

            Me.Close()
        Catch ex As Exception
            ' Any network or parse failure shows its message and leaves the form open; Finally
            ' resets the status text and cursor in every case.
            MsgBox(ex.Message)
        Finally
            tssMsg.Text = ""
            StatusStrip1.Refresh()
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' This is an Async Sub, so the caller carries on once the first Await is reached and sees the
    ''' outcome only through _view_ws and connectInfo. It connects, then reads frames of up to 4097
    ''' bytes (New Byte(4096) has 4097 elements), joins them until EndOfMessage, and handles each
    ''' JSON message by its type. The loop ends when the socket leaves Open or a close status
    ''' arrives, and exceptions are shown in a message box.
    ''' </summary>
    Private Async Sub ConnectViewSession(wsurl As String)
        Try
            _view_ws = New MyWebSocket.ClientWebSocket2
            If _view_ws.State = WebSocketState.Open Then
                Exit Try
            End If
            'Receive用(サーバーでリッスンされているWebSocketに接続する)
            Dim url As String = wsurl
            Dim uri As Uri = New Uri(url)

            Dim last As Boolean
            Dim result As WebSocketReceiveResult
            Dim temp As Byte()
            Dim seg As ArraySegment(Of Byte)
            Dim messageByteList As Byte() = {}
            _view_ws.Options.RequestHeaders.Add("user-agent", "jkcommentviewer")
            Await _view_ws.ConnectAsync(uri, System.Threading.CancellationToken.None)
            Do While _view_ws IsNot Nothing AndAlso _view_ws.State = WebSocketState.Open
                seg = New ArraySegment(Of Byte)(New Byte(4096) {})
                result = Await _view_ws.ReceiveAsync(seg, Threading.CancellationToken.None)
                If result.CloseStatus Is Nothing OrElse result.CloseStatus.Value = WebSocketCloseStatus.Empty Then
                    ' Only the received byte count is kept, and the buffer grows by copying each
                    ' chunk onto its end. A message split over several frames is therefore decoded
                    ' only when whole, so multi-byte UTF-8 characters are not cut.
                    temp = seg.Take(result.Count).ToArray()
                    Array.Resize(messageByteList, messageByteList.Length + temp.Length)
                    temp.CopyTo(messageByteList, messageByteList.Length - temp.Length)
                    last = result.EndOfMessage
                    If last AndAlso messageByteList.Length > 0 Then
                        Dim message As String = New UTF8Encoding().GetString(messageByteList)

                        Dim stream As New MemoryStream()
                        Dim writer As New StreamWriter(stream)
                        writer.Write(message)
                        writer.Flush()

                        stream.Position = 0

                        Dim commentServerUri As String = ""
                        Dim commentThreadId As String = ""

                        Dim dataContractJsonSerializer As New DataContractJsonSerializer(GetType(NiconamaJson.ViewSession))
                        Dim viewSession As NiconamaJson.ViewSession =
                            dataContractJsonSerializer.ReadObject(stream)

                        writer.Close()
                        stream.Close()

                        ' A room message supplies the comment server and thread id; the room name
                        ' is appended to channelName, and the comment connection starts here.
                        If viewSession.type = "room" Then
                            commentServerUri = viewSession.data.messageServer.uri
                            commentThreadId = viewSession.data.threadId
                            connectInfo.channelName = connectInfo.channelName & " " & viewSession.data.name
                            connectInfo.threadId = commentThreadId
                            connectInfo.yourPostKey = viewSession.data.yourPostKey
                            ConnectCommentSession(commentServerUri)
                        End If

                        If viewSession.type = "seat" Then
                            connectInfo.keepIntervalSec = viewSession.data.keepIntervalSec
                        End If

                        ' serverTime is stored as a Unix time string, and serverTimeDiff as the
                        ' seconds from that time to the local clock.
                        If viewSession.type = "serverTime" Then
                            connectInfo.serverTime = clsCommon.getUnixTime(DateTime.Parse(viewSession.data.currentMs)).ToString
                            connectInfo.serverTimeDiff = DateDiff(DateInterval.Second, clsCommon.convertUnixTime(CDbl(connectInfo.serverTime)), Now)
                        End If

                        If viewSession.type = "ping" Then
                            pongSend()
                        End If

                        If viewSession.type = "error" Then
                            If viewSession.data IsNot Nothing Then
                                MsgBox(viewSession.data.code)
                            End If
                            If viewSession.body IsNot Nothing Then
                                MsgBox(viewSession.body.code)
                            End If
                        End If

                        ' Clears the buffer for the next message.
                        message = Nothing
                        messageByteList = {}
                    End If

                    seg = Nothing
                    result = Nothing
                Else
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same receive pattern as ConnectViewSession, adding the json subprotocol header.
    ''' Every non-close frame updates read_last_time for the idle check in
    ''' LogGetSendMsgForNiconamaTimeshift. A thread message stores the ticket, server time and last
    ''' number. A chat message becomes a chat element that can move edt earlier and is copied into
    ''' destDoc; when it is at or after the start it also goes into cnList and the count.
    ''' </summary>
    Private Async Sub ConnectCommentSession(wsurl As String)
        Try

            _comment_ws = New MyWebSocket.ClientWebSocket2
            If _comment_ws.State = WebSocketState.Open Then
                Exit Try
            End If
            'Receive用(サーバーでリッスンされているWebSocketに接続する)
            Dim url As String = wsurl
            Dim uri As Uri = New Uri(url)

            Dim last As Boolean
            Dim result As WebSocketReceiveResult
            Dim temp As Byte()
            Dim seg As ArraySegment(Of Byte)
            Dim messageByteList As Byte() = {}
            _comment_ws.Options.RequestHeaders.Add("user-agent", "jkcommentviewer")
            _comment_ws.Options.RequestHeaders.Add("Sec-WebSocket-Protocol", "msg.nicovideo.jp#json")
            Await _comment_ws.ConnectAsync(uri, System.Threading.CancellationToken.None)
            Do While _comment_ws IsNot Nothing AndAlso _comment_ws.State = WebSocketState.Open
                seg = New ArraySegment(Of Byte)(New Byte(4096) {})
                result = Await _comment_ws.ReceiveAsync(seg, Threading.CancellationToken.None)
                If result.CloseStatus Is Nothing OrElse result.CloseStatus.Value = WebSocketCloseStatus.Empty Then
                    read_last_time = sw.ElapsedMilliseconds
                    temp = seg.Take(result.Count).ToArray()
                    Array.Resize(messageByteList, messageByteList.Length + temp.Length)
                    temp.CopyTo(messageByteList, messageByteList.Length - temp.Length)
                    last = result.EndOfMessage
                    If last AndAlso messageByteList.Length > 0 Then
                        Dim message As String = New UTF8Encoding().GetString(messageByteList)

                        Dim stream As New MemoryStream()
                        Dim writer As New StreamWriter(stream)
                        writer.Write(message)
                        writer.Flush()

                        stream.Position = 0

                        Dim dataContractJsonSerializer As New DataContractJsonSerializer(GetType(NiconamaJson.chatData))
                        Dim chatData As NiconamaJson.chatData =
                            dataContractJsonSerializer.ReadObject(stream)

                        writer.Close()
                        stream.Close()

                        If Not IsNothing(chatData.thread) Then
                            connectInfo.ticket = chatData.thread.ticket
                            connectInfo.serverTime = chatData.thread.server_time
                            connectInfo.serverTimeDiff = DateDiff(DateInterval.Second, clsCommon.convertUnixTime(CDbl(connectInfo.serverTime)), Now)
                            connectInfo.maxCommentNo = CType(chatData.thread.last_res, Integer)
                        End If

                        If Not IsNothing(chatData.chat) Then
                            Dim xmlDoc As New Xml.XmlDocument
                            ' The chat is built in a throwaway packet document first, so it can be
                            ' imported into destDoc and also kept in cnList.
                            xmlDoc.AppendChild(xmlDoc.CreateXmlDeclaration("1.0", "UTF-8", Nothing))
                            Dim packetElement As Xml.XmlElement = xmlDoc.CreateElement("packet")
                            xmlDoc.AppendChild(packetElement)
                            Dim chatElement As Xml.XmlElement = xmlDoc.CreateElement("chat")
                            chatElement.SetAttribute("thread", chatData.chat.thread)
                            chatElement.SetAttribute("vpos", chatData.chat.vpos)
                            chatElement.SetAttribute("mail", chatData.chat.mail)
                            chatElement.SetAttribute("date", chatData.chat.date)
                            chatElement.SetAttribute("date_usec", chatData.chat.date_usec)
                            chatElement.SetAttribute("no", chatData.chat.no)
                            chatElement.SetAttribute("user_id", chatData.chat.user_id)
                            chatElement.SetAttribute("premium", chatData.chat.premium)
                            chatElement.SetAttribute("anonymity", chatData.chat.anonymity)
                            chatElement.SetAttribute("yourpost", chatData.chat.yourpost)
                            Dim textNode As Xml.XmlText = xmlDoc.CreateTextNode(chatData.chat.content)
                            chatElement.AppendChild(textNode)

                            packetElement.AppendChild(chatElement)

                            Dim element As Xml.XmlElement = chatElement
                            ' edt only moves earlier: with edt at 1720272000, a chat dated
                            ' 1720271500 sets it to that value, while a later chat leaves it
                            ' unchanged.
                            If CLng(edt) > CLng(element.GetAttribute("date")) Then
                                edt = element.GetAttribute("date")
                            End If

                            Dim destRoot As Xml.XmlNode = destDoc.SelectSingleNode("packet")
                            Dim newNode As Xml.XmlNode = destDoc.ImportNode(element, True)
                            destRoot.AppendChild(newNode)
                            If element.GetAttribute("date") - connectInfo.startDateTime >= 0 Then
                                cnList.Add(element)
                                chatCnt += 1
                            End If

                            tssMsg.Text = "ｺﾒ取得中・・・(" & chatCnt & "ｺﾒ)"
                            StatusStrip1.Refresh()
                        End If

                        message = Nothing
                        messageByteList = {}
                    End If

                    seg = Nothing
                    result = Nothing
                Else
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
