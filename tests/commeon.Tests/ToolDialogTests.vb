Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The tool dialogs whose classes load under Mono (no MainWindow or CommentPlayerWindow field).
''' </summary>
Public Class ToolDialogTests
    ' frmFileDetail (the playlist's ファイルの詳細): the page of a file is guessed from its name, a
    ' nico id first, else the first "id=" number as a himado page, else none.
    <Theory>
    <InlineData("[sm12345] title id=777.mp4", "http://www.nicovideo.jp/watch/sm12345")>
    <InlineData("title id=777 id=9.mp4", "http://himado.in/777")>
    <InlineData("title.mp4", "")>
    Public Sub FileDetailGuessesThePageFromTheFileName(fileName As String, expected As String)
        Using f As New commeon.frmFileDetail()
            f.filePath = IO.Path.Combine(IO.Path.GetTempPath(), fileName)
            f.Show()
            Assert.Equal(expected, CType(f.Controls.Find("txtUrl", True)(0), TextBox).Text)
        End Using
    End Sub

    ' frmStatistics' lists sort on the count column largest first; equal counts compare as equal.
    <Fact>
    Public Sub StatisticsCountColumnComparesEqualCountsAsEqual()
        Dim sorter As New commeon.ListViewItemComparer(2)
        Dim x As New ListViewItem(New String() {"a", "x", "1,234"})
        Dim y As New ListViewItem(New String() {"b", "y", "1,234"})
        Assert.Equal(0, sorter.Compare(x, y))
        Assert.Equal(0, sorter.Compare(x, x))
    End Sub

    ' frmToGif and frmMovieCut: an encoder run that exits with an error counts as failed, so no
    ' completion is reported (and the cut's comment file is not saved). CreateControl gives the
    ' process events a window without Show, whose Load needs the playing movie's info.
    <Theory>
    <InlineData(GetType(commeon.frmToGif))>
    <InlineData(GetType(commeon.frmMovieCut))>
    Public Sub EncoderRunWithErrorExitFails(formType As Type)
        Dim windows As Boolean = IO.Path.DirectorySeparatorChar = "\"c
        Using f As Form = CType(Activator.CreateInstance(formType), Form)
            f.CreateControl()
            Dim run = formType.GetMethod("processStartWait", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Assert.False(CBool(run.Invoke(f, {If(windows, "cmd.exe", "/bin/sh"), If(windows, "/c exit 1", "-c ""exit 1""")})))
        End Using
    End Sub
End Class
