Imports System.IO
Imports Xunit
Imports commeon

''' <summary>
''' The settings: clsConfig.load reads CONFIG_FOLDER\commeon.config and its side files, save writes
''' them back. clsConfig and clsCommon hold shared state, so every test that touches them is in
''' this one class (xunit runs a class's tests one after another).
''' </summary>
Public Class SettingsTests
    Implements IDisposable

    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "commeon_settings_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly oldFolder As String = clsCommon.CONFIG_FOLDER

    Public Sub New()
        Directory.CreateDirectory(folder)
        clsCommon.CONFIG_FOLDER = folder
        clsConfig.ngUserList.Clear()
        clsConfig.playListHistory.Clear()
        clsCommon.dicCommentShift.Clear()
        clsCommon.keyBindList.Clear()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        clsCommon.CONFIG_FOLDER = oldFolder
        Directory.Delete(folder, True)
    End Sub

    ''' <summary>
    ''' load reads fps, fps_display, comment_rows, comment_display_time, comment_shift,
    ''' comment_display_max and main_window_left/top with no fallback, so the file has them all.
    ''' </summary>
    <Fact>
    Public Sub LoadReadsSettingsListsAndSideFiles()
        File.WriteAllText(Path.Combine(folder, "commeon.config"),
            "<?xml version=""1.0"" encoding=""UTF-8""?>" &
            "<config>" &
            "<setting speed=""2"" skip_seconds_prev=""abc"" login_type=""mail"" comment_player_top_most=""True"" comment_list_back_color=""-16777216""" &
            " fps=""30"" fps_display=""False"" comment_rows=""15"" comment_display_time=""4"" comment_shift=""0"" comment_display_max=""0"" main_window_left=""0"" main_window_top=""0"" />" &
            "<ng_user_list><ng_user user_id=""u1"" /><ng_user user_id="""" /><ng_user user_id=""u1"" /><ng_user user_id=""u2"" /></ng_user_list>" &
            "<play_list_history><play_list movie_file_path=""C:\movie\a.mp4"" /><play_list movie_file_path=""C:\movie\b.mp4"" /></play_list_history>" &
            "</config>")
        File.WriteAllText(Path.Combine(folder, "commeon_commentshift.xml"),
            "<?xml version=""1.0""?>" &
            "<ArrayOfClsCommentShift><clsCommentShift><filePath>C:\movie\a.mp4</filePath><commentShiftValue>-3000</commentShiftValue></clsCommentShift></ArrayOfClsCommentShift>")

        Assert.True(clsConfig.load())

        Assert.Equal(2.0, clsConfig.speed)
        Assert.Equal(30, clsConfig.fps)
        Assert.Equal(15, clsConfig.comment_rows)
        Assert.Equal(4.0, clsConfig.comment_display_time)
        ' Unparsable and missing attributes fall back to the defaults.
        Assert.Equal(90.0, clsConfig.skip_seconds_prev)
        Assert.Equal(5.0, clsConfig.top_margin)
        Assert.Equal("mail", clsConfig.login_type)
        Assert.True(clsConfig.comment_player_top_most)
        Assert.Equal(Drawing.Color.Black.ToArgb(), clsConfig.comment_list_back_color.ToArgb())
        ' Empty and repeated user ids are skipped.
        Assert.Equal({"u1", "u2"}, clsConfig.ngUserList.ToArray())
        Assert.Equal({"C:\movie\a.mp4", "C:\movie\b.mp4"}, clsConfig.playListHistory.Select(Function(p) p.movieFilePath).ToArray())
        Assert.Equal(-3000L, clsCommon.dicCommentShift("C:\movie\a.mp4"))
    End Sub

    <Fact>
    Public Sub MissingFileMakesLoadReturnFalse()
        Assert.False(clsConfig.load())
    End Sub

    <Fact>
    Public Sub MissingWheelSkipsFallBackToFiveSecondsBothWays()
        File.WriteAllText(Path.Combine(folder, "commeon.config"),
            "<config><setting fps=""30"" fps_display=""False"" comment_rows=""15"" comment_display_time=""4"" comment_shift=""0""" &
            " comment_display_max=""0"" main_window_left=""0"" main_window_top=""0"" /></config>")
        Assert.True(clsConfig.load())
        Assert.Equal(5.0, clsConfig.wheel_skip_prev)
        Assert.Equal(5.0, clsConfig.wheel_skip_next)
    End Sub

    ''' <summary>
    ''' load skips a side file it cannot read; the file must be closed again so that save can
    ''' write it anew.
    ''' </summary>
    <Fact>
    Public Sub UnreadableSideFilesAreWrittenAnewBySave()
        clsConfig.load()
        Assert.True(clsConfig.save())
        Dim sideFiles = {"addfilterlist", "commentposthistorylist", "seekpreviewfilterlist", "keybindlist", "playstatus", "commentshift"}
        For Each name In sideFiles
            File.WriteAllText(Path.Combine(folder, "commeon_" & name & ".xml"), "not xml")
        Next
        Assert.True(clsConfig.load())
        Assert.True(clsConfig.save())
        For Each name In sideFiles
            Assert.StartsWith("<?xml", File.ReadAllText(Path.Combine(folder, "commeon_" & name & ".xml")))
        Next
    End Sub

    <Fact>
    Public Sub SaveThenLoadGivesTheSameValuesBack()
        clsConfig.load()
        clsConfig.comment_rows = 20
        clsConfig.web_browser_path = "C:\browser\b.exe"
        clsConfig.window_snap = False
        clsConfig.ngUserList.Add("u9")
        clsConfig.playListHistory.Add(New clsPlayList With {.movieFilePath = "C:\movie\c.mp4"})
        clsCommon.dicCommentShift("C:\movie\c.mp4") = 1500
        clsCommon.keyBindList.Add(New clsKeyBind("ミュート", True, False, 44))
        clsCommon.playStatus = New clsPlayStatus With {.seqPlayFlg = True, .playingMovieFilePath = "C:\movie\c.mp4", .playingTime = 12.5}
        clsCommon.playStatus.seqPlayList.Add(New clsPlayList With {.movieFilePath = "C:\movie\d.mp4"})
        Assert.True(clsConfig.save())

        clsConfig.comment_rows = 12
        clsConfig.web_browser_path = ""
        clsConfig.window_snap = True
        clsConfig.ngUserList.Clear()
        clsConfig.playListHistory.Clear()
        clsCommon.dicCommentShift.Clear()
        clsCommon.keyBindList.Clear()
        clsCommon.playStatus = New clsPlayStatus
        Assert.True(clsConfig.load())

        Assert.Equal(20, clsConfig.comment_rows)
        Assert.Equal("C:\browser\b.exe", clsConfig.web_browser_path)
        Assert.False(clsConfig.window_snap)
        Assert.Equal({"u9"}, clsConfig.ngUserList.ToArray())
        Assert.Equal("C:\movie\c.mp4", clsConfig.playListHistory.Single().movieFilePath)
        Assert.Equal(1500L, clsCommon.dicCommentShift("C:\movie\c.mp4"))
        Dim kb = clsCommon.keyBindList.Single()
        Assert.Equal({"ミュート", "True", "False", "44"}, {kb.command, kb.bCtrl.ToString(), kb.bShift.ToString(), kb.keyCode.ToString()})
        Assert.True(clsCommon.playStatus.seqPlayFlg)
        Assert.Equal(12.5, clsCommon.playStatus.playingTime)
        Assert.Equal("C:\movie\d.mp4", clsCommon.playStatus.seqPlayList.Single().movieFilePath)
    End Sub

    ''' <summary>
    ''' save keeps the newest history_save_limit_count files of the history (the last ones) while
    ''' history_save_limit is on, all of them while it is off, and the first (newest)
    ''' search_history_save_count terms of each search history.
    ''' </summary>
    <Fact>
    Public Sub SaveCutsTheHistoriesToTheirLimits()
        clsConfig.load()
        Dim searches = {clsConfig.searchHistoryHistory, clsConfig.searchBookmarkHistory, clsConfig.searchMyListHistory}
        For Each f In {"a", "b", "c"}
            clsConfig.playListHistory.Add(New clsPlayList With {.movieFilePath = f})
        Next
        For Each l In searches
            l.Clear()
            l.AddRange({"new", "old"})
        Next
        clsConfig.history_save_limit = True
        clsConfig.history_save_limit_count = 2
        clsConfig.search_history_save_count = 1
        Dim saveAndLoad = Function()
                              Assert.True(clsConfig.save())
                              clsConfig.playListHistory.Clear()
                              For Each l In searches
                                  l.Clear()
                              Next
                              Assert.True(clsConfig.load())
                              Return clsConfig.playListHistory.Select(Function(p) p.movieFilePath).ToArray()
                          End Function

        Assert.Equal({"b", "c"}, saveAndLoad())
        For Each l In searches
            Assert.Equal({"new"}, l.ToArray())
        Next

        clsConfig.history_save_limit = False
        clsConfig.playListHistory.Add(New clsPlayList With {.movieFilePath = "d"})
        Assert.Equal({"b", "c", "d"}, saveAndLoad())
    End Sub

    <Fact>
    Public Sub InitKeyBindKeepsLoadedBindingsAndGivesEveryOtherCommandAFreeKey()
        clsCommon.keyBindList.Add(New clsKeyBind("一時停止/再生", True, True, 101))
        clsCommon.initKeyBind()

        Assert.Equal(101, clsCommon.keyBindList.Single(Function(k) k.command = "一時停止/再生").keyCode)
        Assert.Equal(clsCommon.keyBindList.Count, clsCommon.keyBindList.Select(Function(k) k.command).Distinct().Count())
        Assert.Contains(clsCommon.keyBindList, Function(k) k.command = "コメント検索ウィンドウ表示")
        ' frmKeyBindConfig refuses to save two commands on the same Ctrl/Shift/key.
        Assert.Equal(clsCommon.keyBindList.Count, clsCommon.keyBindList.Select(Function(k) k.bCtrl & "," & k.bShift & "," & k.keyCode).Distinct().Count())
    End Sub

    ' frmKeyBindConfig's 初期化 only shows the defaults: OK stores them, Cancel keeps the bindings.
    <Fact>
    Public Sub KeyBindResetThenCancelKeepsTheBindings()
        clsCommon.keyBindList.Add(New clsKeyBind("一時停止/再生", True, True, 101))
        Using f As New frmKeyBindConfig()
            f.Show()
            CType(f.Controls.Find("btnInitialize", True)(0), System.Windows.Forms.Button).PerformClick()
            Assert.True(CType(f.Controls.Find("lvKeyBind", True)(0), System.Windows.Forms.ListView).Items.Count > 1)
            CType(f.Controls.Find("btnCancel", True)(0), System.Windows.Forms.Button).PerformClick()
        End Using
        Assert.Equal(101, clsCommon.keyBindList.Single().keyCode)
    End Sub

    <Theory>
    <InlineData(6512L, "00:01:05")>
    <InlineData(366099L, "01:01:00")>
    <InlineData(9000000L, "25:00:00")>
    <InlineData(-500L, "-00:00:05")>
    Public Sub FormatTimeTurnsVposIntoHoursMinutesSeconds(vpos As Long, expected As String)
        Assert.Equal(expected, clsCommon.getFormatTime(vpos))
    End Sub

    <Fact>
    Public Sub UnixTimeGoesBothWays()
        Dim utc As New DateTime(2020, 1, 1, 0, 0, 0, DateTimeKind.Utc)
        Assert.Equal(1577836800L, clsCommon.getUnixTime(utc))
        Assert.Equal(utc.ToLocalTime(), clsCommon.convertUnixTime(1577836800))
        Dim local As New DateTime(2021, 6, 5, 12, 34, 56, DateTimeKind.Local)
        Assert.Equal(local, clsCommon.convertUnixTime(clsCommon.getUnixTime(local)))
    End Sub

    <Fact>
    Public Sub ListTextAndFileNamesAreCleaned()
        Assert.Equal("", clsCommon.getValidString(Nothing))
        Assert.Equal("a b  c", clsCommon.getValidString("a" & vbLf & "b" & vbCrLf & "c"))
        Assert.Equal("a／b：c？.mp4", clsCommon.fileNameSanitize("a/b:c?.mp4"))
    End Sub

    ''' <summary>
    ''' With no main window's media seeking (comment-only play) the play position is the comment
    ''' clock in 100 ns units, so a comment file merged in does not restart it at 0:00.
    ''' </summary>
    <Fact>
    Public Sub CommentOnlyPositionIsTheCommentClock()
        clsCommon.currentPositionMilliseconds = 12000
        clsCommon.sw.Reset()
        Dim pos As Long = -1
        clsCommon.getCurrentPosition(pos)
        Assert.Equal(120000000L, pos)
    End Sub
End Class
