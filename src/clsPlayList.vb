''' <summary>
''' One movie of a play list, history or bookmark. Serialized by XmlSerializer inside
''' clsPlayStatus (_playstatus.xml and the .cbm bookmark file).
''' </summary>
Public Class clsPlayList
    Public movieFilePath As String = Nothing
    ''' <summary>
    ''' Already played in the current sequential play.
    ''' </summary>
    Public bPlayed As Boolean = False
    ''' <summary>
    ''' Matched by the play list search.
    ''' </summary>
    Public bSearchHit As Boolean = False

    Public Function Clone() As clsPlayList
        Return CType(Me.MemberwiseClone(), clsPlayList)
    End Function
End Class
