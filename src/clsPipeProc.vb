' Serves one file's bytes over a named pipe. open creates an outbound byte-mode server and waits
' for a client; send then reads all of srcFilePath into memory and writes it in one call. Both are
' Async Sub, so callers cannot await them and poll isConnected and isEnd instead; send needs open
' to have connected first.
Imports System.IO.Pipes
Public Class clsPipeProc
    Public pipeName As String
    Public srcFilePath As String
    Public npss As System.IO.Pipes.NamedPipeServerStream
    Public isConnected As Boolean = False
    Public isEnd As Boolean = False
    Public Sub close()
        Me.npss.Close()
    End Sub
    Public Async Sub open()
        ' One instance, no inbound buffer and a 104857600-byte (100 MiB) outbound buffer.
        npss = New NamedPipeServerStream(pipeName, PipeDirection.Out, 1, PipeTransmissionMode.Byte, PipeOptions.WriteThrough, 0, &H6400000)
        'pipeの接続が完了するまで待機
        Await npss.WaitForConnectionAsync
        isConnected = True
    End Sub
    Public Async Sub send()
        Dim sendByte As Byte()
        Dim fs As New System.IO.FileStream(srcFilePath, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        sendByte = New Byte(fs.Length - 1) {}
        fs.Read(sendByte, 0, sendByte.Length)
        fs.Close()
        Await Me.npss.WriteAsync(sendByte, 0, sendByte.Length)
        isEnd = True
    End Sub
End Class
