' Fetches comments for the playing video from several sources and adds them to the shared comment
' list. getNicoHimaComment picks one source based on which IDs and settings are present. For
' YouTube, getYoutubeComment takes one of two paths. A replay chat is read by pulling the config
' and initial data from the replay page (getYtCfig) and then polling the replay endpoint page by
' page (getReplayChat). Otherwise it pages through Data API comment threads
' (getYoutubeCommentList) and turns them into a chat XML packet (youtubeToXmlString) for
' loadCommentXml. After each batch, open list and edit windows are flagged for reload and the list
' is refreshed and sorted; mainWindow.saveMessageCnt is reset to 0 when a load ends.
Imports System.Windows.Interop
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Net.Sockets
Imports System.Net
Imports vb = Microsoft.VisualBasic
Imports System.Text
Imports System.IO
Imports System.Runtime.Serialization.Json
Imports System.Text.RegularExpressions
Imports System.Web
Imports System.Xml


Partial Public Class CommentPlayerWindow
    Inherits System.Windows.Window

    ''' <summary>
    ''' getYoutubeComment clears this before a replay download. getReplayChat's wait loop checks it
    ''' every 100 ms, so setting it True ends the polling after the current wait. getReplayChat also
    ''' sets it itself when the server reports less than a second left.
    ''' </summary>
    Private bYoutubeCommentDownloadStop As Boolean


    ''' <summary>
    ''' Polls the replay chat endpoint until the end or an error. Each page is posted with the
    ''' current continuation token and player offset, handed to getReplayChatAnalyse, and yields the
    ''' next token. It blocks the calling thread, sleeping between pages.
    ''' </summary>
    Private Sub getReplayChat(
            mainContinuation As String,
            argPlayerOffsetMs As Long,
            INNERTUBE_API_KEY As String,
            VISITOR_DATA As String,
            continuation As String
            )
        Try
            ' The API key goes in the query string, URL-encoded, and the same URL serves every
            ' page.
            Dim url As String = "https://www.youtube.com/youtubei/v1/live_chat/get_live_chat_replay?key=" & HttpUtility.UrlEncode(INNERTUBE_API_KEY)
            ' Each pass fetches one page. The loop is left only through Exit While: on an error,
            ' on the stop flag, or when a missing response field raises an exception.
            While (True)
                Dim respJson As YoutubeLiveReplayChatJson.response = Nothing
                Dim success As Boolean = False
                ' Each page gets up to three tries. An HTTP protocol error (a status code from the
                ' server) closes the error response, waits 1 s and retries. Any other WebException
                ' or exception ends the whole download at once, without the error box.
                For i As Integer = 1 To 3
                    Try
                        Dim resultJson As String = Nothing
                        Dim post As String = ""

                        ' Request body: the continuation token, the replay page URL as graftUrl,
                        ' the user agent with ",gzip(gfe)" appended, the visitor data and the
                        ' offset to resume from. DataContractJsonSerializer takes its field names
                        ' from the ytLiveChat contract.
                        Dim logo As YoutubeLiveWatchPageJson.ytLiveChat = New YoutubeLiveWatchPageJson.ytLiveChat()

                        logo.continuation = continuation
                        logo.context.client.mainAppWebInfo.graftUrl = "https://www.youtube.com/live_chat_replay?continuation=" & mainContinuation
                        logo.context.client.userAgent = clsCommon.getYoutubeUserAgent & ",gzip(gfe)"
                        logo.context.client.visitorData = VISITOR_DATA
                        ' argPlayerOffsetMs is ByVal; it is moved forward below to the last
                        ' action's offset so the next page resumes there.
                        logo.currentPlayerState.playerOffsetMs = argPlayerOffsetMs

                        Using ms As MemoryStream = New MemoryStream()
                            Dim serializer As DataContractJsonSerializer = New DataContractJsonSerializer(logo.GetType())
                            serializer.WriteObject(ms, logo)
                            Dim s As String = Encoding.UTF8.GetString(ms.ToArray())
                            post = s
                        End Using

                        Dim encoder As Encoding = Encoding.GetEncoding("utf-8")
                        Dim postText As String = post
                        Dim postbyte As Byte() = encoder.GetBytes(postText)

                        Dim req As HttpWebRequest = WebRequest.Create(url)
                        req.Method = "POST"
                        req.ContentType = "application/json"
                        req.ContentLength = postbyte.Length
                        req.UserAgent = clsCommon.getYoutubeUserAgent
                        req.CookieContainer = clsCommon.getYoutubeSessionCookieContainer
                        ' The visitor data from ytcfg is sent both in the body and in this header,
                        ' together with the web client name and version.
                        req.Headers.Add("X-Goog-Visitor-Id", VISITOR_DATA)
                        req.Headers.Add("X-Youtube-Client-Name", "1")
                        req.Headers.Add("X-Youtube-Client-Version", "2.20210109.00.00")

                        Dim reqStream As Stream = req.GetRequestStream()
                        reqStream.Write(postbyte, 0, postbyte.Length)
                        reqStream.Close()

                        Dim resStream As Stream = req.GetResponse().GetResponseStream()
                        Dim sr As StreamReader
                        sr = New StreamReader(resStream, encoder)
                        resultJson = sr.ReadToEnd()
                        sr.Close()

                        ' The response text is written into a MemoryStream through a StreamWriter
                        ' (UTF-8 by default) so that DataContractJsonSerializer can read it.
                        Dim jsonstream As MemoryStream = New MemoryStream()
                        Dim educateSW As StreamWriter = New StreamWriter(jsonstream)
                        educateSW.Write(resultJson)
                        educateSW.Flush()
                        jsonstream.Position = 0
                        respJson = New DataContractJsonSerializer(GetType(YoutubeLiveReplayChatJson.response)).ReadObject(jsonstream)
                        educateSW.Close()
                        jsonstream.Close()
                        success = True
                        Exit For
                    Catch ex As WebException
                        If (ex.Status = WebExceptionStatus.ProtocolError) Then
                            ' エラーの場合も無視する
                            If (ex.Response IsNot Nothing) Then
                                ex.Response.Close()
                            End If
                            Thread.Sleep(1000)
                        Else
                            Exit While
                        End If
                    Catch ex As Exception
                        Exit While
                    End Try
                Next
                ' Reached only after three protocol errors in a row for the same page.
                If (success = False) Then
                    MsgBox("通信エラーが発生しました。", MsgBoxStyle.Critical)
                    Exit While
                End If

                Try
                    ' The server's time until the last message sets the pause before the next
                    ' page, capped at 2000 ms. For example, 7500 becomes 2000, while 600 stays 600
                    ' and ends the loop below. If the response has no continuations, this line
                    ' throws and the catch ends the download.
                    Dim waitTime As Integer = respJson.continuationContents.liveChatContinuation.continuations(0).liveChatReplayContinuationData.timeUntilLastMessageMsec
                    If (2000 < waitTime) Then
                        waitTime = 2000
                    End If
                    Dim maxVideoOffsetTimeMsec As Long = 0

                    ' If the last action sits at 95000 ms, the next request asks from 95000. An
                    ' empty page leaves argPlayerOffsetMs as it was.
                    If (respJson.continuationContents.liveChatContinuation.actions.Count > 0) Then
                        getReplayChatAnalyse(respJson)

                        ' maxVideoOffsetTimeMsec starts at 0 on every page, so the next
                        ' playerOffsetMs is this page's last action offset, not a running
                        ' maximum.
                        If (maxVideoOffsetTimeMsec < respJson.continuationContents.liveChatContinuation.actions(respJson.continuationContents.liveChatContinuation.actions.Count - 1).replayChatItemAction.videoOffsetTimeMsec) Then
                            maxVideoOffsetTimeMsec = respJson.continuationContents.liveChatContinuation.actions(respJson.continuationContents.liveChatContinuation.actions.Count - 1).replayChatItemAction.videoOffsetTimeMsec
                        End If

                        argPlayerOffsetMs = maxVideoOffsetTimeMsec
                    End If

                    ' Open list and edit windows are marked for reload before refreshing and
                    ' sorting, so each page shows up as it arrives.
                    If frmCommentList.isInstance Then
                        frmCommentList.Instance.bCommentReload = True
                    End If
                    If frmCommentEdit.isInstance Then
                        frmCommentEdit.Instance.bCommentReload = True
                    End If
                    Call RefreshCommentList()

                    commentListSort()

                    ' Token for the next page; the first token came from getYtCfig.
                    continuation = respJson.continuationContents.liveChatContinuation.continuations(0).liveChatReplayContinuationData.continuation

                    ' Waits in 100 ms steps so the stop flag is seen quickly. A wait under 1000 ms
                    ' counts as the end of the replay: after one 100 ms sleep the flag is set and
                    ' the outer loop stops. With waitTime 2000, it sleeps about 20 times until the
                    ' stopwatch passes 2000 ms.
                    Dim sw As System.Diagnostics.Stopwatch = New System.Diagnostics.Stopwatch()
                    sw.Start()
                    Do
                        Thread.Sleep(100)
                        If (waitTime < 1000) Then
                            bYoutubeCommentDownloadStop = True
                            Exit Do
                        End If
                    Loop While sw.ElapsedMilliseconds <= waitTime AndAlso Not bYoutubeCommentDownloadStop
                    If (bYoutubeCommentDownloadStop) Then
                        Exit While
                    End If
                Catch ex As Exception
                    Exit While
                End Try
            End While

        Catch ex As Exception
        Finally
            ' Runs however the loop ended, so the loading counter never stays at a paging value.
            mainWindow.saveMessageCnt = 0
        End Try
    End Sub


    ''' <summary>
    ''' Downloads an HTML page and cuts two JSON objects out of it. The ytcfg.set({...}) argument
    ''' gives the API key and visitor data. window["ytInitialData"] is parsed as a replay response
    ''' to give the first continuation token. Any failure returns False, and the ByRef outputs may
    ''' then be only partly set.
    ''' </summary>
    Private Function getYtCfig(
        isReplay As Boolean,
        url As String,
        ByRef INNERTUBE_API_KEY As String,
        ByRef VISITOR_DATA As String,
        ByRef continuation As String
        ) As Boolean
        Try
            Dim req As HttpWebRequest = WebRequest.Create(url)
            req.UserAgent = clsCommon.getYoutubeUserAgent
            req.CookieContainer = clsCommon.getYoutubeSessionCookieContainer
            Dim res As HttpWebResponse = req.GetResponse()
            Dim resStream As Stream = res.GetResponseStream()
            Dim sr As StreamReader
            sr = New StreamReader(resStream, Encoding.UTF8)
            Dim resultHtml As String = sr.ReadToEnd()
            sr.Close()
            resStream.Close()
            res.Close()

            Dim ytCfgLine As String = Nothing
            ' The page is split on LF, and only the first line holding the marker is used after
            ' HTML-decoding. The object and its closing "});" must be on that same line; otherwise
            ' IndexOf gives -1, the cut is empty and deserialization throws. The kept text runs
            ' from the opening brace to the brace before the first "});".
            For Each s As String In resultHtml.Split(vbLf)
                If (s.Contains("ytcfg.set({")) Then
                    Dim decodedCfg As String = WebUtility.HtmlDecode(s)
                    Dim cfgLine As String = decodedCfg.Substring(decodedCfg.IndexOf("ytcfg.set({") + "ytcfg.set(".Length).Trim
                    ytCfgLine = cfgLine.Substring(0, cfgLine.IndexOf("});") + 1)
                    Exit For
                End If
            Next

            Dim stream As MemoryStream = New MemoryStream()
            Dim educateSW As StreamWriter = New StreamWriter(stream)
            educateSW.Write(ytCfgLine)
            educateSW.Flush()
            stream.Position = 0
            Dim respCfg As YoutubeLiveWatchPageJson.ytCfg = New DataContractJsonSerializer(GetType(YoutubeLiveWatchPageJson.ytCfg)).ReadObject(stream)

            INNERTUBE_API_KEY = respCfg.INNERTUBE_API_KEY
            VISITOR_DATA = respCfg.VISITOR_DATA

            Dim ytInitialDataLine As String = Nothing
            For Each s As String In resultHtml.Split(vbLf)
                ' Same cut for the initial data, ending at the brace before the first "};".
                If (s.Contains("window[""ytInitialData""]")) Then
                    Dim ytInitialDataStr As String = WebUtility.HtmlDecode(s)
                    ytInitialDataStr = ytInitialDataStr.Substring(ytInitialDataStr.IndexOf("window[""ytInitialData""] = {") + "window[""ytInitialData""] = ".Length).Trim
                    ytInitialDataLine = ytInitialDataStr.Substring(0, ytInitialDataStr.IndexOf("};") + 1)
                    Exit For
                End If
            Next

            Dim jsonstream As MemoryStream = New MemoryStream()
            Dim initialDataSW As StreamWriter = New StreamWriter(jsonstream)
            initialDataSW.Write(ytInitialDataLine)
            initialDataSW.Flush()
            jsonstream.Position = 0
            Dim respJson As YoutubeLiveReplayChatJson.response = New DataContractJsonSerializer(GetType(YoutubeLiveReplayChatJson.response)).ReadObject(jsonstream)
            ' On a replay page the initial data can already hold chat actions. They are analysed
            ' here so those messages are not skipped before polling starts.
            If (isReplay) Then
                If (respJson.continuationContents.liveChatContinuation.actions IsNot Nothing) Then
                    If (0 < respJson.continuationContents.liveChatContinuation.actions.Count) Then
                        getReplayChatAnalyse(respJson)
                    End If
                End If
            End If

            ' The three token kinds are checked in this order, so when several are present the
            ' later one wins: invalidation over replay over timed. If none is present,
            ' continuation keeps the value passed in.
            If (respJson.continuationContents.liveChatContinuation.continuations(0).timedContinuationData IsNot Nothing) Then
                continuation = respJson.continuationContents.liveChatContinuation.continuations(0).timedContinuationData.continuation
            End If
            If (respJson.continuationContents.liveChatContinuation.continuations(0).liveChatReplayContinuationData IsNot Nothing) Then
                continuation = respJson.continuationContents.liveChatContinuation.continuations(0).liveChatReplayContinuationData.continuation
            End If
            If (respJson.continuationContents.liveChatContinuation.continuations(0).invalidationContinuationData IsNot Nothing) Then
                continuation = respJson.continuationContents.liveChatContinuation.continuations(0).invalidationContinuationData.continuation
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads YouTube comments for clsCommon.youtubeInfo by one of two paths. A replay with a
    ''' continuation is polled through the replay chat endpoint; otherwise comment threads are read
    ''' from the Data API and converted to chat XML. Returns False on a missing key, a config
    ''' failure or an exception.
    ''' </summary>
    Public Function getYoutubeComment() As Boolean
        Try
            ' With an ID, the watch URL is rebuilt from it; otherwise connectUrl is used as it is.
            If (0 < clsCommon.youtubeInfo.id.Length) Then
                clsCommon.youtubeInfo.connectUrl = "https://www.youtube.com/watch?v=" & clsCommon.youtubeInfo.id
            End If

            Dim isReplay As Boolean = False
            Dim mainContinuation As String = getContinuation(clsCommon.youtubeInfo.connectUrl, isReplay)
            If (isReplay AndAlso mainContinuation IsNot Nothing) Then
                ' A non-empty comment list counts as already loaded, so the replay is not fetched
                ' again.
                If (0 < clsCommon.commentList.Count) Then
                    Return True
                End If

                ' Cleared so that a stop left over from an earlier download does not end this one
                ' immediately.
                bYoutubeCommentDownloadStop = False

                Dim INNERTUBE_API_KEY As String = ""
                Dim VISITOR_DATA As String = ""
                Dim continuation As String = ""

                Dim httpUrl As String = "https://www.youtube.com/live_chat_replay?continuation=" & mainContinuation
                If (getYtCfig(True, httpUrl, INNERTUBE_API_KEY, VISITOR_DATA, continuation) = False) Then
                    Return False
                End If
                ' Runs synchronously until the replay ends or fails. The method still returns True
                ' when the chat download stopped on an error.
                Call getReplayChat(
                    mainContinuation,
                    youtubeReplayChatPlayerOffsetMs,
                    INNERTUBE_API_KEY,
                    VISITOR_DATA,
                    continuation
                    )
                Return True
            End If

            ' The Data API path needs a key; without one, nothing is loaded.
            If (clsCommon.YOUTUBE_API_KEY Is Nothing OrElse clsCommon.YOUTUBE_API_KEY = "") Then
                Return False
            End If

            ' The budget is 100 top-level comments per minute of video. movieTimeMax 300 gives
            ' 300/60*100 = 500, i.e. five requests of 100, and 90 gives 150. Replies come with
            ' their threads and are not counted. The Double result is rounded on assignment to
            ' Integer.
            Dim getCommentCnt As Integer = clsCommon.playingMovieInfo.movieTimeMax / 60 * 100
            Dim nextPageToken As String = Nothing
            Dim youtubeCmtList As List(Of clsYoutubeComment) = New List(Of clsYoutubeComment)
            ' The loop stops when a request fails, when no next page token comes back, or when the
            ' budget reaches 0. Comments collected before a failure are still converted below.
            While (getYoutubeCommentList(
                                    getCommentCnt,
                                    youtubeCmtList,
                                    nextPageToken
                                    ))

                If (Not nextPageToken Is Nothing AndAlso nextPageToken <> "") Then
                    'comment取得処理を続行
                    mainWindow.saveMessageCnt = -1
                    mainWindow.loadingMessage = "loading... " & youtubeCmtList.Count & " comments."
                Else
                    Exit While
                End If

                ' With a budget of 150, the first call asks for 100, the second for the remaining
                ' 50, and then -50 ends the loop.
                getCommentCnt -= 100
                If (0 >= getCommentCnt) Then
                    Exit While
                End If
            End While

            Dim xmlText As String = Nothing
            If (youtubeToXmlString(youtubeCmtList, xmlText)) Then
                ' The newest postDate among comments already in the list is passed to
                ' loadCommentXml.
                Dim maxPostDate As Long = 0

                For Each itm As clsComment In clsCommon.commentList
                    If (maxPostDate < itm.postDate) Then
                        maxPostDate = itm.postDate
                    End If
                Next

                loadCommentXml(xmlText, maxPostDate, False, True, False, Long.MaxValue, True, False)

                If frmCommentList.isInstance Then
                    frmCommentList.Instance.bCommentReload = True
                End If
                If frmCommentEdit.isInstance Then
                    frmCommentEdit.Instance.bCommentReload = True
                End If
                Call RefreshCommentList()

                commentListSort()
                mainWindow.loadingMessage = clsCommon.getLoadedMessage
                Return True
            End If
            Return False
        Catch ex As Exception
            Return False
        Finally
            mainWindow.saveMessageCnt = 0
        End Try
    End Function

    ''' <summary>
    ''' Fetches one page of comment threads from the YouTube Data API v3. Each top-level comment is
    ''' appended to commentList, with its replies nested in that item's replies. On success,
    ''' nextPageToken is replaced by the token for the following page, or Nothing when the response
    ''' has none.
    ''' </summary>
    Private Function getYoutubeCommentList(
        ByVal commentGetCnt As Integer,
        ByVal commentList As List(Of clsYoutubeComment),
        ByRef nextPageToken As String
        ) As Boolean
        Try
            Dim getCnt As Integer = 100
            If (commentGetCnt < 100) Then
                getCnt = commentGetCnt
            End If

            ' On the first call nextPageToken is Nothing, which concatenates as an empty pageToken
            ' parameter. maxResults is the smaller of 100 and the remaining budget, and the fields
            ' filter trims the response to the token, snippets and replies.
            Dim req As HttpWebRequest = WebRequest.Create("https://www.googleapis.com/youtube/v3/commentThreads?fields=nextPageToken,items(snippet,replies)&part=snippet,replies&videoId=" & clsCommon.youtubeInfo.id & "&pageToken=" & nextPageToken & "&maxResults=" & getCnt & "&key=" & clsCommon.YOUTUBE_API_KEY)
            Dim res As HttpWebResponse = req.GetResponse()
            Dim resStream As Stream = res.GetResponseStream()
            Dim sr As StreamReader

            sr = New StreamReader(resStream, Encoding.UTF8)
            Dim resultJson As String = sr.ReadToEnd()
            sr.Close()
            resStream.Close()
            res.Close()

            Dim stream As MemoryStream = New MemoryStream()
            Dim educateSW As StreamWriter = New StreamWriter(stream)
            educateSW.Write(resultJson)
            educateSW.Flush()
            stream.Position = 0

            Dim respJson As YoutubeJson.commentThreads = New DataContractJsonSerializer(GetType(YoutubeJson.commentThreads)).ReadObject(stream)

            educateSW.Close()
            stream.Close()
            ' If an exception occurs partway, items already added stay in commentList, False is
            ' returned and nextPageToken is left unchanged.
            For Each itm As YoutubeJson.items In respJson.items
                Dim cmtItm As clsYoutubeComment = New clsYoutubeComment()
                cmtItm.authorDisplayName = itm.snippet.topLevelComment.snippet.authorDisplayName
                cmtItm.authorChannelId = itm.snippet.topLevelComment.snippet.authorChannelId.value
                cmtItm.textDisplay = itm.snippet.topLevelComment.snippet.textDisplay
                cmtItm.publishedAt = itm.snippet.topLevelComment.snippet.publishedAt
                commentList.Add(cmtItm)
                ' replies is Nothing for threads that come back without replies.
                If (itm.replies IsNot Nothing) Then
                    For Each rep As YoutubeJson.comments In itm.replies.comments
                        Dim repItm As clsYoutubeComment = New clsYoutubeComment()
                        repItm.authorDisplayName = rep.snippet.authorDisplayName
                        repItm.authorChannelId = rep.snippet.authorChannelId.value
                        repItm.publishedAt = rep.snippet.publishedAt
                        repItm.textDisplay = rep.snippet.textDisplay
                        cmtItm.replies.Add(repItm)
                    Next
                End If
            Next

            nextPageToken = respJson.nextPageToken

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Converts the collected threads into an XML chat packet and returns it through xmlText. Each
    ''' comment is placed at a random point in the movie, unless its text holds a timestamp inside
    ''' the movie's length.
    ''' </summary>
    Private Function youtubeToXmlString(
        commentList As List(Of clsYoutubeComment),
        ByRef xmlText As String
        ) As Boolean
        Try
            Dim chatXml As XmlDocument = New XmlDocument()
            ' Starts from an empty packet root. Every comment and reply becomes a chat child with
            ' mail, vpos, date, no, user_id and user_name attributes, and its text as content.
            Dim chatStr As String = "<?xml version=""1.0"" encoding=""UTF-8"" ?><packet>"
            chatStr = chatStr & "</packet>"
            chatXml.LoadXml(chatStr)
            ' Seeded from the tick count, so random positions differ between runs.
            Dim random As System.Random = New System.Random(Environment.TickCount)
            Dim noCnt As Integer = 0
            For Each itm As clsYoutubeComment In commentList
                ' no numbers threads and replies together, from 1, in document order.
                noCnt = noCnt + 1
                ' A random vpos in the range 0 to movieTimeMax*100 minus one, so vpos is in
                ' hundredths of movieTimeMax's unit.
                Dim vpos As Long = random.Next(clsCommon.playingMovieInfo.movieTimeMax * 100)

                Dim chatElement As XmlElement = chatXml.CreateElement("chat")
                chatXml.DocumentElement.AppendChild(chatElement)
                chatElement.SetAttribute("mail", "")
                chatElement.SetAttribute("vpos", vpos)
                ' publishedAt is read by DateTime.Parse and converted with clsCommon.getUnixTime.
                chatElement.SetAttribute("date", clsCommon.getUnixTime(DateTime.Parse(itm.publishedAt)))
                chatElement.SetAttribute("no", noCnt)
                chatElement.SetAttribute("user_id", itm.authorChannelId)
                chatElement.SetAttribute("user_name", itm.authorDisplayName)

                Dim hitNo As Boolean = False
                Dim hitVpos As Integer = 0
                ' A number too big for the conversion or for TimeSpan throws here. The exception
                ' is swallowed, and hitNo and hitVpos keep whatever was set before it.
                Try
                    'regex pattern:[0-9]+:[0-9]+ is "mm:ss",[0-9]+:[0-9]+:[0-9]+ is "hh:mm:ss"
                    For Each mc As Match In System.Text.RegularExpressions.Regex.Matches(vb.StrConv(itm.textDisplay, VbStrConv.Narrow), "[0-9]+:[0-9]+")
                        Dim tms() As String = mc.Value.Split(":")
                        If (tms.Length = 1) Then
                            Dim ts As TimeSpan = New TimeSpan(0, 0, tms(0))
                            hitVpos = ts.TotalSeconds()
                            hitNo = True
                            Exit For
                        End If
                        If (tms.Length = 2) Then
                            Dim ts As TimeSpan = New TimeSpan(0, tms(0), tms(1))
                            hitVpos = ts.TotalSeconds()
                            hitNo = True
                            Exit For
                        End If
                        If (tms.Length = 3) Then
                            Dim ts As TimeSpan = New TimeSpan(tms(0), tms(1), tms(2))
                            hitVpos = ts.Seconds
                            hitNo = True
                            hitVpos = ts.TotalSeconds()
                            Exit For
                        End If
                        Exit For
                    Next
                    ' The two-field pattern also matches the front of "1:02:03" (giving 62), so
                    ' this three-field pass runs second and overrides it. TimeSpan(1,2,3) gives
                    ' 3723 seconds.
                    For Each mc As Match In System.Text.RegularExpressions.Regex.Matches(vb.StrConv(itm.textDisplay, VbStrConv.Narrow), "[0-9]+:[0-9]+:[0-9]+")
                        Dim tms() As String = mc.Value.Split(":")
                        If (tms.Length = 1) Then
                            Dim ts As TimeSpan = New TimeSpan(0, 0, tms(0))
                            hitVpos = ts.TotalSeconds()
                            hitNo = True
                            Exit For
                        End If
                        If (tms.Length = 2) Then
                            Dim ts As TimeSpan = New TimeSpan(0, tms(0), tms(1))
                            hitVpos = ts.TotalSeconds()
                            hitNo = True
                            Exit For
                        End If
                        If (tms.Length = 3) Then
                            Dim ts As TimeSpan = New TimeSpan(tms(0), tms(1), tms(2))
                            hitVpos = ts.Seconds
                            hitNo = True
                            hitVpos = ts.TotalSeconds()
                            Exit For
                        End If
                        Exit For
                    Next
                Catch ex As Exception
                End Try

                ' A timestamp is used only if it lies before the movie's end. With movieTimeMax
                ' 300, 195 sets vpos to 19500, while 400 keeps the random position.
                If (hitNo) Then
                    If (hitVpos < clsCommon.playingMovieInfo.movieTimeMax) Then
                        chatElement.SetAttribute("vpos", hitVpos * 100)
                    End If
                End If

                ' CreateTextNode escapes the text, so markup characters in a comment stay as text.
                Dim chatNode As XmlText = chatXml.CreateTextNode(itm.textDisplay)
                chatElement.AppendChild(chatNode)

                ' All replies share one position, 200 after the parent's random vpos, even when
                ' the parent was moved to a timestamp. Each reply's text is prefixed with the
                ' parent author's name and a reply marker.
                Dim vpos2 As Long = vpos + 200
                For Each rep As clsYoutubeComment In itm.replies
                    noCnt = noCnt + 1
                    Dim chatElement2 As XmlElement = chatXml.CreateElement("chat")
                    chatXml.DocumentElement.AppendChild(chatElement2)
                    chatElement2.SetAttribute("mail", "")
                    chatElement2.SetAttribute("vpos", vpos2)
                    chatElement2.SetAttribute("date", clsCommon.getUnixTime(DateTime.Parse(rep.publishedAt)))
                    chatElement2.SetAttribute("no", noCnt)
                    chatElement2.SetAttribute("user_id", rep.authorChannelId)
                    chatElement2.SetAttribute("user_name", rep.authorDisplayName)
                    Dim chatNode2 As XmlText = chatXml.CreateTextNode(itm.authorDisplayName & "に返信:" & rep.textDisplay)
                    chatElement2.AppendChild(chatNode2)
                Next
            Next

            ' Any exception, such as an unparsable publishedAt, returns False and leaves xmlText
            ' unset.
            xmlText = chatXml.OuterXml
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Searches the snapshot search API with the local file name (without extension) as a title. If
    ''' there is a hit, the first cmsid in the response is stored as clsCommon.nicoInfo.id. Errors
    ''' are ignored, and the ID is then left unchanged.
    ''' </summary>
    Private Sub getNicoIdFromFileTitle()
        Try
            If (clsCommon.nicoInfo.nicoFilePath = "") Then
                Return
            End If

            ' Set before the search, so it stays True even when nothing is found or the request
            ' fails.
            clsCommon.nicoInfo.isCommentGetFromSite = True
            Dim searchText As String = Path.GetFileNameWithoutExtension(clsCommon.nicoInfo.nicoFilePath)
            ' The hand-built body puts the query inside single quotes, so apostrophes in the name
            ' are swapped for a typographic one to keep them from closing it.
            searchText = vb.Replace(searchText, "'", "’")
            Dim encoder As Encoding = Encoding.GetEncoding("utf-8")
            Dim postText As String = ""
            postText = postText & "{"
            postText = postText & "  ""query"":'""" & searchText & """',"
            postText = postText & "  ""service"":["
            postText = postText & "    ""video"""
            postText = postText & "  ],"
            postText = postText & "  ""search"":["
            postText = postText & "    ""title"""
            postText = postText & "  ],"
            postText = postText & "  ""join"":["
            postText = postText & "    ""cmsid"","
            postText = postText & "    ""title"""
            postText = postText & "  ],"
            postText = postText & "  ""from"":0,"
            ' Asks for up to three title matches, oldest start time first, so the first cmsid is
            ' the earliest match. join limits the returned fields to cmsid and title.
            postText = postText & "  ""size"":3,"
            postText = postText & "  ""sort_by"":""start_time"","
            postText = postText & "  ""order"":""asc"","
            postText = postText & "  ""issuer"": ""hoge"""
            postText = postText & "}"

            Dim postbyte As Byte() = encoder.GetBytes(postText)

            Dim sendWeb As WebRequest = WebRequest.Create("https://api.search.nicovideo.jp/api/snapshot/")
            sendWeb.Method = "POST"
            sendWeb.ContentType = "application/json"
            sendWeb.ContentLength = postbyte.Length

            Dim reqStream As Stream = sendWeb.GetRequestStream()
            reqStream.Write(postbyte, 0, postbyte.Length)
            reqStream.Close()

            Dim resStream As Stream = sendWeb.GetResponse().GetResponseStream()
            Dim sr As StreamReader
            sr = New StreamReader(resStream, encoder)
            Dim responseText As String = sr.ReadToEnd()
            sr.Close()

            ' The response is scanned as text, not parsed. InStr is 1-based: if the 9-character
            ' marker starts at position 5, Substring(5+9-1) = Substring(13) begins right after it,
            ' and the next quote ends the ID.
            Dim wadd As Integer = InStr(responseText, """cmsid"":""")
            If (0 < wadd) Then
                Dim wcmtid As String = responseText.Substring(wadd + """cmsid"":""".Length - 1)
                wadd = InStr(wcmtid, """")
                If (0 < wadd) Then
                    Dim wcmtid2 As String = wcmtid.Substring(0, wadd - 1)
                    clsCommon.nicoInfo.id = wcmtid2
                End If
            End If


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Chooses one comment source in a fixed order. Nico comes first when an ID exists and Nico
    ''' fetching is on, then hima by ID or group ID, then YouTube, then a hima search through
    ''' commeon.dll when no ID exists. Every path past the checks returns True whether or not
    ''' comments were loaded; only an exception gives False.
    ''' </summary>
    Public Function getNicoHimaComment() As Boolean
        Try
            ' A Nico ID with Nico fetching turned off falls through to the later sources.
            If (0 < clsCommon.nicoInfo.id.Length) Then
                If (clsCommon.GET_NICO_COMMENT) Then
                    Call getNicoComment()
                    Return True
                End If
            End If

            If (0 < clsCommon.himaInfo.id.Length OrElse 0 < clsCommon.himaInfo.groupId.Length) Then
                If (clsCommon.GET_HIMA_COMMENT) Then
                    ' Each hima fetch starts at position 0 with a limit of 5000.
                    clsCommon.himaInfo.limit = 5000
                    clsCommon.himaInfo.startPos = 0
                    Call getHimaComment()
                    Return True
                End If
            End If

            If (0 < clsCommon.youtubeInfo.id.Length) Then
                If (clsCommon.GET_YOUTUBE_COMMENT) Then
                    ' Resetting the offset makes a replay chat start from the beginning of the
                    ' video. This branch returns True even when GET_YOUTUBE_COMMENT is off, so a
                    ' YouTube ID always skips the search below; getYoutubeComment's result is
                    ' ignored.
                    youtubeReplayChatPlayerOffsetMs = 0
                    getYoutubeComment()
                End If
                Return True
            End If

            'commeon.dllのコメント検索
            If (
            clsCommon.nicoInfo.id.Length = 0 AndAlso
            clsCommon.himaInfo.id.Length = 0 AndAlso
            clsCommon.himaInfo.groupId.Length = 0 AndAlso
            clsCommon.commeon_dll AndAlso
            clsCommon.COMMENT_SEARCH_SITE <> 0 AndAlso
            clsCommon.COMMENT_SEARCH_SITE = 1 AndAlso
            clsCommon.GET_HIMA_COMMENT
            ) Then
                ' Reached only with no Nico or hima ID, commeon.dll available, search site 1 and
                ' hima fetching on.
                clsCommon.himaInfo.limit = 5000
                clsCommon.himaInfo.startPos = 0
                getHimaComment()
            End If
            Return True
        Catch ex As Exception
            Return False
        Finally
            mainWindow.saveMessageCnt = 0
        End Try
    End Function

    ''' <summary>
    ''' Decides whether a thread target is kept. Easy-fork targets are dropped when easy comments
    ''' are off, and the target ID must match the main or the extra thread ID. The extra thread
    ''' passes only when extra comments are on and its ID is non-empty. With threadId A,
    ''' extraThreadId B and extra comments off, target B gives False and target A gives True; with
    ''' extra comments on, B gives True.
    ''' </summary>
    Private Function isTargetThread(target As ParamsTargets, threadId As String, extraThreadId As String) As Boolean
        If (Not clsCommon.GET_NICO_EASY_COMMENT AndAlso target.fork = "easy") Then
            '簡易コメントは取得しないチェックがはいっているのにeasyコメントの場合
            Return False
        End If
        If (target.id <> threadId AndAlso target.id <> extraThreadId) Then
            Return False
        End If
        If (clsCommon.GET_NICO_EXTRA_COMMENT AndAlso extraThreadId IsNot Nothing AndAlso 0 < extraThreadId.Length) Then
            '会員コメントも取得する場合は会員コメントIDもOK
            Return True
        End If
        If (target.id = extraThreadId) Then
            ' 会員コメントは取得しないのに会員コメントの場合
            Return False
        End If
        Return True
    End Function

End Class
