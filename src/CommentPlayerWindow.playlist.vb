''' <summary>
''' The comment player's openers of the playlist window (history, bookmarks, my list, playing list).
''' </summary>
Partial Public Class CommentPlayerWindow

    Private isPlayListFormCreating As Boolean

    ''' <summary>
    ''' プレイリスト (the menu item and the key プレイリスト表示).
    ''' </summary>
    Public Sub openPlayListWindow()
        openPlayList()
    End Sub

    ''' <summary>
    ''' The window runs on its own STA thread with its own message loop, its timer taking the
    ''' requests (bTopMost, bPlayListTabSelect, bDrawPlayingFileList…); an open window is brought to
    ''' the front instead. PLAY_LIST_DISPLAY tells the next start whether it was open at the end.
    ''' </summary>
    Public Sub openPlayList()
        If isPlayListFormCreating Then Exit Sub
        isPlayListFormCreating = True
        If frmPlayList.isInstance Then
            frmPlayList.Instance.bTopMost = True
            isPlayListFormCreating = False
            Exit Sub
        End If
        Dim newThread As New System.Threading.Thread(AddressOf openPlayListThread)
        newThread.IsBackground = True
        newThread.SetApartmentState(System.Threading.ApartmentState.STA)
        newThread.Start()
    End Sub

    Private Sub openPlayListThread()
        Dim f As frmPlayList = frmPlayList.Instance
        f.mainWindow = mainWindow
        f.commentPlayer = Me
        f.Show()
        isPlayListFormCreating = False
        clsCommon.PLAY_LIST_DISPLAY = True
        System.Windows.Forms.Application.Run(f)
        ' Run returns when the window closes: by the user, or by the main window at the end.
        If Not f.bWindowClose Then clsCommon.PLAY_LIST_DISPLAY = False
    End Sub

End Class
