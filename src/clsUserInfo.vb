' Looks up a user's nickname by id through one of two routes and stores it in nickName.
' getNickName_seiga reads it from an XML user-info response and reports failure only through its
' return value. getNickName logs in through clsCommon, downloads the user's page with the session
' cookie, loads it into an off-screen WebBrowser and cuts the name from the page title, showing a
' message box for each failure. Both return True only after nickName has been set.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Xml

Public Class clsUserInfo

    Public userId As String
    Public nickName As String

    ''' <summary>
    ''' Any failure in the request, in XML parsing or from a missing node returns False. The Finally
    ''' block still closes the reader and stream, each in its own Try so one failing close does not
    ''' skip the rest.
    ''' </summary>
    Public Function getNickName_seiga() As Boolean

        Dim st As Stream = Nothing
        Dim sr As StreamReader = Nothing

        Try

            Dim url As String = "http://seiga.nicovideo.jp/api/user/info?id=" & userId
            Dim res As HttpWebResponse = CType(WebRequest.Create(url).GetResponse, HttpWebResponse)

            st = res.GetResponseStream()
            sr = New StreamReader(st, Encoding.UTF8)
            Dim responseText As String = sr.ReadToEnd()

            Dim xml_document As XmlDocument = New XmlDocument
            xml_document.LoadXml(responseText)

            Dim root_node As XmlNode = xml_document.DocumentElement
            ' Takes the text of the first child of user/nickname under the root. A missing node
            ' throws and lands in the Catch.
            nickName = root_node.SelectSingleNode("user").SelectSingleNode("nickname").FirstChild.Value

            getNickName_seiga = True
        Catch ex As Exception
            getNickName_seiga = False
            ' Exit Function still runs the Finally block below.
            Exit Function
        Finally

            Try
                If sr IsNot Nothing Then sr.Close()
            Catch ex As Exception

            End Try
            Try
                If sr IsNot Nothing Then sr.Dispose()
            Catch ex As Exception

            End Try
            Try
                If st IsNot Nothing Then st.Close()
            Catch ex As Exception

            End Try
            Try
                If st IsNot Nothing Then st.Dispose()
            Catch ex As Exception

            End Try

        End Try

    End Function

    Public Function getNickName() As Boolean

        Try

            ' Only all-digit ids are looked up. Any other form is rejected with a message before
            ' any login or network work.
            If Not System.Text.RegularExpressions.Regex.IsMatch(userId, "^[0-9]+$", System.Text.RegularExpressions.RegexOptions.ECMAScript) Then

                Dim ret As MsgBoxResult = MsgBox("ユーザーIDが暗号化されています。", MsgBoxStyle.Critical, "エラー")
                Return False

            End If

            Dim st As Stream = Nothing
            Dim sr As StreamReader = Nothing

            Dim responseText As String = Nothing

            ' Login must leave a session cookie, because the user page is requested with it.
            clsCommon.login()

            If clsCommon.userSessionCookie Is Nothing Then
                Dim ret As MsgBoxResult = MsgBox("ログインエラー", MsgBoxStyle.Critical, "エラー")
                Return False
            End If

            ' Errors in this download are swallowed, leaving responseText as Nothing, and the
            ' parsing below goes ahead anyway.
            Try
                Dim url As String = "http://www.nicovideo.jp/user/" & userId
                Dim req As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
                req.UserAgent = clsCommon.getNicoNicoUserAgent()
                req.CookieContainer = clsCommon.userSessionCookie
                Dim res As HttpWebResponse = CType(req.GetResponse, HttpWebResponse)

                st = res.GetResponseStream()
                sr = New StreamReader(st, Encoding.UTF8)
                responseText = sr.ReadToEnd()
                ' The reader and stream are closed here on success and again in Finally, where
                ' each repeat close is wrapped in its own Try.
                sr.Close()
                sr.Dispose()

                st.Close()
                st.Dispose()

            Catch ex As Exception
            Finally
                Try
                    If sr IsNot Nothing Then sr.Close()
                Catch ex As Exception
                End Try
                Try
                    If sr IsNot Nothing Then sr.Dispose()
                Catch ex As Exception
                End Try
                Try
                    If st IsNot Nothing Then st.Close()
                Catch ex As Exception
                End Try
                Try
                    If st IsNot Nothing Then st.Dispose()
                Catch ex As Exception
                End Try
            End Try

            Dim tmpWebBrowser As System.Windows.Forms.WebBrowser = Nothing

            Try
                ' The HTML is written into a blank off-screen document so the browser works out
                ' the page title. Script errors are suppressed so no dialog appears.
                tmpWebBrowser = New System.Windows.Forms.WebBrowser
                tmpWebBrowser.ScriptErrorsSuppressed = True
                tmpWebBrowser.Navigate("about:blank")
                tmpWebBrowser.Document.OpenNew(True)
                tmpWebBrowser.Document.Write(responseText)
                ' The name is the title up to the last さん: a title "abcさんのページ" gives "abc". A
                ' title without さん makes LastIndexOf return -1, so Substring throws and the Catch
                ' shows a message and returns False.
                nickName = tmpWebBrowser.Document.Title.Substring(0, tmpWebBrowser.Document.Title.LastIndexOf("さん"))
            Catch ex As Exception
                Dim ret As MsgBoxResult = MsgBox("名前が解析できませんでした。ユーザーページを開いて確認してください。", MsgBoxStyle.Information, "確認")
                Return False
            Finally
                Try
                    ' Dispose runs on every path. If the browser was never created, the resulting
                    ' exception is ignored.
                    tmpWebBrowser.Dispose()
                    tmpWebBrowser = Nothing
                Catch ex As Exception
                End Try
            End Try

            Return True

        Catch ex As Exception
            ' Any other exception shows its message and returns False.
            Dim ret As MsgBoxResult = MsgBox(ex.Message, MsgBoxStyle.Critical, "エラー")
            Return False
        End Try

    End Function

End Class
