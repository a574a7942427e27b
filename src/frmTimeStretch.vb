Public Class frmTimeStretch

    Public speed As Double


    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        Try
            ' CDbl uses the current culture; on failure the dialog stays open and DialogResult is
            ' not set.
            Dim value As Double = CDbl(Me.txtSpeed.Text)

        Catch ex As Exception
            MsgBox("数値で入力してください。", MsgBoxStyle.Critical)
            Exit Sub
        End Try


        Me.DialogResult = DialogResult.OK

        ' speed is only assigned on OK, so callers should read it only after DialogResult.OK.
        Me.speed = CDbl(Me.txtSpeed.Text)

        Me.Close()

    End Sub

    Private Sub frmTimeStretch_Load(sender As Object, e As EventArgs) Handles Me.Load

        Me.DialogResult = DialogResult.None

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

        Me.DialogResult = DialogResult.Cancel

        Me.Close()

    End Sub
End Class
