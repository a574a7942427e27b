' datas wraps a list of data entries; each has an id, url and liveCycle, plus beginAt/endAt pairs
' of its own and inside showTime and onAirTime, all held as strings.
Namespace NicoJkJson
Public Class clsNicoJkJson

End Class
Public Class datas
    Public data As List(Of data)
End Class
Public Class data
    Public id As String
    Public url As String
    Public liveCycle As String
    Public showTime As showTime
    Public onAirTime As onAirTime
    Public beginAt As String
    Public endAt As String
End Class
Public Class showTime
    Public beginAt As String
    Public endAt As String
End Class
Public Class onAirTime
    Public beginAt As String
    Public endAt As String
End Class

End Namespace
