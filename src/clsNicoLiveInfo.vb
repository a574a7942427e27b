''' <summary>
''' Holds an id, empty by default, and a connectUrl that stays Nothing until set.
''' </summary>
Public Class clsNicoLiveInfo
    Public id As String = ""
    Public connectUrl As String = Nothing

End Class
