Imports Microsoft.Web.WebView2.Core
Imports Microsoft.Web.WebView2.WinForms

Public Class frmWebView2LoginNico
    'ログイン用WebView2ブラウザの準備
    Private wb As WebView2

    ''' <summary>
    ''' 画面がShownイベントが起こったタイミングでやること
    ''' </summary>
    Private Sub frmWebView2Login_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Follows the shared always-on-top setting so this window is not hidden behind a top-most
        ' comment player.
        If clsCommon.COMMENT_PLAYER_TOP_MOST = True Then
            Me.TopMost = True
        End If
    End Sub

    Private Sub adjust()
        ' Buttons sit 5px in from the bottom-right corner. The browser fills the rest: 681 - 23 -
        ' 5 - 5 = 648px high at the designer size.
        btnCancel.Left = Me.ClientSize.Width - btnCancel.Width - 5
        btnCancel.Top = Me.ClientSize.Height - btnCancel.Height - 5

        btnGetLoginSessionId.Left = btnCancel.Left - btnGetLoginSessionId.Width - 5
        btnGetLoginSessionId.Top = btnCancel.Top

        If wb IsNot Nothing Then
            wb.Left = 0
            wb.Top = 0
            wb.Width = Me.ClientSize.Width
            wb.Height = Me.ClientSize.Height - btnCancel.Height - 5 - 5
        End If


    End Sub

    ''' <summary>
    ''' 画面がリサイズされたタイミングで、位置調整する
    ''' </summary>
    Private Sub frmWebView2Login_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        adjust()
    End Sub

    ''' <summary>
    ''' キャンセル
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' WebView2による制御
    ''' </summary>
    Private Async Sub frmWebView2Login_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            'WebView2ブラウザの準備
            wb = New WebView2

            'WebView2の初期化
            Dim userDataFolder = clsCommon.CONFIG_FOLDER & "\WebView2"
            ' Does nothing if the folder already exists. Keeping the profile here lets the site's
            ' cookies survive between openings of this window.
            IO.Directory.CreateDirectory(userDataFolder)

            Dim env As CoreWebView2Environment = Await CoreWebView2Environment.CreateAsync(Nothing, userDataFolder)
            ' CoreWebView2 stays Nothing until this completes, and both Navigate and the cookie
            ' lookup depend on it.
            Await wb.EnsureCoreWebView2Async(env)

            ''ログイン用WebView2ブラウザの配置
            Me.Controls.Add(Me.wb)

            ''まずニコニコのトップページにナビゲートする。
            wb.CoreWebView2.Navigate("http://www.nicovideo.jp/")

            ' Earlier Resize events ran while wb was not yet created, so the browser gets its size
            ' only here.
            adjust()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' ログインセッションIDの取得
    ''' </summary>
    Private Async Sub btnGetLoginSessionId_Click(sender As Object, e As EventArgs) Handles btnGetLoginSessionId.Click
        Try
            'クリア
            clsCommon.NICO_USER_SESSION_ID_WEBVIEW2 = ""
            ' Clicking before initialization finishes makes this throw. The message is shown, and
            ' then the not-found message below is shown too.
            Dim cookies As List(Of CoreWebView2Cookie) = Await Me.wb.CoreWebView2.CookieManager.GetCookiesAsync("https://www.nicovideo.jp/")

            For Each c As CoreWebView2Cookie In cookies
                If c.Name = "user_session" Then
                    clsCommon.NICO_USER_SESSION_ID_WEBVIEW2 = c.Value
                    Exit For
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        If clsCommon.NICO_USER_SESSION_ID_WEBVIEW2 = "" Then
            MsgBox("ログインセッションIDが取得できませんでした。niconicoにログインしてください。")
        Else
            MsgBox("ログインセッションIDを取得しました。")
        End If
    End Sub

End Class
