''' <summary>
''' Holds an emoji flag plus emoji and comment images in two sets: WPF bitmaps and System.Drawing
''' images for owner drawing. All images start as Nothing.
''' </summary>
Public Class clsYoutubeEmojiImage
    Public isEmoji As Boolean = False
    'WPF描画用----------------
    Public emojiImage As System.Windows.Media.Imaging.BitmapImage = Nothing
    Public commentImage As System.Windows.Media.Imaging.BitmapSource = Nothing
    Public commentKageImage As System.Windows.Media.Imaging.BitmapSource = Nothing
    '------------------
    'OwnerDraw描画用-----------------
    Public emojiImageOwnerDraw As System.Drawing.Image = Nothing
    Public commentImageOwnerDraw As System.Drawing.Image = Nothing
    '-----------------
End Class
