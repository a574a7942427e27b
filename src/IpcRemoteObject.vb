''' <summary>
''' Holds a string list and a flag shared by reference with remoting clients; returning Nothing
''' means its lease never expires.
''' </summary>
Public Class IpcRemoteObject
    Inherits MarshalByRefObject

    Public fileList As List(Of String) = New List(Of String)
    Public bNewVideoOpen As Boolean = False
    Public Overrides Function InitializeLifetimeService() As Object
        'インスタンスがリサイクルされないようにする
        Return Nothing
    End Function
End Class
