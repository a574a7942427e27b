Imports System.Drawing
Imports Xunit
Imports commeon

''' <summary>
''' clsCommon's comment helpers the comment player and the comment lists draw with. Those taking
''' a clsComment are not reached here: clsComment holds a WPF bitmap and does not load under Mono.
''' </summary>
Public Class CommentDrawTests

    <Fact>
    Public Sub ColourBlendAndNicoruAlpha()
        Dim mixed = clsCommon.colorBrend(Color.Black, Color.White, 128)
        Assert.Equal(128, CInt(mixed.R))
        Assert.Equal(255, CInt(mixed.A))
        ' Out of range alpha is clamped, not an overflow.
        Assert.Equal(Color.FromArgb(255, 10, 20, 30).ToArgb(), clsCommon.colorBrend(Color.White, Color.FromArgb(10, 20, 30), 300).ToArgb())
        Assert.Equal(0, clsCommon.getNicoruColorAlpha(0))
        Assert.True(clsCommon.getNicoruColorAlpha(3) > clsCommon.getNicoruColorAlpha(1))
    End Sub

    <Fact>
    Public Sub ControlCharactersAreRemovedSoTheLogLoads()
        Dim xmlText As String = "<packet><chat vpos=""1"">a" & ChrW(1) & "b" & vbTab & "c</chat></packet>"
        Dim xml As New Xml.XmlDocument
        Assert.ThrowsAny(Of Xml.XmlException)(Sub() xml.LoadXml(xmlText))
        xml.LoadXml(clsCommon.removeControlMoji(xmlText))
        Assert.Equal("ab" & vbTab & "c", xml.DocumentElement.FirstChild.InnerText)
    End Sub

End Class
