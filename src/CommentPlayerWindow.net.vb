Imports System.Threading
Imports System.Windows

''' <summary>
''' The comment player's comment download entry points: the コメント取得 menu, its keys and the
''' niconico log dialogs. Downloads run on background threads while saveMessageCnt is -1, and a
''' second request meanwhile starts nothing (startCommentThread returns False).
''' </summary>
Partial Public Class CommentPlayerWindow
    Inherits Window

    ''' <summary>
    ''' Starts a background download thread that getCommentThreadList keeps.
    ''' </summary>
    Public Function startCommentThread(ByVal start As ParameterizedThreadStart, ByVal arg As Object) As Boolean
        If clsCommon.OFFLINE_MODE OrElse mainWindow.saveMessageCnt < 0 Then Return False
        mainWindow.saveMessageCnt = -1
        mainWindow.loadingMessage = "loading..."
        clsCommon.newCommentCnt = 0
        Dim th As New Thread(start)
        th.IsBackground = True
        th.SetApartmentState(ApartmentState.STA)
        th.Start(arg)
        clsCommon.getCommentThreadList.Add(th)
        Return True
    End Function

    ''' <summary>
    ''' 直近のコメントを取得: the newest comments of the site the video belongs to.
    ''' </summary>
    Private Sub getNewComment()
        startCommentThread(Sub(o) getNicoHimaComment(), Nothing)
    End Sub

    ''' <summary>
    ''' Pages back through the niconico comments older than minDate (unix time, 0 = now) until
    ''' count more are loaded.
    ''' </summary>
    Public Sub getLogComment(ByVal count As Integer, ByVal minDate As Long)
        If clsCommon.nicoInfo.id.Length = 0 Then Return
        Dim param As New clsNicoCommentParam
        param.nicoLogDownloadCnt = count
        param.minDate = minDate
        startCommentThread(Sub(o) getNicoLogComment(o), param)
    End Sub

    Private Sub getLogComment1000()
        getLogComment(1000, 0)
    End Sub

    Private Sub getLogComment2000()
        getLogComment(2000, 0)
    End Sub

    Private Sub getLogComment3000()
        getLogComment(3000, 0)
    End Sub

    Private Sub getLogComment4000()
        getLogComment(4000, 0)
    End Sub

    Private Sub getLogComment5000()
        getLogComment(5000, 0)
    End Sub

    ''' <summary>
    ''' 日時を指定して過去のコメントを取得: the dialog calls getLogComment itself.
    ''' </summary>
    Private Sub getLogCommentMinDate()
        Dim f As frmNicoCommentLog = frmNicoCommentLog.Instance
        f.commentPlayer = Me
        f.ShowDialog()
    End Sub

    ''' <summary>
    ''' パラメータを指定してコメントを取得(ひま動): the video or group and the paging from the
    ''' dialog replace the current video.
    ''' </summary>
    Private Sub getParamComment()
        Dim f As New frmHimaCommentLog
        f.commentPlayer = Me
        f.id = clsCommon.himaInfo.id
        f.groupId = clsCommon.himaInfo.groupId
        f.startPos = clsCommon.himaInfo.startPos
        f.commentLimit = clsCommon.himaInfo.limit
        If f.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Return
        clsCommon.youtubeInfo = New clsYoutubeInfo
        clsCommon.nicoLiveInfo = New clsNicoLiveInfo
        clsCommon.nicoInfo = New clsNicoInfo
        clsCommon.himaInfo = New clsHimaInfo
        clsCommon.himaInfo.id = f.id
        clsCommon.himaInfo.groupId = f.groupId
        clsCommon.himaInfo.startPos = f.startPos
        clsCommon.himaInfo.limit = f.commentLimit
        ' getHimaComment does not give saveMessageCnt back itself
        startCommentThread(Sub(o)
                               Try
                                   getHimaComment()
                               Finally
                                   mainWindow.saveMessageCnt = 0
                               End Try
                           End Sub, Nothing)
    End Sub

    ''' <summary>
    ''' 動画再生位置からリプレイチャットを取得(YouTube): the replay chat from the play position on.
    ''' The loaded comments go first, as getYoutubeComment skips the replay while any are loaded.
    ''' </summary>
    Private Sub getOffsetYoutubeComment()
        If clsCommon.youtubeInfo.id.Length = 0 OrElse mainWindow.saveMessageCnt < 0 Then Return
        clearCommentList()
        If frmCommentList.isInstance Then frmCommentList.Instance.bCommentReload = True
        youtubeReplayChatPlayerOffsetMs = CLng(seekBarValue * 1000)
        startCommentThread(Sub(o) getYoutubeComment(), Nothing)
    End Sub

    ''' <summary>
    ''' ニコニコ実況の過去ログコメントを取得.
    ''' </summary>
    Private Sub getNicoJikkyoLog()
        If clsCommon.OFFLINE_MODE Then Return
        Dim f As frmLogDownload = frmLogDownload.Instance
        f.commentPlayer = Me
        f.mainWindow = mainWindow
        If f.Visible Then
            f.bTopMost = True
        Else
            f.Show()
        End If
    End Sub

    ''' <summary>
    ''' コメントの取得先を変更: switches the comment search between none and himawari
    ''' (COMMENT_SEARCH_SITE) and downloads again.
    ''' </summary>
    Private Sub switchCommentGetSite()
        clsCommon.COMMENT_SEARCH_SITE = If(clsCommon.COMMENT_SEARCH_SITE = 1, 0, 1)
        clearCommentList()
        If frmCommentList.isInstance Then frmCommentList.Instance.bCommentReload = True
        getNewComment()
    End Sub

    ''' <summary>
    ''' このコメントをニコる: the comment chosen with the right click.
    ''' </summary>
    Private Sub postNicoru()
        If clsCommon.OFFLINE_MODE OrElse clsCommon.selectComment Is Nothing OrElse clsCommon.nicoInfo.id.Length = 0 Then Return
        Dim arg As New clsNicoruPostArg
        arg.comment = clsCommon.selectComment
        arg.isCommentPlayer = True
        Dim th As New Thread(AddressOf clsCommon.nicoruPost)
        th.IsBackground = True
        th.SetApartmentState(ApartmentState.STA)
        th.Start(arg)
    End Sub

End Class
