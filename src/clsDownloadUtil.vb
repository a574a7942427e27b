Imports System
Imports System.Collections.Generic
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Web
Imports System.Net

Public Class clsDownloadUtil

    ''' <summary>
    ''' Shared by every caller of this class. It starts False and is switched to True only by
    ''' wb_DocumentCompleted. Nothing in this class sets it back to False.
    ''' </summary>
    Private Shared bDomBuilded As Boolean = False

    ''' <summary>
    ''' Builds "title v=id.ext", or "title.ext" when the entry has no youtubeId, and passes it
    ''' through clsCommon.fileNameSanitize. The " v=" marker is the text getYoutubeIdFromString
    ''' searches for, so the two must change together. Example: title "Song", youtubeId "ab_1" and
    ''' movieType "mp4" give "Song v=ab_1.mp4" before sanitizing.
    ''' </summary>
    Public Shared Function createDownloadFileNameForYoutube(ByVal df As clsDownloadFile)
        Dim ret As String = ""

        ' A Nothing id and a zero-length id both take the shorter form, so no dangling " v=" is
        ' written.
        If Not df.youtubeId Is Nothing AndAlso df.youtubeId.Length > 0 Then
            ret += df.title + " v=" + df.youtubeId + "." + df.movieType
        Else
            ret += df.title + "." + df.movieType
        End If
        ' Sanitizing runs last, on the whole name including the id marker and the extension.
        ret = clsCommon.fileNameSanitize(ret)
        Return ret
    End Function

    ''' <summary>
    ''' The YouTube id of a file named as createDownloadFileNameForYoutube names it
    ''' ("title v=id.ext"), else "".
    ''' </summary>
    Public Shared Function getYoutubeIdFromString(ByVal fileName As String) As String
        ' Example: for "C:\v\Song v=ab_1.mp4", GetFileNameWithoutExtension gives "Song v=ab_1" and
        ' group 1 is "ab_1". The $ anchor means the id must end the base name, so "Song v=ab_1
        ' (2).mp4" does not match. An unmatched group's Value is "", so the caller gets "" rather
        ' than Nothing.
        Return Regex.Match(Path.GetFileNameWithoutExtension(fileName), " v=([0-9a-zA-Z\-_]+)$").Groups(1).Value
    End Function

    ''' <summary>
    ''' Picks one of nine layouts by clsCommon.fileNameFormat, combining the title, the id in
    ''' parentheses, an optional nickname in 【】 brackets and the extension, then sanitizes. Each If
    ''' tests the same setting, so at most one branch appends text. A value outside 0 to 8 appends
    ''' nothing, and only the sanitized empty ret is returned. Every layout keeps "(id)", which is
    ''' the form getNicoIdFromFileName looks for.
    ''' </summary>
    Public Shared Function createDownloadFileName(ByVal id As String, ByVal title As String, ByVal userNickName As String, ByVal movieType As String)
        Dim ret As String = ""

        ' Format 0 example: title "T", id "sm9" and movieType "mp4" give "T(sm9).mp4". Format 1
        ' gives "(sm9)T.mp4".
        If clsCommon.fileNameFormat = 0 Then
            ret += title + "(" + id + ")." + movieType
        End If

        If clsCommon.fileNameFormat = 1 Then
            ret += "(" + id + ")" + title + "." + movieType
        End If

        If clsCommon.fileNameFormat = 2 Then
            ' Formats 2 to 7 add the 【nickname】 part only when userNickName is non-empty, so an
            ' unknown uploader leaves no empty brackets. With nickname "N", format 2 gives
            ' "【N】T(sm9).mp4" and format 3 gives "【N】(sm9)T.mp4".
            If Not userNickName Is Nothing AndAlso userNickName.Length <> 0 Then
                ret += "【" + userNickName + "】"
            End If
            ret += title + "(" + id + ")"
            ret += "." + movieType
        End If

        If clsCommon.fileNameFormat = 3 Then
            If Not userNickName Is Nothing AndAlso userNickName.Length <> 0 Then
                ret += "【" + userNickName + "】"
            End If
            ret += "(" + id + ")" + title
            ret += "." + movieType
        End If

        ' Formats 4 and 5 put the nickname after the title and the id: "T(sm9)【N】.mp4" and
        ' "(sm9)T【N】.mp4".
        If clsCommon.fileNameFormat = 4 Then
            ret += title + "(" + id + ")"
            If Not userNickName Is Nothing AndAlso userNickName.Length <> 0 Then
                ret += "【" + userNickName + "】"
            End If
            ret += "." + movieType
        End If

        If clsCommon.fileNameFormat = 5 Then
            ret += "(" + id + ")" + title
            If Not userNickName Is Nothing AndAlso userNickName.Length <> 0 Then
                ret += "【" + userNickName + "】"
            End If
            ret += "." + movieType
        End If

        ' Format 6 places the nickname between the title and the id, giving "T【N】(sm9).mp4".
        ' Format 7 starts with the id, giving "(sm9)【N】T.mp4".
        If clsCommon.fileNameFormat = 6 Then
            ret = ret + title
            If Not userNickName Is Nothing AndAlso userNickName.Length <> 0 Then
                ret += "【" + userNickName + "】"
            End If
            ret += "(" + id + ")"
            ret += "." + movieType
        End If


        If clsCommon.fileNameFormat = 7 Then
            ret += "(" + id + ")"
            If Not userNickName Is Nothing AndAlso userNickName.Length <> 0 Then
                ret += "【" + userNickName + "】"
            End If
            ret = ret + title
            ret += "." + movieType
        End If

        ' Free format: the user's template has %TITLE%, %OWNER% and the literal "(%ID%)"
        ' substituted. Only the parenthesised "(%ID%)" is replaced, so a bare %ID% elsewhere in
        ' the template stays as text.
        If clsCommon.fileNameFormat = 8 Then
            ret = clsCommon.fileNameFreeFormat
            ' A template lacking "(%ID%)" is replaced wholesale by the default, so the id in
            ' parentheses is always present. Example: template "%TITLE%" becomes "【%OWNER%】%TITLE%
            ' (%ID%)", which gives "【N】T (sm9).mp4".
            If ret.Contains("(%ID%)") = False Then
                ret = "【%OWNER%】%TITLE% (%ID%)"
            End If
            ret = ret.Replace("(%ID%)", "(" + id + ")")
            ret = ret.Replace("%TITLE%", title)
            ' String.Replace with a Nothing replacement removes the matches, so a missing nickname
            ' leaves "【】T (sm9)" instead of failing. Unlike formats 2 to 7, brackets written in
            ' the template are kept.
            ret = ret.Replace("%OWNER%", userNickName)
            ret += "." + movieType
        End If

        ret = clsCommon.fileNameSanitize(ret)
        Return ret
    End Function


    ''' <summary>
    ''' Finds an id in free text by trying prefixes in a fixed priority: "sm", then "so", then "nm",
    ''' then ten-digit numbers starting 11 through 17. A later pattern runs only if every earlier
    ''' one found nothing, so "so5 sm3" yields "sm3" even though "so5" comes first. The patterns are
    ''' unanchored, so "xsm12y" yields "sm12". With no match the result is "".
    ''' </summary>
    Public Shared Function getNicoIdFromString(ByVal fileName As String) As String
        Dim niconicoId As String = ""

        Dim mc As MatchCollection
        ' Each For Each keeps only the first match in the collection, which is the leftmost
        ' occurrence in the string.
        mc = System.Text.RegularExpressions.Regex.Matches(fileName, "sm[0-9]+")
        For Each m As System.Text.RegularExpressions.Match In mc
            niconicoId = m.Value
            Exit For
        Next
        If (niconicoId.Length = 0) Then
            mc = System.Text.RegularExpressions.Regex.Matches(fileName, "so[0-9]+")
            For Each m As System.Text.RegularExpressions.Match In mc
                niconicoId = m.Value
                Exit For
            Next
        End If
        If (niconicoId.Length = 0) Then
            mc = System.Text.RegularExpressions.Regex.Matches(fileName, "nm[0-9]+")
            For Each m As System.Text.RegularExpressions.Match In mc
                niconicoId = m.Value
                Exit For
            Next
        End If

        'ニコ生配信ID取得
        If (niconicoId.Length = 0) Then
            ' The numeric patterns match exactly ten digits, two fixed leading digits plus eight,
            ' but are not bounded. The first ten digits of a longer run are therefore taken, so
            ' "1234567890123" yields "1234567890" through the "12" pattern.
            mc = System.Text.RegularExpressions.Regex.Matches(fileName, "11\d{8}")
            For Each m As System.Text.RegularExpressions.Match In mc
                niconicoId = m.Value
                Exit For
            Next
        End If
        If (niconicoId.Length = 0) Then
            mc = System.Text.RegularExpressions.Regex.Matches(fileName, "12\d{8}")
            For Each m As System.Text.RegularExpressions.Match In mc
                niconicoId = m.Value
                Exit For
            Next
        End If
        If (niconicoId.Length = 0) Then
            mc = System.Text.RegularExpressions.Regex.Matches(fileName, "13\d{8}")
            For Each m As System.Text.RegularExpressions.Match In mc
                niconicoId = m.Value
                Exit For
            Next
        End If
        If (niconicoId.Length = 0) Then
            mc = System.Text.RegularExpressions.Regex.Matches(fileName, "14\d{8}")
            For Each m As System.Text.RegularExpressions.Match In mc
                niconicoId = m.Value
                Exit For
            Next
        End If
        If (niconicoId.Length = 0) Then
            mc = System.Text.RegularExpressions.Regex.Matches(fileName, "15\d{8}")
            For Each m As System.Text.RegularExpressions.Match In mc
                niconicoId = m.Value
                Exit For
            Next
        End If
        If (niconicoId.Length = 0) Then
            mc = System.Text.RegularExpressions.Regex.Matches(fileName, "16\d{8}")
            For Each m As System.Text.RegularExpressions.Match In mc
                niconicoId = m.Value
                Exit For
            Next
        End If
        If (niconicoId.Length = 0) Then
            mc = System.Text.RegularExpressions.Regex.Matches(fileName, "17\d{8}")
            For Each m As System.Text.RegularExpressions.Match In mc
                niconicoId = m.Value
                Exit For
            Next
        End If

        ' "" means no pattern matched, and callers must treat it as no id.
        Return niconicoId
    End Function

    ''' <summary>
    ''' When no id is found, the result is the watch URL with nothing after its final slash, not an
    ''' empty string or an error.
    ''' </summary>
    Public Shared Function getUrlFromFileName(ByVal fileName As String) As String
        Dim niconicoId As String = ""

        niconicoId = getNicoIdFromString(fileName)
        Return "https://www.nicovideo.jp/watch/" + niconicoId
    End Function

    ''' <summary>
    ''' Fetches the thumbnail info XML for downloadFile.id, copies the fields under "thumb" onto
    ''' downloadFile and returns True. Any exception records "エラー:" plus the message in status and
    ''' returns False. That includes an empty element whose FirstChild is Nothing, outside the
    ''' nickname and tag cases. Fields are overwritten only for elements present in the response.
    ''' </summary>
    Public Shared Function getThumbInfo(ByVal downloadFile As clsDownloadFile) As Boolean
        Try
            ' Only the user agent is set here; unlike pageAccess, no session cookie is attached.
            Dim req As HttpWebRequest = HttpWebRequest.Create("https://ext.nicovideo.jp/api/getthumbinfo/" + downloadFile.id)
            req.UserAgent = clsCommon.getNicoNicoUserAgent
            Dim contents As Stream = req.GetResponse.GetResponseStream
            Dim reader As New StreamReader(contents, System.Text.Encoding.UTF8)
            Dim downloadHtml As String = reader.ReadToEnd
            reader.Close()
            reader.Dispose()
            contents.Close()
            contents.Dispose()
            Dim xmlDocument = New Xml.XmlDocument()
            xmlDocument.LoadXml(downloadHtml)

            Dim tagLists As List(Of String) = New List(Of String)()
            ' Only direct children of the root named "thumb" are read. A response with no thumb
            ' element changes nothing except the title and movie-type fallbacks below, and still
            ' returns True.
            For Each rn As System.Xml.XmlNode In xmlDocument.DocumentElement.ChildNodes
                If rn.Name = "thumb" Then
                    For Each rn2 As System.Xml.XmlNode In rn.ChildNodes
                        If rn2.Name = "video_id" Then
                            ' video_id replaces the requested id, so the entry can end up with a
                            ' different id than the one passed in.
                            downloadFile.id = rn2.FirstChild.Value
                        End If
                        If rn2.Name = "title" Then
                            Dim tmp As String = rn2.FirstChild.Value
                            ' LoadXml has already decoded one level of entities, and these Replace
                            ' calls decode a second level left in the text. Example: raw "A
                            ' &amp;amp; B" parses to "A &amp; B" and ends as "A & B". Because
                            ' &amp; is replaced first, a parsed "&amp;lt;" ends as "<".
                            tmp = tmp.Replace("&amp;", "&")
                            tmp = tmp.Replace("&lt;", "<")
                            tmp = tmp.Replace("&gt;", ">")
                            tmp = tmp.Replace("&quot;", """")
                            downloadFile.title = tmp
                        End If
                        If rn2.Name = "movie_type" Then
                            downloadFile.movieType = rn2.FirstChild.Value
                        End If
                        If rn2.Name = "size_high" Then
                            downloadFile.sizeHigh = rn2.FirstChild.Value
                        End If
                        If rn2.Name = "size_low" Then
                            downloadFile.sizeLow = rn2.FirstChild.Value
                        End If
                        If rn2.Name = "first_retrieve" Then
                            downloadFile.firstRetrieve = rn2.FirstChild.Value
                        End If
                        If rn2.Name = "user_nickname" Then
                            ' An empty user_nickname element has no FirstChild. This local Try
                            ' swallows that, so a missing uploader name does not fail the whole
                            ' lookup.
                            Try
                                downloadFile.userNickName = rn2.FirstChild.Value
                            Catch ex As Exception

                            End Try
                        End If
                        ' ch_name writes the same field as user_nickname, so whichever of the two
                        ' comes later in the response decides userNickName.
                        If rn2.Name = "ch_name" Then
                            Try
                                downloadFile.userNickName = rn2.FirstChild.Value
                            Catch ex As Exception

                            End Try
                        End If
                        If rn2.Name = "tags" Then
                            For Each rn3 As System.Xml.XmlNode In rn2.ChildNodes
                                ' Empty tag elements are skipped by the FirstChild check. Tag text
                                ' gets the same second-level entity decoding as the title.
                                If rn3.Name = "tag" AndAlso Not rn3.FirstChild Is Nothing Then
                                    Dim tmp As String = rn3.FirstChild.Value
                                    tmp = tmp.Replace("&amp;", "&")
                                    tmp = tmp.Replace("&lt;", "<")
                                    tmp = tmp.Replace("&gt;", ">")
                                    tmp = tmp.Replace("&quot;", """")
                                    tagLists.Add(tmp)
                                End If
                            Next
                        End If

                    Next
                End If
            Next

            'タイトルが拾えない時は、適当に設定
            If downloadFile.title Is Nothing OrElse downloadFile.title = "" Then
                ' A missing or empty title falls back to the id, so the file-name builders always
                ' have text to use. The movie type likewise defaults to "flv".
                downloadFile.title = downloadFile.id
            End If

            If downloadFile.movieType Is Nothing OrElse downloadFile.movieType = "" Then
                downloadFile.movieType = "flv"
            End If
            Return True

        Catch ex As Exception
            ' Status strings are shown as text, with "エラー:" prefixed to the exception message.
            downloadFile.status = "エラー:" + ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Reads the watch page without a cookie or user agent, and pulls the og:title and og:url meta
    ''' values line by line into title and threadId. It returns True even when neither tag is found.
    ''' It returns False with an "エラー:" status only when the request or the read throws. Failures
    ''' inside each extraction are swallowed, so a malformed title line cannot stop the url
    ''' extraction.
    ''' </summary>
    Public Shared Function getPageId(ByVal downloadFile As clsDownloadFile) As Boolean
        Try
            Dim req As HttpWebRequest = HttpWebRequest.Create("https://www.nicovideo.jp/watch/" + downloadFile.id + "?watch_harmful=1")
                Dim contents As Stream = req.GetResponse.GetResponseStream
                Dim reader As New StreamReader(contents, System.Text.Encoding.UTF8)
                Dim downloadHtml As String = reader.ReadToEnd
                reader.Close()
                reader.Dispose()
                contents.Close()
                contents.Dispose()
                ' Matching works line by line, so each meta tag must sit on a single line of the
                ' HTML.
                For Each ln As String In downloadHtml.Split(vbCrLf)
                    If ln.Contains("meta property=""og:title""") Then
                        Try
                            Dim title As String = ""
                            ' Takes the text after the property marker, then the part between the
                            ' next two double quotes, which is the content attribute's value.
                            ' Example: ` content="Foo">` after the marker yields "Foo". If no
                            ' quote follows, the remaining text is kept as it is.
                            Dim idx As Integer = ln.IndexOf("meta property=""og:title""")
                            If idx >= 0 Then
                                title = ln.Substring(idx + "meta property=""og:title""".Length)
                                idx = title.IndexOf("""")
                                If (idx >= 0) Then
                                    title = title.Substring(idx + 1)
                                    idx = title.IndexOf("""")
                                    If (idx >= 0) Then
                                        title = title.Substring(0, idx)
                                    End If
                                End If
                            End If
                            ' Unlike getThumbInfo, no entity decoding is applied, so "&amp;" in
                            ' the markup is stored as it is.
                            downloadFile.title = title
                        Catch ex As Exception

                        End Try
                    End If
                    If (ln.Contains("meta property=""og:url""")) Then
                        Try
                            Dim threadId As String = ""
                            ' Starts at the watch URL prefix inside the line, cuts at the next
                            ' quote and strips the prefix, then removes everything from the last
                            ' "?" on. Example: a content value ending in watch/sm9?ref=top yields
                            ' threadId "sm9". If the prefix is absent, threadId stays "".
                            Dim idx As Integer = ln.IndexOf("https://www.nicovideo.jp/watch/")
                            If idx >= 0 Then
                                threadId = ln.Substring(idx)
                                idx = threadId.IndexOf("""")
                                If (idx >= 0) Then
                                    ' The substring starts just after the prefix, and its length
                                    ' is idx minus the prefix length, which is exactly the text
                                    ' between the prefix and the closing quote.
                                    threadId = threadId.Substring(0 + ("https://www.nicovideo.jp/watch/").Length, idx - ("https://www.nicovideo.jp/watch/").Length)
                                    idx = threadId.LastIndexOf("?")
                                    If (idx >= 0) Then
                                        threadId = threadId.Substring(0, idx)
                                    End If
                                End If
                            End If
                            downloadFile.threadId = threadId
                        Catch ex As Exception

                        End Try
                    End If
                Next

            Return True

        Catch ex As Exception
            downloadFile.status = "エラー:" + ex.Message
            Return False
        End Try

    End Function

    'コマンドライン用
    Private Shared Sub wb_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs)
        ' Only records that a WebBrowser finished its document, in a flag shared by every caller
        ' of this class.
        bDomBuilded = True
    End Sub

    ''' <summary>
    ''' Fetches the watch page with the user agent and the shared session cookie, and finds the
    ''' embedded API JSON. The new js-initial-watch-data block is tried first, otherwise the older
    ''' watchAPIDataContainer. The JSON goes to html5ApiPage or flashApiPage, which fill
    ''' downloadFile and report back through isDmc. Returns True on success. A 503 response marks
    ''' the entry as waiting, any other failure writes an "エラー:" status, and both return False.
    ''' bDownloadVideo is passed only to html5ApiPage.
    ''' </summary>
    Public Shared Function pageAccess(ByVal downloadFile As clsDownloadFile, ByVal bDownloadVideo As Boolean) As Boolean
        Try
            ' Both flags are cleared first, so values from an earlier call on the same entry
            ' cannot carry into this one.
            downloadFile.isDmc = False
            downloadFile.isSmile = False


            Dim downloadHtml As String = Nothing
            Dim req As HttpWebRequest = HttpWebRequest.Create("https://www.nicovideo.jp/watch/" + downloadFile.id + "?watch_harmful=1")

            req.UserAgent = clsCommon.getNicoNicoUserAgent
            ' The shared cookie container sends the logged-in session with this request. The same
            ' container is reused for the access-rights request in html5ApiPage.
            req.CookieContainer = clsCommon.userSessionCookie

            Dim contents As Stream = req.GetResponse.GetResponseStream
            Dim reader As New StreamReader(contents, System.Text.Encoding.UTF8)
            downloadHtml = reader.ReadToEnd
            reader.Close()
            reader.Dispose()
            contents.Close()
            contents.Dispose()
            Dim isDmc As Boolean = False
            Dim isFindJsonString As Boolean = False

            '新ページからの情報取得
            Dim jsInitialWatchDataHtml As String = ""
            ' The page is split on LF only, and the first line containing the marker is taken. The
            ' whole element must therefore sit on one line.
            For Each ln As String In downloadHtml.Split(vbLf)
                If ln.Contains("js-initial-watch-data") Then
                    jsInitialWatchDataHtml = ln
                    Exit For
                End If
            Next
            If jsInitialWatchDataHtml.Length > 0 Then
                ' HTML writes the hidden attribute without a value, which XML does not allow, so
                ' turning " hidden>" into ">" lets LoadXml parse the line. Wrapping the line in a
                ' root element gives the fragment a single document element.
                jsInitialWatchDataHtml = jsInitialWatchDataHtml.Replace(" hidden>", ">")
                jsInitialWatchDataHtml = "<?xml version=""1.0"" encoding=""UTF-8"" ?><root>" & jsInitialWatchDataHtml & "</root>"
                Dim xmlDocument = New Xml.XmlDocument()
                xmlDocument.LoadXml(jsInitialWatchDataHtml)
                Dim JSON_string As String = Nothing

                ' The div becomes root's first child. The XML parser decodes the entity-escaped
                ' attribute, such as &quot;, back into plain JSON text before it is passed on.
                JSON_string = xmlDocument.DocumentElement.FirstChild.Attributes("data-api-data").Value
                html5ApiPage(isDmc, JSON_string, downloadFile, bDownloadVideo)
                isFindJsonString = True
            End If

            ' The older container is tried only when the new marker was not found at all. If the
            ' new marker is found but parsing throws, control goes to the general catch instead.
            If isFindJsonString = False Then

                Dim watchAPIDataContainerHtml As String = ""
                For Each ln As String In downloadHtml.Split(vbLf)
                    If ln.Contains("watchAPIDataContainer") Then
                        watchAPIDataContainerHtml = ln
                        Exit For
                    End If
                Next
                If watchAPIDataContainerHtml.Length > 0 Then
                    ' The line is cut right after its first "</div>", so only the element up to
                    ' that closing tag is parsed. The JSON is the text node inside the first
                    ' element, already entity-decoded by the parser.
                    watchAPIDataContainerHtml = watchAPIDataContainerHtml.Substring(0, watchAPIDataContainerHtml.IndexOf("</div>") + ("</div>").Length)
                    watchAPIDataContainerHtml = "<?xml version=""1.0"" encoding=""UTF-8"" ?><root>" & watchAPIDataContainerHtml & "</root>"
                    Dim xmlDocument = New Xml.XmlDocument()
                    xmlDocument.LoadXml(watchAPIDataContainerHtml)
                    Dim JSON_string As String = Nothing

                    JSON_string = xmlDocument.DocumentElement.FirstChild.FirstChild.Value
                    '旧API
                    flashApiPage(isDmc, JSON_string, downloadFile)

                End If
            End If

            ' The locals set the routing. A DMC page gets isDmc True. isSmile is True for non-DMC
            ' pages and also whenever clsCommon.download_dmc_server is off, so both flags can be
            ' True at once.
            downloadFile.isDmc = isDmc
            If isDmc = False Then
                downloadFile.isSmile = True
            End If
            If clsCommon.download_dmc_server = False Then
                downloadFile.isSmile = True
            End If
            Return True
        Catch exp As System.Net.WebException
            ' A WebException carrying a 503 response resets both sizes and marks the entry "待機中"
            ' instead of an error. A WebException with no response, such as a connection failure,
            ' takes the error branch.
            If exp.Response IsNot Nothing AndAlso (CType(exp.Response, HttpWebResponse).StatusCode = System.Net.HttpStatusCode.ServiceUnavailable) Then
                '待機中
                downloadFile.fileSize = 0
                downloadFile.downloadedSize = 0
                downloadFile.status = "待機中"
            Else
                downloadFile.status = "エラー:" + exp.Message
            End If
            Return False
        Catch ex As Exception
            ' All other exceptions end here, including XML and JSON parse failures and exceptions
            ' propagated from html5ApiPage or flashApiPage.
            downloadFile.status = "エラー:" + ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Deserializes the page JSON into NicoJson.jsInitialWatchData and copies comment, tracking,
    ''' viewer and posting data onto downloadFile. It sets isDmc when media or dmcInfo is present.
    ''' When bDownloadVideo is True it then takes one of two routes. The isAws route gets a content
    ''' URL from the access-rights request. The other route builds a session JSON from
    ''' media.delivery, posts it to the session API and stores content_uri, heartbeat_uri and the
    ''' session JSON. Exceptions are not caught here and reach pageAccess.
    ''' </summary>
    Private Shared Sub html5ApiPage(ByRef isDmc As Boolean, ByVal jsInitialWatchDataHtml As String, ByVal downloadFile As clsDownloadFile, ByVal bDownloadVideo As Boolean)

        Dim dmcInfo As NicoJson.dmcInfo = Nothing
        Dim smileInfo As NicoJson.smileInfo = Nothing
        Dim media As NicoJson.media = Nothing

        If jsInitialWatchDataHtml IsNot Nothing Then

            ' JSONをデシリアライズしてオブジェクトに格納する
            Dim jsonMemory = New MemoryStream()
            Dim jsonWriter = New StreamWriter(jsonMemory)
            jsonWriter.Write(jsInitialWatchDataHtml)
            jsonWriter.Flush()
            jsonMemory.Position = 0
            ' The JSON text is written into a MemoryStream and rewound because
            ' DataContractJsonSerializer reads from a stream. Members missing from the JSON stay
            ' Nothing, which is why each section below is checked before use.
            Dim jsoninfo = DirectCast((New System.Runtime.Serialization.Json.DataContractJsonSerializer(GetType(NicoJson.jsInitialWatchData))).ReadObject(jsonMemory), NicoJson.jsInitialWatchData)

            If jsoninfo.comment IsNot Nothing AndAlso jsoninfo.comment.nvComment IsNot Nothing Then
                downloadFile.nvCommentData.threadKey = jsoninfo.comment.nvComment.threadKey
                downloadFile.nvCommentData.server = jsoninfo.comment.nvComment.server
                downloadFile.nvCommentData.paramsLanguage = jsoninfo.comment.nvComment.params.language
                ' Each target is appended to nvCommentData.paramsTargets. Nothing here clears the
                ' list first.
                For Each paramsItem As NicoJson.targets In jsoninfo.comment.nvComment.params.targets
                    Dim pt As New ParamsTargets
                    pt.id = paramsItem.id
                    pt.fork = paramsItem.fork
                    downloadFile.nvCommentData.paramsTargets.Add(pt)
                Next
            End If

            If jsoninfo.client IsNot Nothing Then
                downloadFile.watchTrackId = jsoninfo.client.watchTrackId
            End If

            ' Either a media section or video.dmcInfo marks the page as DMC. smileInfo alone
            ' leaves isDmc as it was.
            If jsoninfo.media IsNot Nothing Then
                isDmc = True
                media = jsoninfo.media
            End If

            If jsoninfo.video IsNot Nothing Then
                downloadFile.postedDateTime = jsoninfo.video.registeredAt
            End If

            If jsoninfo.video IsNot Nothing AndAlso jsoninfo.video.dmcInfo IsNot Nothing Then
                isDmc = True
                dmcInfo = jsoninfo.video.dmcInfo
            End If

            If jsoninfo.video IsNot Nothing AndAlso jsoninfo.video.smileInfo IsNot Nothing Then
                smileInfo = jsoninfo.video.smileInfo
            End If
            ' JSONから視聴者IDを取り出す
            If jsoninfo.viewer IsNot Nothing Then
                downloadFile.comment_user_id = jsoninfo.viewer.id
                downloadFile.comment_is_premium = jsoninfo.viewer.isPremium
                ' The viewer's premium flag is also written to the shared
                ' clsCommon.isPremiumAccount, so the most recently accessed page decides that
                ' global value.
                clsCommon.isPremiumAccount = jsoninfo.viewer.isPremium
            End If

            If jsoninfo.comment IsNot Nothing Then
                downloadFile.comment_server_url = jsoninfo.comment.server.url
            End If
            ' JSONからコメントスレッドIDを取り出す
            If jsoninfo.comment IsNot Nothing Then
                ' The thread flagged isDefaultPostTarget supplies the main comment thread id and
                ' its key flags. The thread labelled "extra-community" supplies the extra ones. If
                ' several threads match, the last one in the list wins.
                For Each th As NicoJson.threads In jsoninfo.comment.threads

                    If th.isDefaultPostTarget = True Then
                        downloadFile.comment_thread_id = th.id
                        downloadFile.comment_thread_key_required = th.isThreadkeyRequired
                        downloadFile.comment_is_184_forced = th.is184Forced
                    End If

                    If th.label = "extra-community" Then
                        downloadFile.extra_comment_thread_id = th.id
                        downloadFile.extra_thread_key_required = th.isThreadkeyRequired
                    End If

                Next
            End If


            ' 後処理
            jsonWriter.Close()
            jsonMemory.Close()


        End If

        Dim token As String = Nothing

        ' With bDownloadVideo False, only metadata is gathered and no session is requested.
        If bDownloadVideo Then
            If Not smileInfo Is Nothing Then
                downloadFile.videoUrl = smileInfo.url
            End If

            ' When both sources exist, media.delivery is read second, so its token and tracking id
            ' replace those from dmcInfo.
            If Not dmcInfo Is Nothing AndAlso Not dmcInfo.session_api Is Nothing Then
                token = dmcInfo.session_api.token
                downloadFile.tracking_id = dmcInfo.tracking_id
            End If
            If Not media Is Nothing AndAlso Not media.delivery Is Nothing Then
                token = media.delivery.movie.session.token
                downloadFile.tracking_id = media.delivery.trackingId
            End If


            '====================================
            '   AWS
            '====================================
            If downloadFile.isAws Then
                ' This route requests access rights for the first entries of awsVideos and
                ' awsAudios, keeps any domand_bid cookies and stores the returned content URL. The
                ' token-based session below is not built on this route.
                Try
                    '-- JSON送信 --
                    Dim encode As Text.Encoding = Text.Encoding.UTF8
                    ' Example: awsVideos(0) "v1" and awsAudios(0) "a1" give
                    ' {"outputs":[["v1","a1"]]}. The ids are inserted without JSON escaping.
                    Dim send_json As String = "{""outputs"":[[""" + downloadFile.awsVideos(0) + """,""" + downloadFile.awsAudios(0) + """]]}"
                    Dim byteData As Byte() = System.Text.Encoding.UTF8.GetBytes(send_json)

                    ' actionTrackId takes watchTrackId, which was copied from the client section
                    ' earlier in this method.
                    Dim req_hls As WebRequest = WebRequest.Create("https://nvapi.nicovideo.jp/v1/watch/" + downloadFile.id + "/access-rights/hls?actionTrackId=" + downloadFile.watchTrackId)
                    CType(req_hls, HttpWebRequest).UserAgent = clsCommon.getNicoNicoUserAgent
                    CType(req_hls, HttpWebRequest).CookieContainer = clsCommon.userSessionCookie

                    ' These headers, including the access right key held on downloadFile, go with
                    ' the POST along with the shared session cookie. Their values are sent as
                    ' given.
                    req_hls.Headers.Add("X-frontend-Id", "6")
                    req_hls.Headers.Add("X-Frontend-Version", "0")
                    req_hls.Headers.Add("X-Access-Right-Key", downloadFile.awsAccessRightKey)
                    req_hls.Headers.Add("X-Request-With", "https://www.nicovideo.jp")

                    req_hls.Method = "POST"
                    req_hls.ContentType = "application/json"
                    req_hls.ContentLength = byteData.Length
                    Dim reqStream As Stream = req_hls.GetRequestStream()
                    reqStream.Write(byteData, 0, byteData.Length)
                    reqStream.Close()

                    '-- レスポンスJSON取得 --
                    Dim res As WebResponse = req_hls.GetResponse()
                    Dim resStream As Stream = res.GetResponseStream()
                    Dim sr As New StreamReader(resStream, encode)
                    Dim send_data As String = sr.ReadToEnd()
                    sr.Close()

                    '-- Cookie取得 --
                    downloadFile.awsCookieList.Clear()
                    Dim objHttpWebResponse As HttpWebResponse
                    Dim strKeys As String()
                    objHttpWebResponse = CType(res, HttpWebResponse)
                    strKeys = objHttpWebResponse.Headers.AllKeys()
                    ' GetResponseHeader joins several Set-Cookie headers into one comma-separated
                    ' string. The value is therefore split on commas, then on semicolons, then
                    ' each piece on "=". Only pieces named domand_bid are kept, each as a new
                    ' awsCookieData. Fragments produced by commas inside dates are ignored because
                    ' their names never match.
                    For intCnt As Integer = 0 To strKeys.Length - 1 Step 1
                        If strKeys(intCnt) = "Set-Cookie" Then
                            Dim awsCookiedata As New awsCookieData
                            For Each strValue As String In Split(objHttpWebResponse.GetResponseHeader(strKeys(intCnt)), ",")
                                For Each strValue2 As String In Split(strValue, ";")
                                    ' awsCookieList was cleared before the loop, so it ends up
                                    ' holding only cookies from this response.
                                    Dim key As String = Split(strValue2, "=")(0).Trim
                                    If key = "domand_bid" Then
                                        awsCookiedata = New awsCookieData
                                        awsCookiedata.domandBid = Split(strValue2, "=")(1).Trim
                                        downloadFile.awsCookieList.Add(awsCookiedata)
                                    End If
                                Next
                            Next
                        End If
                    Next

                    '-- 変換用 --
                    Dim memStream As MemoryStream = New MemoryStream()
                    Dim sw As StreamWriter = New StreamWriter(memStream)
                    sw.Write(send_data)
                    sw.Flush()

                    '-- 逆シリアル化 --
                    memStream.Position = 0
                    ' The reply is deserialized into NicoJson.accessRightResponse, and only
                    ' data.contentUrl is used from it.
                    Dim response As NicoJson.accessRightResponse = DirectCast((New System.Runtime.Serialization.Json.DataContractJsonSerializer(GetType(NicoJson.accessRightResponse))).ReadObject(memStream), NicoJson.accessRightResponse)

                    ' 後処理
                    sw.Close()
                    memStream.Close()

                    '--- 情報 ---
                    downloadFile.content_uri = response.data.contentUrl

                Catch ex As Exception
                    ' Errors here propagate to pageAccess, which turns them into an "エラー:" status.
                    Throw ex
                End Try
            Else
                ' The parsed result is not kept. Its effect is that a token ReadObject cannot read
                ' as NicoJson.token throws before any session request is made.
                If Not token Is Nothing Then
                    Dim memStream As MemoryStream = New MemoryStream()
                    Dim sw As StreamWriter = New StreamWriter(memStream)
                    sw.Write(token)
                    sw.Flush()
                    memStream.Position = 0

                    ' JSONをデシリアライズしてオブジェクトに格納する
                    Dim sessionTokenJson = DirectCast((New System.Runtime.Serialization.Json.DataContractJsonSerializer(GetType(NicoJson.token))).ReadObject(memStream), NicoJson.token)
                    sw.Close()
                    memStream.Close()
                End If

                ' A session is built only from media.delivery. A page that had dmcInfo but no
                ' media section sets a token yet requests nothing here.
                If Not token Is Nothing AndAlso Not media Is Nothing AndAlso Not media.delivery Is Nothing Then
                    '====================================
                    '   通常
                    '====================================
                    Dim apiUrl As String = media.delivery.movie.session.urls(0).url
                    Dim dmc_movie_type As String = "mp4"

                    ' isHttp and isHls are only ever set to True here, so flags left on
                    ' downloadFile by an earlier call remain. HTTP is chosen when both are
                    ' offered, unless clsCommon.hls_priority is set, which clears isHttp whenever
                    ' HLS is available.
                    For Each buf As String In media.delivery.movie.session.protocols
                        If buf = "http" Then
                            downloadFile.isHttp = True
                        End If
                        If buf = "hls" Then
                            downloadFile.isHls = True
                            If Not media.delivery.encryption Is Nothing Then
                                downloadFile.isHlsEncrypt = True
                            End If
                        End If
                    Next
                    If clsCommon.hls_priority Then
                        If downloadFile.isHls Then
                            downloadFile.isHttp = False
                        End If
                    End If

                    Dim sessionJson As String = ""

                    ' The body is built as text. The two branches differ only in the protocol
                    ' parameters: http_output_download_parameters here, versus hls_parameters with
                    ' a segment duration and optional encryption. If neither protocol was offered,
                    ' sessionJson stays "" and is still posted.
                    If downloadFile.isHttp Then

                        sessionJson += "{"
                        sessionJson += "  ""session"": {"
                        sessionJson += "    ""recipe_id"": """ & media.delivery.movie.session.recipeId & ""","
                        sessionJson += "    ""content_id"": """ & media.delivery.movie.session.contentId & ""","
                        sessionJson += "    ""content_type"": ""movie"","
                        sessionJson += "    ""content_src_id_sets"": ["
                        sessionJson += "      {"
                        sessionJson += "        ""content_src_ids"": ["
                        sessionJson += "          {"
                        sessionJson += "            ""src_id_to_mux"": {"
                        sessionJson += "              ""video_src_ids"": ["
                        Dim bFound As Boolean = False
                        ' Picks the first video whose height, taken from its "NNNp" part, does not
                        ' exceed the number in clsCommon.niconico_video_quolity. Example: with
                        ' videos "v_1080p", "v_720p", "v_360p" and setting "720p", 1080 is over
                        ' the limit and 720 is not, so "v_720p" is chosen. A video id without an
                        ' "NNNp" part makes Matches(0) throw.
                        For Each v In media.delivery.movie.session.videos
                            '個別製
                            Dim videoQuolity As Integer = CType(Regex.Matches(Regex.Matches(v, "[0-9]+p")(0).Value, "[0-9]+")(0).Value, Integer)
                            Dim SelectedQuolity As Integer = CType(Regex.Matches(clsCommon.niconico_video_quolity, "[0-9]+")(0).Value, Integer)
                            If videoQuolity <= SelectedQuolity Then
                                sessionJson += "                """ & v & """"
                                bFound = True
                                Exit For

                            End If
                        Next
                        ' If every video is above the setting, the loop keeps overwriting vt, so
                        ' the last entry in the list is used. With setting "240p" in the example
                        ' above, that is "v_360p".
                        If bFound = False Then
                            '見つからない場合、1番低い画質を選ぶ
                            Dim vt As String = ""
                            For Each v In media.delivery.movie.session.videos
                                '降順ソートになっている?
                                vt = "                """ & v & """"
                            Next
                            sessionJson += vt
                        End If


                        sessionJson += "              ],"
                        sessionJson += "              ""audio_src_ids"": ["
                        ' Only the first audio id is sent. An empty audios list leaves
                        ' audio_src_ids empty.
                        For Each a As String In media.delivery.movie.session.audios
                            sessionJson += "                """ & a & """"
                            Exit For
                        Next
                        sessionJson += "              ]"
                        sessionJson += "            }"
                        sessionJson += "          }"
                        sessionJson += "        ]"
                        sessionJson += "      }"
                        sessionJson += "    ],"
                        sessionJson += "    ""timing_constraint"": ""unlimited"","
                        sessionJson += "    ""keep_method"": {"
                        sessionJson += "      ""heartbeat"": {"
                        sessionJson += "        ""lifetime"": " & media.delivery.movie.session.heartbeatLifetime & ""
                        sessionJson += "      }"
                        sessionJson += "    },"

                        sessionJson += "    ""protocol"": {"
                        sessionJson += "      ""name"": ""http"","
                        sessionJson += "      ""parameters"": {"

                        sessionJson += "        ""http_parameters"": {"
                        sessionJson += "          ""parameters"": {"
                        sessionJson += "            ""http_output_download_parameters"": {"
                        sessionJson += "              ""use_well_known_port"": ""yes"","
                        sessionJson += "              ""use_ssl"": ""yes"","
                        ' The transfer preset is the first one listed, or an empty string when
                        ' there are none. This member carries no trailing comma because it is last
                        ' in its object.
                        If media.delivery.movie.session.transferPresets.Count = 0 Then
                            sessionJson += "              ""transfer_preset"": """""
                        Else
                            sessionJson += "              ""transfer_preset"": """ & media.delivery.movie.session.transferPresets(0) & """"
                        End If
                        sessionJson += "            }"
                        sessionJson += "          }"
                        sessionJson += "        }"

                        sessionJson += "      }"
                        sessionJson += "    },"
                        sessionJson += "    ""content_uri"": """","

                        sessionJson += "    ""session_operation_auth"": {"
                        sessionJson += "      ""session_operation_auth_by_signature"": {"

                        ' Backslashes are doubled before quotes are escaped, so the backslashes
                        ' added for quotes are not doubled again. Example: token a"b\c becomes
                        ' a\"b\\c, whereas the opposite order would give a\\"b\\c. Only the token
                        ' is escaped; the other inserted values go in as they are.
                        Dim encodedToken As String = token
                        encodedToken = Replace(encodedToken, "\", "\\")
                        encodedToken = Replace(encodedToken, """", "\""")
                        sessionJson += "        ""token"": """ & encodedToken & ""","
                        sessionJson += "        ""signature"": """ & media.delivery.movie.session.signature & """"

                        sessionJson += "      }"
                        sessionJson += "    },"

                        sessionJson += "    ""content_auth"": {"
                        sessionJson += "      ""auth_type"": ""ht2"","
                        sessionJson += "      ""content_key_timeout"": 600000,"
                        sessionJson += "      ""service_id"": ""nicovideo"","
                        sessionJson += "      ""service_user_id"": """ & media.delivery.movie.session.serviceUserId & """"

                        sessionJson += "    },"
                        sessionJson += "    ""client_info"": {"
                        sessionJson += "      ""player_id"": """ & media.delivery.movie.session.playerId & """"
                        sessionJson += "    },"

                        sessionJson += "    ""priority"": " & media.delivery.movie.session.priority

                        sessionJson += "  }"
                        sessionJson += "}"

                    ElseIf downloadFile.isHls Then

                        ' The HLS body mirrors the HTTP one. Its transfer_preset line ends with a
                        ' comma because segment_duration follows. The encryption object is added
                        ' after a leading comma only when isHlsEncrypt is set.
                        sessionJson += "{"
                        sessionJson += "  ""session"": {"
                        sessionJson += "    ""recipe_id"": """ & media.delivery.movie.session.recipeId & ""","
                        sessionJson += "    ""content_id"": """ & media.delivery.movie.session.contentId & ""","
                        sessionJson += "    ""content_type"": ""movie"","
                        sessionJson += "    ""content_src_id_sets"": ["
                        sessionJson += "      {"
                        sessionJson += "        ""content_src_ids"": ["
                        sessionJson += "          {"
                        sessionJson += "            ""src_id_to_mux"": {"
                        sessionJson += "              ""video_src_ids"": ["
                        Dim bFound As Boolean = False
                        For Each v In media.delivery.movie.session.videos
                            '個別製
                            Dim videoQuolity As Integer = CType(Regex.Matches(Regex.Matches(v, "[0-9]+p")(0).Value, "[0-9]+")(0).Value, Integer)
                            Dim SelectedQuolity As Integer = CType(Regex.Matches(clsCommon.niconico_video_quolity, "[0-9]+")(0).Value, Integer)
                            If videoQuolity <= SelectedQuolity Then
                                sessionJson += "                """ & v & """"
                                bFound = True
                                Exit For

                            End If
                        Next
                        If bFound = False Then
                            '見つからない場合、1番低い画質を選ぶ
                            Dim vt As String = ""
                            For Each v In media.delivery.movie.session.videos
                                '降順ソートになっている?
                                vt = "                """ & v & """"
                            Next
                            sessionJson += vt
                        End If

                        sessionJson += "              ],"
                        sessionJson += "              ""audio_src_ids"": ["
                        For Each a As String In media.delivery.movie.session.audios
                            sessionJson += "                """ & a & """"
                            Exit For
                        Next
                        sessionJson += "              ]"
                        sessionJson += "            }"
                        sessionJson += "          }"
                        sessionJson += "        ]"
                        sessionJson += "      }"
                        sessionJson += "    ],"
                        sessionJson += "    ""timing_constraint"": ""unlimited"","
                        sessionJson += "    ""keep_method"": {"
                        sessionJson += "      ""heartbeat"": {"
                        sessionJson += "        ""lifetime"": " & media.delivery.movie.session.heartbeatLifetime & ""
                        sessionJson += "      }"
                        sessionJson += "    },"

                        sessionJson += "    ""protocol"": {"
                        sessionJson += "      ""name"": ""http"","
                        sessionJson += "      ""parameters"": {"
                        sessionJson += "        ""http_parameters"": {"
                        sessionJson += "          ""parameters"": {"
                        sessionJson += "            ""hls_parameters"": {"
                        sessionJson += "              ""use_well_known_port"": ""yes"","
                        sessionJson += "              ""use_ssl"": ""yes"","
                        If media.delivery.movie.session.transferPresets.Count = 0 Then
                            sessionJson += "              ""transfer_preset"": """","
                        Else
                            sessionJson += "              ""transfer_preset"": """ & media.delivery.movie.session.transferPresets(0) & ""","
                        End If
                        sessionJson += "              ""segment_duration"": 6000"
                        ' The encrypted key and key URI come straight from
                        ' media.delivery.encryption, which was checked to be non-Nothing where
                        ' isHlsEncrypt was set above.
                        If downloadFile.isHlsEncrypt Then
                            sessionJson += ","
                            sessionJson += "              ""encryption"": {"
                            sessionJson += "                ""hls_encryption_v1"": {"
                            sessionJson += "                  ""encrypted_key"": """ & media.delivery.encryption.encryptedKey & ""","
                            sessionJson += "                  ""key_uri"": """ & media.delivery.encryption.keyUri & """"
                            sessionJson += "                }"
                            sessionJson += "              }"
                        End If
                        sessionJson += "            }"
                        sessionJson += "          }"
                        sessionJson += "        }"

                        sessionJson += "      }"
                        sessionJson += "    },"
                        sessionJson += "    ""content_uri"": """","

                        sessionJson += "    ""session_operation_auth"": {"
                        sessionJson += "      ""session_operation_auth_by_signature"": {"

                        Dim encodedToken As String = token
                        encodedToken = Replace(encodedToken, "\", "\\")
                        encodedToken = Replace(encodedToken, """", "\""")
                        sessionJson += "        ""token"": """ & encodedToken & ""","
                        sessionJson += "        ""signature"": """ & media.delivery.movie.session.signature & """"

                        sessionJson += "      }"
                        sessionJson += "    },"

                        sessionJson += "    ""content_auth"": {"
                        sessionJson += "      ""auth_type"": ""ht2"","
                        sessionJson += "      ""content_key_timeout"": 600000,"
                        sessionJson += "      ""service_id"": ""nicovideo"","
                        sessionJson += "      ""service_user_id"": """ & media.delivery.movie.session.serviceUserId & """"

                        sessionJson += "    },"
                        sessionJson += "    ""client_info"": {"
                        sessionJson += "      ""player_id"": """ & media.delivery.movie.session.playerId & """"
                        sessionJson += "    },"

                        sessionJson += "    ""priority"": " & media.delivery.movie.session.priority

                        sessionJson += "  }"
                        sessionJson += "}"

                    End If

                    Dim encode As Text.Encoding
                    encode = Text.Encoding.GetEncoding("utf-8")
                    Dim send_xml As String = sessionJson
                    Dim byteData As Byte() = Text.Encoding.GetEncoding("utf-8").GetBytes(send_xml)

                    ' The session is created by POSTing the UTF-8 body to the first session URL
                    ' with _format=json, and the reply is read as UTF-8.
                    Dim req2 As HttpWebRequest = WebRequest.Create(apiUrl + "?_format=json")
                    req2.Method = "POST"
                    req2.ContentType = "application/json"
                    req2.ContentLength = byteData.Length
                    Dim reqStream As Stream = req2.GetRequestStream()
                    reqStream.Write(byteData, 0, byteData.Length)
                    reqStream.Close()

                    Dim contents2 As Stream = req2.GetResponse.GetResponseStream
                    Dim reader2 As New StreamReader(contents2, encode)
                    Dim jsonString As String = reader2.ReadToEnd
                    reader2.Close()
                    Dim content_uri As String = Nothing
                    Dim session_id As String = Nothing


                    ' ここにセッション情報JSONを格納
                    Dim sessionJson2 As String = Nothing

                    Dim memStream2 As MemoryStream = New MemoryStream()
                    Dim sw2 As StreamWriter = New StreamWriter(memStream2)
                    sw2.Write(jsonString)
                    sw2.Flush()
                    memStream2.Position = 0
                    sessionJson2 = jsonString
                    sessionJson2 = sessionJson2.Substring(sessionJson2.IndexOf("{""session"":"))
                    ' Keeps the text from {"session": to the end, minus the last character.
                    ' Example: {"meta":{...},"data":{"session":{...}}} becomes {"session":{...}}.
                    ' This needs the session to be the last member of data, data to be last in the
                    ' reply, and nothing after the final brace. A reply without {"session": makes
                    ' IndexOf return -1 and Substring throw.
                    sessionJson2 = sessionJson2.Substring(0, sessionJson2.Length - 1)

                    ' The full reply, not the trimmed text, is deserialized into
                    ' JsonData.responseData. The first video and audio source ids in the returned
                    ' session are recorded.
                    Dim resData = DirectCast((New System.Runtime.Serialization.Json.DataContractJsonSerializer(GetType(JsonData.responseData))).ReadObject(memStream2), JsonData.responseData)
                    downloadFile.videoSrc = resData.data.session.content_src_id_sets(0).content_src_ids(0).src_id_to_mux.video_src_ids(0)
                    downloadFile.audioSrc = resData.data.session.content_src_id_sets(0).content_src_ids(0).src_id_to_mux.audio_src_ids(0)

                    session_id = resData.data.session.id
                    content_uri = resData.data.session.content_uri
                    sw2.Close()
                    memStream2.Close()

                    downloadFile.content_uri = content_uri
                    ' The heartbeat address is the session URL plus "/" plus the new session id.
                    ' session_outer_json keeps the trimmed session object, and sendHeartBeat trims
                    ' its own reply the same way, so its output has the same shape. dmcMovieType
                    ' is always "mp4" on this route.
                    downloadFile.heartbeat_uri = apiUrl + "/" + session_id
                    downloadFile.session_outer_json = sessionJson2
                    downloadFile.dmcMovieType = dmc_movie_type

                End If
            End If
            End If

    End Sub

    ''' <summary>
    ''' Handles the older page format. It deserializes the watchAPIDataContainer JSON into
    ''' JsonData.watchApi and reads the flash variables: video URL, fmst and the premium flag. For
    ''' DMC videos it then decodes the embedded dmcInfo, builds an XML session request, posts it,
    ''' and reads back the source ids, content URI and session id. Like html5ApiPage, it lets
    ''' exceptions reach pageAccess.
    ''' </summary>
    Private Shared Sub flashApiPage(ByRef isDmc As Boolean, ByVal watchAPIDataContainerHtml As String, ByVal downloadFile As clsDownloadFile)
            Dim dmcInfo As JsonData.dmcInfo = Nothing
            Dim dmcInfoHtml As String = Nothing


        If watchAPIDataContainerHtml IsNot Nothing Then

            ' JSONをデシリアライズしてオブジェクトに格納する
            Dim jsonMemory = New MemoryStream()
            Dim jsonWriter = New StreamWriter(jsonMemory)
            jsonWriter.Write(watchAPIDataContainerHtml)
            jsonWriter.Flush()
            jsonMemory.Position = 0
            ' As in html5ApiPage, the JSON is routed through a rewound MemoryStream for
            ' DataContractJsonSerializer.
            Dim jsoninfo = DirectCast((New System.Runtime.Serialization.Json.DataContractJsonSerializer(GetType(JsonData.watchApi))).ReadObject(jsonMemory), JsonData.watchApi)

            ' JSONからフラッシュのvarsをparse
            If jsoninfo.flashvars.flvInfo IsNot Nothing Then
                Dim videoUrl As String = ""
                ' flvInfo is URL-decoded once to expose key=value pairs joined by "&". The values
                ' still carry their own percent-encoding, which is why url and fmst are decoded a
                ' second time after splitting.
                For Each fv As String In System.Web.HttpUtility.UrlDecode(jsoninfo.flashvars.flvInfo).Split("&")
                    Dim arrFv As String() = fv.Split("=")
                    If arrFv(0) = "url" Then
                        videoUrl = arrFv(1)
                        videoUrl = System.Web.HttpUtility.UrlDecode(videoUrl)
                        If (videoUrl.StartsWith("rtmpe://")) Then
                            downloadFile.isRtmp = True
                        Else
                            downloadFile.isRtmp = False
                        End If

                        If videoUrl.EndsWith("low") Then
                            downloadFile.bLow = True
                        Else
                            downloadFile.bLow = False
                        End If
                    End If

                    If arrFv(0) = "fmst" Then
                        Dim fmstValue = System.Web.HttpUtility.UrlDecode(arrFv(1))
                        downloadFile.fmst = fmstValue
                    End If

                    ' is_premium writes straight to the shared clsCommon.isPremiumAccount. Any
                    ' value other than "1" sets it False.
                    If arrFv(0) = "is_premium" Then
                        If arrFv(1) = "1" Then
                            clsCommon.isPremiumAccount = True
                        Else
                            clsCommon.isPremiumAccount = False
                        End If
                    End If

                Next
                ' videoUrl is written even when no url pair was found, leaving "" in that case.
                downloadFile.videoUrl = videoUrl

            End If


            'もし、DMCならば、Jsonに追加情報が入っている
            If jsoninfo.flashvars.isDmc = "1" Then
                ' isDmc is a string here, and only exactly "1" marks the page as DMC. That also
                ' triggers URL-decoding of the embedded dmcInfo JSON.
                isDmc = True
                dmcInfoHtml = System.Web.HttpUtility.UrlDecode(jsoninfo.flashvars.dmcInfo)
            End If

            ' 後処理
            jsonWriter.Close()
            jsonMemory.Close()

        End If

        Dim token As String = Nothing

        ' dmcInfoHtml is set only for DMC pages, so non-DMC pages pass every step below with token
        ' still Nothing.
        If dmcInfoHtml IsNot Nothing Then
            ' JSONをデシリアライズしてオブジェクトに格納する
            Dim jsonMemory2 = New MemoryStream()
            Dim jsonWriter2 = New StreamWriter(jsonMemory2)
            jsonWriter2.Write(dmcInfoHtml)
            jsonWriter2.Flush()
            jsonMemory2.Position = 0
            Dim jsoninfo2 = DirectCast((New System.Runtime.Serialization.Json.DataContractJsonSerializer(GetType(JsonData.dmcInfo))).ReadObject(jsonMemory2), JsonData.dmcInfo)

            ' JSONからセッション用のtokenを取り出す
            dmcInfo = jsoninfo2
            ' Only the token is taken out directly. dmcInfo keeps the whole object for building
            ' the session request.
            token = jsoninfo2.session_api.token

            ' 後処理
            jsonWriter2.Close()
            jsonMemory2.Close()
        End If

        ' The parsed token object is not kept. A token that ReadObject cannot read as
        ' JsonData.token throws before the session request.
        If Not token Is Nothing Then
            ' JSONをデシリアライズしてオブジェクトに格納する
            Dim jsonMemory3 = New MemoryStream()
            Dim jsonWriter3 = New StreamWriter(jsonMemory3)
            jsonWriter3.Write(token)
            jsonWriter3.Flush()
            jsonMemory3.Position = 0
            ' JSONからセッション用のtokenを取り出す
            Dim sessionTokenJson = DirectCast((New System.Runtime.Serialization.Json.DataContractJsonSerializer(GetType(JsonData.token))).ReadObject(jsonMemory3), JsonData.token)
            jsonWriter3.Close()
            jsonMemory3.Close()
        End If


        ' The session request runs whenever a token was found. dmc_movie_type defaults to "flv"
        ' and becomes "mp4" when clsCommon.dmc_mp4_file_download is set. It goes into the HTTP
        ' request's file_extension and onto downloadFile.dmcMovieType.
        If Not token Is Nothing Then
            '====================================
            '   通常
            '====================================
            Dim apiUrl As String = dmcInfo.session_api.urls(0).url
            Dim dmc_movie_type As String = "flv"
            If clsCommon.dmc_mp4_file_download Then
                dmc_movie_type = "mp4"
            End If

            ' Protocol flags follow the same rules as in html5ApiPage. They are only ever set to
            ' True, and hls_priority drops HTTP when HLS is offered.
            For Each buf As String In dmcInfo.session_api.protocols
                If buf = "http" Then
                    downloadFile.isHttp = True
                End If
                If buf = "hls" Then
                    downloadFile.isHls = True
                    If Not dmcInfo.encryption Is Nothing Then
                        downloadFile.isHlsEncrypt = True
                    End If
                End If
            Next

            If clsCommon.hls_priority Then
                If downloadFile.isHls Then
                    downloadFile.isHttp = False
                End If
            End If

            Dim sessionXml As String = ""

            ' Unlike the JSON route, the XML body lists every video and audio id. The ids actually
            ' chosen are read back from the reply below. Values, including the token, are inserted
            ' without XML escaping.
            If downloadFile.isHttp Then

                sessionXml += "<session>"
                sessionXml += "  <recipe_id>" & dmcInfo.session_api.recipe_id & "</recipe_id>"
                sessionXml += "  <content_id>" & dmcInfo.session_api.content_id & "</content_id>"
                sessionXml += "  <content_type>movie</content_type>"
                sessionXml += "  <protocol>"
                sessionXml += "    <name>http</name>"
                sessionXml += "    <parameters>"
                sessionXml += "      <http_parameters>"
                sessionXml += "        <method>GET</method>"
                sessionXml += "        <parameters>"
                sessionXml += "          <http_output_download_parameters>"
                sessionXml += "            <file_extension>" & dmc_movie_type & "</file_extension>"
                sessionXml += "          </http_output_download_parameters>"
                sessionXml += "        </parameters>"
                sessionXml += "      </http_parameters>"
                sessionXml += "    </parameters>"
                sessionXml += "  </protocol>"
                sessionXml += "  <priority>" & dmcInfo.session_api.priority & "</priority>"
                sessionXml += "  <content_src_id_sets>"
                sessionXml += "    <content_src_id_set>"
                sessionXml += "      <content_src_ids>"
                sessionXml += "        <src_id_to_mux>"
                sessionXml += "          <video_src_ids>"
                For Each v As String In dmcInfo.session_api.videos
                    sessionXml += "            <string>" & v & "</string>"
                Next
                sessionXml += "          </video_src_ids>"
                sessionXml += "          <audio_src_ids>"
                For Each a As String In dmcInfo.session_api.audios
                    sessionXml += "            <string>" & a & "</string>"
                Next
                sessionXml += "          </audio_src_ids>"
                sessionXml += "        </src_id_to_mux>"
                sessionXml += "      </content_src_ids>"
                sessionXml += "    </content_src_id_set>"
                sessionXml += "  </content_src_id_sets>"
                sessionXml += "  <keep_method>"
                sessionXml += "    <heartbeat>"
                sessionXml += "      <lifetime>" & dmcInfo.session_api.heartbeat_lifetime & "</lifetime>"
                sessionXml += "    </heartbeat>"
                sessionXml += "  </keep_method>"
                sessionXml += "  <timing_constraint>unlimited</timing_constraint>"
                sessionXml += "  <session_operation_auth>"
                sessionXml += "    <session_operation_auth_by_signature>"
                sessionXml += "      <token>" & token & "</token>"
                sessionXml += "      <signature>" & dmcInfo.session_api.signature & "</signature>"
                sessionXml += "    </session_operation_auth_by_signature>"
                sessionXml += "  </session_operation_auth>"
                sessionXml += "  <content_auth>"
                sessionXml += "    <auth_type>ht2</auth_type>"
                sessionXml += "    <service_id>nicovideo</service_id>"
                sessionXml += "    <service_user_id>" & dmcInfo.session_api.service_user_id & "</service_user_id>"
                sessionXml += "    <max_content_count>10</max_content_count>"
                sessionXml += "    <content_key_timeout>600000</content_key_timeout>"
                sessionXml += "  </content_auth>"
                sessionXml += "  <client_info>"
                sessionXml += "    <player_id>" & dmcInfo.session_api.player_id & "</player_id>"
                sessionXml += "  </client_info>"
                sessionXml += "</session>"

            ElseIf downloadFile.isHls Then

                ' The HLS body uses a fixed empty transfer_preset and a segment_duration of 5000.
                ' The JSON route uses the first listed preset and 6000 instead.
                sessionXml += "<session>"
                sessionXml += "  <recipe_id>" & dmcInfo.session_api.recipe_id & "</recipe_id>"
                sessionXml += "  <content_id>" & dmcInfo.session_api.content_id & "</content_id>"
                sessionXml += "  <content_type>movie</content_type>"
                sessionXml += "  <protocol>"
                sessionXml += "    <name>http</name>"
                sessionXml += "    <parameters>"
                sessionXml += "      <http_parameters>"
                sessionXml += "        <parameters>"
                sessionXml += "          <hls_parameters>"
                sessionXml += "            <use_well_known_port>yes</use_well_known_port>"
                sessionXml += "            <use_ssl>yes</use_ssl>"
                sessionXml += "            <transfer_preset></transfer_preset>"
                sessionXml += "            <segment_duration>5000</segment_duration>"
                If downloadFile.isHlsEncrypt Then
                    sessionXml += "            <encryption>"
                    sessionXml += "              <hls_encryption_v1>"
                    sessionXml += "                <encrypted_key>" & dmcInfo.encryption.hls_encryption_v1.encrypted_key & "</encrypted_key>"
                    ' key_uri is the one value escaped here. Turning "&" into "&amp;" keeps the
                    ' body well-formed XML, so "k?a=1&b=2" becomes "k?a=1&amp;b=2".
                    sessionXml += "                <key_uri>" & dmcInfo.encryption.hls_encryption_v1.key_uri.Replace("&", "&amp;") & "</key_uri>"
                    sessionXml += "              </hls_encryption_v1>"
                    sessionXml += "            </encryption>"
                End If
                sessionXml += "          </hls_parameters>"
                sessionXml += "        </parameters>"
                sessionXml += "      </http_parameters>"
                sessionXml += "    </parameters>"
                sessionXml += "  </protocol>"
                sessionXml += "  <priority>" & dmcInfo.session_api.priority & "</priority>"
                sessionXml += "  <content_src_id_sets>"
                sessionXml += "    <content_src_id_set>"
                sessionXml += "      <content_src_ids>"
                sessionXml += "        <src_id_to_mux>"
                sessionXml += "          <video_src_ids>"
                For Each v As String In dmcInfo.session_api.videos
                    sessionXml += "            <string>" & v & "</string>"
                Next
                sessionXml += "          </video_src_ids>"
                sessionXml += "          <audio_src_ids>"
                For Each a As String In dmcInfo.session_api.audios
                    sessionXml += "            <string>" & a & "</string>"
                Next
                sessionXml += "          </audio_src_ids>"
                sessionXml += "        </src_id_to_mux>"
                sessionXml += "      </content_src_ids>"
                sessionXml += "    </content_src_id_set>"
                sessionXml += "  </content_src_id_sets>"
                sessionXml += "  <keep_method>"
                sessionXml += "    <heartbeat>"
                sessionXml += "      <lifetime>" & dmcInfo.session_api.heartbeat_lifetime & "</lifetime>"
                sessionXml += "    </heartbeat>"
                sessionXml += "  </keep_method>"
                sessionXml += "  <timing_constraint>unlimited</timing_constraint>"
                sessionXml += "  <session_operation_auth>"
                sessionXml += "    <session_operation_auth_by_signature>"
                sessionXml += "      <token>" & token & "</token>"
                sessionXml += "      <signature>" & dmcInfo.session_api.signature & "</signature>"
                sessionXml += "    </session_operation_auth_by_signature>"
                sessionXml += "  </session_operation_auth>"
                sessionXml += "  <content_auth>"
                sessionXml += "    <auth_type>ht2</auth_type>"
                sessionXml += "    <service_id>nicovideo</service_id>"
                sessionXml += "    <service_user_id>" & dmcInfo.session_api.service_user_id & "</service_user_id>"
                sessionXml += "    <max_content_count>10</max_content_count>"
                sessionXml += "    <content_key_timeout>600000</content_key_timeout>"
                sessionXml += "  </content_auth>"
                sessionXml += "  <client_info>"
                sessionXml += "    <player_id>" & dmcInfo.session_api.player_id & "</player_id>"
                sessionXml += "  </client_info>"
                sessionXml += "</session>"

            End If

            Dim encode As Text.Encoding
            encode = Text.Encoding.GetEncoding("utf-8")
            Dim send_xml As String = sessionXml
            Dim byteData As Byte() = Text.Encoding.GetEncoding("utf-8").GetBytes(send_xml)

            ' The reply is requested in XML and parsed with XmlDocument. A reply that is not XML
            ' makes LoadXml throw.
            Dim req2 As HttpWebRequest = WebRequest.Create(apiUrl + "?suppress_response_codes=true&_format=xml")
            req2.Method = "POST"
            req2.ContentType = "application/xml"
            req2.ContentLength = byteData.Length
            Dim reqStream As Stream = req2.GetRequestStream()
            reqStream.Write(byteData, 0, byteData.Length)
            reqStream.Close()

            Dim contents2 As Stream = req2.GetResponse.GetResponseStream
            Dim reader2 As New StreamReader(contents2, encode)
            Dim downloadXml As String = reader2.ReadToEnd
            reader2.Close()
            Dim content_uri As String = Nothing
            Dim session_id As String = Nothing
            Dim session_outer_xml As String = Nothing

            Dim xmlDocument = New Xml.XmlDocument()
            xmlDocument.LoadXml(downloadXml)
            ' Walks root, then its children, then any "session" element, down through
            ' content_src_id_sets, content_src_id_set, content_src_ids and src_id_to_mux to the
            ' video and audio id lists. Each string child overwrites the previous value, so the
            ' last listed id is kept.
            For Each rn As System.Xml.XmlNode In xmlDocument.DocumentElement.ChildNodes
                For Each rn2 As System.Xml.XmlNode In rn.ChildNodes
                    If rn2.Name = "session" Then
                        ' The whole session element is stored verbatim, tags included, as
                        ' session_outer_xml.
                        session_outer_xml = rn2.OuterXml
                        For Each rn3 As System.Xml.XmlNode In rn2.ChildNodes
                            If rn3.Name = "content_src_id_sets" Then
                                For Each rn4 As System.Xml.XmlNode In rn3.ChildNodes
                                    If rn4.Name = "content_src_id_set" Then
                                        For Each rn5 As System.Xml.XmlNode In rn4.ChildNodes
                                            If rn5.Name = "content_src_ids" Then
                                                For Each rn6 As System.Xml.XmlNode In rn5.ChildNodes
                                                    If rn6.Name = "src_id_to_mux" Then
                                                        For Each rn7 As System.Xml.XmlNode In rn6.ChildNodes
                                                            If rn7.Name = "video_src_ids" Then
                                                                For Each rn8 As System.Xml.XmlNode In rn7.ChildNodes
                                                                    If rn8.Name = "string" AndAlso Not rn8.FirstChild Is Nothing Then downloadFile.videoSrc = rn8.FirstChild.Value
                                                                Next
                                                            End If
                                                            If rn7.Name = "audio_src_ids" Then
                                                                For Each rn8 As System.Xml.XmlNode In rn7.ChildNodes
                                                                    If rn8.Name = "string" AndAlso Not rn8.FirstChild Is Nothing Then downloadFile.audioSrc = rn8.FirstChild.Value
                                                                Next
                                                            End If
                                                        Next
                                                    End If
                                                Next
                                            End If
                                        Next
                                    End If
                                Next
                            End If
                        Next
                    End If
                    ' This loop runs for every second-level node, not only session. An id or
                    ' content_uri child under any of them is therefore taken, and the last one
                    ' seen wins. An empty id element has no FirstChild and throws.
                    For Each rn3 As System.Xml.XmlNode In rn2.ChildNodes
                        If rn3.Name = "id" Then
                            session_id = rn3.FirstChild.Value
                        End If
                        If rn3.Name = "content_uri" Then
                            content_uri = rn3.FirstChild.Value
                        End If
                    Next
                Next
            Next


            downloadFile.content_uri = content_uri
            ' If no id was found, session_id is Nothing, and the concatenation leaves
            ' heartbeat_uri ending in "/".
            downloadFile.heartbeat_uri = apiUrl + "/" + session_id
            downloadFile.session_outer_xml = session_outer_xml
            downloadFile.dmcMovieType = dmc_movie_type

        End If

    End Sub

    ''' <summary>
    ''' POSTs sessionJson as UTF-8 JSON to apiUrl. On success it returns True, with responseJson set
    ''' to the {"session":...} object cut from the reply, trimmed as html5ApiPage trims its session
    ''' response. Any failure, in the request or in the trimming, returns False, sets no status and
    ''' leaves responseJson unchanged.
    ''' </summary>
    Public Shared Function sendHeartBeat(ByVal apiUrl As String, ByVal sessionJson As String, ByRef responseJson As String) As Boolean
        Try
            Dim encode As Text.Encoding
            encode = Text.Encoding.GetEncoding("utf-8")
            Dim send_json As String = sessionJson
            Dim byteData As Byte() = Text.Encoding.GetEncoding("utf-8").GetBytes(send_json)

            Dim req As HttpWebRequest = WebRequest.Create(apiUrl)
            req.Method = "POST"
            req.ContentType = "application/json"
            req.ContentLength = byteData.Length
            Dim reqStream As Stream = req.GetRequestStream()
            reqStream.Write(byteData, 0, byteData.Length)
            reqStream.Close()

            Dim contents As Stream = req.GetResponse.GetResponseStream
            Dim reader As New StreamReader(contents, encode)
            Dim downloadJson As String = reader.ReadToEnd
            reader.Close()
            Dim retSessionJson As String = downloadJson
            ' A reply without the {"session": marker makes IndexOf return -1 and Substring throw,
            ' which the catch turns into False.
            retSessionJson = retSessionJson.Substring(retSessionJson.IndexOf("{""session"":"))
            retSessionJson = retSessionJson.Substring(0, retSessionJson.Length - 1)
            responseJson = retSessionJson
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Uses the same prefix priority as getNicoIdFromString, but each id must be wrapped in
    ''' parentheses, as createDownloadFileName writes it. Unparenthesised text such as "sm12" in a
    ''' title is ignored. The result includes the parentheses, so "T(sm9).mp4" gives "(sm9)", not
    ''' "sm9".
    ''' </summary>
    Public Shared Function getNicoIdFromFileName(ByVal fileName As String) As String
        Dim niconicoId As String = ""

            Dim mc As MatchCollection
            ' The parentheses also fix the length, so numeric ids must be exactly ten digits.
            ' "(1234567890)" matches, but "(12345678901)" does not.
            mc = System.Text.RegularExpressions.Regex.Matches(fileName, "\(sm[0-9]+\)")
            For Each m As System.Text.RegularExpressions.Match In mc
                niconicoId = m.Value
                Exit For
            Next
            If (niconicoId.Length = 0) Then
                mc = System.Text.RegularExpressions.Regex.Matches(fileName, "\(so[0-9]+\)")
                For Each m As System.Text.RegularExpressions.Match In mc
                    niconicoId = m.Value
                    Exit For
                Next
            End If
            If (niconicoId.Length = 0) Then
                mc = System.Text.RegularExpressions.Regex.Matches(fileName, "\(nm[0-9]+\)")
                For Each m As System.Text.RegularExpressions.Match In mc
                    niconicoId = m.Value
                    Exit For
                Next
            End If

            'ニコ生配信ID取得
            If (niconicoId.Length = 0) Then
                mc = System.Text.RegularExpressions.Regex.Matches(fileName, "\(11\d{8}\)")
                For Each m As System.Text.RegularExpressions.Match In mc
                    niconicoId = m.Value
                    Exit For
                Next
            End If
            If (niconicoId.Length = 0) Then
                mc = System.Text.RegularExpressions.Regex.Matches(fileName, "\(12\d{8}\)")
                For Each m As System.Text.RegularExpressions.Match In mc
                    niconicoId = m.Value
                    Exit For
                Next
            End If
            If (niconicoId.Length = 0) Then
                mc = System.Text.RegularExpressions.Regex.Matches(fileName, "\(13\d{8}\)")
                For Each m As System.Text.RegularExpressions.Match In mc
                    niconicoId = m.Value
                    Exit For
                Next
            End If
            If (niconicoId.Length = 0) Then
                mc = System.Text.RegularExpressions.Regex.Matches(fileName, "\(14\d{8}\)")
                For Each m As System.Text.RegularExpressions.Match In mc
                    niconicoId = m.Value
                    Exit For
                Next
            End If
            If (niconicoId.Length = 0) Then
                mc = System.Text.RegularExpressions.Regex.Matches(fileName, "\(15\d{8}\)")
                For Each m As System.Text.RegularExpressions.Match In mc
                    niconicoId = m.Value
                    Exit For
                Next
            End If
            If (niconicoId.Length = 0) Then
                mc = System.Text.RegularExpressions.Regex.Matches(fileName, "\(16\d{8}\)")
                For Each m As System.Text.RegularExpressions.Match In mc
                    niconicoId = m.Value
                    Exit For
                Next
            End If
            If (niconicoId.Length = 0) Then
                mc = System.Text.RegularExpressions.Regex.Matches(fileName, "\(17\d{8}\)")
                For Each m As System.Text.RegularExpressions.Match In mc
                    niconicoId = m.Value
                    Exit For
                Next
            End If

        ' "" means no parenthesised id was present.
        Return niconicoId
    End Function

End Class
