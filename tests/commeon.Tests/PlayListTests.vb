Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports Xunit
Imports commeon

''' <summary>
''' The playlist window's data: the playing list sorted by clsFileNameSorter (the sort menus and
''' buttons of frmPlayList and CommentPlayerWindow), and the .cbm bookmark (clsPlayStatus) it opens and imports.
''' </summary>
Public Class PlayListTests

    Private Shared Function playList(ParamArray files As String()) As clsPlayList()
        Return files.Select(Function(f) New clsPlayList With {.movieFilePath = "/movie/" & f}).ToArray()
    End Function

    Private Shared Function names(list As clsPlayList()) As String()
        Return list.Select(Function(p) Path.GetFileName(p.movieFilePath)).ToArray()
    End Function

    ''' <summary>
    ''' The playing list sorted the way frmPlayList.playingListSort does, in either direction: names
    ''' regardless of case, digit runs by their value (a2 before a10).
    ''' </summary>
    <Theory>
    <InlineData(True, "a2.mp4,a10.mp4,B1.mp4,sm9 x.mp4")>
    <InlineData(False, "sm9 x.mp4,B1.mp4,a10.mp4,a2.mp4")>
    Public Sub PlayingListSortsByFileName(ascending As Boolean, expected As String)
        Dim arr = playList("B1.mp4", "sm9 x.mp4", "a10.mp4", "a2.mp4")
        Dim sorter As New clsFileNameSorter
        sorter.bFileNameSortAscending = ascending
        Array.Sort(arr, sorter)
        Assert.Equal(expected.Split(","c), names(arr))
    End Sub

    ''' <summary>
    ''' By nico id the id alone counts (sm9 before sm10 whatever the title); a name without an id
    ''' is compared by its name.
    ''' </summary>
    <Theory>
    <InlineData(True, "[sm9] zz.mp4,b [sm10].mp4,c so5.mp4,zz.mp4")>
    <InlineData(False, "zz.mp4,c so5.mp4,b [sm10].mp4,[sm9] zz.mp4")>
    Public Sub PlayingListSortsByNicoId(ascending As Boolean, expected As String)
        Dim arr = playList("b [sm10].mp4", "zz.mp4", "c so5.mp4", "[sm9] zz.mp4")
        Dim sorter As New clsFileNameSorter
        sorter.bNicoIdSort = True
        sorter.bNicoIdSortAscending = ascending
        ' The file name direction does not apply to the id sort.
        sorter.bFileNameSortAscending = Not ascending
        Array.Sort(arr, sorter)
        Assert.Equal(expected.Split(","c), names(arr))
    End Sub

    ''' <summary>
    ''' A .cbm bookmark: clsPlayStatus with its playing list, written and read back with the
    ''' XmlSerializer and reader settings the bookmark code uses.
    ''' </summary>
    <Fact>
    Public Sub BookmarkFileKeepsThePlayingListAndPosition()
        Dim ps As New clsPlayStatus
        ps.seqPlayFlg = True
        ps.playingMovieFilePath = "/movie/b.mp4"
        ps.playingTime = 123.5
        ps.bABRepeatStart = True
        ps.ABRepeatStartTime = 10.25
        For Each pl In playList("a.mp4", "b.mp4", "c.mp4")
            ps.seqPlayList.Add(pl)
        Next
        ps.seqPlayList(0).bPlayed = True
        ps.seqPlayList(1).bPlayed = True

        Dim cbm = Path.Combine(Path.GetTempPath(), "commeon_" & Guid.NewGuid().ToString("N") & ".cbm")
        Try
            Dim sz As New XmlSerializer(GetType(clsPlayStatus))
            Using fs As New FileStream(cbm, FileMode.Create)
                sz.Serialize(fs, ps)
            End Using
            Dim xrs As New XmlReaderSettings()
            xrs.DtdProcessing = DtdProcessing.Prohibit
            xrs.XmlResolver = Nothing
            Dim back As clsPlayStatus
            Using fs As New FileStream(cbm, FileMode.Open, FileAccess.Read)
                back = CType(sz.Deserialize(XmlReader.Create(fs, xrs)), clsPlayStatus)
            End Using

            Assert.True(back.seqPlayFlg)
            Assert.Equal("/movie/b.mp4", back.playingMovieFilePath)
            Assert.Equal(123.5, back.playingTime)
            Assert.True(back.bABRepeatStart)
            Assert.False(back.bABRepeatEnd)
            Assert.Equal(10.25, back.ABRepeatStartTime)
            Assert.Equal({"/movie/a.mp4", "/movie/b.mp4", "/movie/c.mp4"}, back.seqPlayList.Select(Function(p) p.movieFilePath).ToArray())
            Assert.Equal({True, True, False}, back.seqPlayList.Select(Function(p) p.bPlayed).ToArray())
        Finally
            File.Delete(cbm)
        End Try
    End Sub
End Class
