Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Ipc
''' <summary>
''' Registers a secured IPC client channel and obtains a proxy to the server object published at a
''' fixed IPC URL.
''' </summary>
Public Class IpcClient
    Public RemoteObject As IpcRemoteObject

    Public Sub New()
        'ClientチャンネルのIPCチャンネルを生成し、チャンネルを登録する
        ChannelServices.RegisterChannel(New IpcClientChannel(), True)
        'RemoteObjectを.NET Remotingのメカニズムを使って生成し、インスタンスの参照を取得する
        Me.RemoteObject = DirectCast(Activator.GetObject(GetType(IpcRemoteObject), _
                                                         "ipc://ipcCommeon/commeon"), IpcRemoteObject)
    End Sub
End Class
