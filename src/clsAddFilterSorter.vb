''' <summary>
''' Orders DirectShow filters (clsAddFilter) by filterName, ignoring case, for the filter lists of
''' the settings dialogs.
''' </summary>
Public Class clsAddFilterSorter
    Implements System.Collections.IComparer
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Return String.Compare(CType(x, clsAddFilter).filterName, CType(y, clsAddFilter).filterName, StringComparison.CurrentCultureIgnoreCase)
    End Function
End Class
