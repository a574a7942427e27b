' datas wraps one data object carrying an Integer comments value.
Namespace NicoLiveJson
Public Class clsNicoJkJson

End Class
Public Class datas
    Public data As data
End Class
Public Class data
    Public comments As Integer
End Class
End Namespace
