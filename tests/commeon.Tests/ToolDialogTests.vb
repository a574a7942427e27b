Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The tool dialogs whose classes load under Mono (no MainWindow or b field).
''' </summary>
Public Class ToolDialogTests
    ' frmTimeStretch: the speed typed for the TimeStretch filter is taken only through OK.
    <Fact>
    Public Sub TimeStretchOkTakesTheTypedSpeed()
        Using f As New commeon.frmTimeStretch()
            f.Show()
            Dim txtSpeed = CType(f.Controls.Find("txtSpeed", True)(0), TextBox)
            txtSpeed.Text = (1.25).ToString()
            CType(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
            Assert.Equal(DialogResult.OK, f.DialogResult)
            Assert.Equal(1.25, f.speed)
        End Using
    End Sub
End Class
