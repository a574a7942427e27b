Imports System.IO
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Interop
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' The right-click menu's playback, file and link items, and the speed menu of btnSpeed.
''' </summary>
Partial Public Class CommentPlayerWindow
    Inherits Window

    ''' <summary>
    ''' 棒読みちゃんと連携: switched from the menu for this run only.
    ''' </summary>
    Public BOUYOMICHAN_CONNECT As Boolean

#Region "再生速度"
    ''' <summary>
    ''' Changes the play rate. The comment clock (currentPositionMilliseconds + sw × SPEED) is
    ''' first brought to the current position, so comments do not jump when SPEED changes. The
    ''' speed is kept to two decimals, so 1.0 + 0.1 + 0.1 matches a 1.2 preset, and never goes
    ''' below 0.1; a rate the player refuses leaves the speed as it was. Without bSetRate only the
    ''' comment clock takes the speed (the TimeStretch filter already plays the video at it).
    ''' </summary>
    Public Sub speedChange(ByVal newSpeed As Double, Optional ByVal bSetRate As Boolean = True)
        newSpeed = Math.Round(newSpeed, 2)
        If newSpeed < 0.1 Then newSpeed = 0.1
        If clsCommon.playingMovieInfo.playingMovieFilePath IsNot Nothing Then
            If mainWindow Is Nothing OrElse mainWindow.ms Is Nothing Then Exit Sub
            If bSetRate AndAlso mainWindow.ms.SetRate(newSpeed) < 0 Then Exit Sub
            Dim currentPosition As Long
            clsCommon.getCurrentPosition(currentPosition)
            clsCommon.currentPositionMilliseconds = CType(currentPosition / 1000 / 10, Long)
        Else
            clsCommon.currentPositionMilliseconds += CType(clsCommon.sw.ElapsedMilliseconds * clsCommon.SPEED, Long)
        End If
        clsCommon.SPEED = newSpeed
        clsCommon.speedBtnTextBmp = Nothing
        If bPlaying = PLAY_STAT.PLAYING Then
            clsCommon.sw.Restart()
        Else
            clsCommon.sw.Reset()
        End If
    End Sub

    Private Sub speedUp()
        speedChange(clsCommon.SPEED + 0.1)
    End Sub

    Private Sub speedDown()
        speedChange(clsCommon.SPEED - 0.1)
    End Sub

    ''' <summary>
    ''' The preset items of the speed menu carry their rate in Tag.
    ''' </summary>
    Private Sub speedX(sender As Object, e As RoutedEventArgs)
        speedChange(CDbl(CType(sender, MenuItem).Tag))
    End Sub

    ''' <summary>
    ''' 「現在 x倍」: the speed the user types in frmTimeStretch.
    ''' </summary>
    Private Sub speedInput(sender As Object, e As RoutedEventArgs)
        Dim f As New frmTimeStretch()
        ' The dialog's StartPosition is Manual: it is placed over this window.
        Dim c As System.Drawing.Point = dialogCenter()
        f.Left = c.X - f.Width \ 2
        f.Top = c.Y - f.Height \ 2
        If f.ShowDialog() = System.Windows.Forms.DialogResult.OK Then speedChange(f.speed, False)
    End Sub

    Private Sub speed10x()
        speedChange(1.0)
    End Sub
#End Region

#Region "再生終了後の動作"
    Private Sub noActionSelect()
        clsCommon.playListEnd = 0
    End Sub

    Private Sub repeatPlaySelect()
        clsCommon.playListEnd = 1
    End Sub

    Private Sub appCloseSelect()
        clsCommon.playListEnd = 2
    End Sub
#End Region

    ''' <summary>
    ''' Shows the property pages of a filter in the playing graph, as the settings dialog does for
    ''' the filters it lists. The filter stays the graph's, so it is not released here.
    ''' </summary>
    Private Sub openFilterPropertyDialog(sender As Object, e As RoutedEventArgs)
        Dim filter As clsFilter = CType(CType(sender, MenuItem).Tag, clsFilter)
        Try
            Dim cauuid As DirectShowLib.DsCAUUID
            Dim hr As Integer = CType(filter.baseFilter, DirectShowLib.ISpecifyPropertyPages).GetPages(cauuid)
            If hr = 0 Then
                Dim unk As Object = filter.baseFilter
                frmConfig.OleCreatePropertyFrame(New WindowInteropHelper(Me).Handle, 0, 0, filter.filterName, 1, unk, cauuid.cElems, cauuid.pElems, 0, 0, IntPtr.Zero)
                If cauuid.pElems <> IntPtr.Zero Then
                    System.Runtime.InteropServices.Marshal.FreeCoTaskMem(cauuid.pElems)
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly)
        End Try
    End Sub

#Region "ブックマーク"
    ''' <summary>
    ''' Folder of the .cbm files made by 現在の再生位置をお気に入りへ追加.
    ''' </summary>
    Private Function getBookmarkFavFolder() As String
        Return clsCommon.CONFIG_FOLDER & "\" & clsCommon.appFileName & "_bookmark"
    End Function

    ''' <summary>
    ''' The play position as a .cbm bookmark: the file, the position in seconds, the play list
    ''' and the A-B repeat.
    ''' </summary>
    Private Sub saveBookmarkFile(ByVal filePath As String)
        Dim ps As clsPlayStatus = mainWindow.createPlayStatus()
        ps.playingTime = seekBarValue
        Dim serializer As New XmlSerializer(GetType(clsPlayStatus))
        Using fs As New FileStream(filePath, FileMode.Create)
            serializer.Serialize(fs, ps)
        End Using
    End Sub

    Private Sub bookmarkSave()
        If clsCommon.playingMovieInfo.playingMovieFilePath Is Nothing Then Exit Sub
        Dim sfd As New Forms.SaveFileDialog()
        sfd.Filter = "ブックマークファイル (*.cbm)|*.cbm"
        sfd.FileName = clsCommon.fileNameSanitize(Path.GetFileNameWithoutExtension(clsCommon.playingMovieInfo.playingMovieFilePath)) & ".cbm"
        If sfd.ShowDialog() <> Forms.DialogResult.OK Then Exit Sub
        Try
            saveBookmarkFile(sfd.FileName)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub bookmarkOpen()
        If mainWindow Is Nothing Then Exit Sub
        Dim ofd As New Forms.OpenFileDialog()
        ofd.Filter = "ブックマークファイル (*.cbm)|*.cbm"
        If ofd.ShowDialog() <> Forms.DialogResult.OK Then Exit Sub
        clsCommon.bookmarkHistoryAdd(mainWindow)
        mainWindow.bookmarkOpenCore(ofd.FileName)
    End Sub

    ''' <summary>
    ''' An open play list window adds the entry from its timer (bookmarkToFavFilePath); without
    ''' one, the entry goes straight into the list the window shows when it opens.
    ''' </summary>
    Private Sub addBookmarkToFav(ByVal filePath As String)
        If frmPlayList.isInstance Then
            frmPlayList.Instance.bookmarkToFavFilePath = filePath
        ElseIf Not clsCommon.playListBookmark.Exists(Function(pl) pl.movieFilePath = filePath) Then
            Dim plItem As New clsPlayList
            plItem.movieFilePath = filePath
            clsCommon.playListBookmark.Add(plItem)
        End If
    End Sub

    ''' <summary>
    ''' Saves the position as "name_hh-mm-ss.cbm" in the favourite bookmark folder and adds it to
    ''' the favourites.
    ''' </summary>
    Private Sub bookmarkFav()
        If clsCommon.playingMovieInfo.playingMovieFilePath Is Nothing Then Exit Sub
        Try
            Directory.CreateDirectory(getBookmarkFavFolder())
            Dim t As TimeSpan = TimeSpan.FromSeconds(Math.Max(0, seekBarValue))
            Dim cbm As String = getBookmarkFavFolder() & "\" & clsCommon.fileNameSanitize(Path.GetFileNameWithoutExtension(clsCommon.playingMovieInfo.playingMovieFilePath)) &
                "_" & Math.Floor(t.TotalHours).ToString("00") & "-" & t.Minutes.ToString("00") & "-" & t.Seconds.ToString("00") & ".cbm"
            saveBookmarkFile(cbm)
            addBookmarkToFav(cbm)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub bookmarkFavFile()
        If clsCommon.playingMovieInfo.playingMovieFilePath Is Nothing Then Exit Sub
        addBookmarkToFav(clsCommon.playingMovieInfo.playingMovieFilePath)
    End Sub

    Private Sub bookmarkFavFolder()
        Try
            Directory.CreateDirectory(getBookmarkFavFolder())
            Process.Start("EXPLORER.EXE", """" & getBookmarkFavFolder() & """")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "ファイル"
    ''' <summary>
    ''' Saves the loaded comments in the packet/chat form loadCommentXml reads: each chat keeps
    ''' the attributes it was loaded with, vpos and mail from the comment, and its raw text. Own
    ''' posts are left out, as the cut output does. The file name gets the post dates the
    ''' saveCommentFileNameOption setting asks for.
    ''' </summary>
    Public Sub saveCommentFile()
        If clsCommon.commentList Is Nothing OrElse clsCommon.commentList.Count = 0 Then Exit Sub

        Dim xml As New XmlDocument()
        xml.AppendChild(xml.CreateXmlDeclaration("1.0", "UTF-8", Nothing))
        Dim packetE As XmlElement = xml.CreateElement("packet")
        xml.AppendChild(packetE)
        Dim minDate As Long = Long.MaxValue
        Dim maxDate As Long = Long.MinValue

        Dim lockTaken As Boolean = False
        Try
            System.Threading.Monitor.Enter(clsCommon.syncCommentList, lockTaken)
            For Each comment As clsComment In clsCommon.commentList
                If comment.selfComment Then Continue For
                Dim chat As XmlElement = xml.CreateElement("chat")
                If comment.attributes IsNot Nothing Then
                    For Each attribute As XmlAttribute In comment.attributes
                        chat.SetAttribute(attribute.Name, attribute.Value)
                    Next
                Else
                    chat.SetAttribute("no", comment.no)
                    chat.SetAttribute("date", comment.postDate)
                    chat.SetAttribute("user_id", comment.userId)
                End If
                chat.SetAttribute("vpos", comment.vpos)
                chat.SetAttribute("mail", comment.mail)
                If comment.rawComment IsNot Nothing AndAlso comment.rawComment.Length > 0 Then
                    chat.AppendChild(xml.CreateTextNode(comment.rawComment))
                End If
                packetE.AppendChild(chat)

                Dim postDate As Long
                If Long.TryParse(comment.postDate, postDate) Then
                    minDate = Math.Min(minDate, postDate)
                    maxDate = Math.Max(maxDate, postDate)
                End If
            Next
        Finally
            If lockTaken Then System.Threading.Monitor.Exit(clsCommon.syncCommentList)
        End Try

        Dim fileName As String
        Dim sfd As New Forms.SaveFileDialog()
        If clsCommon.playingMovieInfo.playingMovieFilePath IsNot Nothing Then
            sfd.InitialDirectory = Path.GetDirectoryName(clsCommon.playingMovieInfo.playingMovieFilePath)
            fileName = Path.GetFileNameWithoutExtension(clsCommon.playingMovieInfo.playingMovieFilePath)
        ElseIf clsCommon.nicoInfo.id.Length > 0 Then
            fileName = clsCommon.nicoInfo.id
        Else
            fileName = "comment"
        End If
        If minDate <= maxDate Then
            Dim fmt As String = "yyyyMMdd_HHmmss"
            If clsCommon.saveCommentFileNameOption = 1 OrElse clsCommon.saveCommentFileNameOption = 3 Then
                fileName &= "_" & clsCommon.convertUnixTime(minDate).ToString(fmt)
            End If
            If clsCommon.saveCommentFileNameOption = 2 OrElse clsCommon.saveCommentFileNameOption = 3 Then
                fileName &= "_" & clsCommon.convertUnixTime(maxDate).ToString(fmt)
            End If
        End If
        sfd.FileName = clsCommon.fileNameSanitize(fileName) & ".xml"
        sfd.Filter = "コメントファイル (*.xml)|*.xml"
        If sfd.ShowDialog() <> Forms.DialogResult.OK Then Exit Sub

        Try
            ' UTF-8 without a BOM, as the other comment files are written.
            Using writer As New StreamWriter(sfd.FileName, False, New System.Text.UTF8Encoding(False))
                xml.Save(writer)
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The dialog loads the comment files itself through its mainWindow and commentPlayer. A video
    ''' URL it returns is played as a stream, the way a pasted URL is in streaming mode.
    ''' </summary>
    Public Sub openCommentFile()
        Dim f As New frmCommentFileOpen()
        f.mainWindow = mainWindow
        f.commentPlayer = Me
        ' The dialog's StartPosition is Manual: it is placed over this window.
        Dim c As System.Drawing.Point = dialogCenter()
        f.Left = c.X - f.Width \ 2
        f.Top = c.Y - f.Height \ 2
        f.ShowDialog()
        If f.returnVideoUrl IsNot Nothing AndAlso mainWindow IsNot Nothing Then
            clsCommon.bookmarkHistoryAdd(mainWindow)
            SyncLock clsCommon.syncPlayNext
                clsCommon.seqPlayFlg = False
                clsCommon.seqPlayList.Clear()
            End SyncLock
            If frmPlayList.isInstance Then
                frmPlayList.Instance.bDrawPlayingFileList = True
            End If
            Dim movieFiles = New List(Of String)
            movieFiles.Add(f.returnVideoUrl)
            mainWindow.bStreamingStopFlag = True
            mainWindow.bPlayStart = True
            mainWindow.playStartFiles = movieFiles
        End If
    End Sub

    ''' <summary>
    ''' Opens the same address the menu item shows: the last set of nico, hima, YouTube and
    ''' nicoLive.
    ''' </summary>
    Private Sub openBrowser()
        Dim url As String = Nothing
        If clsCommon.nicoInfo.connectUrl IsNot Nothing Then url = clsCommon.nicoInfo.connectUrl
        If clsCommon.himaInfo.connectUrl IsNot Nothing Then url = clsCommon.himaInfo.connectUrl
        If clsCommon.youtubeInfo.connectUrl IsNot Nothing Then url = clsCommon.youtubeInfo.connectUrl
        If clsCommon.nicoLiveInfo.connectUrl IsNot Nothing Then url = clsCommon.nicoLiveInfo.connectUrl
        If url IsNot Nothing Then clsCommon.openWebBrowser(url)
    End Sub

    Private Sub openFolder()
        If clsCommon.playingMovieInfo.playingMovieFilePath Is Nothing OrElse clsCommon.playingMovieInfo.playingMovieFilePath = "" Then Exit Sub
        Try
            Process.Start("EXPLORER.EXE", "/select, """ & clsCommon.playingMovieInfo.playingMovieFilePath & """")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Switching the link off drops what is still waiting to be read.
    ''' </summary>
    Private Sub bouyomichanClick()
        BOUYOMICHAN_CONNECT = Not BOUYOMICHAN_CONNECT
        bouyomichanMenu.IsChecked = BOUYOMICHAN_CONNECT
        If BOUYOMICHAN_CONNECT = False Then
            bouyomichanClear()
        End If
    End Sub

    ''' <summary>
    ''' 枠なし: with the frame removed and no resize border, the window keeps no native resize
    ''' border either; it resizes itself from its edges (CommentPlayerWindow.mouseMove.vb MouseMove).
    ''' </summary>
    Private Sub removeFrame()
        If bWindowFramRemove AndAlso bWindowResizeBorder = False Then
            Me.ResizeMode = ResizeMode.NoResize
        End If
    End Sub

End Class
