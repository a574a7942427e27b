''' <summary>
''' Per-node data; clsFileManSorter reads isFolder from each TreeNode's Tag.
''' </summary>
Public Class clsNode
        Public isFolder As Boolean = False
        Public filePath As String = Nothing
        Public initExpand As Boolean = False
    End Class
