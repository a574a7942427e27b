''' <summary>
''' Plain record of six public fields (three strings, a Long and two Booleans) with no behavior or
''' validation.
''' </summary>
Public Class clsNiiCommentJson
    ''' <summary>
    ''' Brackets let the reserved Visual Basic keyword Date serve as a field name.
    ''' </summary>
    Public [date] As String
    Public content As String
    Public command As String
    Public vpos As Long
    Public easy As Boolean
    Public owner As Boolean
End Class
