''' <summary>
''' Binds a command name to a key code with Ctrl and Shift flags; the empty constructor leaves
''' command Nothing, both flags False and keyCode 0.
''' </summary>
Public Class clsKeyBind
        Public command As String = Nothing
        Public bCtrl As Boolean = False
        Public bShift As Boolean = False
        Public keyCode As Integer = Nothing

    Public Sub New()
    End Sub
    Public Sub New(ByVal command As String, ByVal bCtrl As Boolean, ByVal bShift As Boolean, ByVal keyCode As Integer)
        Me.command = command
        Me.bCtrl = bCtrl
        Me.bShift = bShift
        Me.keyCode = keyCode
    End Sub
End Class
