''' <summary>
''' ListViewへのWin32メッセージ
''' </summary>
Public NotInheritable Class NativeMethods

    Private Const LVM_FIRST As Integer = &H1000
    Private Const LVM_SETITEMSTATE As Integer = LVM_FIRST + 43
    Private Const LVIF_STATE As Integer = &H8
    Private Const LVIS_SELECTED As Integer = &H2

    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, CharSet:=Runtime.InteropServices.CharSet.Auto)>
    Private Structure LVITEM
        Public mask As Integer
        Public iItem As Integer
        Public iSubItem As Integer
        Public state As Integer
        Public stateMask As Integer
        Public pszText As IntPtr
        Public cchTextMax As Integer
        Public iImage As Integer
        Public lParam As IntPtr
        Public iIndent As Integer
        Public iGroupId As Integer
        Public cColumns As Integer
        Public puColumns As IntPtr
    End Structure

    <Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="SendMessage", CharSet:=Runtime.InteropServices.CharSet.Auto)>
    Private Shared Function SendMessageLVItem(hWnd As IntPtr, msg As Integer, wParam As IntPtr, ByRef lvi As LVITEM) As IntPtr
    End Function

    ''' <summary>
    ''' 全行を選択する（仮想リストでもItemsを回さず一度のメッセージで済む）
    ''' </summary>
    Public Shared Sub SelectAllItems(list As ListView)
        Dim lvi As New LVITEM
        lvi.mask = LVIF_STATE
        lvi.state = LVIS_SELECTED
        lvi.stateMask = LVIS_SELECTED
        ' wParam -1 は全アイテム
        SendMessageLVItem(list.Handle, LVM_SETITEMSTATE, New IntPtr(-1), lvi)
    End Sub
End Class
