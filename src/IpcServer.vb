' Opens an IPC server channel on the port name "ipcCommeon" and publishes a single IpcRemoteObject
' under the URI "commeon", so another process can connect and share that one instance.
' RemoteObject is the same instance the host keeps, so what a client writes into it is read
' directly in this process.
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Ipc
Public Class IpcServer
    Public RemoteObject As IpcRemoteObject

    Public Sub New()
        'ServerチャンネルのIPCチャンネルを生成し、チャンネルを登録する
        Dim channelProperties As New System.Collections.Hashtable()
        channelProperties("portName") = "ipcCommeon"
        ' Limits channel access to the account running this process.
        channelProperties("authorizedGroup") = System.Security.Principal.WindowsIdentity.GetCurrent().Name
        Dim serverProvider As New BinaryServerFormatterSinkProvider()
        ' Low limits which types the binary formatter will deserialize from clients.
        serverProvider.TypeFilterLevel = System.Runtime.Serialization.Formatters.TypeFilterLevel.Low
        ChannelServices.RegisterChannel(New IpcServerChannel(channelProperties, serverProvider), True)
        'RemoteObjectを生成し、.NET Remotingのメカニズムを使って登録する
        Me.RemoteObject = New IpcRemoteObject
        RemotingServices.Marshal(Me.RemoteObject, "commeon", GetType(IpcRemoteObject))
    End Sub
End Class
