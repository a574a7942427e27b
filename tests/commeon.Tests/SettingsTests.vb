Imports Xunit
Imports commeon

Public Class SettingsTests
    <Fact>
    Public Sub FormatTime()
        Assert.Equal("00:01:05", clsCommon.getFormatTime(6512))
    End Sub
End Class
