Imports Microsoft.Web.WebView2.Core
Imports Microsoft.Web.WebView2.WinForms
Imports System.Text

Public Class frmWebView2LoginYoutube


    Private wb As WebView2

    Private Sub frmWebView2Login_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        If COMMENT_PLAYER_TOP_MOST Then Me.TopMost = True


    End Sub

    Private Sub adjust()

        Me.btnCancel.Left = Me.ClientSize.Width - Me.btnCancel.Width - 5
        Me.btnCancel.Top = Me.ClientSize.Height - Me.btnCancel.Height - 5

        Me.btnGetLoginSessionId.Left = Me.btnCancel.Left - Me.btnGetLoginSessionId.Width - 5
        Me.btnGetLoginSessionId.Top = Me.btnCancel.Top

        ' Resize can fire before Load has created wb.
        If wb IsNot Nothing Then
            Me.wb.Left = 0
            Me.wb.Top = 0
            Me.wb.Width = Me.ClientSize.Width
            ' Leaves room for the button row plus two 5px margins, e.g. a 681 high client with 23
            ' high buttons gives 648.
            Me.wb.Height = Me.ClientSize.Height - Me.btnCancel.Height - 5 - 5

        End If

    End Sub


    Private Sub frmWebView2Login_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        adjust()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Async Sub frmWebView2Login_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try

            wb = New WebView2

            Dim configFolder As String = CONFIG_FOLDER & "\WebView2"

            System.IO.Directory.CreateDirectory(configFolder)

            ' A user data folder under the config folder keeps the sign-in cookies for later runs.
            Dim env As CoreWebView2Environment = Await CoreWebView2Environment.CreateAsync(Nothing, configFolder)

            ' wb.CoreWebView2 stays Nothing until this completes.
            Await wb.EnsureCoreWebView2Async(env)


            Me.Controls.Add(wb)

            wb.CoreWebView2.Navigate("https://www.youtube.com/")

            adjust()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Async Sub btnGetLoginSessionId_Click(sender As Object, e As EventArgs) Handles btnGetLoginSessionId.Click


        ' Cleared first so any failure below ends in the not-obtained message.
        YOUTUBE_USER_SESSION_ID_WEBVIEW2 = ""

        Try


            Dim sessionId As String = ""

            ' https://stackoverflow.com/questions/54440734/webview2-cookie-presence
            '　GetCookiesAsync(Optional uri As String = Nothing) As System.Threading.Tasks.Task(Of System.Collections.Generic.List(Of Microsoft.Web.WebView2.Core.CoreWebView2Cookie))
            'を使ってクッキーのリストを取得できる。

            Dim cookie As System.Collections.Generic.List(Of CoreWebView2Cookie) = Await wb.CoreWebView2.CookieManager.GetCookiesAsync("https://www.youtube.com/")

            For Each c As CoreWebView2Cookie In cookie

                ' Builds a Cookie header string, e.g. "A=1;B=2;".
                sessionId &= c.Name & "=" & c.Value & ";"

            Next

            YOUTUBE_USER_SESSION_ID_WEBVIEW2 = sessionId

            ' Not awaited, so the message below can appear before the file is written.
            Me.saveYoutubeCookieFilePath()

        Catch ex As Exception
            MsgBox(ex.Message)

        End Try

        If YOUTUBE_USER_SESSION_ID_WEBVIEW2 = "" Then
            MsgBox("ログインセッションIDが取得できませんでした。Youtubeにログインしてください。")
        Else

            MsgBox("ログインセッションIDを取得しました。")

        End If

    End Sub

    ''' <summary>
    ''' Fetches the cookies again and writes one line per cookie with tab-separated domain,
    ''' HttpOnly, path, Secure, expiry, name and value.
    ''' </summary>
    Private Async Sub saveYoutubeCookieFilePath()

        Try

            Dim sessionId As String = ""

            Dim cookie As List(Of CoreWebView2Cookie) = Await wb.CoreWebView2.CookieManager.GetCookiesAsync("https://www.youtube.com/")

            For Each c As CoreWebView2Cookie In cookie

                sessionId &= c.Domain & vbTab & c.IsHttpOnly & vbTab & c.Path & vbTab & c.IsSecure & vbTab & c.Expires & vbTab & c.Name & vbTab & c.Value & vbLf


            Next

            Dim cookieFilePath As String = clsCommon.getYoutubeCookieFilePath

            ' False overwrites any earlier file; text is written as Shift_JIS.
            Dim sw As System.IO.StreamWriter = New System.IO.StreamWriter(cookieFilePath, False, System.Text.Encoding.GetEncoding("shift_jis"))

            sw.Write(sessionId)

            sw.Close()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

End Class
