''' <summary>
''' A poll of /vote start (question and choices) and /vote showresult (answers and their shares).
''' </summary>
Public Class clsVote
    Public question As String
    Public selection As New List(Of String)
    Public answer As New List(Of String)
    Public answerPercent As New List(Of Double)
End Class
