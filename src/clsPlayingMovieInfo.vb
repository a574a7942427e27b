''' <summary>
''' Describes the movie now playing: its path, length and title, AB-repeat points, streaming
''' progress counters, applied DirectShow filters, a seek-bar preview, and bitmaps rendered for the
''' file name and track info.
''' </summary>
Public Class clsPlayingMovieInfo
    Public playingMovieFilePath As String = Nothing
    Public movieTimeMax As Double = 0
    ''' <summary>
    ''' Assigning Nothing to a Boolean gives False.
    ''' </summary>
    Public isCommentOnlyPlaying As Boolean = Nothing
    Public title As String = Nothing
    Public bABRepeatStart As Boolean = False
    Public bABRepeatEnd As Boolean = False
    Public ABRepeatStartTime As Double
    Public ABRepeatEndTime As Double
    Public bStreaming As Boolean = False
    Public streamingTotal As Long = 0
    Public streamingDownloaded As Long = 0
    Public streamingDownloadedHls As Long = 0
    Public filterList As New List(Of clsFilter) '現在かかってるフィルタ名一覧
    Public seekBarPreview As clsSeekBarPreview = Nothing
    Public fileNameBmp As System.Windows.Media.Imaging.RenderTargetBitmap = Nothing
    Public trackInfoStr As String = Nothing '現在再生してるトラック一覧
    Public trackInfoBmp As System.Windows.Media.Imaging.RenderTargetBitmap = Nothing
    Public trackInfoTag As New List(Of String)
    Public errMsg As String = Nothing
End Class
