' A dialog for choosing a video renderer and building an ordered list of extra DirectShow filters.
' On load it enumerates the registered filters of one category through COM monikers into
' allFilterList, sorts them and shows them in lvAllFilter. It also copies the caller's
' commonAddFilterList into addFilterList and lvUseFilter. The Add and Remove buttons keep
' addFilterList and lvUseFilter row-aligned by index. OK writes the renderer and the check states
' back and refills commonAddFilterList, while the context-menu handlers create a filter instance
' and show its property pages.
Imports System.Runtime.InteropServices
Imports DirectShowLib

Public Class frmConfigSeekPreviewFilter

    ''' <summary>
    ''' Shows the OLE property frame for one object (cObjects is 1) passed by reference, with
    ''' pPageClsID pointing at an array of cPages page CLSIDs.
    ''' </summary>
    Public Declare Unicode Function OleCreatePropertyFrame Lib "oleaut32.dll" _
        (ByVal hwndOwner As IntPtr, _
         ByVal x As Integer, _
         ByVal y As Integer, _
         ByVal lpszCaption As String, _
         ByVal cObjects As Integer, _
         <System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs _
            (System.Runtime.InteropServices.UnmanagedType.Interface)> ByRef ppUnk As Object, _
         ByVal cPages As Integer, _
         ByVal pPageClsID As IntPtr, _
         ByVal lcid As Integer, _
         ByVal dwReserved As Integer, _
         ByVal pvReserved As IntPtr) _
         As Integer

    ''' <summary>
    ''' The caller sets this before showing the dialog and reads it after OK: 1 selects the EVR
    ''' button and any other value selects the default button.
    ''' </summary>
    Public renderer As Integer = 0
    ''' <summary>
    ''' Shared with the caller. It is read on load and replaced only on OK, so after Cancel its
    ''' contents are unchanged.
    ''' </summary>
    Public commonAddFilterList As New List(Of clsAddFilter)

    ''' <summary>
    ''' Working copy: entry i always corresponds to row i of lvUseFilter.
    ''' </summary>
    Private addFilterList As New List(Of clsAddFilter)
    ''' <summary>
    ''' After sorting, entry i corresponds to row i of lvAllFilter; the Add and property handlers
    ''' rely on this.
    ''' </summary>
    Private allFilterList As New List(Of clsAddFilter)

    Private Sub frmConfigSeekPreviewFilter_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.DialogResult = System.Windows.Forms.DialogResult.None

        If Me.renderer = 1 Then
            rbEVR.Checked = True
        Else
            rbDefault.Checked = True
        End If

        Me.enumDevice()

        'FilterList並び替え
        Dim sorter As New clsAddFilterSorter
        ' The list is sorted through an array and then rebuilt, so the list order matches the row
        ' order added below.
        Dim afa() As clsAddFilter = allFilterList.ToArray
        Array.Sort(afa, sorter)
        allFilterList.Clear()
        For Each af As clsAddFilter In afa
            allFilterList.Add(af)
        Next

        'すべてのフィルタをリスト化
        For Each af As clsAddFilter In Me.allFilterList
            Dim lvi As New ListViewItem
            lvi.Text = af.filterName
            lvAllFilter.Items.Add(lvi)
        Next

        ' References are copied, not objects, so setting checked on OK also changes the objects
        ' the caller already holds.
        For Each addFilter As clsAddFilter In Me.commonAddFilterList
            addFilterList.Add(addFilter)
        Next

        'ユーザフィルタリスト作成
        For Each af As clsAddFilter In addFilterList
            Dim lvi As New ListViewItem
            lvi.Checked = af.checked
            lvi.Text = af.filterName
            lvUseFilter.Items.Add(lvi)

        Next
    End Sub

    Private Sub enumDevice()
        Try
            Dim devEnum As ICreateDevEnum = CType( _
                     Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("{62BE5D10-60EB-11d0-BD3B-00A0C911CE86}"))), _
                     ICreateDevEnum _
                 )

            Dim dsgEnum As Guid = New Guid("{083863F1-70DE-11d0-BD40-00A0C911CE86}")
            Dim enumMon As System.Runtime.InteropServices.ComTypes.IEnumMoniker = Nothing
            devEnum.CreateClassEnumerator(dsgEnum, enumMon, CDef.None)
            Dim mon(0) As System.Runtime.InteropServices.ComTypes.IMoniker
            Dim n As IntPtr
            ' Next returns 0 each time it fetches the single requested moniker, and the loop ends
            ' on any other result.
            While enumMon IsNot Nothing AndAlso enumMon.Next(1, mon, n) = 0
                Dim propertyBagInterface As Object = Nothing
                mon(0).BindToStorage(Nothing, Nothing, GetType(IPropertyBag).GUID, propertyBagInterface)
                Dim propertyBag As IPropertyBag = CType(propertyBagInterface, IPropertyBag)
                propertyBagInterface = Nothing
                Dim friendlyObj As Object = Nothing
                Dim friendlyName As String = Nothing
                propertyBag.Read("FriendlyName", friendlyObj, Nothing)
                If Not friendlyObj Is Nothing Then
                    friendlyName = CType(friendlyObj, String)
                End If

                Dim clsidObj As Object = Nothing
                Dim clsid As String = Nothing
                propertyBag.Read("CLSID", clsidObj, Nothing)
                If Not clsidObj Is Nothing Then
                    clsid = CType(clsidObj, String)
                End If

                If Not clsid Is Nothing AndAlso Not friendlyName Is Nothing Then
                    Dim addFilter As New clsAddFilter
                    addFilter.clsid = clsid
                    addFilter.filterName = friendlyName
                    Me.allFilterList.Add(addFilter)
                End If

                ' Each moniker and property bag is released within its own iteration.
                Marshal.ReleaseComObject(mon(0)) : mon(0) = Nothing
                Marshal.ReleaseComObject(propertyBag)
            End While

            If enumMon IsNot Nothing Then Marshal.ReleaseComObject(enumMon) : enumMon = Nothing

            Marshal.ReleaseComObject(devEnum) : devEnum = Nothing

        Catch ex As Exception
            ' Any failure stops the enumeration, but entries already added stay in allFilterList.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnAddFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddFilter.Click

        ' Only the first selected row is used.
        If Me.lvAllFilter.SelectedItems.Count = 0 Then Return

        '追加済みチェック
        For Each af As clsAddFilter In Me.addFilterList
            If af.clsid = Me.allFilterList(Me.lvAllFilter.SelectedIndices(0)).clsid Then
                Return
            End If
        Next
        Me.addFilterList.Add(Me.allFilterList(Me.lvAllFilter.SelectedIndices(0)))

        ' A new ListViewItem starts unchecked, whatever the object's checked value is.
        Dim lvi As New ListViewItem
        lvi.Text = Me.allFilterList(lvAllFilter.SelectedIndices(0)).filterName
        Me.lvUseFilter.Items.Add(lvi)
    End Sub

    Private Sub btnRemoveFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveFilter.Click
        If lvUseFilter.SelectedItems.Count = 0 Then Return

        ' The list entry is removed first, while SelectedIndices still refers to the row that is
        ' about to be deleted.
        Me.addFilterList.RemoveAt(lvUseFilter.SelectedIndices(0))
        lvUseFilter.SelectedItems(0).Remove()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            If rbDefault.Checked Then renderer = 0
            If rbEVR.Checked Then renderer = 1

            ' Check boxes are copied by position. Row 0 goes to addFilterList(0), and so on.
            Dim cnt As Integer = 0
            For Each lvi As ListViewItem In Me.lvUseFilter.Items
                Me.addFilterList(cnt).checked = lvi.Checked
                cnt += 1
            Next

            ' The caller's list instance is cleared and refilled instead of replaced, so the
            ' caller's reference stays valid.
            Me.commonAddFilterList.Clear()
            For Each addFilter As clsAddFilter In Me.addFilterList
                commonAddFilterList.Add(addFilter)
            Next

            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ' Any exception shows the message and leaves the dialog open with DialogResult still
            ' None.
            MsgBox("入力値に誤りがあります。", MsgBoxStyle.Critical, "エラー")
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' idx counts every row, selected or not, so it stays aligned with allFilterList. Each selected
    ''' row opens its own modal frame in turn.
    ''' </summary>
    Private Sub tsmiPropAll_Click(sender As Object, e As EventArgs) Handles tsmiPropAll.Click
        Dim idx As Integer = 0
        For Each lvi As ListViewItem In lvAllFilter.Items
            If lvi.Selected Then
                Dim filter As IBaseFilter = Nothing
                Try
                    filter = Activator.CreateInstance(Type.GetTypeFromCLSID(System.Guid.Parse(allFilterList(idx).clsid)))

                    Dim cauuid As DsCAUUID
                    ' GetPages fills the count and a CoTaskMem array of page CLSIDs. The cast
                    ' throws if the filter lacks ISpecifyPropertyPages, and the Catch below
                    ' reports it.
                    Dim hr As Integer = CType(filter, ISpecifyPropertyPages).GetPages(cauuid)

                    If hr = 0 Then
                        ' The frame is modal, so the page array is still in use until this call
                        ' returns.
                        OleCreatePropertyFrame(Me.Handle, 0, 0, allFilterList(idx).filterName, 1, filter, cauuid.cElems, cauuid.pElems, 0, 0, Nothing)

                        ' The caller owns the array returned by GetPages and frees it only after
                        ' the frame closes.
                        If cauuid.pElems <> IntPtr.Zero Then
                            System.Runtime.InteropServices.Marshal.FreeCoTaskMem(cauuid.pElems)
                        End If
                    End If
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.OkOnly)
                Finally
                    ' The created instance is released even when creating or showing the pages
                    ' failed.
                    If Not filter Is Nothing Then
                        System.Runtime.InteropServices.Marshal.ReleaseComObject(filter)
                    End If
                End Try
            End If
            idx += 1
        Next
    End Sub

    Private Sub tsmiPropUser_Click(sender As Object, e As EventArgs) Handles tsmiPropUser.Click
        Dim idx As Integer = 0
        ' Same procedure as the handler above, but indexes addFilterList through the rows of
        ' lvUseFilter.
        For Each lvi As ListViewItem In lvUseFilter.Items
            If lvi.Selected Then
                Dim filter As IBaseFilter = Nothing
                Try
                    filter = Activator.CreateInstance(Type.GetTypeFromCLSID(System.Guid.Parse(addFilterList(idx).clsid)))

                    Dim cauuid As DsCAUUID
                    Dim hr As Integer = CType(filter, ISpecifyPropertyPages).GetPages(cauuid)

                    If hr = 0 Then
                        OleCreatePropertyFrame(Me.Handle, 0, 0, addFilterList(idx).filterName, 1, filter, cauuid.cElems, cauuid.pElems, 0, 0, Nothing)

                        If cauuid.pElems <> IntPtr.Zero Then
                            System.Runtime.InteropServices.Marshal.FreeCoTaskMem(cauuid.pElems)
                        End If
                    End If
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.OkOnly)
                Finally
                    If Not filter Is Nothing Then
                        System.Runtime.InteropServices.Marshal.ReleaseComObject(filter)
                    End If
                End Try
            End If
            idx += 1
        Next
    End Sub
End Class
