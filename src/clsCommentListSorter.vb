Imports System.Collections
''' <summary>
''' Orders clsComment by one column of the comment lists (frmCommentList, frmSearchCommentList,
''' frmUserCommentList), which lay out: 0 none, 1 time (vpos), 2 comment, 3 comment no, 4 user id
''' (or nickname), 5 premium, 6 locale, 7 score, 8 post date, 9 fork, 10 nicoru, 11 command, 12
''' deleted, 13 count. The number columns compare by value; equal keys fall back to commentList's
''' order (clsVposSorter: vpos, then comment no), so rows keep their time order inside one key.
''' </summary>
Public Class clsCommentListSorter
    Implements IComparer
    Public columnIdx As Integer = 1
    Public desc As Boolean = False

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim c1 As clsComment = CType(x, clsComment)
        Dim c2 As clsComment = CType(y, clsComment)
        Dim result As Integer = 0
        Select Case columnIdx
            Case 2
                result = compareText(c1.comment, c2.comment)
            Case 3
                result = toNumber(c1.no).CompareTo(toNumber(c2.no))
            Case 4
                result = compareText(getUserName(c1.userId), getUserName(c2.userId))
            Case 5
                result = compareText(c1.premium, c2.premium)
            Case 6
                result = compareText(c1.locale, c2.locale)
            Case 7
                result = toNumber(c1.score).CompareTo(toNumber(c2.score))
            Case 8
                result = toNumber(c1.postDate).CompareTo(toNumber(c2.postDate))
            Case 9
                result = compareText(c1.fork, c2.fork)
            Case 10
                result = c1.nicoru.CompareTo(c2.nicoru)
            Case 11
                result = compareText(c1.mail, c2.mail)
            Case 12
                result = compareText(c1.deleted, c2.deleted)
            Case 13
                result = c1.commentCount.CompareTo(c2.commentCount)
        End Select
        If result = 0 Then
            result = New clsVposSorter().Compare(c1, c2)
        End If
        If desc Then
            result = -result
        End If
        Return result
    End Function

    ''' <summary>
    ''' The user column shows the nickname where one is set.
    ''' </summary>
    Private Function getUserName(ByVal userId As String) As String
        If userId IsNot Nothing AndAlso clsCommon.nickNameList.ContainsKey(userId) Then
            Return clsCommon.nickNameList(userId)
        End If
        Return userId
    End Function

    ''' <summary>
    ''' Nothing counts as empty.
    ''' </summary>
    Private Function compareText(ByVal s1 As String, ByVal s2 As String) As Integer
        If s1 Is Nothing Then s1 = ""
        If s2 Is Nothing Then s2 = ""
        Return String.Compare(s1, s2, StringComparison.CurrentCulture)
    End Function

    ''' <summary>
    ''' Comment no, score and unix post date by value, so "9" comes before "10"; an empty or
    ''' other value sorts before every number.
    ''' </summary>
    Private Function toNumber(ByVal s As String) As Double
        Dim d As Double
        If Double.TryParse(s, d) Then
            Return d
        End If
        Return Double.NegativeInfinity
    End Function
End Class
