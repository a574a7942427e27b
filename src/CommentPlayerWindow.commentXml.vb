' Loads comment XML into the shared comment list and pulls supporting data out of pages and titles
' for the comment player window. loadCommentXml parses the text while holding the shared comment
' lock. When no video id is known yet, it records video info from marker comments and packet
' nodes. It then hands each chat element to loadCommentList and, for YouTube-sourced loads, strips
' HTML and decodes entities in the newly appended entries. sanitizeHimaFileName reduces a title to
' a base name plus an episode number, and getContinuation extracts a live chat continuation token
' and replay flag from a watch page.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Runtime.Serialization.Json
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Threading

Partial Public Class CommentPlayerWindow
    Inherits Window

    ''' <summary>
    ''' Filters and flags are passed through to loadCommentList, which builds each clsComment; this
    ''' method handles parsing, shared info and post-processing.
    ''' </summary>
    Public Sub loadCommentXml(ByVal xmlText As String, ByVal maxDate As Long, ByVal bNicoComment As Boolean, ByVal bNetworkDownload As Boolean, ByVal bVposAdd As Boolean, ByVal minDate As Long, ByVal bYoutubeComment As Boolean, ByVal bExtraComment As Boolean)
        Dim lockTaken As Boolean = False
        Try

            ' The lock covers every read and write of clsCommon.commentList and nicoInfo here;
            ' lockTaken lets the catch release it only if it was actually acquired.
            Monitor.Enter(clsCommon.syncCommentList, lockTaken)
            Dim T As Encoding = Encoding.UTF8

            Dim xml As New XmlDocument

            Try
                xml.LoadXml(xmlText)
            Catch ex As Exception
                ' If the raw text is rejected, for example because of control characters XML does
                ' not allow, it is retried once after removing them; a second failure reaches the
                ' outer catch and nothing is loaded.
                xml.LoadXml(clsCommon.removeControlMoji(xmlText))
            End Try
            Dim startNode As XmlNode = Nothing
            searchChatNode(xml.DocumentElement, startNode)

            ' Info is gathered only while no id is set, so the first file loaded supplies it and
            ' later loads leave it unchanged.
            If clsCommon.nicoInfo.id.Length = 0 Then
                Try
                    For Each node As XmlNode In xml.ChildNodes
                        If node.Name = "#comment" Then
                            If Split(node.Value, "=")(0).Trim = "BoonSutazioData" Then
                                clsCommon.nicoInfo.BoonSutazioDataNode = node
                                clsCommon.nicoInfo.id = Split(node.Value, "=")(1).Trim
                                clsCommon.nicoInfo.connectUrl = "https://www.nicovideo.jp/watch/" & clsCommon.nicoInfo.id
                            End If
                            If Split(node.Value, "=")(0).Trim = "BoonSutazioFilter" Then
                                clsCommon.nicoInfo.BoonSutazioFilterNode = node
                            End If
                        End If
                        If node.Name = "packet" Then
                            For Each infoNode As XmlNode In node.ChildNodes
                                If infoNode.Name = "thread" Then
                                    clsCommon.nicoInfo.threadNode = infoNode
                                End If
                                If infoNode.Name = "view_counter" Then
                                    clsCommon.nicoInfo.viewCounterNode = infoNode
                                End If

                            Next
                        End If

                    Next

                Catch ex As Exception

                End Try
            End If

            ' Stays 0 unless bVposAdd is set; for example, if the loaded comments have vpos values
            ' 500 and 12000, vposAdd becomes 12000 and is handed to loadCommentList for every new
            ' chat.
            Dim vposAdd As Long = 0

            If bVposAdd = True Then

                For Each c In clsCommon.commentList
                    If c.vpos > vposAdd Then
                        vposAdd = c.vpos
                    End If
                Next
            End If

            ' Count before loading marks where this load's entries begin, so the YouTube passes
            ' below touch only those indexes.
            Dim firstNewIndex As Integer = clsCommon.commentList.Count
            ' Every sibling of the first chat node is walked, so thread and chat elements at the
            ' same level are handled in document order.
            Dim nodeChatList As XmlNodeList = startNode.ParentNode.ChildNodes
            For Each chat As XmlElement In nodeChatList
                'for COMMENT EVENT dowmload
                If bNetworkDownload = True AndAlso chat.Name = "thread" Then
                    ' Thread id and ticket are kept only from the first thread element that
                    ' supplies them, and only when downloading from the network.
                    If clsCommon.nicoInfo.threadId.Length = 0 Then
                        clsCommon.nicoInfo.threadId = chat.GetAttribute("thread")
                    End If
                    If clsCommon.nicoInfo.ticket.Length = 0 Then
                        clsCommon.nicoInfo.ticket = chat.GetAttribute("ticket")
                    End If
                End If

                If chat.Name = "chat" Then
                    Dim com As New clsComment
                    loadCommentList(chat, com, maxDate, bNicoComment, bNetworkDownload, vposAdd, minDate, bExtraComment)
                End If

            Next


            If bYoutubeComment = True Then
                Try
                    ' This pass covers only the comments added by this load, not those loaded
                    ' earlier, and skips gift entries.
                    Dim idx As Integer = 0
                    For Each c In clsCommon.commentList
                        If idx >= firstNewIndex AndAlso Not c.isGiftRecv Then
                            Dim withoutHtml As String
                            ' Line breaks become spaces before tags are removed, so "a<br
                            ' />b<b>c</b>" becomes "a bc". The lazy pattern removes each tag
                            ' separately, and Singleline matches tags that span lines.
                            withoutHtml = c.comment.Replace("<br />", " ")
                            withoutHtml = withoutHtml.Replace(vbCr, " ")
                            Dim regex As New System.Text.RegularExpressions.Regex("<.*?>", System.Text.RegularExpressions.RegexOptions.Singleline)
                            withoutHtml = regex.Replace(withoutHtml, "")
                            c.rawComment = withoutHtml
                            c.comment = withoutHtml
                        End If
                        idx += 1
                    Next
                Catch ex As Exception

                End Try
                ' Entities are decoded only after the tags are stripped, so decoded text such as
                ' &lt;b&gt; is kept rather than removed as a tag.
                Try
                    Dim idx As Integer = 0
                    For Each c In clsCommon.commentList
                        If idx >= firstNewIndex AndAlso Not c.isGiftRecv Then
                            c.rawComment = System.Net.WebUtility.HtmlDecode(c.rawComment)
                            c.comment = System.Net.WebUtility.HtmlDecode(c.comment)
                        End If
                        idx += 1
                    Next
                Catch ex As Exception

                End Try
            End If

            ' On the normal path the lock is released here; any exception is swallowed after
            ' release, so callers get no failure signal.
            Monitor.Exit(clsCommon.syncCommentList)


        Catch ex As Exception
            If lockTaken Then Monitor.Exit(clsCommon.syncCommentList)
        End Try


    End Sub
    ''' <summary>
    ''' Removes bracketed parts in full-width parentheses, ASCII parentheses, lenticular brackets
    ''' and both kinds of square brackets, then looks for an episode number. A "第N話" form comes
    ''' first, then "#N", then " N", which is tried only when the text has no 第 or # at all. The
    ''' result is the text before the number, trimmed, plus " #N", or Nothing if no number is found.
    ''' For example, "Title 第3話 (sub)" becomes "Title #3", and "Show 12" becomes "Show #12".
    ''' </summary>
    Private Function sanitizeHimaFileName(ByVal himaFileName As String) As String
        Dim hfn As String = himaFileName.Trim
        hfn = System.Text.RegularExpressions.Regex.Replace(hfn, "（.*?）", "", System.Text.RegularExpressions.RegexOptions.Singleline)
        hfn = System.Text.RegularExpressions.Regex.Replace(hfn, "\(.*?\)", "", System.Text.RegularExpressions.RegexOptions.Singleline)
        hfn = System.Text.RegularExpressions.Regex.Replace(hfn, "【.*?】", "", System.Text.RegularExpressions.RegexOptions.Singleline)
        hfn = System.Text.RegularExpressions.Regex.Replace(hfn, "［.*?］", "", System.Text.RegularExpressions.RegexOptions.Singleline)
        hfn = System.Text.RegularExpressions.Regex.Replace(hfn, "\[.*?\]", "", System.Text.RegularExpressions.RegexOptions.Singleline)

        Dim number As String = Nothing
        Dim start As Integer = -1
        If number Is Nothing Then
            For Each m As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(hfn, "第[0-9]+話")
                number = m.Value
                start = hfn.IndexOf(number)
                number = Replace(number, "第", "#")
                number = Replace(number, "話", "")
                Exit For
            Next
        End If
        If number Is Nothing Then
            For Each m As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(hfn, "#[0-9]+")
                number = m.Value
                start = hfn.IndexOf(number)
                Exit For
            Next
        End If
        If hfn.Contains("第") = False AndAlso hfn.Contains("#") = False AndAlso number Is Nothing Then
            For Each m As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(hfn, " [0-9]+")
                number = m.Value
                start = hfn.IndexOf(number)
                number = Replace(number, " ", "#")
                Exit For
            Next
        End If
        If number IsNot Nothing Then
            hfn = hfn.Substring(0, start).Trim & " " & number
            Return hfn
        End If
        Return Nothing
    End Function

    Public Function getHimaIdFromNet() As Boolean

        Dim ret As Boolean


        Return ret

    End Function

    Public Function getCommentKey() As Boolean

        Try


            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function getHimaComment() As Boolean

        Dim ret As Boolean = False


        Return ret

    End Function

    ''' <summary>
    ''' Downloads the page with the YouTube user agent and session cookies, then scans it line by
    ''' line for the ytInitialData assignment. Any failure, including a missing marker or a null
    ''' along the JSON path, returns Nothing and leaves isReplay unchanged.
    ''' </summary>
    Private Function getContinuation(url As String, ByRef isReplay As Boolean) As String
        Try

            Dim req As Net.HttpWebRequest = Net.WebRequest.Create(url)
            req.UserAgent = clsCommon.getYoutubeUserAgent()
            req.CookieContainer = clsCommon.getYoutubeSessionCookieContainer()

            Dim content As String
            Using res As Net.HttpWebResponse = req.GetResponse
                Dim st As IO.Stream = res.GetResponseStream


                Dim sr As New StreamReader(st, Encoding.UTF8)
                content = sr.ReadToEnd()
                sr.Close()

                st.Close()
            End Using

            Dim jsonstring As String = Nothing
            Dim lines() As String = content.Split(vbLf)
            For Each line In lines
                If line.Contains("var ytInitialData = ") Then

                    Dim j As String = Net.WebUtility.HtmlDecode(line)
                    Dim istart As Integer = j.IndexOf("var ytInitialData = ")
                    j = j.Substring(istart + "var ytInitialData = ".Length)

                    ' The +1 keeps the closing brace: from {"a":{}};</script> the first "};" is at
                    ' index 7, so the substring of length 8 is {"a":{}}.
                    Dim iend As Integer = j.IndexOf("};") + 1

                    jsonstring = j.Substring(0, iend)
                    Exit For

                ElseIf line.Contains("window[""ytInitialData""]") Then
                    Dim j As String = Net.WebUtility.HtmlDecode(line)
                    j = j.Substring(j.IndexOf("{")).Trim
                    ' In the window["ytInitialData"] form, the text from the first brace is kept,
                    ' trimmed, and its last character, the trailing semicolon, is dropped.
                    jsonstring = j.Substring(0, j.Length - 1)
                    Exit For
                End If
            Next

            Dim ms As New MemoryStream

            Dim sw As New StreamWriter(ms)
            sw.Write(jsonstring)
            sw.Flush()
            ' The position is rewound so the serializer reads from the start; StreamWriter's
            ' default UTF-8 output suits DataContractJsonSerializer.
            ms.Position = 0

            Dim ser As DataContractJsonSerializer = New DataContractJsonSerializer(GetType(YoutubeLiveWatchPageJson.ytinit))
            Dim json As YoutubeLiveWatchPageJson.ytinit = ser.ReadObject(ms)
            Dim ret As String = Nothing
            ' When there are several submenu items, the last item's reload continuation is the one
            ' returned.
            For Each continuation In json.contents.twoColumnWatchNextResults.conversationBar.liveChatRenderer.header.liveChatHeaderRenderer.viewSelector.sortFilterSubMenuRenderer.subMenuItems
                ret = continuation.continuation.reloadContinuationData.continuation
            Next

            isReplay = json.contents.twoColumnWatchNextResults.conversationBar.liveChatRenderer.isReplay
            Return ret

        Catch ex As Exception
            Return Nothing
        End Try
    End Function


End Class
