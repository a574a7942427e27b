Imports System.Collections
'プレイリストのソート（ファイル名順／ニコニコ動画ID順）
Public Class clsFileNameSorter
    Implements IComparer

    ''' <summary>
    ''' エクスプローラ風の並び（大文字小文字を区別せず、数字の並びは数の大きさで比べる）
    ''' </summary>
    Private Shared ReadOnly nameComparer As New NaturalSort.Extension.NaturalSortComparer(StringComparison.OrdinalIgnoreCase)

    ''' <summary>
    ''' When True, file names that yield a nico id are compared by that id alone.
    ''' </summary>
    Public bNicoIdSort As Boolean = False
    Public bNicoIdSortAscending As Boolean = True
    Public bFileNameSortAscending As Boolean = True

    ''' <summary>
    ''' Items must be clsPlayList. They sort by the file name of movieFilePath, or with bNicoIdSort
    ''' by the nico id in it (a name without an id keeps its name).
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim str1 As String = System.IO.Path.GetFileName(CType(x, clsPlayList).movieFilePath)
        Dim str2 As String = System.IO.Path.GetFileName(CType(y, clsPlayList).movieFilePath)
        Dim result As Integer
        If Me.bNicoIdSort = True Then
            Dim nicoId1 As String = clsDownloadUtil.getNicoIdFromString(str1)
            Dim nicoId2 As String = clsDownloadUtil.getNicoIdFromString(str2)
            If nicoId1.Length > 0 Then
                str1 = nicoId1
            End If
            If nicoId2.Length > 0 Then
                str2 = nicoId2
            End If
            result = nameComparer.Compare(str1, str2)
            If Not bNicoIdSortAscending Then result = -result
        Else
            result = nameComparer.Compare(str1, str2)
            If Not bFileNameSortAscending Then result = -result
        End If
        Return result
    End Function
End Class
