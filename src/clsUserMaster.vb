' Holds a user's id, nickname and colour. clsUserSorter orders such records by id.
Imports System.Drawing
Imports System.Windows.Media

Public Class clsUserMaster

    Public userId As String = ""
    Public nickName As String = ""
    ''' <summary>
    ''' Nothing gives the default Color value, Color.Empty.
    ''' </summary>
    Public userColor As System.Drawing.Color = Nothing

End Class
Public Class clsUserSorter
    Implements System.Collections.IComparer
    ''' <summary>
    ''' Shorter ids come first, and ids of equal length compare as text, so numeric ids sort by
    ''' value: "99" comes before "100".
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare

        If CType(x, clsUserMaster).userId.Length > CType(y, clsUserMaster).userId.Length Then
            Return 1
        ElseIf CType(x, clsUserMaster).userId.Length < CType(y, clsUserMaster).userId.Length Then
            Return -1
        ElseIf CType(x, clsUserMaster).userId > CType(y, clsUserMaster).userId Then
            Return 1
        ElseIf CType(x, clsUserMaster).userId < CType(y, clsUserMaster).userId Then
            Return -1
        End If

        Return 0
    End Function
End Class
