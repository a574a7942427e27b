' Fills the shared allFilterList with one clsAddFilter entry per device found in two DirectShow
' categories: general filters and audio renderers. enumDevice creates a device enumerator through
' COM and walks each category's monikers one at a time. For each device it reads FriendlyName and
' CLSID from its property bag, and it releases the COM objects as it finishes with them.
Imports DirectShowLib

Partial Public Class frmConfig
    Inherits System.Windows.Forms.Form

    'DirectShowLibを使って、指定したGUIDのデバイスを列挙する
    Private Sub enumDevice()
        Try

            ' The object is created from its CLSID through Activator because it is a COM class; if
            ' it lacks ICreateDevEnum, the cast throws and the Catch below handles it.
            Dim enumDev As DirectShowLib.ICreateDevEnum = CType(Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("{62BE5D10-60EB-11d0-BD3B-00A0C911CE86}"))), DirectShowLib.ICreateDevEnum)

            Dim filterList As New List(Of Guid)            '列挙するカテゴリ
            filterList.Add(New Guid("{083863F1-70DE-11d0-BD40-00A0C911CE86}")) 'DirectShowフィルタ
            filterList.Add(New Guid("{E0F158E1-CB04-11D0-BD4E-00A0C911CE86}"))    'オーディオレンダラ

            For Each g As Guid In filterList
                Dim moniList As System.Runtime.InteropServices.ComTypes.IEnumMoniker = Nothing
                ' A category with no devices can leave moniList as Nothing, and the While test
                ' below then runs no passes for it.
                enumDev.CreateClassEnumerator(g, moniList, DirectShowLib.CDef.None)

                ' With a one-element array, each Next call fetches a single moniker; any return
                ' other than 0 ends the loop.
                Dim mArray() As System.Runtime.InteropServices.ComTypes.IMoniker = New System.Runtime.InteropServices.ComTypes.IMoniker(0) {}
                While moniList IsNot Nothing AndAlso moniList.Next(1, mArray, Nothing) = 0 'S_OK
                    '各デバイスのプロパティを取得する
                    Dim obj As Object = Nothing
                    mArray(0).BindToStorage(Nothing, Nothing, New Guid("{55272A00-42CB-11CE-8135-00AA004BB851}"), obj)
                    Dim bag As DirectShowLib.IPropertyBag = CType(obj, DirectShowLib.IPropertyBag)
                    obj = Nothing

                    'デバイス名を取得する 
                    Dim friendName As Object = Nothing
                    Dim friendNameStr As String = Nothing
                    bag.Read("FriendlyName", friendName, Nothing)
                    If Not friendName Is Nothing Then
                        friendNameStr = CType(friendName, String)
                    End If

                    'clsid名を取得
                    Dim clsIdname As Object = Nothing
                    Dim clsIdNameStr As String = Nothing

                    bag.Read("CLSID", clsIdname, Nothing)
                    If Not clsIdname Is Nothing Then
                        clsIdNameStr = CType(clsIdname, String)
                    End If

                    ' Devices missing either value are skipped. Entries are appended without a
                    ' duplicate check, so a device listed in both categories appears twice.
                    If Not clsIdNameStr Is Nothing AndAlso Not friendNameStr Is Nothing Then

                        Dim ele As New clsAddFilter
                        ele.clsid = clsIdNameStr
                        ele.filterName = friendNameStr
                        allFilterList.Add(ele)
                    End If

                    '後始末
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(mArray(0))
                    mArray(0) = Nothing
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(bag)
                End While
                If moniList IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(moniList)
                moniList = Nothing
            Next

            System.Runtime.InteropServices.Marshal.ReleaseComObject(enumDev)
            enumDev = Nothing

        Catch ex As Exception
            ' Any failure shows the message and stops enumeration; entries already added stay in
            ' allFilterList.
            MsgBox(ex.Message)
            Exit Sub
        End Try
    End Sub

End Class
