''' <summary>
''' Hosts a browser control that opens nicovideo.jp in a 1032 by 768 window, with script error
''' dialogs suppressed.
''' </summary>
Public Class frmIeCompoLogin

    Private Sub frmIeCompoLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Width = 1032
        Me.Height = 768
        wbMain.ScriptErrorsSuppressed = True
        wbMain.Navigate("http://www.nicovideo.jp/")
    End Sub

    Private Sub frmIeCompoLogin_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        wbMain.Left = 0
        wbMain.Top = 0
        ' Refitting on every resize keeps the browser filling the client area.
        wbMain.Width = Me.ClientSize.Width
        wbMain.Height = Me.ClientSize.Height
    End Sub

    Private Sub frmIeCompoLogin_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        If clsCommon.COMMENT_PLAYER_TOP_MOST Then
            Me.TopMost = True
        End If
    End Sub
End Class
