''' <summary>
''' Bundles a clsComment, its rendered image and a selection flag.
''' </summary>
Public Class clsOwnerDrawItem
    Public commentImage As System.Drawing.Image = Nothing
    Public isSelected As Boolean = False
    Public comment As clsComment = Nothing
End Class
