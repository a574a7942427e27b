' Orders clsPlayList entries by the last write time of each movieFilePath: oldest first when
' bAscending is True, newest first otherwise. Each comparison reads both times from disk.
Imports System.Collections
Public Class clsFileUpdateDateSorter
    Implements IComparer

    Public bAscending As Boolean = True
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        ' Stays 0 when both times are equal, since neither branch assigns that case.
        Dim result As Integer

        Dim tree1 As clsPlayList = CType(x, clsPlayList)
        Dim tree2 As clsPlayList = CType(y, clsPlayList)
        ' For a missing file, GetLastWriteTime returns the earliest time it can report, so that
        ' entry sorts as oldest.
        Dim dt1 As System.DateTime = System.IO.File.GetLastWriteTime(tree1.movieFilePath)
        Dim dt2 As System.DateTime = System.IO.File.GetLastWriteTime(tree2.movieFilePath)
        If bAscending = True Then
            If System.DateTime.Compare(dt1, dt2) > 0 Then
                result = 1
            ElseIf System.DateTime.Compare(dt1, dt2) < 0 Then
                result = -1
            End If
        Else
            If System.DateTime.Compare(dt1, dt2) < 0 Then
                result = 1
            ElseIf System.DateTime.Compare(dt1, dt2) > 0 Then
                result = -1
            End If
        End If
        Return result
    End Function 'Compare
End Class
