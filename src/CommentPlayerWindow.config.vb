Imports System.Windows

''' <summary>
''' 設定: the settings dialog (frmConfig), opened from the right-click menu.
''' </summary>
Partial Public Class CommentPlayerWindow
    Inherits Window

    ''' <summary>
    ''' Shows frmConfig centred over this window. Its OK has copied the controls into clsCommon,
    ''' so the settings are then written to the config file.
    ''' </summary>
    Private Sub openConfigWindow()
        ' The dialog is placed in device pixels, the window's WPF units times M11.
        Dim m11 = PresentationSource.FromVisual(Me).CompositionTarget.TransformToDevice.M11
        Dim f As New frmConfig()
        f.commentPlayer = Me
        f.mainWindow = mainWindow
        f.Left = CInt(Left * m11 + (ActualWidth * m11 - f.Width) / 2)
        f.Top = CInt(Top * m11 + (ActualHeight * m11 - f.Height) / 2)
        If f.ShowDialog() = Forms.DialogResult.OK Then
            Try
                mainWindow.saveConfig(False)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End If
    End Sub

End Class
