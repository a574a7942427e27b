''' <summary>
''' Playback state: a sequential-play flag with its clsPlayList queue, the current file and time,
''' and bABRepeat flags with their times.
''' </summary>
Public Class clsPlayStatus
    Public seqPlayFlg As Boolean = False
    Public seqPlayList As New List(Of clsPlayList)
    Public playingMovieFilePath As String
    Public playingTime As Double
    Public bABRepeatStart As Boolean = False
    Public bABRepeatEnd As Boolean = False
    Public ABRepeatStartTime As Double
    Public ABRepeatEndTime As Double
End Class
