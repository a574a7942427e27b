''' <summary>
''' Orders clsComment objects by vpos and breaks ties by the numeric value of no; it returns 0 when
''' either no is Nothing or empty.
''' </summary>
Public Class clsVposSorter
    Implements IComparer
    Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
        If CType(x, clsComment).vpos > CType(y, clsComment).vpos Then
            Return 1
        ElseIf CType(x, clsComment).vpos < CType(y, clsComment).vpos Then
            Return -1
        Else
            Try
                If CType(x, clsComment).no IsNot Nothing AndAlso CType(x, clsComment).no.Length > 0 Then
                    If CType(y, clsComment).no IsNot Nothing AndAlso CType(y, clsComment).no.Length > 0 Then
                        ' Numbers are compared, not strings: with equal vpos, no "12" sorts after
                        ' "3". A non-numeric no makes CInt throw, and the Catch falls through to
                        ' return 0.
                        If CInt(CType(x, clsComment).no) > CInt(CType(y, clsComment).no) Then
                            Return 1
                        ElseIf CInt(CType(x, clsComment).no) < CInt(CType(y, clsComment).no) Then
                            Return -1
                        End If
                    End If
                End If
            Catch ex As Exception

            End Try
            Return 0
        End If
    End Function
End Class
