' Fetches a video's comments from the comment server's /v1/threads endpoint, converts the JSON
' reply into a packet of chat elements as an XML string, and passes that string to loadCommentXml.
' getNicoComment reads the watch page through clsDownloadUtil.pageAccess to get thread ids and
' request parameters, then posts one request for the current comments. When comment adjustment is
' on, it also pages backward in time until a target count is reached; getNicoLogComment runs only
' that backward paging, taking its count and start time from a clsNicoCommentParam. Both methods
' share state through clsCommon (session cookie, nicoInfo, commentList, newCommentCnt) and report
' progress by writing mainWindow.loadingMessage. jsonlToXmlString builds the same packet shape
' from a JSON Lines file.
Imports System.IO
Imports System.Net
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Runtime.Serialization.Json
Imports System.Text
Imports System.Threading
Imports System.Windows.Threading
Imports System.Xml
Imports commeon.NvComment
Imports Microsoft.Web.WebView2.Core
Imports Microsoft.Web.WebView2.WinForms
Imports Svg
Partial Public Class CommentPlayerWindow
    Inherits System.Windows.Window


    ''' <summary>
    ''' Returns True only when every step finishes. Any exception ends the method with False, and an
    ''' HTTP protocol error also writes the status text and code into mainWindow.loadingMessage. It
    ''' needs clsCommon.nicoInfo.id, which names both the watch URL and the page that pageAccess
    ''' reads.
    ''' </summary>
    Public Function getNicoComment() As Boolean
        Try
            ' Login runs before anything reads clsCommon.userSessionCookie. The requests below
            ' carry that cookie, and its presence decides whether the timestamp and the backward
            ' paging are used.
            clsCommon.login()

            ' An empty id leaves connectUrl as it was.
            If clsCommon.nicoInfo.id.Length > 0 Then
                clsCommon.nicoInfo.connectUrl = "https://www.nicovideo.jp/watch/" &
                                                        clsCommon.nicoInfo.id
            End If
            ' threadId is cleared first, so a failed page access leaves it empty instead of
            ' holding the previous video's thread.
            clsCommon.nicoInfo.threadId =
                ""
            Dim threadId As String = ""
            Dim threadId_easy As String = ""
            Dim downloadFile As New clsDownloadFile
            downloadFile.id = clsCommon.nicoInfo.id
            ' pageAccess fills downloadFile, including the nvCommentData used to build the request
            ' below. When it returns False, both local thread ids stay empty and isTargetThread
            ' receives empty strings.
            Dim bRet As Boolean = clsDownloadUtil.pageAccess(downloadFile, False)

            If bRet Then
                threadId = downloadFile.comment_thread_id
                threadId_easy = downloadFile.extra_comment_thread_id
                Dim extraThreadKeyRequired As Boolean = downloadFile.extra_thread_key_required
                Dim extra_comment_server_url = downloadFile.comment_server_url
                Dim commentThreadKeyRequired As Boolean = downloadFile.comment_thread_key_required
                Dim comment_user_id = downloadFile.comment_user_id
                clsCommon.isPremiumAccount = downloadFile.comment_is_premium
                clsCommon.nicoInfo.firstRetrieve = downloadFile.postedDateTime

                clsCommon.nicoInfo.threadId = threadId
            End If
            '**********************************************************************
            'コメントサーバーからコメント取得
            '**********************************************************************
            Dim nowCommentIdOfficial As Long = 0     '現在時間コメント
            ' Both maxima start at 0, so an empty commentList yields 0. The scan keeps the newest
            ' postDate per group: fork "1" (the value nvcommentToXmlString writes for owner
            ' threads) goes to nowCommentIdEasy, and every other comment goes to
            ' nowCommentIdOfficial. For example, postDates 100, 250 and 180 on non-owner comments
            ' give 250. Only nowCommentIdOfficial is passed on, as the second argument of
            ' loadCommentXml.
            Dim nowCommentIdEasy As Long = 0     '現在時間コメント

            '現在時間コメント取得
            For Each comm As clsComment In clsCommon.commentList
                If comm.fork = "1" Then
                    If nowCommentIdEasy < comm.postDate Then
                        nowCommentIdEasy = comm.postDate
                    End If
                Else
                    If nowCommentIdOfficial < comm.postDate Then
                        nowCommentIdOfficial = comm.postDate
                    End If
                End If
            Next
            Dim firstRes As String = ""


            ' The request body lists only the targets that isTargetThread accepts for the two
            ' thread ids, plus the language and thread key from the page data.
            Dim getCommentOfficial As New NvComment.GetComment()
            For Each tcurr In downloadFile.nvCommentData.paramsTargets
                If isTargetThread(tcurr, threadId, threadId_easy) = True Then
                    Dim tg As New NvComment.targets()
                    tg.id = tcurr.id
                    tg.fork = tcurr.fork
                    getCommentOfficial.params.targets.Add(tg)
                End If
            Next

            getCommentOfficial.params.language = downloadFile.nvCommentData.paramsLanguage
            getCommentOfficial.threadKey = downloadFile.nvCommentData.threadKey
            ' The when timestamp is set only when a session cookie exists; otherwise
            ' additionals.when is left untouched.
            If clsCommon.userSessionCookie Is Nothing = False Then
                getCommentOfficial.additionals.when = clsCommon.getUnixTime(DateTime.Now)
            End If
            ' DataContractJsonSerializer writes UTF-8 JSON into the stream, which is decoded to a
            ' string here and encoded back to bytes for the request body.
            Using ms As New MemoryStream()
                Dim ser As New DataContractJsonSerializer(getCommentOfficial.GetType())
                ser.WriteObject(ms, getCommentOfficial)

                firstRes = Encoding.UTF8.GetString(ms.ToArray())

            End Using
            Dim enc As Encoding = Encoding.UTF8

            Dim postDataStr As String = firstRes
            Dim getCommentOfficialbyte() As Byte = Encoding.UTF8.GetBytes(postDataStr)
            Dim requestOfficial As WebRequest = _
               WebRequest.Create(downloadFile.nvCommentData.server & "/v1/threads")
            CType(requestOfficial, HttpWebRequest).UserAgent = clsCommon.getNicoNicoUserAgent()
            CType(requestOfficial, HttpWebRequest).CookieContainer = clsCommon.userSessionCookie
            requestOfficial.Headers.Add("x-frontend-id", "6")
            requestOfficial.Headers.Add("X-Frontend-Version", "0")
            requestOfficial.Method = "POST"
            requestOfficial.ContentType = "application/json"
            ' ContentLength is the UTF-8 byte count, not the character count, and it must be set
            ' before GetRequestStream. A body with multibyte characters is longer in bytes than in
            ' characters.
            requestOfficial.ContentLength = getCommentOfficialbyte.Length
            Dim st As System.IO.Stream = requestOfficial.GetRequestStream()

            st.Write(getCommentOfficialbyte, 0, getCommentOfficialbyte.Length)
            st.Close()

            ' A non-success HTTP status makes GetResponse throw WebException, which the first
            ' Catch handles. The response stream is read whole as UTF-8.
            Dim resStreamOfficial As Stream = requestOfficial.GetResponse.GetResponseStream()
            Dim sr As New StreamReader(resStreamOfficial, enc)

            Dim strResOfficial As String = sr.ReadToEnd()

            sr.Close()

            Dim jsCommentOfficial As New DataContractJsonSerializer(GetType(Comment))
            Dim commentOfficialXml As NvComment.Comment
            Using ms = New MemoryStream(Encoding.UTF8.GetBytes(strResOfficial), False)
                commentOfficialXml = CType(jsCommentOfficial.ReadObject(ms), NvComment.Comment)
            End Using
            ' meta.status is the status reported inside the JSON body. Any other value skips
            ' loading without raising an error, and a failed XML conversion is skipped the same
            ' way.
            If commentOfficialXml.meta.status = 200 Then
                Dim commentXmlString As String = Nothing
                If nvcommentToXmlString(commentOfficialXml, commentXmlString) = True Then
                    ' This pass passes nowCommentIdOfficial as the second argument and
                    ' Long.MaxValue as the sixth. The backward passes pass 0 and the pass's oldest
                    ' date bLast instead.
                    loadCommentXml(commentXmlString, nowCommentIdOfficial, False, True, False, Long.MaxValue, False, False)
                End If
            End If
            mainWindow.loadingMessage = "loading... " & clsCommon.newCommentCnt & " comments."

            ' Backward paging runs only when adjustment is enabled, a positive initial download
            ' count is pending and a session cookie exists. The count is copied into a new
            ' clsNicoCommentParam and then zeroed in nicoInfo, so a later call skips this block
            ' unless something sets the count again.
            If clsCommon.GET_NICO_COMMENT_ADJUST _
            AndAlso clsCommon.nicoInfo.initialCommentDownloadCnt > 0 _
            AndAlso clsCommon.userSessionCookie Is Nothing = False Then
                Dim nicoComParam As New clsNicoCommentParam
                nicoComParam.nicoLogDownloadCnt = clsCommon.nicoInfo.initialCommentDownloadCnt
                nicoComParam.minDate = 0
                clsCommon.nicoInfo.initialCommentDownloadCnt = 0
                Dim bLast As Long = 0
                ' Each pass finds the oldest held postDate outside fork "1" and asks for comments
                ' from just before it. If a pass finds the same oldest date as the previous pass,
                ' it exits, because the last reply added nothing older. The loop also ends once
                ' newCommentCnt reaches nicoLogDownloadCnt; this method reads newCommentCnt but
                ' does not change it.
                Do
                    Dim minDate As Long = nicoComParam.minDate
                    For Each comm As clsComment In clsCommon.commentList
                        If comm.fork = "1" Then
                            Continue For
                        End If
                        ' Zero means no date has been found yet. A non-zero starting minDate acts
                        ' as an upper bound, so only older postDates replace it.
                        If minDate = 0 OrElse minDate > comm.postDate Then
                            minDate = comm.postDate
                        End If
                    Next
                    ' When no comment qualifies, the current time is the starting point, so the
                    ' first backward request starts from now.
                    If minDate = 0 Then
                        minDate = clsCommon.getUnixTime(DateTime.Now)
                    End If

                    If bLast = minDate Then
                        Exit Do
                    End If

                    bLast = minDate

                    ' The request time is set one below the oldest date found: an oldest postDate
                    ' of 1000 sends when 999, while bLast keeps 1000 for the exit test on the next
                    ' pass.
                    If minDate > 0 Then
                        minDate -= 1
                    End If
                    Dim firstRes1 As String = ""


                    Dim getCommentOfficial1 As New NvComment.GetComment()
                    For Each tcurr In downloadFile.nvCommentData.paramsTargets
                        If isTargetThread(tcurr, threadId, threadId_easy) = True Then
                            Dim tg As New NvComment.targets()
                            tg.id = tcurr.id
                            tg.fork = tcurr.fork
                            getCommentOfficial1.params.targets.Add(tg)
                        End If
                    Next

                    getCommentOfficial1.params.language = downloadFile.nvCommentData.paramsLanguage
                    getCommentOfficial1.threadKey = downloadFile.nvCommentData.threadKey

                    ' Unlike the first request, when is always set here, to the adjusted minDate.
                    getCommentOfficial1.additionals.when = minDate

                    Using ms As New MemoryStream()
                        Dim ser As New DataContractJsonSerializer(getCommentOfficial1.GetType())
                        ser.WriteObject(ms, getCommentOfficial1)

                        firstRes1 = Encoding.UTF8.GetString(ms.ToArray())

                    End Using
                    Dim enc1 As Encoding = Encoding.UTF8

                    Dim postDataStr1 As String = firstRes1
                    Dim getCommentOfficialbyte1() As Byte = Encoding.UTF8.GetBytes(postDataStr1)
                    Dim requestOfficial1 As WebRequest = _
                       WebRequest.Create(downloadFile.nvCommentData.server & "/v1/threads")
                    CType(requestOfficial1, HttpWebRequest).UserAgent = clsCommon.getNicoNicoUserAgent()
                    CType(requestOfficial1, HttpWebRequest).CookieContainer = clsCommon.userSessionCookie
                    requestOfficial1.Headers.Add("x-frontend-id", "6")
                    requestOfficial1.Headers.Add("X-Frontend-Version", "0")
                    requestOfficial1.Method = "POST"
                    requestOfficial1.ContentType = "application/json"
                    requestOfficial1.ContentLength = getCommentOfficialbyte1.Length
                    Dim st1 As System.IO.Stream = requestOfficial1.GetRequestStream()

                    st1.Write(getCommentOfficialbyte1, 0, getCommentOfficialbyte1.Length)
                    st1.Close()

                    Dim resStreamOfficial1 As Stream = requestOfficial1.GetResponse.GetResponseStream()
                    Dim sr1 As New StreamReader(resStreamOfficial1, enc1)

                    Dim strResOfficial1 As String = sr1.ReadToEnd()

                    sr1.Close()

                    Dim jsCommentOfficial1 As New DataContractJsonSerializer(GetType(Comment))
                    Dim commentOfficialXml1 As NvComment.Comment
                    Using ms = New MemoryStream(Encoding.UTF8.GetBytes(strResOfficial1), False)
                        commentOfficialXml1 = CType(jsCommentOfficial1.ReadObject(ms), NvComment.Comment)
                    End Using
                    If commentOfficialXml1.meta.status = 200 Then
                        Dim commentXmlString As String = Nothing
                        If nvcommentToXmlString(commentOfficialXml1, commentXmlString) = True Then
                            ' Here the second argument is 0 and the sixth is bLast, the unadjusted
                            ' oldest date of this pass.
                            loadCommentXml(commentXmlString, 0, True, True, False, bLast, False, False)
                        End If
                    End If
                    mainWindow.loadingMessage = "loading... " & clsCommon.newCommentCnt & " comments."
                Loop While nicoComParam.nicoLogDownloadCnt > clsCommon.newCommentCnt

            End If

            ' Open comment list and edit windows are flagged to reload rather than being updated
            ' directly from here.
            If frmCommentList.isInstance = True Then
                frmCommentList.Instance.bCommentReload = True
            End If
            If frmCommentEdit.isInstance = True Then
                frmCommentEdit.Instance.bCommentReload = True
            End If

            'コメントリスト表示更新
            RefreshCommentList()

            commentListSort()

            ' The final status message replaces the running count.
            mainWindow.loadingMessage = clsCommon.getLoadedMessage()

            Return True
        Catch ew As WebException
            ' Only protocol errors carry a response to report. Timeouts and connection failures
            ' return False and leave the message unchanged.
            If ew.Status = WebExceptionStatus.ProtocolError Then
                Dim er As HttpWebResponse = CType(ew.Response, HttpWebResponse)
                mainWindow.loadingMessage = "HTTP Error : " & er.StatusDescription & "(" & er.StatusCode.ToString & ")"

            End If
            Return False
        Catch ex As Exception
            Return False
        Finally
            ' Finally resets saveMessageCnt on every exit path, exceptions included.
            mainWindow.saveMessageCnt = 0
        End Try
    End Function
    ''' <summary>
    ''' Builds one chat element per comment of every thread in o.data.threads, in reply order. On
    ''' any exception it returns False and leaves xmlText unchanged; an unparsable postedAt is one
    ''' such case.
    ''' </summary>
    Private Function nvcommentToXmlString(ByVal o As Comment, ByRef xmlText As String) As Boolean
        Try
            Dim xml As New XmlDocument
            Dim noteHeader As String
            ' The declaration and the closing tag are loaded together as an empty packet root, and
            ' each chat element is appended to it.
            noteHeader = "<?xml version=""1.0"" encoding=""UTF-8"" ?><packet>"
            noteHeader &= "</packet>"

            xml.LoadXml(noteHeader)
            For Each g In o.data.threads

                For Each m In g.comments
                    Dim element As XmlElement = xml.CreateElement("chat")
                    xml.DocumentElement.AppendChild(element)

                    '属性の設定
                    element.SetAttribute("thread", g.id)

                    ' The commands are joined with single spaces into mail, e.g. "184" and "red"
                    ' give "184 red"; an empty collection gives an empty attribute.
                    element.SetAttribute("mail", String.Join(" ", m.commands))

                    ' VB's / is floating division, so a vposMs of 65000 becomes 6500 and 12345
                    ' becomes 1234.5.
                    element.SetAttribute("vpos", m.vposMs / 10)
                    ' date is the Unix time of the parsed postedAt string, as computed by
                    ' getUnixTime.
                    element.SetAttribute("date", clsCommon.getUnixTime(Date.Parse(m.postedAt)))
                    element.SetAttribute("no", m.no)
                    element.SetAttribute("user_id", m.userId)

                    element.SetAttribute("nicoru", m.nicoruCount)
                    element.SetAttribute("source", m.source)
                    If m.isPremium = True Then
                        element.SetAttribute("premium", "1")
                    Else
                        element.SetAttribute("premium", "0")
                    End If

                    element.SetAttribute("score", m.score)
                    ' Contains on the command collection matches a whole element "184", not a
                    ' substring.
                    If m.commands.Contains("184") Then
                        element.SetAttribute("anonymity", "1")
                    Else
                        element.SetAttribute("anonymity", "0")
                    End If

                    ' fork is 1 for the owner thread and 2 for the easy thread. It is omitted for
                    ' any other fork, which loadCommentXml then sees without the attribute.
                    If g.fork = "owner" Then
                        element.SetAttribute("fork", "1")
                    ElseIf g.fork = "easy" Then
                        element.SetAttribute("fork", "2")
                    End If
                    element.SetAttribute("is_my_post", m.isMyPost)

                    ' The body goes in as a text node, so XmlDocument escapes characters such as <
                    ' and & in the output.
                    Dim txt As XmlText = xml.CreateTextNode(m.body)
                    element.AppendChild(txt)

                Next

            Next

            ' OuterXml includes the XML declaration and the whole packet.
            xmlText = xml.OuterXml
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Reads a UTF-8 JSON Lines file and turns each qualifying line into a chat element of the same
    ''' packet shape. Only lines containing both substrings "content" and "vpos" are parsed, so
    ''' other records are skipped. One unparsable line or date aborts the whole conversion with
    ''' False and leaves xmlText unchanged.
    ''' </summary>
    Private Function jsonlToXmlString(ByVal filePath As String, ByRef xmlText As String) As Boolean
        Try
            Dim xml As New XmlDocument
            Dim noteHeader As String
            noteHeader = "<?xml version=""1.0"" encoding=""UTF-8"" ?><packet>"
            noteHeader &= "</packet>"

            xml.LoadXml(noteHeader)

            Using strRead As StreamReader = New StreamReader(filePath, System.Text.Encoding.GetEncoding("utf-8"))
                'ファイル終端まで繰り返し
                While strRead.Peek() > -1
                    Dim strLine As String = strRead.ReadLine
                    ' A Length used as a condition is True for any non-zero length, so only empty
                    ' lines are skipped here.
                    If (strLine.Length) Then
                        If strLine.Contains("content") AndAlso strLine.Contains("vpos") Then
                            Dim jsCommentOfficial As New DataContractJsonSerializer(GetType(clsNiiCommentJson))
                            Dim commentOfficialXml As clsNiiCommentJson
                            Using ms = New MemoryStream(Encoding.UTF8.GetBytes(strLine), False)
                                commentOfficialXml = CType(jsCommentOfficial.ReadObject(ms), clsNiiCommentJson)
                            End Using

                            Dim element As XmlElement = xml.CreateElement("chat")
                            xml.DocumentElement.AppendChild(element)

                            '属性の設定
                            element.SetAttribute("mail", commentOfficialXml.command)
                            ' vpos is copied as stored, without the division by 10 that
                            ' nvcommentToXmlString applies to vposMs.
                            element.SetAttribute("vpos", commentOfficialXml.vpos)
                            element.SetAttribute("date", clsCommon.getUnixTime(Date.Parse(commentOfficialXml.date)))
                            ' Each comment gets a fresh random GUID as user_id, so no two comments
                            ' read from the file share a user id.
                            element.SetAttribute("user_id", Guid.NewGuid().ToString())
                            If commentOfficialXml.command.Contains("184") Then
                                element.SetAttribute("anonymity", "1")
                            Else
                                element.SetAttribute("anonymity", "0")
                            End If

                            ' owner takes precedence when both owner and easy are True.
                            If commentOfficialXml.owner = True Then
                                element.SetAttribute("fork", "1")
                            ElseIf commentOfficialXml.easy = True Then
                                element.SetAttribute("fork", "2")
                            End If
                            Dim txt As XmlText = xml.CreateTextNode(commentOfficialXml.content)
                            element.AppendChild(txt)
                        End If
                    End If
                End While
                strRead.Close()
            End Using

            xmlText = xml.OuterXml
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Runs only the backward paging, driven by the clsNicoCommentParam passed in as Object. The
    ''' cast sits outside Try, so a wrong argument type throws InvalidCastException to the caller
    ''' instead of returning False. saveMessageCnt is -1 while the method runs, and newCommentCnt
    ''' starts at 0 so the loop's count begins fresh for this call.
    ''' </summary>
    Public Function getNicoLogComment(ByVal o As Object) As Boolean
        Dim nicoComParam As clsNicoCommentParam = CType(o, clsNicoCommentParam)
        Try
            mainWindow.saveMessageCnt = -1
            mainWindow.loadingMessage = "loading..."
            clsCommon.newCommentCnt = 0
            clsCommon.login()
            clsCommon.nicoInfo.threadId =
                ""
            Dim threadId As String = ""
            Dim threadId_easy As String = ""
            Dim downloadFile As New clsDownloadFile
            downloadFile.id = clsCommon.nicoInfo.id
            Dim bRet As Boolean = clsDownloadUtil.pageAccess(downloadFile, False)

            If bRet Then
                threadId = downloadFile.comment_thread_id
                threadId_easy = downloadFile.extra_comment_thread_id
                Dim extraThreadKeyRequired As Boolean = downloadFile.extra_thread_key_required
                Dim extra_comment_server_url = downloadFile.comment_server_url
                Dim commentThreadKeyRequired As Boolean = downloadFile.comment_thread_key_required
                Dim comment_user_id = downloadFile.comment_user_id
                clsCommon.isPremiumAccount = downloadFile.comment_is_premium
                clsCommon.nicoInfo.firstRetrieve = downloadFile.postedDateTime

                clsCommon.nicoInfo.threadId = threadId
            End If
            '**********************************************************************
            'コメントサーバーからコメント取得
            '**********************************************************************
            Dim bLast As Long = 0
            ' This loop pages the same way as the adjustment loop in getNicoComment, but its
            ' starting minDate comes from the parameter and caps the search. With minDate 5000 and
            ' held comments at 4200 and 6000, the start is 4200 and the request sends when 4199.
            ' With nothing below 5000, it sends 4999.
            Do
                Dim minDate As Long = nicoComParam.minDate
                For Each comm As clsComment In clsCommon.commentList
                    If comm.fork = "1" Then
                        Continue For
                    End If
                    If minDate = 0 OrElse minDate > comm.postDate Then
                        minDate = comm.postDate
                    End If
                Next
                If minDate = 0 Then
                    minDate = clsCommon.getUnixTime(DateTime.Now)
                End If

                If bLast = minDate Then
                    Exit Do
                End If

                bLast = minDate

                If minDate > 0 Then
                    minDate -= 1
                End If
                Dim firstRes1 As String = ""


                Dim getCommentOfficial1 As New NvComment.GetComment()
                For Each tcurr In downloadFile.nvCommentData.paramsTargets
                    If isTargetThread(tcurr, threadId, threadId_easy) = True Then
                        Dim tg As New NvComment.targets()
                        tg.id = tcurr.id
                        tg.fork = tcurr.fork
                        getCommentOfficial1.params.targets.Add(tg)
                    End If
                Next

                getCommentOfficial1.params.language = downloadFile.nvCommentData.paramsLanguage
                getCommentOfficial1.threadKey = downloadFile.nvCommentData.threadKey

                ' No cookie check guards this request, so it is sent with whatever
                ' clsCommon.userSessionCookie holds, including Nothing.
                getCommentOfficial1.additionals.when = minDate

                Using ms As New MemoryStream()
                    Dim ser As New DataContractJsonSerializer(getCommentOfficial1.GetType())
                    ser.WriteObject(ms, getCommentOfficial1)

                    firstRes1 = Encoding.UTF8.GetString(ms.ToArray())

                End Using
                Dim enc1 As Encoding = Encoding.UTF8

                Dim postDataStr1 As String = firstRes1
                Dim getCommentOfficialbyte1() As Byte = Encoding.UTF8.GetBytes(postDataStr1)
                Dim requestOfficial1 As WebRequest = _
                   WebRequest.Create(downloadFile.nvCommentData.server & "/v1/threads")
                CType(requestOfficial1, HttpWebRequest).UserAgent = clsCommon.getNicoNicoUserAgent()
                CType(requestOfficial1, HttpWebRequest).CookieContainer = clsCommon.userSessionCookie
                requestOfficial1.Headers.Add("x-frontend-id", "6")
                requestOfficial1.Headers.Add("X-Frontend-Version", "0")
                requestOfficial1.Method = "POST"
                requestOfficial1.ContentType = "application/json"
                requestOfficial1.ContentLength = getCommentOfficialbyte1.Length
                Dim st1 As System.IO.Stream = requestOfficial1.GetRequestStream()

                st1.Write(getCommentOfficialbyte1, 0, getCommentOfficialbyte1.Length)
                st1.Close()

                Dim resStreamOfficial1 As Stream = requestOfficial1.GetResponse.GetResponseStream()
                Dim sr1 As New StreamReader(resStreamOfficial1, enc1)

                Dim strResOfficial1 As String = sr1.ReadToEnd()

                sr1.Close()

                Dim jsCommentOfficial1 As New DataContractJsonSerializer(GetType(Comment))
                Dim commentOfficialXml1 As NvComment.Comment
                Using ms = New MemoryStream(Encoding.UTF8.GetBytes(strResOfficial1), False)
                    commentOfficialXml1 = CType(jsCommentOfficial1.ReadObject(ms), NvComment.Comment)
                End Using
                If commentOfficialXml1.meta.status = 200 Then
                    Dim commentXmlString As String = Nothing
                    If nvcommentToXmlString(commentOfficialXml1, commentXmlString) = True Then
                        loadCommentXml(commentXmlString, 0, True, True, False, bLast, False, False)
                    End If
                End If
                mainWindow.loadingMessage = "loading... " & clsCommon.newCommentCnt & " comments."
            Loop While nicoComParam.nicoLogDownloadCnt > clsCommon.newCommentCnt

            If frmCommentList.isInstance = True Then
                frmCommentList.Instance.bCommentReload = True
            End If
            If frmCommentEdit.isInstance = True Then
                frmCommentEdit.Instance.bCommentReload = True
            End If

            'コメントリスト表示更新
            RefreshCommentList()

            commentListSort()

            ' ReDim without Preserve replaces commentHash with a new array of COMMENT_ROWS + 1
            ' default elements, discarding its earlier contents. getNicoComment does not do this.
            ReDim clsCommon.commentHash(clsCommon.COMMENT_ROWS)

            mainWindow.loadingMessage = clsCommon.getLoadedMessage()

            Return True
        Catch ew As WebException
            If ew.Status = WebExceptionStatus.ProtocolError Then
                Dim er As HttpWebResponse = CType(ew.Response, HttpWebResponse)
                mainWindow.loadingMessage = "HTTP Error : " & er.StatusDescription & "(" & er.StatusCode.ToString & ")"

            End If
            Return False
        Catch ex As Exception
            Return False
        Finally
            ' saveMessageCnt goes from -1 back to 0 on every exit, including exceptions.
            mainWindow.saveMessageCnt = 0
        End Try
    End Function

End Class
