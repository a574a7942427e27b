Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The tool dialogs whose classes load under Mono (no MainWindow or b field).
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
End Class
