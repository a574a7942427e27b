' Fetches and caches data used during comment playback: YouTube video and channel metadata with
' thumbnail and caption lists, a per-sample comment density series for a graph, and per-user or
' per-item images and nicknames saved into folders under the config folder. Results go into shared
' state on clsCommon or into fields of this window, and completion is signalled through flags such
' as bThumbBlockRefresh and bForceBmpRedraw rather than through return values. Every download
' target is first checked with isPathInsideFolder, and failures are swallowed, so callers see only
' a missing file or unchanged state. The get* helpers either call their download* counterpart
' directly or queue it on the thread pool.
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Runtime.Serialization.Json
Imports System.Security.Permissions
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Web
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports System.Drawing
Imports System.Drawing.Imaging
Imports SharpDX
Imports SharpDX.Direct2D1
Imports DirectShowLib
Imports System.Text
Imports Microsoft.Web.WebView2.Core
Imports Svg

Partial Public Class CommentPlayerWindow
    Inherits Window

    ''' <summary>
    ''' Comment counts inside the display-time window, one entry per time sample, rebuilt as a whole
    ''' by computeForceList.
    ''' </summary>
    Private forceList As List(Of Integer)
    ''' <summary>
    ''' Comment counts inside the trailing 60 second window, one entry per sample, index-aligned
    ''' with forceList.
    ''' </summary>
    Private forcePerMinList As List(Of Integer)
    ''' <summary>
    ''' Set to True after computeForceList publishes new series, telling the drawing side to rebuild
    ''' the graph image.
    ''' </summary>
    Public bForceBmpRedraw As Boolean
    ''' <summary>
    ''' Largest value in forceList from the last computation.
    ''' </summary>
    Private forceMax As Integer
    ''' <summary>
    ''' Largest value in forcePerMinList from the last computation.
    ''' </summary>
    Private forceCommePerMin As Integer
    ''' <summary>
    ''' Mean of forcePerMinList, rounded to Integer, or 0 when no samples were taken.
    ''' </summary>
    Private forceAvg As Integer

    ''' <summary>
    ''' Left as a 1x1 placeholder after a successful YouTube info fetch, or Nothing when it failed.
    ''' </summary>
    Public thumbInfoBmp As RenderTargetBitmap
    ''' <summary>
    ''' Raised in the Finally of getYoutubeThumbBitmap so a refresh happens whether or not the fetch
    ''' succeeded.
    ''' </summary>
    Public bThumbBlockRefresh As Boolean
    ''' <summary>
    ''' Re-entry guard: while True, further calls to getYoutubeThumbBitmap return without doing
    ''' anything.
    ''' </summary>
    Private bGetyoutubeThumbBitmapProcessing As Boolean

    ''' <summary>
    ''' True while computeForceList is running; it is cleared only after the results and counters
    ''' have been reset.
    ''' </summary>
    Private isComputeForceProcessing As Boolean
    ''' <summary>
    ''' Polled at each sample of computeForceList; setting it stops the loop early, and the method
    ''' clears it on exit.
    ''' </summary>
    Private bComputeForceCancel As Boolean
    ''' <summary>
    ''' Number of samples processed so far, usable as progress; reset to 0 when computeForceList
    ''' ends.
    ''' </summary>
    Private computeForceProgressCnt As Integer

    ''' <summary>
    ''' Delegates built once so every ThreadPool.QueueUserWorkItem call reuses the same instance;
    ''' the targets take Object to match the WaitCallback signature.
    ''' </summary>
    Private waitCallbackDownloadUserIcon As New WaitCallback(AddressOf downloadUserIcon)
    Private waitCallbackDownloadUserNickName As New WaitCallback(AddressOf downloadUserNickName)

#Region "youtube処理"

    Private Sub getYoutubeThumbBitmap()
        If bGetyoutubeThumbBitmapProcessing = False Then
            bGetyoutubeThumbBitmapProcessing = True

            ' Stays Nothing unless every step below completes, so a failure leaves thumbInfoBmp as
            ' Nothing.
            Dim ret As RenderTargetBitmap = Nothing
            Try
                ' The raw video JSON is cached on youtubeInfo, so the videos API is called only
                ' the first time; later calls parse the stored text again.
                If clsCommon.youtubeInfo.thumbInfoJson.Length = 0 Then

                    Dim req As HttpWebRequest = WebRequest.Create("https://www.googleapis.com/youtube/v3/videos?id=" + clsCommon.youtubeInfo.id + "&key=" + clsCommon.YOUTUBE_API_KEY + "&part=snippet,contentDetails,statistics,status")
                    Using res As HttpWebResponse = req.GetResponse()

                        Dim s As Stream = res.GetResponseStream()
                        Dim sr As New StreamReader(s, System.Text.Encoding.UTF8)
                        Dim json As String = sr.ReadToEnd()
                        sr.Close()
                        s.Close()
                        res.Close()

                        clsCommon.youtubeInfo.thumbInfoJson = json
                    End Using
                End If

                Dim linkList As New List(Of String)
                ' DataContractJsonSerializer reads from a stream, so the JSON string is written
                ' into a MemoryStream and rewound to position 0 before parsing.
                Dim ms As New System.IO.MemoryStream
                Dim sw As New System.IO.StreamWriter(ms)


                sw.Write(clsCommon.youtubeInfo.thumbInfoJson)
                sw.Flush()
                ms.Position = 0

                Dim serializer As New DataContractJsonSerializer(GetType(YoutubeThumbJson.videos))
                Dim dataContract As YoutubeThumbJson.videos = serializer.ReadObject(ms)
                sw.Close()
                ms.Close()

                ' Only the first item is used (Exit For below); an empty items list leaves all
                ' youtubeInfo fields as they were.
                For Each item In dataContract.items
                    clsCommon.youtubeInfo.publishedAt = item.snippet.publishedAt
                    clsCommon.youtubeInfo.channelId = item.snippet.channelId
                    clsCommon.youtubeInfo.title = item.snippet.title
                    clsCommon.youtubeInfo.description = item.snippet.description
                    ' Thumbnail choice: each later non-null size overwrites the earlier one, so
                    ' the result is standard if present, else high, else medium, else default.
                    clsCommon.youtubeInfo.thumbnailUrl = item.snippet.thumbnails.default.url
                    If (item.snippet.thumbnails.medium IsNot Nothing) Then
                        clsCommon.youtubeInfo.thumbnailUrl = item.snippet.thumbnails.medium.url
                    End If
                    If (item.snippet.thumbnails.high IsNot Nothing) Then
                        clsCommon.youtubeInfo.thumbnailUrl = item.snippet.thumbnails.high.url
                    End If
                    If (item.snippet.thumbnails.standard IsNot Nothing) Then
                        clsCommon.youtubeInfo.thumbnailUrl = item.snippet.thumbnails.standard.url
                    End If
                    clsCommon.youtubeInfo.channelTitle = item.snippet.channelTitle
                    clsCommon.youtubeInfo.tagList = item.snippet.tags
                    ' viewCounter is built as one line: publish date first, then each statistic
                    ' present, with counts formatted with thousands separators, e.g. 1234567
                    ' becomes "1,234,567".
                    If (item.snippet.publishedAt IsNot Nothing) Then
                        clsCommon.youtubeInfo.viewCounter = "公開日:" + DateTime.Parse(item.snippet.publishedAt)
                    End If
                    If (item.statistics.viewCount IsNot Nothing) Then
                        clsCommon.youtubeInfo.viewCounter += " 視聴回数:" + Long.Parse(item.statistics.viewCount).ToString("#,0")
                    End If
                    If (item.statistics.likeCount IsNot Nothing) Then
                        clsCommon.youtubeInfo.viewCounter += " グッド:" + Integer.Parse(item.statistics.likeCount).ToString("#,0")
                    End If
                    If (item.statistics.dislikeCount IsNot Nothing) Then
                        clsCommon.youtubeInfo.viewCounter += " バッド:" + Integer.Parse(item.statistics.dislikeCount).ToString("#,0")
                    End If
                    If (item.statistics.favoriteCount IsNot Nothing) Then
                        clsCommon.youtubeInfo.viewCounter += " お気に入り:" + Integer.Parse(item.statistics.favoriteCount).ToString("#,0")
                    End If
                    If (item.statistics.commentCount IsNot Nothing) Then
                        clsCommon.youtubeInfo.viewCounter += " コメント数:" + Integer.Parse(item.statistics.commentCount).ToString("#,0")
                    End If
                    clsCommon.youtubeInfo.caption = item.contentDetails.caption

                    Exit For
                Next

                ' The caption list is fetched only when contentDetails reports captions; the XML
                ' root must be transcript_list, and each child element becomes one
                ' clsYoutubeCaption built from its id, lang_code, name and lang_original
                ' attributes.
                If clsCommon.youtubeInfo.caption = True Then

                    Dim req As HttpWebRequest = WebRequest.Create("http://video.google.com/timedtext?type=list&v=" + clsCommon.youtubeInfo.id)
                    Using res As HttpWebResponse = req.GetResponse()

                        Dim s As Stream = res.GetResponseStream()
                        Dim sr As New StreamReader(s, System.Text.Encoding.UTF8)
                        Dim xml As String = sr.ReadToEnd()
                        sr.Close()
                        s.Close()
                        res.Close()

                        Dim xmlDoc As New System.Xml.XmlDocument
                        xmlDoc.LoadXml(xml)
                        If xmlDoc.DocumentElement.Name = "transcript_list" Then
                            ' Cleared before refilling, so repeated calls replace the list instead
                            ' of appending duplicates.
                            clsCommon.youtubeInfo.captionList.Clear()
                            For Each xmlNode As System.Xml.XmlElement In xmlDoc.DocumentElement.ChildNodes
                                Dim caption As New clsYoutubeCaption
                                caption.id = xmlNode.GetAttribute("id")
                                caption.lang_code = xmlNode.GetAttribute("lang_code")
                                caption.name = xmlNode.GetAttribute("name")
                                caption.lang_original = xmlNode.GetAttribute("lang_original")

                                clsCommon.youtubeInfo.captionList.Add(caption)
                            Next
                        End If
                    End Using

                End If

                Dim regPattern As String = "http://\S+|https://\S+"
                Dim mc As MatchCollection = Regex.Matches(clsCommon.youtubeInfo.description, regPattern)
                For Each m As Match In mc
                    linkList.Add(m.Value)
                Next

                If clsCommon.youtubeInfo.channelId IsNot Nothing AndAlso clsCommon.youtubeInfo.channelId <> "" Then
                    ' Channel details are requested only once per loaded info: a non-empty
                    ' channelIconUrl from an earlier call skips the channels API.
                    If clsCommon.youtubeInfo.channelIconUrl Is Nothing OrElse clsCommon.youtubeInfo.channelIconUrl = "" Then


                        Dim req As HttpWebRequest = WebRequest.Create("https://www.googleapis.com/youtube/v3/channels?id=" + clsCommon.youtubeInfo.channelId + "&key=" + clsCommon.YOUTUBE_API_KEY + "&part=snippet,statistics")
                        Using res As HttpWebResponse = req.GetResponse()

                            Dim s As Stream = res.GetResponseStream()
                            Dim sr As New StreamReader(s, System.Text.Encoding.UTF8)
                            Dim json As String = sr.ReadToEnd()
                            sr.Close()
                            s.Close()
                            res.Close()

                            Dim ms2 As New System.IO.MemoryStream
                            Dim sw2 As New System.IO.StreamWriter(ms2)
                            sw2.Write(json)
                            sw2.Flush()
                            ms2.Position = 0

                            Dim serializer2 As New DataContractJsonSerializer(GetType(YoutubeChannelJson.channels))
                            Dim dataContract2 As YoutubeChannelJson.channels = serializer2.ReadObject(ms2)
                            sw2.Close()
                            ms2.Close()

                            For Each item2 In dataContract2.items
                                ' Same precedence as the video thumbnail: high over medium over
                                ' default.
                                clsCommon.youtubeInfo.channelIconUrl = item2.snippet.thumbnails.default.url
                                If (item2.snippet.thumbnails.medium IsNot Nothing) Then
                                    clsCommon.youtubeInfo.channelIconUrl = item2.snippet.thumbnails.medium.url
                                End If
                                If (item2.snippet.thumbnails.high IsNot Nothing) Then
                                    clsCommon.youtubeInfo.channelIconUrl = item2.snippet.thumbnails.high.url
                                End If
                                ' statistics is rebuilt from empty as CRLF-separated lines; the
                                ' subscriber line is left out when the channel hides its
                                ' subscriber count.
                                clsCommon.youtubeInfo.statistics = ""
                                If item2.statistics.hiddenSubscriberCount = False AndAlso item2.statistics.subscriberCount IsNot Nothing Then
                                    clsCommon.youtubeInfo.statistics += "チャンネル登録者: " + Long.Parse(item2.statistics.subscriberCount).ToString("#,0") + "人" + vbCrLf
                                End If
                                If item2.statistics.viewCount IsNot Nothing Then
                                    clsCommon.youtubeInfo.statistics += "視聴回数: " + Long.Parse(item2.statistics.viewCount).ToString("#,0") + "回" + vbCrLf
                                End If
                                If item2.snippet.publishedAt IsNot Nothing Then
                                    clsCommon.youtubeInfo.statistics += "登録日: " + DateTime.Parse(item2.snippet.publishedAt) + vbCrLf
                                End If
                                Exit For
                            Next
                        End Using

                    End If

                End If

                If clsCommon.youtubeInfo.thumbnailUrl IsNot Nothing Then
                    ' Thumbnails are cached per video id; when the file exists its path is
                    ' recorded directly, otherwise a background thread is started running
                    ' getThumbnailImageThreadForYoutube.
                    Dim thumbnailPath = clsCommon.CONFIG_FOLDER + "\" + clsCommon.appFileName + "_thumbnail_youtube" + "\" + clsCommon.youtubeInfo.id + ".jpg"
                    If (System.IO.File.Exists(thumbnailPath)) Then
                        Dim bmpImage = New System.Windows.Media.Imaging.BitmapImage(New System.Uri(thumbnailPath, UriKind.Absolute))
                        Dim width = bmpImage.Width
                        Dim height = bmpImage.Height
                        clsCommon.youtubeInfo.thumbnailFilePath = thumbnailPath
                    Else
                        Dim thread = New System.Threading.Thread(AddressOf getThumbnailImageThreadForYoutube)
                        ' Background threads do not keep the process alive when the window closes.
                        thread.IsBackground = True
                        thread.Start()
                    End If
                End If

                If clsCommon.youtubeInfo.channelIconUrl IsNot Nothing Then
                    ' Channel icons are cached per channel id in the same way, with
                    ' getUserIconImageThreadForYoutube handling a missing file.
                    Dim thumbnailPath = clsCommon.CONFIG_FOLDER + "\" + clsCommon.appFileName + "_user_icon_youtube" + "\" + clsCommon.youtubeInfo.channelId + ".jpg"
                    If (System.IO.File.Exists(thumbnailPath)) Then
                        Dim bmpImage = New System.Windows.Media.Imaging.BitmapImage(New System.Uri(thumbnailPath, UriKind.Absolute))
                        Dim width = bmpImage.Width
                        Dim height = bmpImage.Height
                        clsCommon.youtubeInfo.channelIconFilePath = thumbnailPath
                    Else
                        Dim thread = New System.Threading.Thread(AddressOf getUserIconImageThreadForYoutube)
                        thread.IsBackground = True
                        thread.Start()
                    End If
                End If

                clsCommon.youtubeInfo.linkList = linkList


                ' Reached only when nothing above threw, which is how success is told apart from
                ' failure in the Finally.
                ret = New RenderTargetBitmap(1, 1, 96, 96, PixelFormats.Pbgra32)
            Catch ex As Exception

            Finally
                ' Runs on both success and failure, so the guard flag is always released and a
                ' refresh is always requested.
                thumbInfoBmp = ret
                bGetyoutubeThumbBitmapProcessing = False
                bThumbBlockRefresh = True
            End Try
        End If
    End Sub

#End Region

#Region "receive"


    ''' <summary>
    ''' Builds the density graph data. It copies every comment's vpos under the comment-list lock,
    ''' then samples the whole movie length in about 3600 equal steps and counts, for each sample
    ''' time, the comments in the two trailing windows. Results go into locals first and are
    ''' assigned to the fields only at the end, so readers see either the old or the complete new
    ''' series.
    ''' </summary>
    Private Sub computeForceList()

        Me.isComputeForceProcessing = True

        Try
            Me.computeForceProgressCnt = 0

            ' The vpos values are copied out so the lock is held only for the copy, not for the
            ' long counting loop below.
            Dim lvposList As New List(Of Long)

            Dim lockTaken As Boolean = False
            Try
                System.Threading.Monitor.Enter(clsCommon.syncCommentList, lockTaken)
                For Each cmt In clsCommon.commentList
                    lvposList.Add(cmt.vpos)
                Next
                System.Threading.Monitor.Exit(clsCommon.syncCommentList)
            Catch ex As Exception
                If (lockTaken) Then
                    System.Threading.Monitor.Exit(clsCommon.syncCommentList)
                End If
            End Try

            Dim forceCommePerMin As Integer = 0
            Dim forceMax As Integer = 0
            Dim forceList As New List(Of Integer)
            Dim forcePerMinList As New List(Of Integer)

            Dim forceSum As Integer = 0

            ' Step size in ms so that the movie is split into 3600 intervals, e.g. movieTimeMax
            ' 1800 gives 1,800,000 / 3600 = 500 ms, and because both ends are inclusive the loop
            ' takes 3601 samples. When movieTimeMax is 0 the step would also be 0, so the loop is
            ' guarded by the same check.
            Dim counterTmPerHour As Double
            If clsCommon.playingMovieInfo.movieTimeMax > 0 Then
                counterTmPerHour = clsCommon.playingMovieInfo.movieTimeMax * 1000 / 3600
            End If

            If (clsCommon.playingMovieInfo.movieTimeMax > 0) Then
                Dim sw As New Stopwatch
                sw.Start()
                ' Sample times are offset by logElapsedMilliseconds, so the series lines up with
                ' that starting point; the offset is stored below for the graph code.
                For tm As Double = clsCommon.logElapsedMilliseconds To clsCommon.playingMovieInfo.movieTimeMax * 1000 + clsCommon.logElapsedMilliseconds Step counterTmPerHour
                    ' Cancellation and window closing are checked once per sample, so a stop takes
                    ' effect within one pass over lvposList.
                    If (Me.bComputeForceCancel = True) Then
                        Exit For
                    ElseIf (bClosing = True) Then
                        Exit For
                    Else

                        Dim forceSec As Integer = 0
                        Dim forcePerMin As Integer = 0

                        For Each lvpos In lvposList
                            ' vpos is multiplied by 10 to compare with tm in milliseconds. Both
                            ' bounds are strict: at tm = 120000 a comment at vpos 11000 (110000
                            ' ms) counts in the 60 s window, while one at vpos 6000 (exactly 60000
                            ' ms) does not.
                            If (lvpos * 10 < tm AndAlso lvpos * 10 > tm - clsCommon.COMMENT_DISPLAY_TIME * 1000) Then
                                forceSec += 1
                            End If
                            If (lvpos * 10 < tm AndAlso lvpos * 10 > tm - 60 * 1000) Then
                                forcePerMin += 1
                            End If
                        Next
                        forceList.Add(forceSec)
                        forcePerMinList.Add(forcePerMin)

                        If (forceMax < forceSec) Then
                            forceMax = forceSec
                        End If
                        ' Only the per-minute counts are summed, so forceAvg is the mean of
                        ' forcePerMinList, not of forceList.
                        forceSum += forcePerMin

                        If (forceCommePerMin < forcePerMin) Then
                            forceCommePerMin = forcePerMin
                        End If

                        ' Every 100 ms of work the thread sleeps 1 ms, giving up its time slice so
                        ' other threads keep getting CPU during long movies.
                        If (sw.ElapsedMilliseconds > 100) Then
                            Thread.Sleep(1)
                            sw.Restart()
                        End If
                        Me.computeForceProgressCnt += 1
                    End If

                Next
            End If

            Me.forceList = forceList
            Me.forcePerMinList = forcePerMinList
            Me.forceMax = forceMax
            Me.forceCommePerMin = forceCommePerMin

            If (forceList.Count > 0) Then
                ' The Double result is rounded on assignment to Integer, e.g. 7 / 2 = 3.5 becomes
                ' 4 and 5 / 2 = 2.5 becomes 2 (round half to even).
                Me.forceAvg = forceSum / forceList.Count
            Else
                Me.forceAvg = 0
            End If

            ' Records which offset the stored series were sampled with.
            clsCommon.logElapsedMillisecondsForForceGraph = clsCommon.logElapsedMilliseconds
            Me.bForceBmpRedraw = True

        Catch ex As Exception
            ' Errors are shown to the user, and the reset steps after this block still run.
            MsgBox(ex.Message)
        End Try
        Me.computeForceProgressCnt = 0
        Me.bComputeForceCancel = False

        Me.isComputeForceProcessing = False
    End Sub


#Region "ユーザーアイコン"


#Region "youtube用処理"

    ''' <summary>
    ''' Runs the download synchronously on the caller's thread.
    ''' </summary>
    Private Sub getUserIconForYoutube(ByVal comment As clsComment)
        downloadUserIconForYoutube(comment)
    End Sub

    ''' <summary>
    ''' Saves the comment's YouTube icon as &lt;userId&gt;.jpg in a fixed folder, overwriting any
    ''' existing file; errors are ignored and leave no callback.
    ''' </summary>
    Private Sub downloadUserIconForYoutube(ByVal state As Object)
        Dim comment As clsComment
        comment = CType(state, clsComment)

        Dim cli As WebClient = Nothing
        Try
            Dim url As String = comment.youtubeIconUrl
            Dim dirPath = clsCommon.CONFIG_FOLDER + "\" + clsCommon.appFileName + "_usericon_youtube"
            System.IO.Directory.CreateDirectory(dirPath)
            Dim openFilePath As String = dirPath + "\" + comment.userId + ".jpg"
            ' If userId contains path parts that would place the file outside dirPath, nothing is
            ' downloaded.
            If Not isPathInsideFolder(dirPath, openFilePath) Then
                Exit Sub
            End If

            cli = New WebClient()
            cli.DownloadFile(url, openFilePath)
        Catch ex As Exception
        Finally
            Try
                If Not cli Is Nothing Then
                    cli.Dispose()
                End If
            Catch ex2 As Exception

            End Try
        End Try

    End Sub


#End Region


#Region "youtubeバッジ"

    Private Sub getBadgeImageForYoutube(ByVal comment As clsComment)
        downloadBadgeImageForYoutube(comment)
    End Sub

    ''' <summary>
    ''' Saves the badge image using the last URL segment as its name, e.g. ".../a/b/xyz" gives
    ''' xyz.png.
    ''' </summary>
    Private Sub downloadBadgeImageForYoutube(ByVal state As Object)
        Dim comment As clsComment
        comment = CType(state, clsComment)

        Dim cli As WebClient = Nothing
        Try
            Dim url As String = comment.badgeImaegUrl
            Dim dirPath = clsCommon.CONFIG_FOLDER + "\" + clsCommon.appFileName + "_badge_image_youtube"
            System.IO.Directory.CreateDirectory(dirPath)
            Dim openFilePath As String = dirPath + "\" + comment.badgeImaegUrl.Split("/"c)(comment.badgeImaegUrl.Split("/"c).Length - 1) + ".png"
            If Not isPathInsideFolder(dirPath, openFilePath) Then
                Exit Sub
            End If

            cli = New WebClient()
            cli.DownloadFile(url, openFilePath)
        Catch ex As Exception
        Finally
            Try
                If Not cli Is Nothing Then
                    cli.Dispose()
                End If
            Catch ex2 As Exception

            End Try
        End Try

    End Sub


    ''' <summary>
    ''' Runs the download synchronously on the caller's thread.
    ''' </summary>
    Private Sub getEmojiForYoutube(ByVal runs As clsRuns)
        downloadEmojiForYoutube(runs)
    End Sub

    ''' <summary>
    ''' Saves an emoji under its emojiId with "/" replaced by "_". SVG sources are kept as .svg and
    ''' also rendered into a 64x64 .png alongside it; other sources are saved directly as .png.
    ''' </summary>
    Private Sub downloadEmojiForYoutube(ByVal state As Object)
        Dim runs As clsRuns
        runs = CType(state, clsRuns)

        Dim cli As WebClient = Nothing
        Try

            Dim url As String = runs.emojiUrl
            Dim dirPath = clsCommon.CONFIG_FOLDER + "\" + clsCommon.appFileName + "_emoji_youtube"
            System.IO.Directory.CreateDirectory(dirPath)

            If url.EndsWith(".svg") Then
                Dim openSvgFilePath As String = dirPath + "\" + runs.emojiId.Replace("/", "_") + ".svg"
                Dim openPngFilePath As String = dirPath + "\" + runs.emojiId.Replace("/", "_") + ".png"
                ' Both target paths must pass the folder check before anything is written.
                If Not isPathInsideFolder(dirPath, openSvgFilePath) OrElse Not isPathInsideFolder(dirPath, openPngFilePath) Then
                    Exit Sub
                End If

                cli = New WebClient()
                cli.DownloadFile(url, openSvgFilePath)

                ' Rendering happens after the download completes; if parsing or drawing throws,
                ' the .svg stays on disk without a matching .png.
                Dim svgDocument = Svg.SvgDocument.Open(openSvgFilePath)
                svgDocument.ShapeRendering = Svg.SvgShapeRendering.Auto
                Using bitmap = svgDocument.Draw(64, 64)
                    bitmap.Save(openPngFilePath)
                End Using
            Else
                Dim openFilePath As String = dirPath + "\" + runs.emojiId.Replace("/", "_") + ".png"
                If Not isPathInsideFolder(dirPath, openFilePath) Then
                    Exit Sub
                End If

                cli = New WebClient()
                cli.DownloadFile(url, openFilePath)
            End If

        Catch ex As Exception
        Finally
            Try
                If Not cli Is Nothing Then
                    cli.Dispose()
                End If
            Catch ex2 As Exception

            End Try
        End Try

    End Sub

    Private Sub getStickerForYoutube(ByVal comment As clsComment)
        downloadStickerForYoutube(comment)
    End Sub

    ''' <summary>
    ''' The sticker URL is scheme-relative, so "https:" is prepended for the download, while the
    ''' file name is the URL itself with "/" replaced by "_" plus .webp, e.g. "//h/a/b" becomes
    ''' "__h_a_b.webp".
    ''' </summary>
    Private Sub downloadStickerForYoutube(ByVal state As Object)
        Dim comment As clsComment
        comment = CType(state, clsComment)

        Dim cli As WebClient = Nothing
        Try
            Dim url As String = comment.youtubeStickerUrl
            Dim dirPath = clsCommon.CONFIG_FOLDER + "\" + clsCommon.appFileName + "_sticker_youtube"
            System.IO.Directory.CreateDirectory(dirPath)
            Dim openFilePath As String = dirPath + "\" + comment.youtubeStickerUrl.Replace("/", "_") + ".webp"
            If Not isPathInsideFolder(dirPath, openFilePath) Then
                Exit Sub
            End If

            cli = New WebClient()
            cli.DownloadFile("https:" + url, openFilePath)
        Catch ex As Exception
        Finally
            Try
                If Not cli Is Nothing Then
                    cli.Dispose()
                End If
            Catch ex2 As Exception

            End Try
        End Try

    End Sub

#End Region


    Private Sub getUserIcon(ByVal comment As clsComment)
        ' Queued on the thread pool, so the caller returns before the file exists.
        ThreadPool.QueueUserWorkItem(Me.waitCallbackDownloadUserIcon, comment)
    End Sub

    ''' <summary>
    ''' Downloads a user icon into a folder sharded by the last character of userId. The remote
    ''' folder is userId without its last four characters, e.g. "12345678" gives /1234/12345678.jpg,
    ''' while ids of four characters or fewer use /0/, e.g. "1234" gives /0/1234.jpg.
    ''' </summary>
    Private Sub downloadUserIcon(ByVal state As Object)
        Dim comment As clsComment
        comment = CType(state, clsComment)

        Dim cli As WebClient = Nothing
        Try
            Dim url As String = "http://usericon.nimg.jp/usericon"
            If comment.userId.Length > 4 Then
                url = url + "/" + comment.userId.Substring(0, comment.userId.Length - 4) + "/" + comment.userId + ".jpg"
            Else
                url = url + "/0/" + comment.userId + ".jpg"
            End If

            Dim path = clsCommon.CONFIG_FOLDER + "\" + clsCommon.appFileName + "_usericon" + "\" + Right(comment.userId, 1)
            Dim openFilePath As String = path + "\" + comment.userId + ".jpg"
            ' The shard folder is checked through a dummy child "x" to make sure it lies under the
            ' usericon folder, and this happens before CreateDirectory, so no folder is created
            ' outside it.
            If Not isPathInsideFolder(clsCommon.CONFIG_FOLDER + "\" + clsCommon.appFileName + "_usericon", path + "\x") OrElse Not isPathInsideFolder(path, openFilePath) Then
                Exit Sub
            End If
            System.IO.Directory.CreateDirectory(path)

            cli = New WebClient()
            cli.DownloadFile(url, openFilePath)
        Catch ex As Exception
            ' Any failure, including an error response, falls back to the blank icon saved at the
            ' same path, so a file still exists for the user afterwards.
            downloadDefaultUserIcon(comment)
        Finally
            Try
                If Not cli Is Nothing Then
                    cli.Dispose()
                End If
            Catch ex2 As Exception

            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Saves the blank icon under the same sharded path that downloadUserIcon uses; its own
    ''' failures are ignored.
    ''' </summary>
    Private Sub downloadDefaultUserIcon(ByVal comment As clsComment)

        Dim cli As WebClient = Nothing
        Try
            Dim url As String = "http://uni.res.nimg.jp/img/user/thumb/blank.jpg"

            Dim path = clsCommon.CONFIG_FOLDER + "\" + clsCommon.appFileName + "_usericon" + "\" + Right(comment.userId, 1)
            Dim openFilePath As String = path + "\" + comment.userId + ".jpg"
            If Not isPathInsideFolder(clsCommon.CONFIG_FOLDER + "\" + clsCommon.appFileName + "_usericon", path + "\x") OrElse Not isPathInsideFolder(path, openFilePath) Then
                Exit Sub
            End If
            System.IO.Directory.CreateDirectory(path)

            cli = New WebClient()
            cli.DownloadFile(url, openFilePath)
        Catch ex As Exception
        Finally
            Try
                If Not cli Is Nothing Then
                    cli.Dispose()
                End If
            Catch ex2 As Exception

            End Try
        End Try

    End Sub


#End Region


    ''' <summary>
    ''' Returns True only when filePath, after full-path normalization (which resolves "." and ".."
    ''' segments), begins with dirPath plus one separator. The appended separator stops a sibling
    ''' such as "icons2\f.jpg" from matching "icons", and the comparison ignores case as Windows
    ''' paths do.
    ''' </summary>
    Private Shared Function isPathInsideFolder(ByVal dirPath As String, ByVal filePath As String) As Boolean
        Dim baseFull As String = System.IO.Path.GetFullPath(dirPath).TrimEnd(System.IO.Path.DirectorySeparatorChar, System.IO.Path.AltDirectorySeparatorChar) + System.IO.Path.DirectorySeparatorChar
        Dim fileFull As String = System.IO.Path.GetFullPath(filePath)
        Return fileFull.StartsWith(baseFull, StringComparison.OrdinalIgnoreCase)
    End Function


#Region "ニックネーム"

    ''' <summary>
    ''' Anonymous comments flagged is184 and users already in nickNameList are skipped; everything
    ''' else is looked up on the thread pool.
    ''' </summary>
    Private Sub getUserNickName(ByVal comment As clsComment)
        Try
            If comment.is184 = False Then
                If clsCommon.nickNameList.ContainsKey(comment.userId) = False Then
                    ThreadPool.QueueUserWorkItem(Me.waitCallbackDownloadUserNickName, comment)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Users that failed before are skipped, so each failing id is tried only once. A successful
    ''' lookup is cached in nickNameList, otherwise the id goes into nickNameErrorList. If two
    ''' queued items for the same user both reach Add, the second Add throws on the duplicate key
    ''' and the catch discards it.
    ''' </summary>
    Private Sub downloadUserNickName(ByVal state As Object)
        Try
            Dim comment As clsComment
            comment = CType(state, clsComment)
            If clsCommon.nickNameErrorList.Contains(comment.userId) = True Then
                Exit Sub
            End If

            Dim userInfo = New clsUserInfo
            userInfo.userId = comment.userId
            Dim ret As Boolean = userInfo.getNickName_seiga()
            If ret Then
                clsCommon.nickNameList.Add(userInfo.userId, userInfo.nickName)
            Else
                clsCommon.nickNameErrorList.Add(userInfo.userId)
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region


#End Region

End Class
