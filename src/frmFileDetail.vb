' Shows details for one file in a tabbed window: the caller sets filePath before showing it, and
' the Load handler fills in the path, the name and the byte size, builds a watch URL from the file
' name, and for a .cbm file reads a clsPlayStatus from its XML and lists the movie paths it refers
' to. Each list item's Tag holds a full path. The keyboard shortcuts and the context menu use
' these Tags to copy paths, open Explorer on a file, or open another instance of this form for a
' listed file.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Text.RegularExpressions
Public Class frmFileDetail

    ''' <summary>
    ''' Must be set before Show, because Load reads it once and nothing refreshes the fields later.
    ''' </summary>
    Public filePath As String

    Private Sub frmFileDetail_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        ToolTip1.SetToolTip(btnFilePathOpen, "フォルダを開く")
        ToolTip1.SetToolTip(btnUrlOpen, "ブラウザで開く")

        ' A missing or unreadable file is ignored here, leaving the fields blank while loading
        ' goes on.
        Try

            txtFilePath.Text = filePath
            txtFileName.Text = Path.GetFileName(filePath)

            Dim fi As New FileInfo(filePath)

            ' "#,#" groups thousands, so 1234567 shows as "1,234,567". A zero-length file shows as
            ' an empty string.
            txtFileSize.Text = (fi.Length.ToString("#,#"))

        Catch ex As System.Exception
        End Try

        Try

            Dim nicoid As String = clsDownloadUtil.getNicoIdFromString(txtFileName.Text)

            ' A non-empty id from the helper takes precedence, and the id= pattern is tried only
            ' when it returns nothing.
            If nicoid.Length > 0 Then
                txtUrl.Text = "http://www.nicovideo.jp/watch/" & nicoid
            Else

                Dim hbid As String = ""

                ' Only the first match is used, and Substring(3) drops "id=". For example, "show
                ' id=12345.mp4" gives "12345" and a URL ending in /12345.
                Dim m As MatchCollection = Regex.Matches(txtFileName.Text, "id=[0-9]+")

                For Each item As Match In m
                    hbid = item.Value.Substring(3)
                    Exit For
                Next item


                If hbid.Length > 0 Then
                    txtUrl.Text = "http://himado.in/" & hbid
                End If

            End If

        Catch ex As System.Exception
        End Try

        Try

            ' The extension is lowercased, so ".CBM" also matches.
            If Path.GetExtension(filePath).ToLower = ".cbm" Then

                Dim ps As New clsPlayStatus()

                Dim sz As New XmlSerializer(GetType(clsPlayStatus))
                ' FileShare.ReadWrite lets the file be read while another process has it open for
                ' writing.
                Using fs As New FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                    Dim xrs As New XmlReaderSettings()
                    ' With DTDs prohibited and no resolver, the reader rejects DTDs and fetches no
                    ' external references.
                    xrs.DtdProcessing = DtdProcessing.Prohibit
                    xrs.XmlResolver = Nothing
                    ps = CType(sz.Deserialize(XmlReader.Create(fs, xrs)), clsPlayStatus)
                    fs.Close()
                End Using

                lvFileInCbm.BeginUpdate()

                ' When the sequential play list is empty, the single playing movie path is listed
                ' instead.
                If ps.seqPlayList.Count = 0 Then
                    Dim lvi As New ListViewItem
                    lvi.Text = Path.GetFileName(ps.playingMovieFilePath)
                    lvi.Tag = ps.playingMovieFilePath
                    lvFileInCbm.Items.Add(lvi)
                Else
                    For Each item As clsPlayList In ps.seqPlayList
                        Dim lvi As New ListViewItem
                        lvi.Text = Path.GetFileName(item.movieFilePath)
                        lvi.Tag = item.movieFilePath
                        lvFileInCbm.Items.Add(lvi)
                    Next
                End If

                lvFileInCbm.EndUpdate()

            End If

        Catch ex As System.Exception
            ' Unlike the earlier blocks, a failure here is reported with the full exception text.
            MsgBox(ex.ToString)
        End Try

    End Sub

    Private Sub btnFilePathOpen_Click(sender As Object, e As System.EventArgs) Handles btnFilePathOpen.Click

        ' "/select," opens the containing folder with the file highlighted, and the quotes keep
        ' paths with spaces intact.
        System.Diagnostics.Process.Start("EXPLORER.EXE", "/select, """ & txtFilePath.Text & """")

    End Sub

    Private Sub btnOk_Click(sender As Object, e As System.EventArgs) Handles btnOk.Click

        Me.Close()

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

    Private Sub btnUrlOpen_Click(sender As Object, e As System.EventArgs) Handles btnUrlOpen.Click

        If txtUrl.Text.Length > 0 Then
            clsCommon.openWebBrowser(txtUrl.Text)
        End If

    End Sub

    Private Sub control_resize()
        ' Cancel sits 5 pixels from the bottom-right corner and Ok sits to its left, while the tab
        ' control fills the area above the buttons.
        btnCancel.Left = Me.ClientSize.Width - btnCancel.Width - 5
        btnCancel.Top = Me.ClientSize.Height - btnCancel.Height - 5

        btnOk.Left = btnCancel.Left - btnOk.Width - 5
        btnOk.Top = btnCancel.Top

        tcMain.Width = Me.ClientSize.Width - 5
        tcMain.Height = Me.ClientSize.Height - btnOk.Height - 10

    End Sub

    Private Sub frmFileDetail_Resize(sender As Object, e As System.EventArgs) Handles MyBase.Resize
        control_resize()
    End Sub

    Private Sub txtFilePath_DoubleClick(sender As Object, e As System.EventArgs) Handles txtFilePath.DoubleClick
        txtFilePath.SelectAll()
    End Sub

    Private Sub txtFileName_DoubleClick(sender As Object, e As System.EventArgs) Handles txtFileName.DoubleClick
        txtFileName.SelectAll()
    End Sub

    Private Sub txtUrl_DoubleClick(sender As Object, e As System.EventArgs) Handles txtUrl.DoubleClick
        txtUrl.SelectAll()
    End Sub

    Private Sub lvFileInCbm_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles lvFileInCbm.KeyDown

        ' Ctrl+A selects every item. Ctrl+C copies the full paths of the selected items, one per
        ' line, each followed by CRLF.
        If e.Control Then

            If e.KeyCode = Keys.A Then

                For Each item As ListViewItem In lvFileInCbm.Items
                    item.Selected = True
                Next

            End If


            If e.KeyCode = Keys.C Then
                Dim dobj As New System.Windows.DataObject
                Dim cpstr As String = ""

                For Each item As ListViewItem In lvFileInCbm.SelectedItems
                    Dim s As String = item.Tag
                    cpstr &= s & vbCrLf
                Next

                dobj.SetData(System.Windows.DataFormats.Text, cpstr)
                ' Passing True keeps the data on the clipboard after the application exits.
                System.Windows.Clipboard.SetDataObject(dobj, True)
            End If


        End If

    End Sub

    Private Sub tsmiOpenFolder_Click(
            sender As System.Object, e As System.EventArgs) _
            Handles tsmiOpenFolder.Click

        Try
            If lvFileInCbm.SelectedItems.Count = 0 Then
                Exit Sub
            End If

            Dim lvIndex As Integer = 0

            ' Only the first selected item in list order is acted on.
            For Each lvi As ListViewItem In lvFileInCbm.Items

                If lvi.Selected = True Then
                    System.Diagnostics.Process.Start("EXPLORER.EXE", "/select, """ & lvi.Tag & """")

                    Exit For

                End If

                lvIndex += 1

            Next

        Catch ex As System.Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub tsmiFileDetail_Click(
            sender As System.Object, e As System.EventArgs) _
            Handles tsmiFileDetail.Click

        Try
            If lvFileInCbm.SelectedItems.Count = 0 Then
                Exit Sub
            End If


            Dim lvIndex As Integer = 0

            For Each lvi As ListViewItem In lvFileInCbm.Items

                If lvi.Selected = True Then

                    ' A new modeless instance lets a listed movie be inspected while this window
                    ' stays open.
                    Dim f As New frmFileDetail
                    f.filePath = lvi.Tag
                    f.Show()

                    Exit For

                End If

                lvIndex += 1

            Next

        Catch ex As System.Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub


End Class
