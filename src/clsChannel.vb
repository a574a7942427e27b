''' <summary>
''' One channel of the Jikkyo channel list: its display name and its video code (jk1, jk211...).
''' </summary>
Public Class clsChannel
    Public name As String
    Public video As String
End Class
