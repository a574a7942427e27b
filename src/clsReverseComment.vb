''' <summary>
''' Pairs a source clsComment with an optional alternative comment string, which is Nothing by
''' default.
''' </summary>
Public Class clsReverseComment
    Public forkComment As String = Nothing
    Public srcComment As clsComment
End Class
