Imports System.Web

Public Class frmTranslate

    Public comment As clsComment

    Private Sub frmTranslate_Load(sender As Object, e As EventArgs) Handles Me.Load

        Me.wbMain.Dock = DockStyle.Fill

        ' comment must be set before showing; the text travels URL-encoded in the query string.
        Me.wbMain.Navigate("https://translate.google.co.jp/?hl=ja&sl=auto&tl=ja&text=" & HttpUtility.UrlEncode(Me.comment.comment) & "&op=translate")
    End Sub

End Class
