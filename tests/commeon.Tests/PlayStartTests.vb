Imports Xunit
Imports commeon

''' <summary>
''' What a newly opened file starts with (MainWindow.loadVideoAndComment): the saved play status
''' and the comment shift that apply to it, and the YouTube id its name holds.
''' </summary>
Public Class PlayStartTests
    Implements IDisposable

    Private ReadOnly oldPlayStatus As clsPlayStatus = clsCommon.playStatus
    Private ReadOnly oldWaiting As Boolean = clsCommon.bPlayStatusWaiting

    Public Sub Dispose() Implements IDisposable.Dispose
        clsCommon.playStatus = oldPlayStatus
        clsCommon.bPlayStatusWaiting = oldWaiting
        clsCommon.dicCommentShift.Clear()
        clsCommon.COMMENT_SHIFT_KEEP_FLAG = False
        clsCommon.COMMENT_SHIFT_RESTORE_FLAG = False
        clsCommon.logElapsedMilliseconds = 0
    End Sub

    ''' <summary>
    ''' A saved status (session, history, .cbm) applies to its own file, once; saving the settings
    ''' keeps it until a file opens, and the live state after that.
    ''' </summary>
    <Fact>
    Public Sub SavedStatusAppliesOnceAndOnlyToItsFile()
        Dim saved As New clsPlayStatus With {.playingMovieFilePath = "C:\movie\a.mp4", .playingTime = 42}
        clsCommon.playStatus = saved
        clsCommon.bPlayStatusWaiting = True
        clsCommon.savePlayStatus(New clsPlayStatus With {.playingMovieFilePath = "C:\movie\b.mp4", .playingTime = 7})
        Assert.Same(saved, clsCommon.takePlayStatus("C:\movie\a.mp4"))
        Assert.Null(clsCommon.takePlayStatus("C:\movie\a.mp4"))
        Dim live As New clsPlayStatus With {.playingMovieFilePath = "C:\movie\a.mp4", .playingTime = 50}
        clsCommon.savePlayStatus(live)
        Assert.Same(live, clsCommon.playStatus)

        ' Another file opened first ends the wait: neither it nor a later open takes the position.
        clsCommon.playStatus = saved
        clsCommon.bPlayStatusWaiting = True
        Assert.Null(clsCommon.takePlayStatus("C:\movie\b.mp4"))
        Assert.Null(clsCommon.takePlayStatus("C:\movie\a.mp4"))
    End Sub

    ''' <summary>
    ''' COMMENT_SHIFT_KEEP_FLAG brings back the file's own shift; any other file (or comment-only
    ''' play) starts at 0, unless COMMENT_SHIFT_RESTORE_FLAG leaves the shift as it is.
    ''' </summary>
    <Fact>
    Public Sub CommentShiftOpensAsKeptForTheFile()
        clsCommon.dicCommentShift("C:\movie\a.mp4") = -3000
        Dim opened = Function(file As String, keep As Boolean, noReset As Boolean) As Long
                         clsCommon.COMMENT_SHIFT_KEEP_FLAG = keep
                         clsCommon.COMMENT_SHIFT_RESTORE_FLAG = noReset
                         clsCommon.logElapsedMilliseconds = 500
                         clsCommon.restoreCommentShiftValue(file)
                         Return clsCommon.logElapsedMilliseconds
                     End Function
        Assert.Equal(-3000L, opened("C:\movie\a.mp4", True, False))
        Assert.Equal(0L, opened("C:\movie\b.mp4", True, False))
        Assert.Equal(0L, opened(Nothing, True, False))
        Assert.Equal(0L, opened("C:\movie\a.mp4", False, False))
        Assert.Equal(500L, opened("C:\movie\b.mp4", True, True))
        Assert.Equal(-3000L, opened("C:\movie\a.mp4", True, True))
    End Sub

    ''' <summary>
    ''' YouTube downloads are named "title v=id.ext"; the id is read back from the played file.
    ''' </summary>
    <Fact>
    Public Sub YoutubeIdComesBackFromTheDownloadsName()
        Dim df As New clsDownloadFile With {.title = "a v=b: c", .youtubeId = "dQw4w9-Wg_X", .movieType = "mp4"}
        Assert.Equal("dQw4w9-Wg_X", clsDownloadUtil.getYoutubeIdFromString("C:\movie\" & clsDownloadUtil.createDownloadFileNameForYoutube(df)))
        Assert.Equal("", clsDownloadUtil.getYoutubeIdFromString("C:\movie\title(sm9).mp4"))
    End Sub
End Class
