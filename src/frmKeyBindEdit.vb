''' <summary>
''' A dialog for viewing and reassigning the keystroke bound to one command. The caller sets the
''' public fields before showing it, and Load copies them into the labels. Each KeyDown overwrites
''' the modifier flags and the key with what was pressed. The OK and Cancel labels close the form
''' with the matching DialogResult, and the fields keep the last captured combination either way.
''' </summary>
Public Class frmKeyBindEdit


    Public command As String
    Public bCtrl As Boolean
    Public bShift As Boolean
    ''' <summary>
    ''' Holds a System.Windows.Input.Key value, not a Windows Forms virtual-key code, because
    ''' KeyDown converts through KeyInterop before storing it.
    ''' </summary>
    Public keyCode As Integer

    Private Sub frmKeyBindEdit_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        lblCtrl.Text = e.Control
        lblShift.Text = e.Shift
        bCtrl = e.Control
        bShift = e.Shift

        ' If no Key value equals the converted key, keyCode and the key label keep their previous
        ' values, but the modifier flags are still updated.
        For Each key As System.Windows.Input.Key In [Enum].GetValues(GetType(System.Windows.Input.Key))
            Dim sKey As String = [Enum].GetName(GetType(System.Windows.Input.Key), key)

            If key = System.Windows.Input.KeyInterop.KeyFromVirtualKey(e.KeyCode) Then
                ' PageUp shares its numeric value with Prior, and PageDown with Next, so GetName
                ' may return the alias; the name is set explicitly.
                If key = System.Windows.Input.Key.PageUp Then
                    sKey = "PageUp"
                ElseIf key = System.Windows.Input.Key.PageDown Then
                    sKey = "PageDown"
                End If

                lblKeyCode.Text = sKey
                keyCode = key
                Exit For
            End If
        Next

        e.Handled = True
    End Sub

    Private Sub lblCancel_Click(sender As Object, e As EventArgs) Handles lblCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub lblOK_Click(sender As Object, e As EventArgs) Handles lblOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' These labels act as buttons and change text colour while the pointer is over them.
    ''' </summary>
    Private Sub lblOK_MouseEnter(sender As Object, e As EventArgs) Handles lblOK.MouseEnter
        lblOK.ForeColor = System.Drawing.SystemColors.Window
    End Sub

    Private Sub lblOK_MouseLeave(sender As Object, e As EventArgs) Handles lblOK.MouseLeave
        lblOK.ForeColor = System.Drawing.SystemColors.ControlText
    End Sub

    Private Sub lblCancel_MouseEnter(sender As Object, e As EventArgs) Handles lblCancel.MouseEnter
        lblCancel.ForeColor = System.Drawing.SystemColors.Window
    End Sub

    Private Sub lblCancel_MouseLeave(sender As Object, e As EventArgs) Handles lblCancel.MouseLeave
        lblCancel.ForeColor = System.Drawing.SystemColors.ControlText
    End Sub

    Private Sub frmKeyBindEdit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.DialogResult = System.Windows.Forms.DialogResult.None
        lblCommand.Text = command
        lblCtrl.Text = bCtrl
        lblShift.Text = bShift

        For Each key As System.Windows.Input.Key In [Enum].GetValues(GetType(System.Windows.Input.Key))
            Dim sKey As String = [Enum].GetName(GetType(System.Windows.Input.Key), key)

            ' If the stored keyCode matches no Key value, lblKeyCode keeps its existing text.
            If key = keyCode Then
                If key = System.Windows.Input.Key.PageUp Then
                    sKey = "PageUp"
                ElseIf key = System.Windows.Input.Key.PageDown Then
                    sKey = "PageDown"
                End If

                lblKeyCode.Text = sKey
                Exit For
            End If
        Next
    End Sub
End Class
