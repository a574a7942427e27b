' Fills the video information fields (title, description, counters, post date, tags and links) for
' the playing movie from one of two sources. One source is an XML file beside the local movie
' file, which fills nicoInfo. The other is a web page fetched for himaInfo.id, which fills
' himaInfo. Both routines publish their result through thumbInfoBmp in a Finally block: a 1x1
' bitmap when parsing reaches its end, and Nothing when any step throws. The web routine guards
' against re-entry with bGetHimaThumbBitmapProcessing and caches the trimmed page text in
' himaInfo.thumbInfoXml so later calls skip the download. When no cached image exists, it starts a
' background thread for the thumbnail, and it always raises bThumbBlockRefresh when it finishes.
Imports Commeon.Win32
Imports Microsoft.Win32
Imports Svg
Imports System.Xml
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports System.Net
Imports System.Threading
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

Partial Public Class CommentPlayerWindow
    Inherits System.Windows.Window

    '-------------------------------------------------------------------------------
    '　スレッド
    '-------------------------------------------------------------------------------

    Private bGetHimaThumbBitmapProcessing As Boolean

    '-------------------------------------------------------------------------------
    '　情報サムネイル取得(ニコ動)
    '-------------------------------------------------------------------------------
    Private Sub getNicoThumbBitmapFromFile()

        ' bmp is assigned only as the last step of the Try block, so any exception along the way
        ' leaves thumbInfoBmp set to Nothing in the Finally block.
        Dim bmp As RenderTargetBitmap = Nothing

        Try

            'サムネイル取得
            Dim fileList() As String = System.IO.Directory.GetFiles( _
                                      System.IO.Path.GetDirectoryName(playingMovieInfo.playingMovieFilePath), _
                                      System.IO.Path.GetFileNameWithoutExtension(playingMovieInfo.playingMovieFilePath) + "*.xml", _
                                      IO.SearchOption.TopDirectoryOnly)

            ' Candidates are every file in the movie's folder whose name starts with the movie's
            ' base name and ends in .xml. For "abc.mp4", both "abc.xml" and "abc_info.xml" match.
            Dim xml As String = Nothing
            For Each fileName As String In fileList
                ' A candidate that cannot be loaded or is malformed is silently skipped. The first
                ' file whose root element is nicovideo_thumb_response is used, and the search
                ' stops there.
                Try
                    Dim xd As XmlDocument = New XmlDocument()
                    xd.Load(fileName)
                    If xd.DocumentElement.Name = "nicovideo_thumb_response" Then
                        xml = xd.OuterXml
                        Exit For
                    End If
                Catch ex As Exception
                End Try
            Next

            ' When no candidate matched, xml is still Nothing and LoadXml throws. Control jumps to
            ' the outer Catch before any nicoInfo field below is touched.
            Dim xdoc = New XmlDocument
            xdoc.LoadXml(xml)

            '1行で表示する最大文字数
            Dim MaxCount As Integer = 80

            ' ユーザ名を取得
            Dim userNickName As String = ""
            Dim chName As String = ""
            ' This first pass collects the nickname and channel name before the main pass so they
            ' are available when the title element is reached, whatever the element order. An
            ' empty user_nickname or ch_name element has no FirstChild, so it throws here and
            ' aborts the whole method.
            For Each node As XmlNode In xdoc.DocumentElement.ChildNodes
                If node.Name = "thumb" Then
                    For Each subNode As XmlNode In node.ChildNodes
                        If subNode.Name = "user_nickname" Then
                            userNickName = subNode.FirstChild.Value
                        End If
                        If subNode.Name = "ch_name" Then
                            chName = subNode.FirstChild.Value
                        End If
                    Next
                End If
            Next

            Dim viewCounter As String = ""
            Dim mylistCounter As String = ""
            Dim commentNum As String = ""
            ' This is reset because the first_retrieve and tags branches below append to it with
            ' +=.
            nicoInfo.viewCounter = ""

            Dim tagList As List(Of tagListItem) = New List(Of tagListItem)
            Dim linkList As List(Of String) = New List(Of String)

            Dim itemStr As String = ""
            Dim tagStr As String = ""
            ' The main pass handles elements in document order. The counter strings are only
            ' stored when the tags element is reached, so view, comment or mylist elements that
            ' come after tags do not reach nicoInfo.viewCounter.
            For Each node As XmlNode In xdoc.DocumentElement.ChildNodes
                If node.Name = "thumb" Then
                    For Each subNode As XmlNode In node.ChildNodes

                        '動画タイトル
                        If subNode.Name = "title" Then
                            Dim sNodeValue As String = Nothing
                            If subNode.FirstChild IsNot Nothing Then sNodeValue = subNode.FirstChild.Value
                            If sNodeValue Is Nothing Then sNodeValue = ""
                            ' The XML parser has already expanded one level of entities; these
                            ' replacements expand a second level, so text stored as "&amp;lt;"
                            ' ends up as "<". "&amp;" is handled first, so "&amp;amp;lt;" becomes
                            ' "&lt;", not "<".
                            sNodeValue = sNodeValue.Replace("&amp;", "&")
                            sNodeValue = sNodeValue.Replace("&lt;", "<")
                            sNodeValue = sNodeValue.Replace("&gt;", ">")
                            sNodeValue = sNodeValue.Replace("&quot;", """")
                            ' nicoInfo.title keeps only the bare title. For title "Foo" and
                            ' nickname "bar", only the display text gains "    投稿者:bar".
                            nicoInfo.title = sNodeValue
                            If userNickName.Length > 0 Then sNodeValue += "    投稿者:" + userNickName
                            If chName.Length > 0 Then sNodeValue += "    チャンネル:" + chName
                            itemStr += sNodeValue + vbCrLf + vbCrLf
                        End If

                        'ニコ動の動画説明
                        If subNode.Name = "description" Then
                            Dim sb As New System.Text.StringBuilder
                            Dim sNodeValue As String = Nothing
                            If subNode.FirstChild IsNot Nothing Then sNodeValue = subNode.FirstChild.Value
                            If sNodeValue Is Nothing Then sNodeValue = ""
                            ' Line-break markup is turned into LF before entity decoding, so a
                            ' double-escaped break tag survives as literal "<br />" text.
                            sNodeValue = Replace(sNodeValue, "<br />", vbLf)
                            sNodeValue = sNodeValue.Replace("&amp;", "&")
                            sNodeValue = sNodeValue.Replace("&lt;", "<")
                            sNodeValue = sNodeValue.Replace("&gt;", ">")
                            sNodeValue = sNodeValue.Replace("&quot;", """")
                            nicoInfo.description = sNodeValue
                            Dim sb2 As New System.Text.StringBuilder
                            For Each strLine As String In Split(sNodeValue, vbLf)
                                Dim count As Integer = 0
                                For i As Integer = 1 To strLine.Length
                                    sb2.Append(strLine.Substring(i - 1, 1))
                                    count += 1
                                    If count >= MaxCount Then
                                        sb2.Append(vbCrLf)
                                        count = 0
                                    End If
                                Next
                                sb2.Append(vbCrLf)
                            Next
                            itemStr += sb2.ToString()

                            ' The pattern collects video and list ids, user and channel paths,
                            ' timestamps such as "#12:34", @ or full-width ＠ handles, and
                            ' http/https URLs from the decoded description. Matches are added in
                            ' text order and duplicates are kept.
                            Dim pattern As String = "sm[0-9]+|so[0-9]+|nm[0-9]+|im[0-9]+|td[0-9]+|ar[0-9]+|lv[0-9]+|mg[0-9]+|mylist/[0-9]+|series/[0-9]+|user/[0-9]+|user/illust/[0-9]+|co[0-9]+|clip/[0-9]+|comic/[0-9]+|watch/[0-9]+|#[0-9]{1,2}:[0-9]{1,2}|[@＠][0-9a-zA-Z_]+|ch.nicovideo.jp/\S+|http://\S+|https://\S+"
                            Dim matches = Regex.Matches(sNodeValue, pattern)
                            For Each match As Match In matches
                                linkList.Add(match.Value)
                            Next

                        End If

                        'ニコ動の動画情報
                        If subNode.Name = "view_counter" Then
                            ' This is an implicit String-to-Integer conversion, so a non-numeric
                            ' value, an empty element or a count above Integer.MaxValue throws and
                            ' ends the method. "#,0" formats 1234567 as "1,234,567" using the
                            ' current culture's group separator.
                            Dim sNodeValue As Integer = subNode.FirstChild.Value
                            viewCounter = "再生：" + sNodeValue.ToString("#,0")
                        End If
                        If subNode.Name = "mylist_counter" Then
                            Dim sNodeValue As Integer = subNode.FirstChild.Value
                            mylistCounter = "マイリスト：" + sNodeValue.ToString("#,0")
                        End If
                        If subNode.Name = "comment_num" Then
                            Dim sNodeValue As Integer = subNode.FirstChild.Value
                            commentNum = "コメント：" + sNodeValue.ToString("#,0")
                        End If
                        If subNode.Name = "first_retrieve" Then
                            itemStr += vbCrLf
                            ' Date.Parse uses the current culture. If it rejects the text, the
                            ' fallback converts the raw text through VB's implicit String-to-Date
                            ' conversion instead.
                            Dim sNodeValue As Date
                            Try
                                sNodeValue = Date.Parse(subNode.FirstChild.Value)
                            Catch ex As Exception
                                sNodeValue = subNode.FirstChild.Value
                            End Try
                            itemStr += sNodeValue + "投稿  "
                            ' Concatenating a Date with a String uses VB's date-to-text
                            ' conversion, so nicoInfo.viewCounter starts with the post date
                            ' followed by "投稿  ".
                            nicoInfo.viewCounter += sNodeValue + "投稿  "
                        End If

                        'ニコ動の動画タグ
                        If subNode.Name = "tags" Then
                            itemStr += viewCounter + "  " + commentNum + "  " + mylistCounter + vbCrLf
                            ' The counters are appended in the order views, comments, mylists,
                            ' each separated by two spaces. For example, 1,234 views, 56 comments
                            ' and 7 mylists give "再生：1,234  コメント：56  マイリスト：7". likeLink becomes
                            ' True only when a tags element exists.
                            nicoInfo.viewCounter += viewCounter + "  " + commentNum + "  " + mylistCounter
                            nicoInfo.likeLink = True
                        End If
                        If subNode.Name = "tags" Then
                            tagStr += "登録タグ "
                            Dim line As String = tagStr
                            For Each tagNode As XmlNode In subNode.ChildNodes
                                If tagNode.Name = "tag" Then
                                    If tagNode.FirstChild IsNot Nothing Then
                                        Dim tag As String = tagNode.FirstChild.Value
                                        tag = tag.Replace("&amp;", "&")
                                        tag = tag.Replace("&lt;", "<")
                                        tag = tag.Replace("&gt;", ">")
                                        tag = tag.Replace("&quot;", """")
                                        tagStr += tag + " "
                                        ' Every tag with text becomes a tagListItem with
                                        ' isNicodicArticleExists set to True. Empty tag elements
                                        ' are skipped.
                                        Dim li As New tagListItem : li.name = tag : li.isNicodicArticleExists = True : tagList.Add(li)
                                        line += tag + " "
                                        If line.Length >= MaxCount Then
                                            tagStr += vbCrLf
                                            line = ""
                                        End If
                                    End If
                                End If
                            Next
                        End If

                    Next
                End If
            Next

            If tagStr.Length > 0 Then
                itemStr += vbCrLf
                itemStr += tagStr
            End If

            ' Both lists are replaced wholesale, so tags and links from a previously played movie
            ' do not persist.
            nicoInfo.tagList = tagList
            nicoInfo.linkList = linkList

            bmp = New RenderTargetBitmap(1, 1, 96, 96, PixelFormats.Pbgra32)

        Catch ex As Exception

        Finally
            thumbInfoBmp = bmp
        End Try

    End Sub

    '-------------------------------------------------------------------------------
    '　情報サムネイル取得(ひまわり動画)
    '-------------------------------------------------------------------------------

    Private Sub getHimaThumbBitmap()

        ' A call made while another call is still running returns at once without doing any work.
        If bGetHimaThumbBitmapProcessing = False Then
            bGetHimaThumbBitmapProcessing = True

            Dim bmp As RenderTargetBitmap = Nothing

            Try

                ' An empty cache triggers a download. Once the trimmed text is stored, later calls
                ' reparse it without any network access.
                If himaInfo.thumbInfoXml.Length = 0 Then

                    'ネットの情報取得
                    Dim html As String
                    ' The page for himaInfo.id is read completely as UTF-8. A network failure
                    ' throws to the outer Catch before thumbInfoXml is touched, so it stays empty
                    ' and the next call downloads again.
                    Using res As System.Net.WebResponse = System.Net.HttpWebRequest.Create("http://himado.in/?id=" + himaInfo.id + "&mode=movie").GetResponse()
                        Using ns_his As IO.Stream = res.GetResponseStream() 'レスポンス
                            Using sr_his As IO.StreamReader = New IO.StreamReader(ns_his, System.Text.Encoding.UTF8)
                                html = sr_his.ReadToEnd() 'htmlの読み込み
                                sr_his.Close()
                                sr_his.Dispose()
                                ns_his.Close()
                                ns_his.Dispose()
                            End Using
                        End Using
                    End Using

                    ' Every & is escaped so the HTML can be parsed as XML. An "&amp;" in the page
                    ' becomes "&amp;amp;", the parser turns it back into "&amp;", and the Replace
                    ' calls below reduce it to "&".
                    Dim escapedHim As String = Replace(html, "&", "&amp;")

                    '文字を取り出す
                    himaInfo.thumbInfoXml = ""

                    ' Lines are kept up to, but not including, the first line containing
                    ' "<add_source>", and then "</movie>" is appended. The kept prefix must form
                    ' well-formed XML for LoadXml to succeed. If no line has the marker, the whole
                    ' page is kept with no closing tag.
                    For Each line As String In Split(escapedHim, vbLf)
                        If line.Contains("<add_source>") Then himaInfo.thumbInfoXml += "</movie>" : Exit For
                        himaInfo.thumbInfoXml = himaInfo.thumbInfoXml + line + vbLf
                    Next

                End If

                Dim xdoc = New XmlDocument
                ' The cache is filled before this parse, so text that fails to parse stays cached.
                ' Later calls then reparse the same text instead of downloading again.
                xdoc.LoadXml(himaInfo.thumbInfoXml)

                '1行で表示する最大文字数
                Dim MaxCount As Integer = 80

                'タイトル、説明、再生した
                Dim viewCounter As String = ""
                Dim mylistCounter As String = ""
                Dim commentNum As String = ""
                Dim itemStr As String = ""
                Dim linkList As New List(Of String)
                himaInfo.viewCounter = ""

                ' Each branch checks one element name independently. Elements without text are
                ' skipped, except total_view_cnt, which still adds its line break.
                For Each node As XmlNode In xdoc.DocumentElement.ChildNodes
                    If node.Name = "title" AndAlso node.FirstChild IsNot Nothing Then '動画タイトル
                        Dim sNodeValue As String = node.FirstChild.Value
                        If sNodeValue Is Nothing Then sNodeValue = ""
                        sNodeValue = sNodeValue.Replace("&amp;", "&")
                        sNodeValue = sNodeValue.Replace("&lt;", "<")
                        sNodeValue = sNodeValue.Replace("&gt;", ">")
                        sNodeValue = sNodeValue.Replace("&quot;", """")
                        himaInfo.title = sNodeValue
                        itemStr += sNodeValue + " "
                    End If
                    If node.Name = "number" AndAlso node.FirstChild IsNot Nothing Then '話数
                        itemStr += node.FirstChild.Value + " "
                    End If
                    If node.Name = "sub_title" AndAlso node.FirstChild IsNot Nothing Then 'サブタイトル
                        Dim sNodeValue As String = node.FirstChild.Value
                        If sNodeValue Is Nothing Then sNodeValue = ""
                        sNodeValue = sNodeValue.Replace("&amp;", "&")
                        sNodeValue = sNodeValue.Replace("&lt;", "<")
                        sNodeValue = sNodeValue.Replace("&gt;", ">")
                        sNodeValue = sNodeValue.Replace("&quot;", """")
                        ' For title "Foo" and sub_title "Ep1", himaInfo.title becomes "Foo Ep1".
                        ' If sub_title came before title, the title branch would overwrite the
                        ' combined value.
                        himaInfo.title = himaInfo.title + " " + sNodeValue
                        itemStr += sNodeValue
                    End If
                    If node.Name = "author_comment" AndAlso node.FirstChild IsNot Nothing Then '動画の説明
                        itemStr += vbCrLf + vbCrLf
                        Dim sb As New System.Text.StringBuilder
                        Dim sNodeValue As String = node.FirstChild.Value
                        If sNodeValue Is Nothing Then sNodeValue = ""
                        sNodeValue = Replace(sNodeValue, "<br />", vbLf)
                        ' After line breaks are converted, any remaining tags are removed
                        ' non-greedily, so "<b>x</b>" becomes "x". This runs before entity
                        ' decoding, so a "<" produced by decoding is not stripped.
                        sNodeValue = Regex.Replace(sNodeValue, "<.*?>", "")
                        sNodeValue = sNodeValue.Replace("&amp;", "&")
                        sNodeValue = sNodeValue.Replace("&lt;", "<")
                        sNodeValue = sNodeValue.Replace("&gt;", ">")
                        sNodeValue = sNodeValue.Replace("&quot;", """")
                        himaInfo.description = sNodeValue

                        Dim sb2 As New System.Text.StringBuilder
                        For Each strLine As String In Split(sNodeValue, vbLf)
                            Dim count As Integer = 0
                            For i As Integer = 1 To strLine.Length
                                sb2.Append(strLine.Substring(i - 1, 1))
                                count += 1
                                If count >= MaxCount Then
                                    sb2.Append(vbCrLf)
                                    count = 0
                                End If
                            Next
                            sb2.Append(vbCrLf)
                        Next
                        itemStr += sb2.ToString()

                        ' Only http and https URLs are collected from this description, a narrower
                        ' set than the file-based routine gathers.
                        Dim pattern As String = "http://\S+|https://\S+"
                        Dim matches = Regex.Matches(sNodeValue, pattern)
                        For Each match As Match In matches
                            linkList.Add(match.Value)
                        Next
                    End If
                    '再生した
                    If node.Name = "total_view_cnt" Then
                        itemStr += vbCrLf
                        If node.FirstChild IsNot Nothing Then
                            ' This is an implicit conversion: a non-numeric count throws to the
                            ' outer Catch, and the fields for later elements are left unset.
                            Dim value As Integer = node.FirstChild.Value
                            viewCounter = "再生：" + value.ToString("#,0")
                            itemStr += viewCounter + "  "
                            ' himaInfo.viewCounter is built in element order, each part followed
                            ' by two spaces. A value of 1234 gives "再生：1,234  ", and the add_date
                            ' branch closes it with the date and "投稿".
                            himaInfo.viewCounter += viewCounter + "  "
                        End If
                    End If
                    If node.Name = "comment_cnt" AndAlso node.FirstChild IsNot Nothing Then
                        Dim value As Integer = node.FirstChild.Value
                        commentNum = "コメント：" + value.ToString("#,0")
                        itemStr += commentNum + "  "
                        himaInfo.viewCounter += commentNum + "  "
                    End If
                    If node.Name = "mylist_cnt" AndAlso node.FirstChild IsNot Nothing Then
                        Dim value As Integer = node.FirstChild.Value
                        mylistCounter = "マイリスト：" + value.ToString("#,0")
                        itemStr += mylistCounter + "  "
                        himaInfo.viewCounter += mylistCounter + "  "
                    End If
                    If node.Name = "add_date" AndAlso node.FirstChild IsNot Nothing Then '投稿日
                        Dim dValue As Date
                        Try
                            ' As in the file-based routine, an unparsable date falls back to VB's
                            ' implicit String-to-Date conversion of the raw text.
                            dValue = Date.Parse(node.FirstChild.Value)
                        Catch ex As Exception
                            dValue = node.FirstChild.Value
                        End Try
                        itemStr += dValue + "投稿"
                        himaInfo.viewCounter += dValue + "投稿"
                    End If
                    ' img_small_url always overwrites the URL. img_big_url is used only when no
                    ' URL is set yet, so the small image wins whichever element comes first.
                    If node.Name = "img_small_url" AndAlso node.FirstChild IsNot Nothing Then
                        himaInfo.thumbnailUrl = node.FirstChild.Value
                    End If
                    If node.Name = "img_big_url" AndAlso himaInfo.thumbnailUrl Is Nothing AndAlso node.FirstChild IsNot Nothing Then
                        himaInfo.thumbnailUrl = node.FirstChild.Value
                    End If
                Next

                ' Thumbnails are cached as "<id>.jpg" in a folder under CONFIG_FOLDER named after
                ' the application. An existing file is used directly; otherwise
                ' getThumbnailImageThreadForHima runs on a background thread, which does not keep
                ' the process alive at exit.
                If himaInfo.thumbnailUrl IsNot Nothing Then

                    'サムネイル取得
                    Dim filePath = clsCommon.CONFIG_FOLDER + "\" + clsCommon.appFileName + "_thumbnail_hima" + "\" + himaInfo.id + ".jpg"
                    If IO.File.Exists(filePath) = True Then
                        Dim bmp2 As New BitmapImage(New Uri(filePath, UriKind.Absolute))
                        Dim width As Double = bmp2.Width
                        Dim height As Double = bmp2.Height

                        himaInfo.thumbnailFilePath = filePath
                    Else
                        Dim subThread As New Thread(AddressOf getThumbnailImageThreadForHima) With {.IsBackground = True}
                        subThread.Start()
                    End If

                End If

                ' The link list is replaced wholesale, which drops links from the previous movie.
                himaInfo.linkList = linkList

                bmp = New RenderTargetBitmap(1, 1, 96, 96, PixelFormats.Pbgra32)

            Catch ex As Exception

            Finally
                ' On every exit from the Try block, thumbInfoBmp gets the bitmap or Nothing and
                ' the re-entry guard is cleared, so a failed call does not block later ones.
                thumbInfoBmp = bmp
                bGetHimaThumbBitmapProcessing = False
                ' bThumbBlockRefresh is set to True on failure as well as on success.
                bThumbBlockRefresh = True
            End Try

        End If

    End Sub

End Class
