' Pairs a DirectShow IBaseFilter with a filterName string.
Imports DirectShowLib

Public Class clsFilter
    Public filterName As String
    Public baseFilter As DirectShowLib.IBaseFilter
End Class
