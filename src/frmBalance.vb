''' <summary>
''' Modal dialog that edits a signed value from -10000 to 10000 with a track bar, reading it through
''' fMain.ba on load and writing it back through put_Balance on every change and again on OK. fMain
''' must be set before the form loads.
''' </summary>
Public Class frmBalance
    Public fMain As MainWindow

    Private Sub frmBalance_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.DialogResult = DialogResult.None
        lblBalanceLeft.Text = ""
        tbBalance.Minimum = -10000
        tbBalance.Maximum = 10000
        Dim bal As Integer
        fMain.ba.get_Balance(bal)
        ' Minimum and Maximum are set first; a bal outside ±10000 would make this assignment
        ' throw.
        tbBalance.Value = bal
        drawBalance()
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = DialogResult.OK
        fMain.ba.put_Balance(tbBalance.Value)
        Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub tbBalance_ValueChanged(sender As Object, e As EventArgs) Handles tbBalance.ValueChanged
        drawBalance()
    End Sub
    Private Sub drawBalance()
        fMain.ba.put_Balance(tbBalance.Value)
        ' Maps -10000..10000 onto 0..100: Value 5000 gives right CInt(15000/20000*100) = 75% and
        ' left 25%, while 0 gives 50% each.
        lblBalanceLeft.Text = CInt(100 - ((tbBalance.Value + 10000) / 20000 * 100)) & "%"
        lblBalanceRight.Text = CInt((tbBalance.Value + 10000) / 20000 * 100) & "%"
    End Sub

    Private Sub tbBalance_Scroll(sender As Object, e As EventArgs) Handles tbBalance.Scroll
    End Sub

End Class
