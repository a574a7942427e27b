Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The settings dialogs' rules that load under Mono.
''' </summary>
Public Class ConfigTests
    ''' <summary>
    ''' The filter lists show the DirectShow filters sorted by name the way frmConfig's and
    ''' frmConfigSeekPreviewFilter's Load sort them; case does not split the order.
    ''' </summary>
    <Fact>
    Public Sub FiltersAreSortedByNameIgnoringCase()
        Dim names = {"ffdshow Audio Decoder", "AC3Filter", "LAV Video Decoder", "ac3 Parser"}
        Dim afa = names.Select(Function(n) New commeon.clsAddFilter With {.filterName = n, .clsid = "{" & n & "}"}).ToArray()
        Array.Sort(afa, New commeon.clsAddFilterSorter)
        Assert.Equal({"ac3 Parser", "AC3Filter", "ffdshow Audio Decoder", "LAV Video Decoder"}, afa.Select(Function(af) af.filterName).ToArray())
    End Sub

    Private Shared Function texts(lv As ListView) As String()
        Return lv.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
    End Function

    ''' <summary>
    ''' frmNgBatchEdit shows the NG dialog's two lists one entry a line; OK rebuilds them from the
    ''' trimmed non-blank lines, duplicates kept; Cancel leaves them as they were.
    ''' </summary>
    <Fact>
    Public Sub NgBatchEditRebuildsTheListsFromTheLinesOnOkOnly()
        Using lvUser As New ListView, lvComment As New ListView
            lvUser.Items.Add("u1")
            lvUser.Items.Add("u2")
            lvComment.Items.Add("abc")
            Using f As New commeon.frmNgBatchEdit
                f.lvNgUser = lvUser
                f.lvNgComment = lvComment
                f.Show()
                Dim txtNgUser = f.Controls.Find("txtNgUser", True)(0)
                Dim txtNgComment = f.Controls.Find("txtNgComment", True)(0)
                Assert.Equal("u1" & vbCrLf & "u2" & vbCrLf, txtNgUser.Text)
                Assert.Equal("abc" & vbCrLf, txtNgComment.Text)
                txtNgUser.Text = " u3 " & vbCrLf & vbCrLf & "u1" & vbCrLf & "u1"
                txtNgComment.Text = "   "
                CType(f.Controls.Find("btnOk", True)(0), Button).PerformClick()
                Assert.Equal(DialogResult.OK, f.DialogResult)
            End Using
            Assert.Equal({"u3", "u1", "u1"}, texts(lvUser))
            Assert.Empty(texts(lvComment))

            Using f As New commeon.frmNgBatchEdit
                f.lvNgUser = lvUser
                f.lvNgComment = lvComment
                f.Show()
                f.Controls.Find("txtNgUser", True)(0).Text = "x"
                CType(f.Controls.Find("btnCancel", True)(0), Button).PerformClick()
            End Using
            Assert.Equal({"u3", "u1", "u1"}, texts(lvUser))
        End Using
    End Sub
End Class
