' Turns one XML chat element into a clsComment and, when it is accepted, registers it in the
' shared lists on clsCommon. The element's attributes fill the comment's fields in one pass.
' Comments outside the caller's date window, or deleted ones, can be rejected. Certain premium
' codes and slash-command prefixes then rewrite the text and set display flags. prevVote carries
' state between calls, so a vote start parsed earlier labels the percentages of a later vote
' result.
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Windows

Partial Public Class CommentPlayerWindow
    Inherits Window

    ''' <summary>
    ''' Set by the /vote start branch and read by /vote showresult, so it persists across calls on
    ''' this window. While it is Nothing, a result is built with an empty question and no
    ''' selections.
    ''' </summary>
    Dim prevVote As clsVote

    ''' <summary>
    ''' Fills the caller's comment object. It returns False for non-chat nodes, for dates outside
    ''' the window on network downloads, and for deleted comments when READ_DELETED_COMMENT is off.
    ''' On those early returns the comment is already partly filled, and maxNo and nickNameList may
    ''' already be updated. Otherwise it appends the comment to commentList and returns True.
    ''' </summary>
    Private Function loadCommentList(ByRef chatNode As Xml.XmlElement, ByRef comment As clsComment, _
                            ByVal maxDate As Long, bNicoComment As Boolean, bNetworkDownload As Boolean, ByVal lastVpos As Long, ByVal minDate As Long, ByVal bExtraComment As Boolean) As Boolean

        If chatNode.Name <> "chat" Then
            Return False
        End If
        ' The raw attribute collection is kept on the comment before any field is read from it.
        comment.attributes = chatNode.Attributes
        With chatNode
            Try
                ' If the vpos attribute is missing or not numeric, the conversion throws and vpos
                ' falls back to 0.
                comment.vpos = .GetAttribute("vpos")
            Catch ex As Exception
                comment.vpos = 0
            End Try
            ' lastVpos shifts the position by an offset: vpos 1500 with lastVpos 30000 becomes
            ' 31500.
            comment.vpos += lastVpos
            comment.no = .GetAttribute("no")
            comment.postDate = .GetAttribute("date")
            comment.dateUsec = .GetAttribute("date_usec")
            If bNicoComment = True Then
                Try
                    ' maxNo is tracked only for nico comments. A "no" value that cannot be
                    ' compared is ignored.
                    If comment.no > clsCommon.nicoInfo.maxNo Then
                        clsCommon.nicoInfo.maxNo = comment.no
                    End If
                Catch ex As Exception

                End Try
            End If
            If bNetworkDownload = True Then
                ' Only comments dated strictly between maxDate and minDate pass. With maxDate 100
                ' and minDate 200, date 150 is kept, while 100 and 200 are rejected.
                If comment.postDate <= maxDate Then
                    Return False
                End If
                If comment.postDate >= minDate Then
                    Return False
                End If
            End If
            ' The text normally sits in the first child node. An XmlElement's own Value is
            ' Nothing, and that case is turned into "" just below.
            If .FirstChild Is Nothing Then
                comment.comment = .Value
            Else
                comment.comment = .FirstChild.Value
            End If
            If comment.comment Is Nothing Then
                comment.comment = ""
            End If
            ' rawComment keeps the text before tab expansion and command rewrites. The fork script
            ' checks further down test rawComment, not the rewritten text.
            comment.rawComment = comment.comment
            ' Rows are counted on LF before tabs are expanded, so "a" & vbLf & "b" gives 2.
            comment.rows = Split(comment.comment, vbLf).Length
            comment.comment = comment.comment.Replace(vbTab, Space(4))
            ' user_id is preferred when present; otherwise the id attribute is used as the user
            ' id.
            If (Not .Attributes("user_id") Is Nothing) Then
                comment.userId = .GetAttribute("user_id")
            Else
                comment.userId = .GetAttribute("id")
            End If
            Dim userName As String = .GetAttribute("user_name")
            ' A non-empty user_name overwrites any earlier nickname for the same user id, so the
            ' latest one wins.
            If Not userName Is Nothing AndAlso userName.Length > 0 Then
                If clsCommon.nickNameList.ContainsKey(comment.userId) Then
                    clsCommon.nickNameList(comment.userId) = userName
                Else
                    clsCommon.nickNameList.Add(comment.userId, userName)
                End If
            End If
            comment.name = .GetAttribute("name")
            comment.premium = .GetAttribute("premium")
            comment.locale = .GetAttribute("locale")
            comment.anonymity = .GetAttribute("anonymity")
            comment.score = .GetAttribute("score")
            ' A missing or empty nicoru attribute becomes 0 instead of failing conversion.
            If .GetAttribute("nicoru") Is Nothing OrElse .GetAttribute("nicoru").Length = 0 Then
                comment.nicoru = 0
            Else
                comment.nicoru = .GetAttribute("nicoru")
            End If
            comment.fork = .GetAttribute("fork")
            comment.source = .GetAttribute("source")
            comment.thread = .GetAttribute("thread")
            comment.deleted = .GetAttribute("deleted")
            ' isMyPost is only assigned when the attribute has text; otherwise the caller's value
            ' is left as it was.
            If .GetAttribute("is_my_post") IsNot Nothing AndAlso
                .GetAttribute("is_my_post").Length <> 0 Then
                comment.isMyPost = .GetAttribute("is_my_post")
            End If
            comment.extraComment = bExtraComment
            comment.youtubeIconUrl = .GetAttribute("youtube_icon_url")
            comment.youtubeStickerUrl = .GetAttribute("youtube_sticker_url")
            comment.badgeImaegUrl = .GetAttribute("badge_image_url")
            comment.userIconBase64 = .GetAttribute("user_icon_base64")
            comment.headerPrimaryText = .GetAttribute("header_primary_text")
            ' The super chat, new sponsor, gift send, moderator, owner and verified flags each
            ' also set isPerm and isBSP. isBSP later adds the comment to bspCommentList.
            If .GetAttribute("youtube_super_chat") = "true" Then
                comment.isSuperChat = True
                comment.isPerm = True
                comment.isBSP = True
            End If
            If .GetAttribute("new_sponsor") = "true" Then
                comment.isNewSponsor = True
                comment.isPerm = True
                comment.isBSP = True
            End If
            If .GetAttribute("gift_send") = "true" Then
                comment.isGiftSend = True
                comment.isPerm = True
                comment.isBSP = True
            End If
            ' A received gift is shown with the sender name in front. If user_name is empty, the
            ' text simply starts with a space.
            If .GetAttribute("gift_recv") = "true" Then
                comment.isGiftRecv = True
                comment.comment = userName & " " & comment.comment
            End If
            ' Sponsor status sets only its own flag, not isPerm or isBSP.
            If .GetAttribute("sponsor") = "true" Then
                comment.isSponsor = True
            End If
            If .GetAttribute("moderator") = "true" Then
                comment.isModerator = True
                comment.isPerm = True
                comment.isBSP = True
            End If
            If .GetAttribute("owner") = "true" Then
                comment.isOwner = True
                comment.isPerm = True
                comment.isBSP = True
            End If
            If .GetAttribute("verified") = "true" Then
                comment.isVerified = True
                comment.isPerm = True
                comment.isBSP = True
            End If
            comment.amountText = .GetAttribute("amount_text")

            ' Runs are read from indexed attribute pairs starting at 0, with the text run added
            ' before the emoji run for each index. Reading stops at the first index that has
            ' neither. For example, yt_text_0, yt_emojiId_1 and yt_text_3 give two runs, and index
            ' 3 is never reached.
            For i As Integer = 0 To 100
                Dim existYtText As Boolean = False
                If .GetAttribute("yt_text_" & i) IsNot Nothing AndAlso .GetAttribute("yt_text_" & i).Length > 0 Then
                    Dim run As New clsRuns
                    run.text = .GetAttribute("yt_text_" & i)
                    comment.runs.Add(run)
                    existYtText = True
                End If
                If .GetAttribute("yt_emojiId_" & i) IsNot Nothing AndAlso .GetAttribute("yt_emojiId_" & i).Length > 0 Then
                    Dim run As New clsRuns
                    run.emojiId = .GetAttribute("yt_emojiId_" & i)
                    run.emojiUrl = .GetAttribute("yt_emojiUrl_" & i)
                    comment.runs.Add(run)
                    existYtText = True
                End If
                If existYtText = False Then
                    Exit For
                End If
            Next
            ' A non-empty deleted attribute marks the comment deleted. The comment is then dropped
            ' unless READ_DELETED_COMMENT is on.
            If comment.deleted IsNot Nothing AndAlso comment.deleted.Length > 0 Then
                comment.isDeleted = True
                If clsCommon.READ_DELETED_COMMENT = False Then Return False
            End If
            ' mail is read last, after the deleted check, so rejected deleted comments never get
            ' it.
            comment.mail = .GetAttribute("mail")
        End With

        ' Runs after mail is read and before the premium and slash-command rewrites below, so
        ' those rewrites act on whatever state it leaves.
        clsCommon.analyseCommentCommand(comment, False)
        '↓必ずコメントコマンドのanalyseの後
        If chatNode.GetAttribute("youtube_caption") = "true" Then
            comment.isYoutubeCaption = True
        End If

        ' Premium codes 24 and 25 are drawn at half opacity.
        If comment.premium = "24" OrElse comment.premium = "25" Then
            comment.opacity = 0.5
        End If
        ' For these premium codes the text is made permanent with a 15000 display time. Each <br>
        ' becomes CRLF, other tags are removed non-greedily, and a leading "/perm " is dropped.
        ' For example, "/perm hi<b>x</b>" becomes "hix". A non-empty name is then prefixed in 《》.
        If comment.premium = "2" OrElse comment.premium = "3" OrElse
            comment.premium = "6" OrElse comment.premium = "7" Then
            comment.isPerm = True

            comment.displayTime = 15000
            comment.comment = comment.comment.Replace("<br>", vbCrLf)
            comment.comment = Regex.Replace(comment.comment, "<.*?>", "")
            If comment.comment.StartsWith("/perm ") Then
                comment.comment = comment.comment.Substring("/perm ".Length)
            End If
            If Not comment.name Is Nothing AndAlso comment.name.Length > 0 Then
                comment.comment = "《" & comment.name & "》" & comment.comment
            End If
        End If
        ' The slash-command checks for premium 3 only match when no 《name》 prefix was added above.
        ' Fields are split on single spaces, and quoted fields keep their spaces. "/gift a b c d e
        ' f" becomes "c: f (+d)". With too few fields the index error is swallowed and the text
        ' stays as it was. isBSP is set in Finally either way.
        If comment.premium = "3" AndAlso comment.comment.StartsWith("/gift ") Then
            Try
                Dim stream As IO.Stream = New IO.MemoryStream(Encoding.UTF8.GetBytes(comment.comment))
                Dim parser As New FileIO.TextFieldParser(stream, System.Text.Encoding.UTF8)
                parser.TextFieldType = FileIO.FieldType.Delimited
                parser.SetDelimiters(" ")
                parser.TrimWhiteSpace = False

                Dim Fields() As String = parser.ReadFields
                parser.Close()
                stream.Close()
                comment.comment = Fields(3) & ": " & Fields(6) & " (+" & Fields(4) & ")"
            Catch ex As Exception
            Finally
                comment.isBSP = True
            End Try
        End If
        ' Only the "/emotion " prefix is removed; the rest of the text is kept as is.
        If comment.premium = "3" AndAlso comment.comment.StartsWith("/emotion ") Then
            Try
                comment.comment = comment.comment.Substring("/emotion ".Length)
            Catch ex As Exception
            Finally
                comment.isBSP = True
            End Try
        End If
        ' The first token after /quote becomes the text, shown small as info. It can be quoted, as
        ' in /quote "two words".
        If comment.premium = "3" AndAlso comment.comment.StartsWith("/quote ") Then
            Try
                Dim stream As IO.Stream = New IO.MemoryStream(Encoding.UTF8.GetBytes(comment.comment))
                Dim parser As New FileIO.TextFieldParser(stream, System.Text.Encoding.UTF8)
                parser.TextFieldType = FileIO.FieldType.Delimited
                parser.SetDelimiters(" ")
                parser.TrimWhiteSpace = False

                Dim Fields() As String = parser.ReadFields
                parser.Close()
                stream.Close()
                comment.comment = Fields(1)
                comment.isSmall = True
                comment.isNiconamaInfo = True
            Catch ex As Exception
            Finally
                comment.isBSP = True
            End Try
        End If
        ' Handled like /quote: the first token after the command is shown small as info.
        If comment.premium = "3" AndAlso comment.comment.StartsWith("/spi ") Then
            Try
                Dim stream As IO.Stream = New IO.MemoryStream(Encoding.UTF8.GetBytes(comment.comment))
                Dim parser As New FileIO.TextFieldParser(stream, System.Text.Encoding.UTF8)
                parser.TextFieldType = FileIO.FieldType.Delimited
                parser.SetDelimiters(" ")
                parser.TrimWhiteSpace = False

                Dim Fields() As String = parser.ReadFields
                parser.Close()
                stream.Close()
                comment.comment = Fields(1)
                comment.isSmall = True
                comment.isNiconamaInfo = True
            Catch ex As Exception
            Finally
                comment.isBSP = True
            End Try
        End If
        ' Like /quote, but the text is not marked small.
        If comment.premium = "3" AndAlso comment.comment.StartsWith("/cruise ") Then
            Try
                Dim stream As IO.Stream = New IO.MemoryStream(Encoding.UTF8.GetBytes(comment.comment))
                Dim parser As New FileIO.TextFieldParser(stream, System.Text.Encoding.UTF8)
                parser.TextFieldType = FileIO.FieldType.Delimited
                parser.SetDelimiters(" ")
                parser.TrimWhiteSpace = False

                Dim Fields() As String = parser.ReadFields
                parser.Close()
                stream.Close()
                comment.comment = Fields(1)
                comment.isNiconamaInfo = True
            Catch ex As Exception
            Finally
                comment.isBSP = True
            End Try
        End If
        ' The second token after /info becomes the text, with tags stripped. For example, /info 2
        ' "<b>hi</b>" gives "hi".
        If comment.premium = "3" AndAlso comment.comment.StartsWith("/info ") Then
            Try
                Dim stream As IO.Stream = New IO.MemoryStream(Encoding.UTF8.GetBytes(comment.comment))
                Dim parser As New FileIO.TextFieldParser(stream, System.Text.Encoding.UTF8)
                parser.TextFieldType = FileIO.FieldType.Delimited
                parser.SetDelimiters(" ")
                parser.TrimWhiteSpace = False

                Dim Fields() As String = parser.ReadFields
                parser.Close()
                stream.Close()
                comment.comment = Fields(2)
                comment.comment = Regex.Replace(comment.comment, "<.*?>", "")
                comment.isSmall = True
                comment.isNiconamaInfo = True
            Catch ex As Exception
            Finally
                comment.isBSP = True
            End Try
        End If
        ' A /uadpoint line keeps its text and is only shown small.
        If comment.premium = "2" AndAlso comment.comment.StartsWith("/uadpoint ") Then
            comment.isSmall = True
        End If
        ' The rest of the line is JSON read into nicoAdComment, and its message becomes the text.
        ' Because isBSP is set inside Try and not in Finally, a parse failure leaves the comment
        ' unflagged and unchanged.
        If comment.premium = "3" AndAlso comment.comment.StartsWith("/nicoad ") Then
            Try
                Dim stream As IO.MemoryStream = New IO.MemoryStream
                Dim writer As New IO.StreamWriter(stream)
                writer.Write(comment.comment.Substring("/nicoad ".Length))
                writer.Flush()
                ' The writer leaves the stream at its end, so it is rewound for the serializer to
                ' read from the start.
                stream.Position = 0
                Dim o As NicoJson.nicoAdComment = New Runtime.Serialization.Json.DataContractJsonSerializer(GetType(NicoJson.nicoAdComment)).ReadObject(stream)
                writer.Close()
                stream.Close()
                comment.comment = o.message
                comment.isSmall = True
                comment.isNiconamaInfo = True
                comment.isBSP = True
            Catch ex As Exception
            End Try
        End If
        ' This applies to any premium. The third token becomes the only command. "/press show red
        ' msg" gives "msg". "/press show red msg bob" gives "bob: msg". When the fifth token is
        ' "@", the sixth is used as the name instead.
        If comment.comment.StartsWith("/press show ") Then
            Try
                Dim stream As IO.Stream = New IO.MemoryStream(Encoding.UTF8.GetBytes(comment.comment))
                Dim parser As New FileIO.TextFieldParser(stream, Encoding.UTF8)
                parser.TextFieldType = FileIO.FieldType.Delimited
                parser.SetDelimiters(" ")
                parser.TrimWhiteSpace = False

                Dim Fields() As String = parser.ReadFields
                parser.Close()
                stream.Close()
                comment.cmds.Clear()
                comment.cmds.Add(Fields(2))
                If UBound(Fields) = 3 Then
                    comment.comment = Fields(3)
                ElseIf Fields(4) = "@" Then
                    comment.comment = Fields(5) & ": " & Fields(3)
                Else
                    comment.comment = Fields(4) & ": " & Fields(3)
                End If
            Catch ex As Exception
            Finally
                comment.isBSP = True
            End Try
        End If
        ' For `/farrecomment f123 red "hello"`, cmds becomes ["red", "123"]. The first three
        ' tokens and their three spaces (13+4+3+3 = 23 characters) are cut, giving "hello" in
        ' quotes, and the outer quote characters are then trimmed. This counting assumes the first
        ' three tokens are unquoted. isPerm is cleared even if the premium branch set it.
        If comment.comment.StartsWith("/farrecomment") Then
            Try
                Dim stream As IO.Stream = New IO.MemoryStream(Encoding.UTF8.GetBytes(comment.comment))
                Dim parser As New FileIO.TextFieldParser(stream, Encoding.UTF8)
                parser.TextFieldType = FileIO.FieldType.Delimited
                parser.SetDelimiters(" ")
                parser.TrimWhiteSpace = False

                Dim Fields() As String = parser.ReadFields
                parser.Close()
                stream.Close()
                comment.cmds.Clear()
                comment.cmds.Add(Fields(2))
                comment.cmds.Add(Fields(1).Substring("f".Length))
                comment.comment = comment.comment.Substring(Fields(0).Length + Fields(1).Length + Fields(2).Length + 3)
                comment.comment = comment.comment.Substring(1)
                comment.comment = comment.comment.Substring(0, comment.comment.Length - 1)
                comment.isFarreComment = True
                comment.isPerm = False
            Catch ex As Exception
            End Try
        End If
        ' Tags are stripped and the prefix is cut, so "/koukoku show2 abc" keeps a leading space:
        ' " abc". Commands are cleared and the text is placed at the bottom.
        If comment.comment.StartsWith("/koukoku show2") Then
            Try
                comment.cmds.Clear()
                comment.isShita = True
                comment.comment = Regex.Replace(comment.comment, "<.*?>", "")
                comment.comment = comment.comment.Substring("/koukoku show2".Length)
            Catch ex As Exception
            Finally
                comment.isBSP = True
            End Try
        End If

        If comment.comment.StartsWith("/telop") Then
            ' For show0 the third token becomes the text. Any other /telop has tags stripped and
            ' only "/telop" cut, so "/telop show x" becomes " show x".
            If comment.comment.StartsWith("/telop show0") Then
                Try
                    Dim stream As IO.Stream = New IO.MemoryStream(Encoding.UTF8.GetBytes(comment.comment))
                    Dim parser As New FileIO.TextFieldParser(stream, Encoding.UTF8)
                    parser.TextFieldType = FileIO.FieldType.Delimited
                    parser.SetDelimiters(" ")
                    parser.TrimWhiteSpace = False

                    Dim Fields() As String = parser.ReadFields
                    parser.Close()
                    stream.Close()
                    comment.comment = Fields(2)
                Catch ex As Exception
                Finally
                    comment.isBSP = True
                End Try
            Else
                Try
                    comment.cmds.Clear()
                    comment.isShita = True
                    comment.comment = Regex.Replace(comment.comment, "<.*?>", "")
                    comment.comment = comment.comment.Substring("/telop".Length)
                Catch ex As Exception
                Finally
                    comment.isBSP = True
                End Try
            End If
        End If
        ' Empty tokens from repeated spaces are skipped, and i counts only non-empty ones: 0 and 1
        ' are the command, 2 is the question, and later ones are choices. "/vote start Q A B"
        ' shows "Q", "1. A" and "2. B" on separate lines. The parsed vote is saved for a later
        ' result.
        If comment.comment.StartsWith("/vote start") Then
            Try
                Dim stream As IO.Stream = New IO.MemoryStream(Encoding.UTF8.GetBytes(comment.comment))
                Dim parser As New FileIO.TextFieldParser(stream, Encoding.UTF8)
                parser.TextFieldType = FileIO.FieldType.Delimited
                parser.SetDelimiters(" ")
                parser.TrimWhiteSpace = False

                Dim Fields() As String = parser.ReadFields
                parser.Close()
                stream.Close()
                Dim vote As New clsVote
                Dim i As Integer = 0
                For Each strFld As String In Fields
                    If strFld.Length > 0 Then
                        If i = 2 Then
                            vote.question = strFld
                        End If
                        If i > 2 Then
                            vote.selection.Add(strFld)
                        End If
                        i += 1
                    End If
                Next
                prevVote = vote
                comment.comment = vote.question & vbCrLf

                Dim num As Integer = 0
                For Each strSelect As String In vote.selection
                    num += 1
                    Dim s As String = num & ". " & strSelect
                    comment.comment &= s & vbCrLf
                Next
                comment.isVoteStart = True
            Catch ex As Exception
            End Try

        End If
        ' Every numeric token is taken as a choice's count, in order. Each percentage is its count
        ' divided by their total: counts 300 and 700 show 30.0% and 70.0%. The labels come from
        ' prevVote. If there are fewer counts than choices, the index error is swallowed and the
        ' text stays raw.
        If comment.comment.StartsWith("/vote showresult") Then
            Try
                Dim stream As IO.Stream = New IO.MemoryStream(Encoding.UTF8.GetBytes(comment.comment))
                Dim parser As New FileIO.TextFieldParser(stream, Encoding.UTF8)
                parser.TextFieldType = FileIO.FieldType.Delimited
                parser.SetDelimiters(" ")
                parser.TrimWhiteSpace = False

                Dim Fields() As String = parser.ReadFields
                parser.Close()
                stream.Close()
                Dim vote As New clsVote
                If Not prevVote Is Nothing Then
                    vote.question = prevVote.question
                    For Each s As String In prevVote.selection
                        If s.Length > 0 Then
                            vote.selection.Add(s)
                        End If
                    Next
                End If

                Dim pctotal As Integer = 0
                For Each strAns As String In Fields
                    If strAns.Length > 0 AndAlso IsNumeric(strAns) Then
                        vote.answer.Add(strAns)
                        pctotal += CInt(strAns)
                    End If
                Next

                For Each strAns As String In Fields
                    If strAns.Length > 0 AndAlso IsNumeric(strAns) Then
                        vote.answerPercent.Add(CInt(strAns) / pctotal)
                    End If
                Next

                Dim strResult As String = vote.question & vbCrLf

                Dim num As Integer = 0
                For Each strSelect As String In vote.selection
                    num += 1
                    Dim strNum As String = num & ". " & strSelect
                    Dim strPerCent As String = (vote.answerPercent(num - 1) * 100).ToString("##0.0") & "%"
                    strResult &= strNum & " (" & strPerCent & ")" & vbCrLf
                Next
                comment.comment = strResult
                ' Results reuse the vote-start flag; only /vote stop sets isVoteStop.
                comment.isVoteStart = True
            Catch ex As Exception
            End Try

        End If
        If comment.comment.StartsWith("/vote stop") Then
            comment.isVoteStop = True
        End If

        ' Any user id that is not all digits is flagged, and this includes an empty id.
        If Regex.IsMatch(comment.userId, "^[0-9]+$", RegexOptions.ECMAScript) = False Then
            comment.is184 = True
        End If

        ' The check uses the raw text, with a half-width or full-width @, but the script fields
        ' come from the rewritten text. Positions 1 to 5 give keyword, replacement, target, fork
        ' and condition, and missing positions keep their defaults. \n and \t in the replacement
        ' become LF and tab.
        If comment.fork = "1" Then
            If comment.rawComment.StartsWith("@置換") OrElse comment.rawComment.StartsWith("＠置換") Then
                Try
                    Dim fields() As String = getNicoscript(comment.comment)
                    Dim replaceComment As New clsReplaceComment
                    If fields.Length > 1 Then replaceComment.keyword = fields(1)
                    If fields.Length > 2 Then replaceComment.replaceComment = fields(2).Replace("\n", vbLf).Replace("\t", vbTab)
                    If fields.Length > 3 Then replaceComment.target = fields(3)
                    If fields.Length > 4 Then replaceComment.forkComment = fields(4)
                    If fields.Length > 5 Then replaceComment.condition = fields(5)
                    replaceComment.srcComment = comment
                    clsCommon.replaceCommentList.Add(replaceComment)
                Catch ex As Exception
                End Try
            End If
        End If
        If comment.fork = "1" Then
            ' A reverse script needs only its fork field, position 1, and keeps a reference to its
            ' source comment.
            If comment.rawComment.StartsWith("@逆") OrElse comment.rawComment.StartsWith("＠逆") Then
                Try
                    Dim fields() As String = getNicoscript(comment.comment)
                    Dim reverseComment As New clsReverseComment
                    If fields.Length > 1 Then reverseComment.forkComment = fields(1)
                    reverseComment.srcComment = comment
                    clsCommon.reverseCommentList.Add(reverseComment)
                Catch ex As Exception
                End Try
            End If
        End If
        ' Comments flagged by role, gift or command handling are also kept in a separate list.
        If comment.isBSP = True Then
            clsCommon.bspCommentList.Add(comment)
        End If

        ' The display time is set before the comment is added, and the counter of new comments
        ' grows by one per accepted comment.
        clsCommon.setCommentDisplayTime(comment)
        clsCommon.commentList.Add(comment)
        clsCommon.newCommentCnt += 1
        Return True
    End Function
End Class
