''' <summary>
''' A DirectShow filter the user adds to the graph (_addfilterlist.xml) or to the seek preview
''' graph (_seekpreviewfilterlist.xml), by CLSID.
''' </summary>
Public Class clsAddFilter
    Public clsid As String = Nothing
    Public filterName As String = Nothing
    Public checked As Boolean = False
End Class
