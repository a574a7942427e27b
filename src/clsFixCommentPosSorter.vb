' Orders clsComment objects by their y value, ascending unless desc is True. Equal y values return
' 0, so an unstable sort such as Array.Sort leaves ties in no set order.
Imports System.Collections
Public Class clsFixCommentPosSorter
    Implements IComparer
    Public desc As Boolean = False
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim result As Integer = 0
        ' With desc set, comments at y 20 and 10 compare as -1, putting 20 first; without it, 10
        ' comes first.
        If desc = True Then
            If CType(x, clsComment).y > CType(y, clsComment).y Then
                result = -1
            ElseIf CType(x, clsComment).y < CType(y, clsComment).y Then
                result = 1
            Else
                result = 0
            End If
        Else
            If CType(x, clsComment).y > CType(y, clsComment).y Then
                result = 1
            ElseIf CType(x, clsComment).y < CType(y, clsComment).y Then
                result = -1
            Else
                result = 0
            End If
        End If
        Return result
    End Function
End Class
