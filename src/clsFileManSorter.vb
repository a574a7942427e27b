' Orders file-tree entries the way Explorer does, with runs of digits compared by value through
' StrCmpLogicalW, so "file9" comes before "file10". The Object overload takes TreeNodes, puts
' folders ahead of files and, with bNicoIdSort set, compares extracted ids instead of full names.
Imports System.Collections
'エクスプローラ風のソート
Public Class clsFileManSorter
    Implements IComparer(Of String)
    Implements IComparer
    'エクスプローラ風の並び替えのためのWin32 API
    Private Declare Unicode Function StrCmpLogicalW Lib "shlwapi.dll" (ByVal x As String, _
        ByVal y As String) As Integer
    Public bNicoIdSort As Boolean = False
    Public Function Compare(ByVal x As String, ByVal y As String) As Integer _
            Implements IComparer(Of String).Compare
        'Win32APIを呼ぶ
        Return StrCmpLogicalW(x, y)
    End Function
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
            Implements IComparer.Compare
        Dim result As Integer 'Return値
        Dim tree1 As TreeNode = DirectCast(x, TreeNode)
        Dim tree2 As TreeNode = DirectCast(y, TreeNode)
        ' The "1" prefix for folders and "2" prefix for files put folders first: a folder "zeta"
        ' becomes "1zeta" and sorts ahead of a file "2alpha". Tag is read late-bound and must
        ' expose isFolder.
        Dim str1 As String = tree1.Text
        Dim str2 As String = tree2.Text
        'ディレクトリのほうが前に来るようにする
        If tree1.Tag.isFolder Then
            str1 = "1" & str1
        Else
            str1 = "2" & str1
        End If
        If tree2.Tag.isFolder Then
            str2 = "1" & str2
        Else
            str2 = "2" & str2
        End If

        ' When clsDownloadUtil.getNicoIdFromString finds an id, it replaces the whole prefixed
        ' text, so that entry compares by id alone, without the folder prefix; an empty result
        ' keeps the prefixed name.
        If Me.bNicoIdSort = True Then
            Dim nicoId1 As String = clsDownloadUtil.getNicoIdFromString(str1)
            Dim nicoId2 As String = clsDownloadUtil.getNicoIdFromString(str2)
            If nicoId1.Length > 0 Then
                str1 = nicoId1
            End If
            If nicoId2.Length > 0 Then
                str2 = nicoId2
            End If
            'Win32APIを呼ぶ
            result = StrCmpLogicalW(str1, str2)
        Else
            result = Compare(str1, str2)
        End If
        Return result
    End Function 'Compare
End Class
