Imports System.Threading
Imports System.Windows

''' <summary>
''' Openers of the tool dialogs that the time label and the right-click menu name: 指定時間に移動
''' (frmDirectSeek) and the comment post window (frmCommentArt).
''' </summary>
Partial Public Class CommentPlayerWindow
    Inherits Window

    Private isCommentArtFormCreating As Boolean

    ''' <summary>
    ''' This window's centre in device pixels, where the Windows Forms dialogs are placed.
    ''' </summary>
    Private Function dialogCenter() As System.Drawing.Point
        Dim m11 As Double = PresentationSource.FromVisual(Me).CompositionTarget.TransformToDevice.M11
        Return New System.Drawing.Point(CInt((Left + ActualWidth / 2) * m11), CInt((Top + ActualHeight / 2) * m11))
    End Function

    ''' <summary>
    ''' Click on the time label: the dialog seeks the video, or the comments alone, each time OK
    ''' is pressed, until it is closed.
    ''' </summary>
    Private Sub directSeek()
        If mainWindow Is Nothing Then Exit Sub
        Dim f As New frmDirectSeek()
        f.mainWindow = mainWindow
        f.commentPlayer = Me
        Dim c As System.Drawing.Point = dialogCenter()
        f.Left = c.X - f.Width \ 2
        f.Top = c.Y - f.Height \ 2
        f.ShowDialog()
    End Sub

    ''' <summary>
    ''' コメント投稿ウィンドウを表示: one window on its own STA thread, as the post history is; an
    ''' open one is brought forward through bTopMost, which its timer reads.
    ''' </summary>
    Private Sub commentPost()
        If isCommentArtFormCreating Then Exit Sub
        isCommentArtFormCreating = True
        If frmCommentArt.isInstance Then
            frmCommentArt.Instance.bTopMost = True
            isCommentArtFormCreating = False
            Exit Sub
        End If
        Dim c As System.Drawing.Point = dialogCenter()
        Dim newThread As New Thread(Sub() commentPostThread(c))
        newThread.IsBackground = True
        newThread.SetApartmentState(ApartmentState.STA)
        newThread.Start()
    End Sub

    Private Sub commentPostThread(ByVal c As System.Drawing.Point)
        Dim f As frmCommentArt = frmCommentArt.Instance
        f.mainWindow = mainWindow
        f.commentPlayer = Me
        f.Left = c.X - f.Width \ 2
        f.Top = c.Y - f.Height \ 2
        f.Show()
        isCommentArtFormCreating = False
        System.Windows.Forms.Application.Run(f)
    End Sub

End Class
