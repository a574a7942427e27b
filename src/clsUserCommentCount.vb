''' <summary>
''' Holds one user's comment count with id and nickname. clsUserCommentCountSorter ranks such
''' records for IComparer-based sorts.
''' </summary>
Public Class clsUserCommentCount
    Public userId As String
    Public nickName As String
    Public cnt As Integer
    ''' <summary>
    ''' Shallow copy; the fields are strings and an Integer, so the copy can be changed without
    ''' touching the original.
    ''' </summary>
    Public Function Clone() As clsUserCommentCount
        Return MemberwiseClone()
    End Function
End Class
Public Class clsUserCommentCountSorter
    Implements System.Collections.IComparer

    ''' <summary>
    ''' Orders by cnt descending, then userId ascending: cnt 5 comes before cnt 3, and with equal
    ''' counts "a" comes before "b". Both arguments must be clsUserCommentCount, or CType throws.
    ''' </summary>
    Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
        If CType(x, clsUserCommentCount).cnt > CType(y, clsUserCommentCount).cnt Then
            Return -1
        ElseIf CType(x, clsUserCommentCount).cnt < CType(y, clsUserCommentCount).cnt Then
            Return 1
        ElseIf CType(x, clsUserCommentCount).userId > CType(y, clsUserCommentCount).userId Then
            Return 1
        ElseIf CType(x, clsUserCommentCount).userId < CType(y, clsUserCommentCount).userId Then
            Return -1
        End If
        Return 0
    End Function
End Class
