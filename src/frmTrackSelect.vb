' Lists the streams that DirectShow filters expose through IAMStreamSelect and enables the one the
' user picks. On load, the form walks the filters enumerated from mainWindow.gb and asks each one
' for its stream count and per-stream info. It adds one row per stream whose info call succeeds.
' Commit repeats the same walk in the same order and keeps a running row counter so it can match
' the selected list index. It then enables that stream and closes the form.
Imports DirectShowLib
Public Class frmTrackSelect
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Must be assigned before the form loads, because Load reads its gb member. When gb is
    ''' Nothing, the list stays empty and OK only closes the form.
    ''' </summary>
    Public mainWindow As MainWindow

    Private Sub frmTrackSelect_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        controlReset()

        If Not mainWindow.gb Is Nothing Then
            Dim enumFilters As IEnumFilters = Nothing
            ' EnumFilters returns an HRESULT, and only 0 (S_OK) leads into the walk.
            Dim result As Integer = mainWindow.gb.EnumFilters(enumFilters)
            If result = 0 Then
                ' The one-element array receives one filter per Next call. The loop ends when Next
                ' returns anything but 0, which is S_FALSE once the filters run out.
                Dim pGot(0) As IBaseFilter
                Dim filterInfoData As FilterInfo
                filterInfoData = Nothing
                While enumFilters.Next(1, pGot, 0) = 0
                    result = pGot(0).QueryFilterInfo(filterInfoData)
                    If result = 0 Then
                        ' QueryFilterInfo adds a reference to the graph in pGraph, so that
                        ' reference is released at once; only the call result is used.
                        If filterInfoData.pGraph IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(filterInfoData.pGraph)
                        Try
                            ' This assignment is a COM interface cast. A filter without
                            ' IAMStreamSelect throws here, the empty Catch swallows it, and the
                            ' filter adds no rows.
                            Dim streamSelect As IAMStreamSelect = pGot(0)
                            Dim cStreams As Integer
                            If streamSelect.Count(cStreams) = 0 Then
                                For i As Integer = 0 To cStreams - 1
                                    Dim mt As AMMediaType = Nothing
                                    Dim dwFlags As AMStreamSelectInfoFlags = AMStreamSelectInfoFlags.Disabled
                                    Dim lcid, dwGroup As Integer
                                    Dim ppszName As String = Nothing
                                    Dim ppObject As Object = Nothing
                                    Dim ppUnk As Object = Nothing
                                    If streamSelect.Info(i, mt, dwFlags, lcid, dwGroup, ppszName, ppObject, ppUnk) = 0 Then
                                        Dim lvItem As New ListViewItem
                                        ' The first column shows the stream's flags value
                                        ' converted to text, and the second column shows the
                                        ' stream name.
                                        lvItem.Text = dwFlags
                                        lvItem.SubItems.Add(ppszName)
                                        lvTrack.Items.Add(lvItem)
                                    End If
                                    ' Info hands back a media type and interface references that
                                    ' the caller owns. They are freed for every stream index,
                                    ' whether or not the call succeeded.
                                    If mt IsNot Nothing Then DsUtils.FreeAMMediaType(mt)
                                    If ppObject IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(ppObject)
                                    If ppUnk IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(ppUnk)
                                Next
                            End If
                        Catch e1 As Exception

                        End Try

                    End If
                    ' Each enumerated filter is released once per iteration, even when
                    ' QueryFilterInfo failed.
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(pGot(0))
                End While
                System.Runtime.InteropServices.Marshal.ReleaseComObject(enumFilters)
            End If
        End If

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()

    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        commit()

    End Sub

    ''' <summary>
    ''' The filters are enumerated again instead of keeping references from Load. The selected row
    ''' maps back to a filter and stream only while the enumeration yields the same filters and
    ''' streams, in the same order, as when the list was filled.
    ''' </summary>
    Private Sub commit()
        If Not mainWindow.gb Is Nothing Then

            Dim enumFilters As IEnumFilters = Nothing
            Dim result As Integer = mainWindow.gb.EnumFilters(enumFilters)

            If result = 0 Then
                Dim pGot(0) As IBaseFilter
                Dim filterInfoData As FilterInfo
                filterInfoData = Nothing
                Dim row As Integer = 0

                While enumFilters.Next(1, pGot, 0) = 0
                    result = pGot(0).QueryFilterInfo(filterInfoData)
                    If result = 0 Then
                        If filterInfoData.pGraph IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(filterInfoData.pGraph)

                        Try
                            Dim streamSelect As IAMStreamSelect = pGot(0)
                            Dim cStreams As Integer
                            If streamSelect.Count(cStreams) = 0 Then
                                For i As Integer = 0 To cStreams - 1
                                    Dim mt As AMMediaType = Nothing
                                    Dim dwFlags As AMStreamSelectInfoFlags = AMStreamSelectInfoFlags.Disabled
                                    Dim lcid, dwGroup As Integer
                                    Dim ppszName As String = Nothing
                                    Dim ppObject As Object = Nothing
                                    Dim ppUnk As Object = Nothing
                                    If streamSelect.Info(i, mt, dwFlags, lcid, dwGroup, ppszName, ppObject, ppUnk) = 0 Then
                                        ' row counts the listed streams across all filters and is
                                        ' compared against the selected row index of the list.
                                        If Not lvTrack.SelectedItems Is Nothing AndAlso row = lvTrack.SelectedIndices(0) Then
                                            ' For example, if filter A lists two streams (rows 0
                                            ' and 1) and filter B lists three (rows 2 to 4), then
                                            ' selecting row 3 enables B's stream index 1.
                                            streamSelect.Enable(i, AMStreamSelectEnableFlags.Enable)
                                        End If
                                        ' The counter advances only when Info succeeds, mirroring
                                        ' Load, which adds a row only in that case.
                                        row += 1
                                    End If
                                    If mt IsNot Nothing Then DsUtils.FreeAMMediaType(mt)
                                    If ppObject IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(ppObject)
                                    If ppUnk IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(ppUnk)
                                Next
                            End If
                        Catch ex As Exception

                        End Try


                    End If
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(pGot(0))
                End While
                System.Runtime.InteropServices.Marshal.ReleaseComObject(enumFilters)
            End If
        End If

        ' The form closes whether or not any stream was enabled.
        Me.Close()

    End Sub

    Private Sub lbAudioTrack_SelectedIndexChanged(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Double-clicking a row commits the same way the OK button does.
    ''' </summary>
    Private Sub lvTrack_DoubleClick(sender As Object, e As EventArgs) Handles lvTrack.DoubleClick
        If Not lvTrack.SelectedItems Is Nothing Then
            commit()
        End If

    End Sub

    Private Sub lvTrack_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvTrack.SelectedIndexChanged

    End Sub

    Private Sub frmTrackSelect_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        controlReset()

    End Sub

    ''' <summary>
    ''' The list fills the client area above the buttons, and the buttons sit right-aligned. For
    ''' example, with a client width of 400 and 75-pixel buttons, Cancel starts at 320 and OK at
    ''' 240.
    ''' </summary>
    Private Sub controlReset()
        lvTrack.Left = 0
        lvTrack.Top = 0
        lvTrack.Width = Me.ClientSize.Width
        ' The list height leaves room for the button height plus 10 pixels, and the buttons sit 5
        ' pixels below the list.
        lvTrack.Height = Me.ClientSize.Height - btnOk.Height - 10
        btnCancel.Left = Me.ClientSize.Width - btnCancel.Width - 5
        btnCancel.Top = lvTrack.Height + 5
        btnOk.Left = btnCancel.Left - btnOk.Width - 5
        btnOk.Top = btnCancel.Top

    End Sub
End Class
