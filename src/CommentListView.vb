''' <summary>
''' The comment list's ListView: virtual (the rows come from frmCommentList's
''' RetrieveVirtualItem) and owner-drawn (clsCommentListOwnerDraw), double-buffered against
''' flicker while the list scrolls with the video. fCommentList is the form that owns it.
''' </summary>
Public Class CommentListView
    Inherits System.Windows.Forms.ListView

    Public fCommentList As frmCommentList

    Public Sub New()
        MyBase.New()
        Me.DoubleBuffered = True
        Me.OwnerDraw = True
        Me.VirtualMode = True
    End Sub
End Class
