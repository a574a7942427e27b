''' <summary>
''' ダブルバッファリングでちらつきを抑えたListView
''' </summary>
Public Class BufferedListView
    Inherits System.Windows.Forms.ListView

    Public Sub New()
        MyBase.New()
        Me.DoubleBuffered = True
    End Sub
End Class
