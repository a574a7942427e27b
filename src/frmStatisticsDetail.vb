' Shows one user's ID, nickname and count in a dialog and supplies a comparer for sorting ListView
' rows. The caller sets userId, nickName and cnt before showing the form, and Load copies them
' into the text boxes. OK writes the edited nickname into the shared clsCommon.nickNameList under
' userId. Other buttons fetch a nickname or open the user's page in a browser.
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.Text.RegularExpressions

''' <summary>
''' Column 2 sorts numerically in descending order, and every other column sorts as text in
''' ascending order.
''' </summary>
Public Class ListViewItemComparer
    Implements System.Collections.IComparer

    ''' <summary>
    ''' Index of the ListViewItem subitem to compare, so the index must exist on both items.
    ''' </summary>
    Private _column As Integer

    Public Sub New(ByVal col As Integer)
        _column = col
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
        Implements System.Collections.IComparer.Compare

        Dim itemx As ListViewItem = DirectCast(x, ListViewItem)
        Dim itemy As ListViewItem = DirectCast(y, ListViewItem)

        If _column = 2 Then
            Try
                ' Backslashes and commas are stripped before CInt, so "\1,200" against "950"
                ' compares 1200 > 950 and returns -1, putting the first item earlier.
                If CInt(itemx.SubItems(_column).Text.Replace("\", "").Replace(",", "")) > CInt(itemy.SubItems(_column).Text.Replace("\", "").Replace(",", "")) Then
                    return -1
                ElseIf CInt(itemx.SubItems(_column).Text.Replace("\", "").Replace(",", "")) = CInt(itemy.SubItems(_column).Text.Replace("\", "").Replace(",", "")) Then
                    return 0
                Else
                    return 1
                End If
            Catch ex As Exception
                ' Any text that fails to parse makes the pair count as equal instead of raising.
                return 0
            End Try
        Else
            Return String.Compare(itemx.SubItems(_column).Text, itemy.SubItems(_column).Text)
        End If
    End Function
End Class

Public Class frmStatisticsDetail
    ''' <summary>
    ''' These are read only in Load, so changing them later does not update the boxes.
    ''' </summary>
    public userId As String
    public nickName As String
    public cnt As Integer

    Private Sub frmStatisticsDetail_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ToolTip1.SetToolTip(btnOpenUserPage, "このユーザーのページを開く")
        ToolTip1.SetToolTip(btnGetNickName , "このユーザーの名前を取得する")

        txtUserId.Text = userId
        txtNickName.Text = nickName
        txtCommentCount.Text = CStr(cnt)
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' A blank or whitespace-only nickname removes the user's entry; anything else adds or
        ' replaces it.
        If txtNickName.Text.Trim.Length > 0 Then
            If clsCommon.nickNameList.ContainsKey(userId) Then
                clsCommon.nickNameList(userId) = txtNickName.Text
            Else
                clsCommon.nickNameList.Add(userId, txtNickName.Text)
            End If
        Else
            If clsCommon.nickNameList.ContainsKey(userId) Then
                clsCommon.nickNameList.Remove(userId)
            End If
        End If

        Me.Close
    End Sub

    Private Sub btnGetNickName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetNickName.Click
        Dim ui As New clsUserInfo()
        ui.userId = userId

        ' The text box changes only when the lookup succeeds, and nothing is stored until OK.
        If ui.getNickName Then
            txtNickName.Text = ui.nickName
        End If
    End Sub

    Private Sub frmStatisticsDetail_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        If clsCommon.COMMENT_LIST_TOP_MOST Then
            Me.TopMost = True
        End If
    End Sub

    Private Sub btnOpenUserPage_Click(sender As System.Object, e As System.EventArgs) Handles btnOpenUserPage.Click
        ' Only an all-digit ID builds the page URL; any other ID shows an error and stops.
        If Regex.IsMatch(userId, "^[0-9]+$", RegexOptions.ECMAScript) = False Then
            MsgBox("ユーザーIDが暗号化されています。", MsgBoxStyle.Critical, "エラー")
            Return
        End If

        Dim url As String = "http://www.nicovideo.jp/user/" & userId
        clsCommon.openWebBrowser(url)
    End Sub

    Private Sub btnOpenUserPageForYoutube_Click(sender As Object, e As EventArgs) Handles btnOpenUserPageForYoutube.Click
        Dim url As String = "https://www.youtube.com/channel/" & userId
        clsCommon.openWebBrowser(url)
    End Sub
End Class
