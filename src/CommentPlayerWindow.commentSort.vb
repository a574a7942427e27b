' Sorts the shared comment list and rebuilds every collection derived from it, all under the
' shared comment-list lock. The sorted list is parsed in order: owner default-color comments, the
' video start time of day, per-user counts, BSP comments and the maximum vpos are taken from it.
' Next come in-list "/replace" and "/isWide=" commands and the configured replacement rules, which
' rewrite comment text. Last, the list is split into parts that each record their starting vpos.
' The redraw flag is raised at the end, even when an exception cut the work short.
Imports commeon.My.Resources
Imports System.Windows.Threading
Imports DirectShowLib
Imports SharpDX
Imports SharpDX.Direct2D1
Imports SharpDX.Mathematics.Interop
Imports Color = System.Windows.Media.Color
Imports Point = System.Windows.Point

Partial Public Class CommentPlayerWindow
    Inherits System.Windows.Window


    ''' <summary>
    ''' コメントリストをソート
    ''' </summary>
    Public sub commentListSort()

        ' Any exception is swallowed here, so a failure leaves the shared lists as far as they had
        ' been rebuilt.
        Try
            'スレッドのロック
            SyncLock clsCommon.syncCommentList

            ' The comparer's own comment says it orders by vpos, so later passes see comments in
            ' playback order.
            Dim vc As New clsVposSorter '//コメントVposについてソートする比較クラス
            ' The sort works on an array copy rather than on the shared list.
            Dim arySortComment As clsComment() = clsCommon.commentList.ToArray()
            'ソートする
            Array.Sort(arySortComment, vc)

            ' A new list is built and then swapped into the shared field, replacing the old
            ' reference instead of refilling it.
            Dim commentList As New List(Of clsComment)
            '/Listにインポートする
            For Each pComment As clsComment In arySortComment
                commentList.Add(pComment)
            Next

            clsCommon.commentList = commentList

            '■ニコニコモード用デフォルトコメントリストの生成
            Dim bDefaultStartTime As Boolean = False '//nicoデフォルトのスレッドを見つけたかどうかの判定フラグ
            ' Stays 0 when no comment has a non-negative vpos.
            clsCommon.minPostDate = 0
            Dim nicoDefaultColorList As New List(Of clsComment)

            For Each ic As clsComment In clsCommon.commentList
                ' Only owner comments (fork "1") whose text is the default command, in full-width
                ' or half-width "@" form, are colored as defaults and collected.
                If ic.fork = "1" Then
                    If ic.comment = "＠デフォルト" OrElse ic.comment = "@デフォルト" Then


                        'ニコニコデフォルトコメントの場合
                        getCommentColor(ic, True)


                        nicoDefaultColorList.Add(ic)
                    End If
                End If

                ' Only the first comment with vpos >= 0 in sorted order sets the start time; the
                ' flag is set before the conversion, so if the conversion throws, no later comment
                ' is tried and minPostDate stays 0.
                If bDefaultStartTime = False Then
                    Try
                        If ic.vpos >= 0 Then
                            bDefaultStartTime = True

                            Dim dt As Date
                            ' vpos is in hundredths of a second, so vpos*10 is milliseconds; e.g.
                            ' posted at 12:00:30 with vpos 500 gives 43230000 - 5000 = 43225000 ms
                            ' after midnight.
                            dt = clsCommon.convertUnixTime(CDbl(ic.postDate))

                            '動画開始時刻 = (ニコニコデフォルト開始時刻を日時に変換 - (ニコニコデフォルト開始Vpos/100)秒)
                            clsCommon.minPostDate = (dt.Hour * 3600 + dt.Minute * 60 + dt.Second) * 1000 - ic.vpos * 10

                        End If
                    Catch ex As Exception

                    End Try
                End If
            Next

            clsCommon.nicoDefaultColorList = nicoDefaultColorList

            '■動画の最大時間を検出
            Dim movieTimeMax As Long = Long.MinValue
            ' Both collections are rebuilt from scratch so repeated sorts don't double-count.
            clsCommon.commentCount.Clear()
            clsCommon.bspCommentList.Clear()
            For Each ic As clsComment In clsCommon.commentList

                If ic.isBSP = True Then
                    clsCommon.bspCommentList.Add(ic)
                End If

                If clsCommon.commentCount.ContainsKey(ic.userId) Then
                    clsCommon.commentCount(ic.userId) += 1
                Else
                    ' After this, each comment's commentCount is its running position among that
                    ' user's comments: the first is 1, the second 2, and so on, in vpos order.
                    clsCommon.commentCount.Add(ic.userId, 1)
                End If
                ic.commentCount = clsCommon.commentCount(ic.userId)

                If movieTimeMax < ic.vpos Then
                    movieTimeMax = ic.vpos
                End If
            Next
            ' The vpos-based length is used only when no movie file is playing; dividing by 100
            ' turns hundredths into seconds, e.g. a maximum vpos of 12345 gives 123.45.
            If clsCommon.playingMovieInfo.playingMovieFilePath Is Nothing Then
                clsCommon.playingMovieInfo.movieTimeMax = movieTimeMax / 100
            End If

            '/
            '/コメント置換処理
            '/
            Dim runCommentFindReplace As Boolean = False '//コメント置換コマンドのフラグ
            ' Set by "target:" tokens: owner selects fork "1" comments, user selects all others;
            ' both can be set.
            Dim playerCommentFindReplace As Boolean = False '//コメント置換コマンドのフラグ
            Dim ocSplitCommentFindReplace As Boolean = False '//コメント置換コマンドのフラグ
            ' Source and destination strings are paired by index, in the order the tokens appear.
            Dim listSrc As New List(Of String)
            Dim listDest As New List(Of String)
            ' Applies to every comment after a "/isWide=" command until another such command
            ' changes it.
            Dim bIsWide As Boolean = False 
            For Each ic As clsComment In clsCommon.commentList
                ' Command comments are only parsed; they are never rewritten or marked wide
                ' themselves.
                If ic.comment.StartsWith("/replace") Then '//コメント置換コマンド
                    Try

                        'まず;で切り分ける
                        Dim tempString() As String = Split(ic.comment, ";")

                        '次に,で切り分け→target,srcまたはdestに分類
                        For Each tempString2 As String In tempString

                            ' Each ";" piece is split again on ","; only the text between the
                            ' first and second ":" of a token is read.
                            Dim tempString3() As String = Split(tempString2.Trim, ",")

                            For Each tempString4 As String In tempString3
                                tempString4 = tempString4.Trim

                                If tempString4.Contains("target:") Then
                                    'どれをターゲットにするか
                                    If Split(tempString4, ":")(1).Contains("owner") Then
                                        playerCommentFindReplace = True
                                    End If
                                    If Split(tempString4, ":")(1).Contains("user") Then
                                        ocSplitCommentFindReplace = True
                                    End If

                                End If
                                ' Drops the first and last character of the value, e.g. src:"abc"
                                ' yields abc.
                                If tempString4.Contains("src:") Then
                                    '前
                                    listSrc.Add(Split(tempString4, ":")(1).Substring(1, Split(tempString4, ":")(1).Length - 2))
                                End If
                                ' The destination value loses its first character and its last
                                ' two.
                                If tempString4.Contains("dest:") Then
                                    '後
                                    listDest.Add(Split(tempString4, ":")(1).Substring(1, Split(tempString4, ":")(1).Length - 3))

                                    '改行の処理
                                    If listDest(listDest.Count - 1) = "\r" Then
                                        ' A literal \r destination becomes a line feed, so
                                        ' replacements can add line breaks.
                                        listDest(listDest.Count - 1) = vbLf
                                    End If

                                End If
                            Next

                        Next

                        runCommentFindReplace = True

                    Catch ex As Exception

                    End Try
                Else

                    ' Replacements affect only comments after the command in vpos order, because
                    ' the flags and lists only grow as the loop advances.
                    If runCommentFindReplace Then '//コメント置換コマンドがある場合


                        If (playerCommentFindReplace AndAlso ic.fork = "1") OrElse
                            (ocSplitCommentFindReplace AndAlso ic.fork <> "1") Then

                            For i As Integer = 0 To listSrc.Count - 1

                                '置換元コメントがコメントに含まれている場合は
                                'コメントの置換処理をする
                                ic.comment = ic.comment.Replace(listSrc(i), listDest(i))
                                ' rows is recounted as the number of line-feed-separated lines
                                ' after each replacement.
                                ic.rows = Split(ic.comment, vbLf).Length
                            Next
                        End If

                    End If

                    '/
                    '/wide表示かどうかをコメントの先頭行で指定できる
                    '/
                    If ic.comment.StartsWith("/isWide=") Then

                        ' Case-insensitive: any "false" in the comment turns wide mode off,
                        ' anything else turns it on.
                        If ic.comment.ToLower.Contains("false") Then
                            bIsWide = False
                        Else
                            bIsWide = True
                        End If

                    End If

                    If bIsWide Then
                        If ic.fork = "1" Then '//投稿主コメントのみ
                            ic.isFull = True
                        End If
                    End If
                End If

            Next

            '/
            '/ニコニココメント置換ON&コメント正規表現対応ONの場合
            '/
            If clsCommon.applyNicoReplace Then

                ' Every rule is tested against every comment in list order, so a later rule sees
                ' text already changed by earlier ones.
                For Each ic As clsComment In clsCommon.commentList

                    For Each irc As clsReplaceComment In clsCommon.replaceCommentList
                        '#対象期間のニコニココマンドの適用を判定
                        If ic.vpos * 10 >= irc.srcComment.vpos * 10 AndAlso
                            ic.vpos * 10 <= irc.srcComment.vpos * 10 + irc.srcComment.validTime Then

                            '#投稿者の条件の判定
                            Dim bTarget As Boolean = False
                            ' "全" and "含む" match every comment; "コメ", "含まない" and an empty or
                            ' missing value match non-owner comments; "投コメ" matches owner
                            ' comments; any other value matches none.
                            If irc.forkComment = "全" Then
                                bTarget = True

                            ElseIf irc.forkComment = "コメ" Then
                                '投コメ以外
                                If ic.fork Is Nothing OrElse ic.fork <> "1" Then
                                    bTarget = True
                                End If

                            ElseIf irc.forkComment = "投コメ" Then
                                '投コメ
                                If ic.fork = "1" Then
                                    bTarget = True
                                End If

                            ElseIf irc.forkComment = "含まない" Then '含まない
                                '投コメ以外
                                If ic.fork Is Nothing OrElse ic.fork <> "1" Then
                                    bTarget = True
                                End If

                            ElseIf irc.forkComment = "含む" Then '含む
                                bTarget = True

                            Else
                                If irc.forkComment Is Nothing OrElse irc.forkComment = "" Then
                                    If ic.fork Is Nothing OrElse ic.fork <> "1" Then
                                        bTarget = True
                                    End If
                                End If

                            End If

                            ' Time window: a rule at vpos 1000 (10000 ms) with validTime 5000
                            ' covers comments with vpos 1000 through 1500.
                            If bTarget Then
                                '#置換条件の判定
                                '①完全一致
                                If irc.condition = "完全一致" Then
                                    If ic.comment = irc.keyword Then

                                        ' Target "全" swaps the whole comment for the replacement;
                                        ' any other target replaces only the keyword occurrences.
                                        If irc.target = "全" Then
                                            ic.comment = irc.replaceComment
                                            ic.rows = Split(ic.comment, vbLf).Length
                                        Else
                                            ic.comment = Replace(ic.comment, irc.keyword, irc.replaceComment)

                                            ic.rows = Split(ic.comment, vbLf).Length
                                        End If
                                    End If
                                Else
                                    '②部分一致
                                    If irc.keyword IsNot Nothing Then
                                        ' Partial match runs for every condition except "完全一致",
                                        ' and only when the keyword is set.
                                        If ic.comment.Contains(irc.keyword) Then

                                            If irc.target = "全" Then
                                                '置換対象が全体だった場合
                                                ic.comment = irc.replaceComment
                                                ic.rows = Split(ic.comment, vbLf).Length
                                            Else
                                                'コメントの置換処理をする
                                                ic.comment = Replace(ic.comment, irc.keyword, irc.replaceComment)
                                                ic.rows = Split(ic.comment, vbLf).Length
                                            End If


                                        End If
                                    End If
                                End If

                            End If

                        End If

                    Next

                Next
            End If

            ' Parts are rebuilt every time so they always mirror the freshly sorted list.
            clsCommon.partCommentList.Clear()

            '/
            '/コメントを分割
            '/
            If (clsCommon.PART_COMMENT_COUNT = 0) Then
                'コメント分割なし

                Dim pc As New clsPartCommentList
                ' With no part size, the single part shares the main list object rather than a
                ' copy.
                pc.commentList = clsCommon.commentList
                clsCommon.partCommentList.Add(pc)
            Else
                ' Each part holds a third of the configured count, e.g. 300 gives 100, so 250
                ' comments split into parts of 100, 100 and 50.
                Dim substituteValue As Integer = CInt(clsCommon.PART_COMMENT_COUNT / 3)

                For i As Integer = 0 To clsCommon.commentList.Count - 1 Step substituteValue

                    Dim pc As New clsPartCommentList
                    clsCommon.partCommentList.Add(pc)

                    ' The last part takes whatever remains so GetRange never runs past the end.
                    If clsCommon.commentList.Count > i + substituteValue Then
                        clsCommon.partCommentList(clsCommon.partCommentList.Count - 1).commentList.AddRange(clsCommon.commentList.GetRange(i, substituteValue))
                    Else
                        clsCommon.partCommentList(clsCommon.partCommentList.Count - 1).commentList.AddRange(clsCommon.commentList.GetRange(i, clsCommon.commentList.Count - i))
                    End If

                Next
            End If

            For Each ipc As clsPartCommentList In clsCommon.partCommentList
                If ipc.commentList.Count > 0 Then
                    ' Because the list is sorted, the first comment's vpos is the earliest in its
                    ' part; empty parts keep their default start.
                    ipc.startVpos = ipc.commentList(0).vpos
                End If
            Next

            End SyncLock
        Catch ex As Exception

        End Try
        ' Set outside the Try so a redraw is forced whether or not the rebuild finished.
        bForceRecompute = True
    End Sub
End Class
