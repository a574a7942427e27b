Public Class NoWheelComboBox

    Inherits System.Windows.Forms.ComboBox

    Private Const WM_MOUSEWHEEL As Integer = &H20A

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Dropping the wheel message keeps scrolling over the box from changing its selection. All
        ' other messages pass through.
        If m.Msg <> WM_MOUSEWHEEL Then
            MyBase.WndProc(m)
        End If
    End Sub
End Class
