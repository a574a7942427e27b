Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports Xunit
Imports commeon

''' <summary>
''' What the comment download code reads from local input made here: the watch page's data, Jikkyo
''' log URLs, a .ts recording's broadcast clock, the order of archived chats and the session
''' values. No request reaches a server. clsCommon is shared state, so these run in one class.
''' </summary>
Public Class DownloadParseTests

    ''' <summary>
    ''' The watch page's data-api-data, as pageAccess hands it to html5ApiPage.
    ''' </summary>
    <Fact>
    Public Sub WatchPageDataFillsDownloadFile()
        Dim json As String = "{""client"":{""watchTrackId"":""trk1""},""video"":{""registeredAt"":""2020-05-10T13:45:00+09:00""}," &
            """viewer"":{""id"":""123"",""isPremium"":true}," &
            """comment"":{""server"":{""url"":""https://comment.example""},""threads"":[" &
            "{""id"":""1001"",""label"":""owner"",""isDefaultPostTarget"":false}," &
            "{""id"":""1002"",""label"":""default"",""isDefaultPostTarget"":true,""isThreadkeyRequired"":true,""is184Forced"":true}," &
            "{""id"":""1003"",""label"":""extra-community"",""isThreadkeyRequired"":true}]," &
            """nvComment"":{""threadKey"":""tk"",""server"":""https://nvcomment.example"",""params"":{""language"":""ja-jp"",""targets"":[{""id"":""1001"",""fork"":""owner""},{""id"":""1002"",""fork"":""main""}]}}}}"
        Dim df As New clsDownloadFile
        Dim oldPremium As Boolean = clsCommon.isPremiumAccount
        Try
            Dim args As Object() = {False, json, df, False}
            GetType(clsDownloadUtil).GetMethod("html5ApiPage", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, args)
            Assert.False(CBool(args(0)))
            Assert.True(clsCommon.isPremiumAccount)
        Finally
            clsCommon.isPremiumAccount = oldPremium
        End Try

        Assert.Equal("trk1", df.watchTrackId)
        Assert.Equal("2020-05-10T13:45:00+09:00", df.postedDateTime)
        Assert.Equal("123", df.comment_user_id)
        Assert.True(df.comment_is_premium)
        ' The default post target is the comment thread, extra-community the member thread.
        Assert.Equal("1002", df.comment_thread_id)
        Assert.True(df.comment_thread_key_required)
        Assert.True(df.comment_is_184_forced)
        Assert.Equal("1003", df.extra_comment_thread_id)
        Assert.Equal("https://comment.example", df.comment_server_url)
        Assert.Equal("tk", df.nvCommentData.threadKey)
        Assert.Equal("https://nvcomment.example", df.nvCommentData.server)
        Assert.Equal("ja-jp", df.nvCommentData.paramsLanguage)
        Assert.Equal(2, df.nvCommentData.paramsTargets.Count)
        Assert.Equal("owner", df.nvCommentData.paramsTargets(0).fork)
    End Sub

    ''' <summary>
    ''' Watch page data without a video object, and with the old DMC info but no media block.
    ''' </summary>
    <Theory>
    <InlineData("{""client"":{""watchTrackId"":""trk1""}}", False, False, Nothing)>
    <InlineData("{""video"":{""dmcInfo"":{""tracking_id"":""trk2"",""session_api"":{""token"":""{\""service_id\"":\""nicovideo\""}""}}}}", True, True, "trk2")>
    Public Sub WatchPageDataWithoutVideoOrMediaIsRead(json As String, downloadVideo As Boolean, dmc As Boolean, trackingId As String)
        Dim df As New clsDownloadFile
        Dim args As Object() = {False, json, df, downloadVideo}
        GetType(clsDownloadUtil).GetMethod("html5ApiPage", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, args)
        Assert.Equal(dmc, CBool(args(0)))
        Assert.Equal(trackingId, df.tracking_id)
    End Sub

    <Fact>
    Public Sub JikkyoLogUrlGivesChannelAndRange()
        Dim channels As New List(Of clsChannel) From {
            New clsChannel With {.name = "NHK 総合", .video = "jk1"},
            New clsChannel With {.name = "BS11", .video = "jk211"}}
        Dim sTime, eTime As DateTime
        Dim chNo As Integer

        Assert.True(clsCommon.getNicoJikkyoInfo("http://jk.nicovideo.jp/log/jk211/20240706213000-20240706220000", sTime, eTime, chNo, channels))
        Assert.Equal(1, chNo)
        Assert.Equal(New DateTime(2024, 7, 6, 21, 30, 0), sTime)
        Assert.Equal(New DateTime(2024, 7, 6, 22, 0, 0), eTime)

        ' times without seconds
        Assert.True(clsCommon.getNicoJikkyoInfo("http://jk.nicovideo.jp/log/jk1/202407062345-202407070015", sTime, eTime, chNo, channels))
        Assert.Equal(0, chNo)
        Assert.Equal(New DateTime(2024, 7, 7, 0, 15, 0), eTime)

        ' jk11 must not be read as jk1, and a channel not in the list is refused
        Assert.False(clsCommon.getNicoJikkyoInfo("http://jk.nicovideo.jp/log/jk11/20240706213000-20240706220000", sTime, eTime, chNo, channels))
        Assert.Equal(-1, chNo)
        Assert.Equal(DateTime.MinValue, sTime)
        Assert.False(clsCommon.getNicoJikkyoInfo("http://jk.nicovideo.jp/watch/jk1", sTime, eTime, chNo, channels))
    End Sub

    ''' <summary>
    ''' A recording made for the test: PAT (service 1024), PCR at 0, 3, 8 and 10 s, TOT at
    ''' 21:30:03 and 21:30:08 JST. It starts at 21:30:00 and ends at 21:30:10 JST.
    ''' </summary>
    <Fact>
    Public Sub TsRecordingClockFromTotAndPcr()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "commeon_tot_" & Guid.NewGuid().ToString("N") & ".ts")
        Dim noTot As String = path & ".none.ts"
        Try
            Dim packets As New List(Of Byte())
            packets.Add(patPacket(1024))
            packets.Add(pcrPacket(0))
            packets.Add(nullPacket())
            packets.Add(pcrPacket(3 * 90000L))
            packets.Add(totPacket(New DateTime(2024, 7, 6, 21, 30, 3)))
            For i As Integer = 1 To 5
                packets.Add(nullPacket())
            Next
            packets.Add(pcrPacket(8 * 90000L))
            packets.Add(totPacket(New DateTime(2024, 7, 6, 21, 30, 8)))
            packets.Add(pcrPacket(10 * 90000L))
            packets.Add(nullPacket())
            File.WriteAllBytes(path, packets.SelectMany(Function(p) p).ToArray())
            File.WriteAllBytes(noTot, {patPacket(1024), pcrPacket(0), nullPacket(), pcrPacket(90000)}.SelectMany(Function(p) p).ToArray())

            Dim jstStart As New DateTimeOffset(2024, 7, 6, 21, 30, 0, TimeSpan.FromHours(9))
            Dim unixTot As Long
            Assert.True(clsCommon.getTOT(path, unixTot))
            Assert.Equal(jstStart.ToUnixTimeSeconds(), unixTot)

            Dim sid As Integer
            Dim st As DateTime
            Assert.True(clsCommon.getTOTStart(path, sid, st))
            Assert.Equal(1024, sid)
            Assert.Equal(jstStart.LocalDateTime, st)

            Dim et As DateTime
            Assert.True(clsCommon.getTOTEnd(path, et))
            Assert.Equal(jstStart.AddSeconds(10).LocalDateTime, et)

            Assert.False(clsCommon.getTOT(noTot, unixTot))
            Assert.False(clsCommon.getTOTEnd(path & ".missing", et))
        Finally
            File.Delete(path)
            File.Delete(noTot)
        End Try
    End Sub

    <Fact>
    Public Sub ArchivedChatsSortByDateUsecAndNo()
        Dim doc As New XmlDocument
        doc.LoadXml("<packet>" &
            "<chat date=""100"" date_usec=""500"" no=""4"">d</chat>" &
            "<chat date=""100"" date_usec=""20"" no=""5"">c</chat>" &
            "<chat date=""99"" no=""9"">a</chat>" &
            "<chat date=""100"" date_usec=""20"" no=""3"">b</chat>" &
            "<chat date=""101"">e</chat>" &
            "</packet>")
        Dim nodes As XmlNode() = doc.DocumentElement.ChildNodes.Cast(Of XmlNode)().ToArray()
        Array.Sort(nodes, New clsChatNodeSorter)
        Assert.Equal("abcde", String.Concat(nodes.Select(Function(n) n.InnerText)))
    End Sub

    <Fact>
    Public Sub SessionValuesFromSettings()
        Dim oldYoutube As String = clsCommon.YOUTUBE_USER_SESSION_ID_WEBVIEW2
        Dim oldType As String = clsCommon.LOGIN_TYPE
        Dim oldNico As clsNicoInfo = clsCommon.nicoInfo
        Try
            clsCommon.YOUTUBE_USER_SESSION_ID_WEBVIEW2 = "SID=abc;HSID=x=y;broken;"
            Dim cookies As Net.CookieCollection = clsCommon.getYoutubeSessionCookieContainer().GetCookies(New Uri("https://www.youtube.com/"))
            Assert.Equal(2, cookies.Count)
            Assert.Equal("abc", cookies("SID").Value)
            Assert.Equal("x=y", cookies("HSID").Value)

            ' no login: no session, and nothing is requested
            clsCommon.LOGIN_TYPE = "nologin"
            clsCommon.userSessionCookie = New Net.CookieContainer
            clsCommon.login()
            Assert.Null(clsCommon.userSessionCookie)

            clsCommon.nicoInfo = New clsNicoInfo
            Assert.False(clsCommon.getNicoIdFromString("https://www.nicovideo.jp/"))
            Assert.Equal("", clsCommon.nicoInfo.id)
            Assert.True(clsCommon.getNicoIdFromString("https://www.nicovideo.jp/watch/sm9?from=10"))
            Assert.Equal("sm9", clsCommon.nicoInfo.id)
            Assert.Equal("https://www.nicovideo.jp/watch/sm9", clsCommon.nicoInfo.connectUrl)
        Finally
            clsCommon.YOUTUBE_USER_SESSION_ID_WEBVIEW2 = oldYoutube
            clsCommon.LOGIN_TYPE = oldType
            clsCommon.nicoInfo = oldNico
        End Try
    End Sub

    Private Shared Function newPacket(ByVal pid As Integer, ByVal unitStart As Boolean, ByVal afc As Integer) As Byte()
        Dim p(187) As Byte
        For i As Integer = 0 To 187
            p(i) = &HFF
        Next
        p(0) = &H47
        p(1) = CByte(((pid >> 8) And &H1F) Or If(unitStart, &H40, 0))
        p(2) = CByte(pid And &HFF)
        p(3) = CByte(afc << 4)
        Return p
    End Function

    Private Shared Function nullPacket() As Byte()
        Return newPacket(&H1FFF, False, 1)
    End Function

    Private Shared Function patPacket(ByVal programNumber As Integer) As Byte()
        Dim p As Byte() = newPacket(0, True, 1)
        Dim section As Byte() = {0, 0, &HB0, 13, 0, 1, &HC1, 0, 0, CByte(programNumber >> 8), CByte(programNumber And &HFF), &HE1, 0, 0, 0, 0, 0}
        Array.Copy(section, 0, p, 4, section.Length)
        Return p
    End Function

    Private Shared Function pcrPacket(ByVal base As Long) As Byte()
        Dim p As Byte() = newPacket(&H100, False, 2)
        p(4) = 183
        p(5) = &H10
        p(6) = CByte((base >> 25) And &HFF)
        p(7) = CByte((base >> 17) And &HFF)
        p(8) = CByte((base >> 9) And &HFF)
        p(9) = CByte((base >> 1) And &HFF)
        p(10) = CByte(((base And 1) << 7) Or &H7E)
        p(11) = 0
        Return p
    End Function

    ''' <summary>
    ''' TOT with the time as JST in MJD and BCD.
    ''' </summary>
    Private Shared Function totPacket(ByVal jst As DateTime) As Byte()
        Dim p As Byte() = newPacket(&H14, True, 1)
        Dim mjd As Integer = CInt((jst.Date - New DateTime(1858, 11, 17)).TotalDays)
        Dim bcd = Function(v As Integer) CByte((v \ 10) * 16 + v Mod 10)
        Dim section As Byte() = {0, &H73, &H70, 10, CByte(mjd >> 8), CByte(mjd And &HFF), bcd(jst.Hour), bcd(jst.Minute), bcd(jst.Second), &HF0, 0}
        Array.Copy(section, 0, p, 4, section.Length)
        Return p
    End Function
End Class
