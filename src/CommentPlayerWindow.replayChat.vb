' Turns one page of replay live-chat JSON into the comment XML that the player loads.
' getReplayChatAnalyse walks each replay action and reads the added chat item in its first nested
' action. It fills a clsComment from whichever renderer is present: plain text, paid message, paid
' sticker, membership, gift purchase or gift redemption. Each comment becomes a chat element whose
' attributes carry flags, colour, icon URLs and indexed text and emoji runs, with the flattened
' text as its body. Author names go into the shared clsCommon.nickNameList and
' clsCommon.newCommentCnt counts every element built, before the finished packet goes to
' loadCommentXml in one call.
Imports System.Net.Sockets
Imports System.Runtime.Serialization.Json
Imports System.Web.HttpUtility
Imports System.Windows.Media.Animation
Imports System.Xml

Partial Public Class CommentPlayerWindow
    Inherits System.Windows.Window

#Region "getReplayChatAnalyse"
    ''' <summary>
    ''' Runs once per parsed response and returns nothing; its only effects are the loadCommentXml
    ''' call, the shared nickname table, the shared counter and mainWindow.loadingMessage. Actions
    ''' are handled in the order given, so elements keep the response's order inside the packet.
    ''' When no action yields a comment, nothing is loaded and the loading message is left alone.
    ''' </summary>
    Private Sub getReplayChatAnalyse(ByVal o As YoutubeLiveReplayChatJson.response)

        ' Holds the built chat elements until the loop ends, so the packet root is only created
        ' and appended when there is at least one element to put in it.
        Dim comments As New List(Of XmlElement)
        ' Every chat element is created through this one document, so the elements can later be
        ' appended to the root created from the same document.
        Dim xmlDoc As New XmlDocument

        ' The declaration lives only in this document; the string later taken from root.OuterXml
        ' covers the packet element alone and does not carry it.
        xmlDoc.AppendChild(xmlDoc.CreateXmlDeclaration("1.0", "UTF-8", Nothing))

        ' Visits every action of the continuation once; a response with zero actions skips the
        ' loop entirely and leads to no load.
        For i As Integer = 0 To o.continuationContents.liveChatContinuation.actions.Count - 1

            ' Any exception inside one action ends only that action: the empty Catch discards it,
            ' no element is added, the counter is not raised, and the loop goes on with the next
            ' action. Everything below dereferences long property chains, so an absent object
            ' anywhere in them ends up here.
            Try

                ' Only the first entry of the nested actions list is read; further entries in the
                ' same replay action are never looked at. Replay actions that do not add a chat
                ' item are skipped, and an empty nested list throws and is dropped by the Catch.
                If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction Is Nothing Then
                    Continue For
                End If


                ' Stays Nothing unless one of the renderer blocks below builds a comment. The
                ' blocks are separate If statements, not an If/ElseIf chain, so if an item carried
                ' more than one renderer the later block would replace the earlier comment.
                Dim commentData As clsComment = Nothing

                ' Plain chat message; the comment is only created when the message object exists.
                If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatTextMessageRenderer IsNot Nothing Then
                    If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatTextMessageRenderer.message IsNot Nothing Then
                        ' A fresh comment per action, so every flag written to the XML later keeps
                        ' the clsComment default unless one of these blocks sets it.
                        commentData = New clsComment

                        ' The message arrives either as a list of runs, each holding text or an
                        ' emoji, or as a single simpleText; the two paths fill rawComment and runs
                        ' differently.
                        If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatTextMessageRenderer.message.runs IsNot Nothing Then

                            ' Flattened plain-text form of the message, built alongside the
                            ' structured run list so the element ends up with both a body text and
                            ' per-run attributes.
                            Dim commentText As String = ""

                            ' Runs are visited in order, so commentText and commentData.runs both
                            ' keep the order in which text and emoji appear in the message.
                            For nI As Integer = 0 To o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatTextMessageRenderer.message.runs.Count - 1

                                ' A source run may hold text, an emoji, or both; each part found
                                ' produces its own clsRuns entry, with the text entry added first.
                                If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatTextMessageRenderer.message.runs(nI).text IsNot Nothing Then
                                    commentText &= o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatTextMessageRenderer.message.runs(nI).text

                                    Dim r As New clsRuns
                                    r.text = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatTextMessageRenderer.message.runs(nI).text

                                    commentData.runs.Add(r)
                                End If

                                ' Emoji runs contribute their shortcut to the flat text, and their
                                ' id and image URL to a structured run.
                                If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatTextMessageRenderer.message.runs(nI).emoji IsNot Nothing Then
                                    If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatTextMessageRenderer.message.runs(nI).emoji.shortcuts IsNot Nothing Then

                                        ' Because of the Exit For below, this loop runs at most
                                        ' once: only the first shortcut is appended and only one
                                        ' emoji run is added, even when the emoji lists several.
                                        ' With shortcuts ':a:' and ':b:' the text gains ':a:'
                                        ' only.
                                        For ni2 As Integer = 0 To o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatTextMessageRenderer.message.runs(nI).emoji.shortcuts.Count - 1
                                            commentText &= o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatTextMessageRenderer.message.runs(nI).emoji.shortcuts(ni2)

                                            Dim r As New clsRuns
                                            ' The emoji id is copied as given; the image URL is
                                            ' filled in just below.
                                            r.emojiId = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatTextMessageRenderer.message.runs(nI).emoji.emojiId
                                            If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatTextMessageRenderer.message.runs(nI).emoji.image IsNot Nothing Then
                                                ' Each pass overwrites emojiUrl, so the last
                                                ' thumbnail in the list is the one kept; with an
                                                ' empty thumbnail list the URL keeps its clsRuns
                                                ' default.
                                                For ni3 As Integer = 0 To o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatTextMessageRenderer.message.runs(nI).emoji.image.thumbnails.Count - 1
                                                    r.emojiUrl = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatTextMessageRenderer.message.runs(nI).emoji.image.thumbnails(ni3).url
                                                Next
                                            End If

                                            commentData.runs.Add(r)

                                            Exit For
                                        Next

                                    End If
                                End If

                            Next

                            ' Body text for the element; for example, a text run 'hello ' followed
                            ' by an emoji with shortcut ':wave:' gives 'hello :wave:', while runs
                            ' holds two entries.
                            commentData.rawComment = commentText

                        Else
                            ' simpleText path: the body is taken directly and runs stays empty, so
                            ' the element gets no yt_* attributes.
                            commentData.rawComment = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatTextMessageRenderer.message.simpleText

                        End If

                    End If

                    ' isSponsor becomes True only when a badge carries a custom thumbnail, so a
                    ' list that holds only moderator, owner or verified badges leaves it False.
                    If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatTextMessageRenderer.authorBadges IsNot Nothing Then
                        ' Each badge is checked in turn; every flag below is only ever set to
                        ' True, never back to False, so the order of badges does not change the
                        ' flags.
                        For Each badge In o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatTextMessageRenderer.authorBadges

                            If badge.liveChatAuthorBadgeRenderer IsNot Nothing Then

                                If badge.liveChatAuthorBadgeRenderer.icon IsNot Nothing Then

                                    ' Only these three icon types are recognised; any other icon
                                    ' type leaves the comment unchanged.
                                    Select Case badge.liveChatAuthorBadgeRenderer.icon.iconType

                                        Case "MODERATOR"
                                            ' All three recognised roles write the same colour
                                            ' string into mail, so an author holding several of
                                            ' these badges ends with that colour either way.
                                            commentData.isModerator = True
                                            commentData.mail = "#5f84f1"

                                        Case "OWNER"
                                            commentData.isOwner = True
                                            commentData.mail = "#5f84f1"

                                        Case "VERIFIED"
                                            commentData.isVerified = True
                                            commentData.mail = "#5f84f1"

                                    End Select

                                End If

                                ' A custom thumbnail is checked independently of the icon, so a
                                ' single badge can set both a role flag and the sponsor flag.
                                If badge.liveChatAuthorBadgeRenderer.customThumbnail IsNot Nothing Then
                                    commentData.isSponsor = True
                                    If badge.liveChatAuthorBadgeRenderer.customThumbnail.thumbnails IsNot Nothing Then
                                        For ni As Integer = 0 To badge.liveChatAuthorBadgeRenderer.customThumbnail.thumbnails.Count - 1
                                            ' Overwritten for each thumbnail and for each
                                            ' qualifying badge, so the last URL of the last such
                                            ' badge is the one written as badge_image_url.
                                            commentData.badgeImaegUrl = badge.liveChatAuthorBadgeRenderer.customThumbnail.thumbnails(ni).url
                                        Next
                                    End If

                                End If

                            End If

                        Next
                    End If
                    ' timestampUsec is in microseconds; dividing by 1000 twice gives seconds as a
                    ' Double, and CLng rounds to the nearest whole second, with halves going to
                    ' the even number: 2,500,000 gives 2 and 3,500,000 gives 4.
                    commentData.postDate = CLng(o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatTextMessageRenderer.timestampUsec / 1000 / 1000)
                    ' The channel id is the key into the nickname table and is also written as the
                    ' user_id attribute.
                    commentData.userId = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatTextMessageRenderer.authorExternalChannelId

                    ' Keeps clsCommon.nickNameList current: an existing entry is overwritten with
                    ' the name in this message, so the latest name seen for a channel wins, and a
                    ' channel not yet known is added. Without an authorName the table is left as
                    ' it was for that channel.
                    If clsCommon.nickNameList.ContainsKey(commentData.userId) = True Then
                        If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatTextMessageRenderer.authorName IsNot Nothing Then
                            clsCommon.nickNameList(commentData.userId) = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatTextMessageRenderer.authorName.simpleText
                        End If
                    Else
                        If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatTextMessageRenderer.authorName IsNot Nothing Then
                            clsCommon.nickNameList.Add(commentData.userId, o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatTextMessageRenderer.authorName.simpleText)
                        End If
                    End If

                    ' videoOffsetTimeMsec is the position within the video in milliseconds;
                    ' dividing by 10 expresses it in hundredths of a second, so 12,340 ms gives
                    ' 1234. The comment is placed by this offset, not by its post time.
                    commentData.vpos = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.videoOffsetTimeMsec / 10

                    ' One-based loop reading index a - 1; each pass overwrites the URL, so the
                    ' last author photo thumbnail is kept, and an empty list leaves youtubeIconUrl
                    ' at its default.
                    For a As Integer = 1 To o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatTextMessageRenderer.authorPhoto.thumbnails.Count
                        commentData.youtubeIconUrl = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatTextMessageRenderer.authorPhoto.thumbnails(a - 1).url
                    Next


                End If


                ' Paid message: the purchase amount and the optional message are combined into one
                ' body and one run list.
                If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidMessageRenderer IsNot Nothing Then

                    commentData = New clsComment
                    ' isSuperChat is written out as the youtube_super_chat attribute.
                    commentData.isSuperChat = True

                    Dim cT As String = ""
                    ' When the amount text is present it starts both the body and the run list, so
                    ' it is always run 0.
                    If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidMessageRenderer.purchaseAmountText IsNot Nothing Then
                        cT &= o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidMessageRenderer.purchaseAmountText.simpleText
                        ' amountText keeps the amount apart from the body for the amount_text
                        ' attribute.
                        commentData.amountText = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidMessageRenderer.purchaseAmountText.simpleText

                        Dim run As New clsRuns
                        run.text = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidMessageRenderer.purchaseAmountText.simpleText
                        commentData.runs.Add(run)

                    End If
                    If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidMessageRenderer.message IsNot Nothing Then
                        If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidMessageRenderer.message.runs IsNot Nothing Then

                            ' A single-space run is inserted only when an amount run already
                            ' exists and the message has at least one run. For amount '$5.00' and
                            ' message 'thanks' the body is '$5.00 thanks' and runs holds '$5.00',
                            ' ' ', 'thanks'; without an amount no leading space appears.
                            If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidMessageRenderer.message.runs.Count > 0 AndAlso commentData.runs.Count > 0 Then
                                cT &= " "

                                Dim run As New clsRuns
                                run.text = " "
                                commentData.runs.Add(run)
                            End If

                            ' Same run handling as the plain message: a text run and at most one
                            ' emoji run per source run, in source order.
                            For nI As Integer = 0 To o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidMessageRenderer.message.runs.Count - 1

                                If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidMessageRenderer.message.runs(nI).text IsNot Nothing Then
                                    cT &= o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidMessageRenderer.message.runs(nI).text

                                    Dim run As New clsRuns
                                    run.text = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidMessageRenderer.message.runs(nI).text
                                    commentData.runs.Add(run)
                                End If

                                If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidMessageRenderer.message.runs(nI).emoji IsNot Nothing Then
                                    If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidMessageRenderer.message.runs(nI).emoji.shortcuts IsNot Nothing Then
                                        ' The Exit For below limits this to the first shortcut and
                                        ' a single emoji run.
                                        For ni2 As Integer = 0 To o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidMessageRenderer.message.runs(nI).emoji.shortcuts.Count - 1
                                            cT &= o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidMessageRenderer.message.runs(nI).emoji.shortcuts(ni2)

                                            Dim run As New clsRuns
                                            run.emojiId = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidMessageRenderer.message.runs(nI).emoji.emojiId
                                            If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidMessageRenderer.message.runs(nI).emoji.image IsNot Nothing Then
                                                ' Each pass overwrites the URL, so the last
                                                ' thumbnail is kept.
                                                For ni3 As Integer = 0 To o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidMessageRenderer.message.runs(nI).emoji.image.thumbnails.Count - 1
                                                    run.emojiUrl = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidMessageRenderer.message.runs(nI).emoji.image.thumbnails(ni3).url
                                                Next
                                            End If

                                            commentData.runs.Add(run)

                                            Exit For
                                        Next
                                    End If
                                End If

                            Next

                        Else
                            ' On the simpleText path the text is appended straight after the
                            ' amount with no separator, and no run is added for it.
                            cT &= o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidMessageRenderer.message.simpleText
                        End If
                    End If

                    ' Set unconditionally, so a paid message with neither amount nor message gets
                    ' an empty body rather than Nothing.
                    commentData.rawComment = cT

                    ' Microseconds to whole seconds, rounded by CLng as for plain messages.
                    commentData.postDate = CLng(o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidMessageRenderer.timestampUsec / 1000 / 1000)
                    commentData.userId = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidMessageRenderer.authorExternalChannelId

                    ' Same nickname rule as plain messages: the latest name seen for the channel
                    ' replaces any earlier one.
                    If clsCommon.nickNameList.ContainsKey(commentData.userId) = True Then
                        If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidMessageRenderer.authorName IsNot Nothing Then
                            clsCommon.nickNameList(commentData.userId) = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidMessageRenderer.authorName.simpleText
                        End If
                    Else
                        If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidMessageRenderer.authorName IsNot Nothing Then
                            clsCommon.nickNameList.Add(commentData.userId, o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidMessageRenderer.authorName.simpleText)
                        End If
                    End If

                    ' Milliseconds into the video divided by 10, giving hundredths of a second as
                    ' for plain messages.
                    commentData.vpos = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.videoOffsetTimeMsec / 10

                    ' The count is read once into size; the loop keeps the last author photo URL.
                    Dim size As Integer = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidMessageRenderer.authorPhoto.thumbnails.Count
                    For a As Integer = 1 To size
                        commentData.youtubeIconUrl = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidMessageRenderer.authorPhoto.thumbnails(a - 1).url
                    Next

                    ' Only bodyBackgroundColor decides mail for paid messages; other colours in
                    ' the renderer are not read.
                    If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidMessageRenderer.bodyBackgroundColor IsNot Nothing Then

                        ' The colour arrives as a number; CLng makes it a Long so the mask and Hex
                        ' work on its integer bits.
                        Dim superColor As Long = CLng(o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidMessageRenderer.bodyBackgroundColor)
                        ' Keeps the low 24 bits and discards everything above them; for example
                        ' &HFF1E88E5 (4280191205) becomes &H1E88E5.
                        superColor = superColor And &HFFFFFF
                        ' Hex gives uppercase digits without leading zeros, so PadLeft restores
                        ' six digits: &H1E88E5 gives '#1E88E5', while &H0000FF gives Hex 'FF' and
                        ' then '#0000FF'.
                        commentData.mail = "#" + Hex(superColor).PadLeft(6, "0"c)
                    End If


                End If


                ' Paid sticker: built like a paid message, but the message text goes only into the
                ' body; no runs are added, so the element carries no yt_* attributes and the
                ' amount is not a run.
                If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidStickerRenderer IsNot Nothing Then
                    commentData = New clsComment
                    commentData.isSuperChat = True

                    Dim cT As String = ""
                    If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidStickerRenderer.purchaseAmountText IsNot Nothing Then
                        ' Plain assignment rather than append, which has the same effect here
                        ' because cT was just set to an empty string.
                        cT = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidStickerRenderer.purchaseAmountText.simpleText
                        commentData.amountText = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidStickerRenderer.purchaseAmountText.simpleText

                    End If
                    If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidStickerRenderer.message IsNot Nothing Then
                        If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidStickerRenderer.message.runs IsNot Nothing Then
                            ' A space separates amount and message only when an amount was stored;
                            ' with no amount the message text starts the body.
                            If cT.Length > 0 Then
                                cT &= " "
                            End If
                            For nI As Integer = 0 To o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidStickerRenderer.message.runs.Count - 1
                                ' Only each run's text is appended; emoji shortcuts are not read
                                ' for stickers.
                                cT &= o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidStickerRenderer.message.runs(nI).text
                            Next
                        Else
                            If cT.Length > 0 Then
                                cT &= " "
                            End If
                            cT &= o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidStickerRenderer.message.simpleText
                        End If
                    End If
                    ' The body is an empty string when neither amount nor message is present.
                    commentData.rawComment = cT

                    ' Microseconds to whole seconds, rounded by CLng.
                    commentData.postDate = CLng(o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidStickerRenderer.timestampUsec / 1000 / 1000)
                    commentData.userId = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidStickerRenderer.authorExternalChannelId

                    If clsCommon.nickNameList.ContainsKey(commentData.userId) = True Then
                        If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidStickerRenderer.authorName IsNot Nothing Then
                            clsCommon.nickNameList(commentData.userId) = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidStickerRenderer.authorName.simpleText
                        End If
                    Else
                        If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidStickerRenderer.authorName IsNot Nothing Then
                            clsCommon.nickNameList.Add(commentData.userId, o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidStickerRenderer.authorName.simpleText)
                        End If
                    End If

                    ' Milliseconds into the video divided by 10, as for the other renderers.
                    commentData.vpos = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.videoOffsetTimeMsec / 10

                    Dim size As Integer = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidStickerRenderer.authorPhoto.thumbnails.Count
                    For a As Integer = 1 To size
                        commentData.youtubeIconUrl = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidStickerRenderer.authorPhoto.thumbnails(a - 1).url
                    Next

                    ' size is reused for the sticker image; the last sticker thumbnail becomes
                    ' youtubeStickerUrl, which only this block sets.
                    size = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidStickerRenderer.sticker.thumbnails.Count
                    For a As Integer = 1 To size
                        commentData.youtubeStickerUrl = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidStickerRenderer.sticker.thumbnails(a - 1).url
                    Next

                    ' Stickers read backgroundColor rather than bodyBackgroundColor, with the same
                    ' masking and padding: &HFF0000FF gives '#0000FF'.
                    If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidStickerRenderer.backgroundColor IsNot Nothing Then
                        Dim superColor As Long = CLng(o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatPaidStickerRenderer.backgroundColor)
                        superColor = superColor And &HFFFFFF
                        commentData.mail = "#" + Hex(superColor).PadLeft(6, "0"c)
                    End If

                End If


                ' Membership item: the body comes from the header subtext or the message, and a
                ' separate header text is kept.
                If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatMembershipItemRenderer IsNot Nothing Then

                    commentData = New clsComment
                    ' isNewSponsor is written out as the new_sponsor attribute.
                    commentData.isNewSponsor = True

                    ' headerSubtext provides a first body text; the message handled below replaces
                    ' it when present, so a membership with a message shows the message rather
                    ' than the subtext.
                    If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatMembershipItemRenderer.headerSubtext IsNot Nothing Then
                        If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatMembershipItemRenderer.headerSubtext.runs IsNot Nothing Then
                            Dim cT As String = ""
                            ' Subtext runs are joined as text only; no clsRuns entries are made
                            ' for them.
                            For nI As Integer = 0 To o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatMembershipItemRenderer.headerSubtext.runs.Count - 1
                                cT &= o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatMembershipItemRenderer.headerSubtext.runs(nI).text
                            Next
                            commentData.rawComment = cT

                        Else
                            commentData.rawComment = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatMembershipItemRenderer.headerSubtext.simpleText
                        End If
                    End If

                    ' headerPrimaryText is kept apart from the body and written as the
                    ' header_primary_text attribute; only this block sets it.
                    If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatMembershipItemRenderer.headerPrimaryText IsNot Nothing Then
                        If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatMembershipItemRenderer.headerPrimaryText.runs IsNot Nothing Then
                            Dim cT As String = ""
                            For nI As Integer = 0 To o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatMembershipItemRenderer.headerPrimaryText.runs.Count - 1
                                cT &= o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatMembershipItemRenderer.headerPrimaryText.runs(nI).text
                            Next
                            commentData.headerPrimaryText = cT

                        Else
                            commentData.headerPrimaryText = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatMembershipItemRenderer.headerPrimaryText.simpleText
                        End If
                    End If

                    ' When present, the message becomes the body and supplies the runs,
                    ' overwriting any subtext stored above.
                    If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatMembershipItemRenderer.message IsNot Nothing Then
                        If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatMembershipItemRenderer.message.runs IsNot Nothing Then
                            Dim cT As String = ""
                            ' Same run handling as plain messages: a text run and at most one
                            ' emoji run per source run, in order.
                            For nI As Integer = 0 To o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatMembershipItemRenderer.message.runs.Count - 1
                                If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatMembershipItemRenderer.message.runs(nI).text IsNot Nothing Then
                                    cT &= o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatMembershipItemRenderer.message.runs(nI).text

                                    Dim run As New clsRuns
                                    run.text = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatMembershipItemRenderer.message.runs(nI).text

                                    commentData.runs.Add(run)
                                End If

                                If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatMembershipItemRenderer.message.runs(nI).emoji IsNot Nothing Then
                                    If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatMembershipItemRenderer.message.runs(nI).emoji.shortcuts IsNot Nothing Then
                                        ' The Exit For below keeps only the first shortcut and one
                                        ' emoji run.
                                        For ni2 As Integer = 0 To o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatMembershipItemRenderer.message.runs(nI).emoji.shortcuts.Count - 1
                                            cT &= o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatMembershipItemRenderer.message.runs(nI).emoji.shortcuts(ni2)

                                            Dim run As New clsRuns
                                            run.emojiId = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatMembershipItemRenderer.message.runs(nI).emoji.emojiId
                                            If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatMembershipItemRenderer.message.runs(nI).emoji.image IsNot Nothing Then
                                                For ni3 As Integer = 0 To o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatMembershipItemRenderer.message.runs(nI).emoji.image.thumbnails.Count - 1
                                                    run.emojiUrl = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatMembershipItemRenderer.message.runs(nI).emoji.image.thumbnails(ni3).url

                                                Next
                                            End If

                                            commentData.runs.Add(run)

                                            Exit For
                                        Next

                                    End If

                                End If

                            Next

                            commentData.rawComment = cT

                        Else
                            commentData.rawComment = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatMembershipItemRenderer.message.simpleText
                        End If
                    End If

                    ' Unlike plain messages, the mere presence of a badge list marks the author as
                    ' sponsor here, before any badge is inspected, so even an empty list sets the
                    ' flag.
                    If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatMembershipItemRenderer.authorBadges IsNot Nothing Then
                        commentData.isSponsor = True
                        For Each badge In o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatMembershipItemRenderer.authorBadges
                            If badge.liveChatAuthorBadgeRenderer IsNot Nothing Then
                                If badge.liveChatAuthorBadgeRenderer.customThumbnail IsNot Nothing Then
                                    If badge.liveChatAuthorBadgeRenderer.customThumbnail.thumbnails IsNot Nothing Then
                                        ' The last thumbnail of the last badge with a custom
                                        ' thumbnail is kept.
                                        For ni As Integer = 0 To badge.liveChatAuthorBadgeRenderer.customThumbnail.thumbnails.Count - 1
                                            commentData.badgeImaegUrl = badge.liveChatAuthorBadgeRenderer.customThumbnail.thumbnails(ni).url
                                        Next
                                    End If

                                End If

                            End If

                        Next
                    End If

                    ' Microseconds to whole seconds, rounded by CLng.
                    commentData.postDate = CLng(o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatMembershipItemRenderer.timestampUsec / 1000 / 1000)
                    commentData.userId = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatMembershipItemRenderer.authorExternalChannelId

                    If clsCommon.nickNameList.ContainsKey(commentData.userId) = True Then
                        If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatMembershipItemRenderer.authorName IsNot Nothing Then
                            clsCommon.nickNameList(commentData.userId) = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatMembershipItemRenderer.authorName.simpleText
                        End If
                    Else
                        If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatMembershipItemRenderer.authorName IsNot Nothing Then
                            clsCommon.nickNameList.Add(commentData.userId, o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatMembershipItemRenderer.authorName.simpleText)
                        End If
                    End If

                    ' Milliseconds into the video divided by 10.
                    commentData.vpos = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.videoOffsetTimeMsec / 10

                    For a As Integer = 1 To o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatMembershipItemRenderer.authorPhoto.thumbnails.Count
                        commentData.youtubeIconUrl = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatMembershipItemRenderer.authorPhoto.thumbnails(a - 1).url
                    Next

                    ' Fixed colour for membership items, set last so no earlier step in this block
                    ' can override it.
                    commentData.mail = "#0f9d58"

                End If


                ' Gift purchase announcement: author details sit under
                ' header.liveChatSponsorshipsHeaderRenderer, while the channel id, timestamp and
                ' offset come from the renderer itself.
                If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftPurchaseAnnouncementRenderer IsNot Nothing Then
                    commentData = New clsComment
                    commentData.isGiftSend = True
                    ' userId is set first because the nickname update inside the header block uses
                    ' it as the key.
                    commentData.userId = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftPurchaseAnnouncementRenderer.authorExternalChannelId

                    ' Without the header or its inner renderer the body, badges, name and icon
                    ' stay unset, but an element is still produced with the id, time, offset and
                    ' colour.
                    If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftPurchaseAnnouncementRenderer.header IsNot Nothing Then
                        If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftPurchaseAnnouncementRenderer.header.liveChatSponsorshipsHeaderRenderer IsNot Nothing Then

                            If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftPurchaseAnnouncementRenderer.header.liveChatSponsorshipsHeaderRenderer.primaryText IsNot Nothing Then
                                ' The primary text runs become the body; no clsRuns are made, so
                                ' the element has no yt_* attributes.
                                If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftPurchaseAnnouncementRenderer.header.liveChatSponsorshipsHeaderRenderer.primaryText.runs IsNot Nothing Then

                                    Dim cT As String = ""
                                    For nI As Integer = 0 To o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftPurchaseAnnouncementRenderer.header.liveChatSponsorshipsHeaderRenderer.primaryText.runs.Count - 1

                                        cT &= o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftPurchaseAnnouncementRenderer.header.liveChatSponsorshipsHeaderRenderer.primaryText.runs(nI).text

                                    Next
                                    commentData.rawComment = cT

                                End If
                            End If

                            If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftPurchaseAnnouncementRenderer.header.liveChatSponsorshipsHeaderRenderer.authorBadges IsNot Nothing Then
                                For Each badge In o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftPurchaseAnnouncementRenderer.header.liveChatSponsorshipsHeaderRenderer.authorBadges
                                    If badge.liveChatAuthorBadgeRenderer IsNot Nothing Then
                                        If badge.liveChatAuthorBadgeRenderer.customThumbnail IsNot Nothing Then
                                            ' Sponsor is set only when a badge has a custom
                                            ' thumbnail, as for plain messages and unlike
                                            ' membership items.
                                            commentData.isSponsor = True
                                            If badge.liveChatAuthorBadgeRenderer.customThumbnail.thumbnails IsNot Nothing Then
                                                For ni As Integer = 0 To badge.liveChatAuthorBadgeRenderer.customThumbnail.thumbnails.Count - 1
                                                    ' Overwritten for every thumbnail and qualifying
                                                    ' badge, so the last URL wins.
                                                    commentData.badgeImaegUrl = badge.liveChatAuthorBadgeRenderer.customThumbnail.thumbnails(ni).url
                                                Next
                                            End If

                                        End If

                                    End If

                                Next
                            End If


                            ' The name comes from the header's authorName and is stored under the
                            ' renderer's channel id, with the same latest-name-wins rule.
                            If clsCommon.nickNameList.ContainsKey(commentData.userId) = True Then
                                If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftPurchaseAnnouncementRenderer.header.liveChatSponsorshipsHeaderRenderer.authorName IsNot Nothing Then
                                    clsCommon.nickNameList(commentData.userId) = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftPurchaseAnnouncementRenderer.header.liveChatSponsorshipsHeaderRenderer.authorName.simpleText
                                End If
                            Else
                                If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftPurchaseAnnouncementRenderer.header.liveChatSponsorshipsHeaderRenderer.authorName IsNot Nothing Then
                                    clsCommon.nickNameList.Add(commentData.userId, o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftPurchaseAnnouncementRenderer.header.liveChatSponsorshipsHeaderRenderer.authorName.simpleText)
                                End If
                            End If

                            ' The last author photo thumbnail from the header is kept.
                            For a As Integer = 1 To o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftPurchaseAnnouncementRenderer.header.liveChatSponsorshipsHeaderRenderer.authorPhoto.thumbnails.Count
                                commentData.youtubeIconUrl = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftPurchaseAnnouncementRenderer.header.liveChatSponsorshipsHeaderRenderer.authorPhoto.thumbnails(a - 1).url
                            Next

                        End If
                    End If

                    ' Timestamp from the renderer, not the header; microseconds to whole seconds.
                    commentData.postDate = CLng(o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftPurchaseAnnouncementRenderer.timestampUsec / 1000 / 1000)

                    ' Milliseconds into the video divided by 10.
                    commentData.vpos = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.videoOffsetTimeMsec / 10

                    ' Same fixed colour as membership items.
                    commentData.mail = "#0f9d58"
                End If


                ' Gift redemption announcement: a comment is only created when a message object
                ' exists.
                If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftRedemptionAnnouncementRenderer IsNot Nothing Then
                    If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftRedemptionAnnouncementRenderer.message IsNot Nothing Then
                        commentData = New clsComment
                        ' isGiftRecv is written out as the gift_recv attribute.
                        commentData.isGiftRecv = True
                        If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftRedemptionAnnouncementRenderer.message.runs IsNot Nothing Then
                            Dim cT As String = ""
                            ' Same run handling as plain messages: a text run and at most one
                            ' emoji run per source run, in order.
                            For nI As Integer = 0 To o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftRedemptionAnnouncementRenderer.message.runs.Count - 1
                                If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftRedemptionAnnouncementRenderer.message.runs(nI).text IsNot Nothing Then
                                    cT &= o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftRedemptionAnnouncementRenderer.message.runs(nI).text

                                    Dim run As New clsRuns
                                    run.text = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftRedemptionAnnouncementRenderer.message.runs(nI).text
                                    commentData.runs.Add(run)


                                End If

                                If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftRedemptionAnnouncementRenderer.message.runs(nI).emoji IsNot Nothing Then
                                    If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftRedemptionAnnouncementRenderer.message.runs(nI).emoji.shortcuts IsNot Nothing Then
                                        ' The Exit For below limits this to the first shortcut.
                                        For ni2 As Integer = 0 To o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftRedemptionAnnouncementRenderer.message.runs(nI).emoji.shortcuts.Count - 1
                                            cT &= o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftRedemptionAnnouncementRenderer.message.runs(nI).emoji.shortcuts(ni2)

                                            Dim run As New clsRuns
                                            run.emojiId = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftRedemptionAnnouncementRenderer.message.runs(nI).emoji.emojiId
                                            If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftRedemptionAnnouncementRenderer.message.runs(nI).emoji.image IsNot Nothing Then
                                                For ni3 As Integer = 0 To o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftRedemptionAnnouncementRenderer.message.runs(nI).emoji.image.thumbnails.Count - 1
                                                    ' Each pass overwrites the URL, so the last emoji
                                                    ' thumbnail is kept.
                                                    run.emojiUrl = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftRedemptionAnnouncementRenderer.message.runs(nI).emoji.image.thumbnails(ni3).url
                                                Next
                                            End If

                                            commentData.runs.Add(run)

                                            Exit For
                                        Next

                                    End If

                                End If

                            Next

                            commentData.rawComment = cT

                        Else
                            ' simpleText path: the body is set directly and runs stays empty.
                            commentData.rawComment = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftRedemptionAnnouncementRenderer.message.simpleText
                        End If
                    End If

                    ' Microseconds to whole seconds, rounded by CLng.
                    commentData.postDate = CLng(o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftRedemptionAnnouncementRenderer.timestampUsec / 1000 / 1000)
                    commentData.userId = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftRedemptionAnnouncementRenderer.authorExternalChannelId

                    ' Same latest-name-wins rule for the nickname table.
                    If clsCommon.nickNameList.ContainsKey(commentData.userId) = True Then
                        If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftRedemptionAnnouncementRenderer.authorName IsNot Nothing Then
                            clsCommon.nickNameList(commentData.userId) = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftRedemptionAnnouncementRenderer.authorName.simpleText
                        End If
                    Else
                        If o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftRedemptionAnnouncementRenderer.authorName IsNot Nothing Then
                            clsCommon.nickNameList.Add(commentData.userId, o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftRedemptionAnnouncementRenderer.authorName.simpleText)
                        End If
                    End If

                    ' Milliseconds into the video divided by 10.
                    commentData.vpos = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.videoOffsetTimeMsec / 10

                    ' The last author photo thumbnail is kept.
                    For a As Integer = 1 To o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftRedemptionAnnouncementRenderer.authorPhoto.thumbnails.Count
                        commentData.youtubeIconUrl = o.continuationContents.liveChatContinuation.actions(i).replayChatItemAction.actions(0).addChatItemAction.item.liveChatSponsorshipsGiftRedemptionAnnouncementRenderer.authorPhoto.thumbnails(a - 1).url
                    Next
                End If


                ' Still Nothing when the added item has none of the six renderers handled above;
                ' such items produce no element and are not counted.
                If commentData Is Nothing Then Continue For

                ' The element and attribute names below form the structure handed to
                ' loadCommentXml, so renaming any of them changes what it receives.
                Dim chatElement = xmlDoc.CreateElement("chat")
                ' SetAttribute takes strings, so numbers and other values written here are
                ' converted to their string form implicitly.
                chatElement.SetAttribute("date", commentData.postDate)
                chatElement.SetAttribute("user_id", commentData.userId)
                ' id and premium are not assigned anywhere in this method, so they carry whatever
                ' value clsComment starts them with.
                chatElement.SetAttribute("id", commentData.id)
                chatElement.SetAttribute("vpos", commentData.vpos)
                ' mail holds the colour string chosen above: '#5f84f1' for a moderator, owner or
                ' verified author, '#0f9d58' for membership and gift purchase, or the masked paid
                ' colour.
                chatElement.SetAttribute("mail", commentData.mail)
                chatElement.SetAttribute("premium", commentData.premium)
                ' The name comes from the shared table rather than from this action, so an author
                ' without a name here can still get one recorded from an earlier action; the
                ' attribute is left out when no name is known.
                If clsCommon.nickNameList.ContainsKey(commentData.userId) = True Then
                    chatElement.SetAttribute("user_name", clsCommon.nickNameList(commentData.userId))
                End If
                chatElement.SetAttribute("youtube_icon_url", commentData.youtubeIconUrl)
                chatElement.SetAttribute("youtube_sticker_url", commentData.youtubeStickerUrl)
                chatElement.SetAttribute("badge_image_url", commentData.badgeImaegUrl)
                ' Booleans are written as lowercase 'true' or 'false', since Boolean.ToString
                ' gives 'True' or 'False'.
                chatElement.SetAttribute("youtube_super_chat", commentData.isSuperChat.ToString.ToLower)
                chatElement.SetAttribute("new_sponsor", commentData.isNewSponsor.ToString.ToLower)
                chatElement.SetAttribute("gift_send", commentData.isGiftSend.ToString.ToLower)
                chatElement.SetAttribute("gift_recv", commentData.isGiftRecv.ToString.ToLower)
                chatElement.SetAttribute("sponsor", commentData.isSponsor.ToString.ToLower)
                chatElement.SetAttribute("amount_text", commentData.amountText)

                chatElement.SetAttribute("moderator", commentData.isModerator.ToString.ToLower)
                chatElement.SetAttribute("owner", commentData.isOwner.ToString.ToLower)
                chatElement.SetAttribute("verified", commentData.isVerified.ToString.ToLower)

                ' Only membership items set this field; for the others it keeps its clsComment
                ' default.
                chatElement.SetAttribute("header_primary_text", commentData.headerPrimaryText)

                ' Index used to suffix the per-run attribute names, starting at 0.
                Dim n As Integer = 0

                ' Each run becomes three attributes sharing one suffix: a paid message with
                ' amount, space and text yields yt_text_0 to yt_text_2, each with yt_emojiId_n and
                ' yt_emojiUrl_n beside it. A text run leaves its emoji fields at their clsRuns
                ' defaults, and an emoji run leaves its text so.
                For Each run In commentData.runs
                    chatElement.SetAttribute("yt_text_" & n, run.text)
                    chatElement.SetAttribute("yt_emojiId_" & n, run.emojiId)
                    chatElement.SetAttribute("yt_emojiUrl_" & n, run.emojiUrl)
                    n += 1
                Next

                ' The flattened text becomes the element's text content; characters such as < and
                ' & are escaped when the element is serialized.
                Dim dataElement = xmlDoc.CreateTextNode(commentData.rawComment)
                chatElement.AppendChild(dataElement)
                ' The element is held in the list and attached to the root only after the loop.
                comments.Add(chatElement)

                ' The counter is shared and only raised here, never reset, so it accumulates over
                ' every call of this method.
                clsCommon.newCommentCnt += 1
            Catch ex As Exception

            End Try
        Next

        ' An empty batch skips loading and leaves the loading message unchanged.
        If comments.Count > 0 Then

            ' The root is created only here, once every element for this response exists.
            Dim root As XmlElement = xmlDoc.CreateElement("packet")

            ' Appended after the declaration, giving the document one declaration followed by one
            ' root element.
            xmlDoc.AppendChild(root)

            ' Elements are appended in action order, so the packet keeps the response order.
            For Each comment In comments
                root.AppendChild(comment)
            Next

            ' Starts at 0 and is passed to loadCommentXml; it is not read again afterwards.
            Dim vpos As Long = 0
            ' OuterXml serializes the packet element with its chat children, without the XML
            ' declaration held by the document.
            Dim xml As String = root.OuterXml


            ' One call per batch, so all comments taken from this response reach loadCommentXml
            ' together.
            loadCommentXml(xml, vpos, False, True, False, Long.MaxValue, True, False)

            ' Shows the running total from the shared counter, for example 'loading... 350
            ' comments.' after several batches.
            mainWindow.loadingMessage = "loading... " & clsCommon.newCommentCnt & " comments."

        End If


    End Sub
#End Region

End Class
