Imports System.IO
Imports System.Runtime.Serialization.Json
Imports System.Text
Imports Xunit

''' <summary>
''' The comment server's answer is read into NvComment.Comment the way CommentPlayerWindow's comment loader reads it.
''' </summary>
Public Class CommentJsonTests
    <Fact>
    Public Sub CommentAnswerIsReadIntoThreadsAndComments()
        Dim json = "{""meta"":{""status"":200},""data"":{""globalComments"":[{""id"":""g"",""count"":2}]," &
            """threads"":[{""id"":""1"",""fork"":""main"",""commentCount"":2,""comments"":[" &
            "{""id"":""a"",""no"":1,""vposMs"":1500,""body"":""hello"",""commands"":[""ue"",""red""],""userId"":""u1"",""isPremium"":true,""postedAt"":""2024-01-01T00:00:00+09:00""}," &
            "{""id"":""b"",""no"":2,""body"":""w""}]}]}}"
        Dim ser As New DataContractJsonSerializer(GetType(commeon.NvComment.Comment))
        Dim comment As commeon.NvComment.Comment
        Using ms = New MemoryStream(Encoding.UTF8.GetBytes(json), False)
            comment = CType(ser.ReadObject(ms), commeon.NvComment.Comment)
        End Using
        Assert.Equal(200, comment.meta.status)
        Dim thread = comment.data.threads(0)
        Assert.Equal("main", thread.fork)
        Assert.Equal(2, thread.comments.Count)
        Assert.Equal(1500L, thread.comments(0).vposMs)
        Assert.Equal({"ue", "red"}, thread.comments(0).commands.ToArray())
        Assert.True(thread.comments(0).isPremium)
        Assert.Equal(0L, thread.comments(1).vposMs)
    End Sub
End Class
