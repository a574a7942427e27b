Imports System.Net.Sockets
Imports System.Net.WebSockets
Imports System.Threading

Namespace MyWebSocket

    ''' <summary>
    ''' WebSocket client whose opening handshake sends any header set in Options.RequestHeaders
    ''' (user-agent, Sec-WebSocket-Protocol...); the framework's ClientWebSocket refuses
    ''' User-Agent on .NET Framework. The handshake is written here over a TCP/TLS stream, the
    ''' framing is the framework's WebSocket.CreateClientWebSocket.
    ''' </summary>
    Public Class ClientWebSocket2
        Implements IDisposable

        Public Class ClientWebSocket2Options
            Public RequestHeaders As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        End Class

        Public ReadOnly Options As New ClientWebSocket2Options
        Private tcp As TcpClient = Nothing
        Private ws As WebSocket = Nothing
        Private connecting As Boolean = False

        Public ReadOnly Property State As WebSocketState
            Get
                If ws IsNot Nothing Then Return ws.State
                If connecting Then Return WebSocketState.Connecting
                Return WebSocketState.None
            End Get
        End Property

        Public Async Function ConnectAsync(uri As Uri, cancellationToken As CancellationToken) As Task
            connecting = True
            Try
                Dim secure As Boolean = uri.Scheme = "wss" OrElse uri.Scheme = "https"
                tcp = New TcpClient()
                Await tcp.ConnectAsync(uri.Host, uri.Port)
                Dim stream As IO.Stream = tcp.GetStream()
                If secure Then
                    Dim ssl As New Net.Security.SslStream(stream, False)
                    Await ssl.AuthenticateAsClientAsync(uri.Host)
                    stream = ssl
                End If

                Dim key As String = Convert.ToBase64String(Guid.NewGuid().ToByteArray())
                Dim sb As New Text.StringBuilder
                sb.Append("GET " & uri.PathAndQuery & " HTTP/1.1" & vbCrLf)
                sb.Append("Host: " & uri.Authority & vbCrLf)
                sb.Append("Upgrade: websocket" & vbCrLf)
                sb.Append("Connection: Upgrade" & vbCrLf)
                sb.Append("Sec-WebSocket-Key: " & key & vbCrLf)
                sb.Append("Sec-WebSocket-Version: 13" & vbCrLf)
                For Each h In Options.RequestHeaders
                    sb.Append(h.Key & ": " & h.Value & vbCrLf)
                Next
                sb.Append(vbCrLf)
                Dim req As Byte() = Text.Encoding.ASCII.GetBytes(sb.ToString())
                Await stream.WriteAsync(req, 0, req.Length, cancellationToken)

                Dim headers As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                Dim statusLine As String = Await readResponseHead(stream, headers, cancellationToken)
                If statusLine.Split(" "c).Length < 2 OrElse statusLine.Split(" "c)(1) <> "101" Then
                    Throw New WebSocketException("WebSocket handshake failed: " & statusLine)
                End If
                Dim accept As String = Nothing
                headers.TryGetValue("Sec-WebSocket-Accept", accept)
                If accept <> getAcceptKey(key) Then
                    Throw New WebSocketException("WebSocket handshake failed: Sec-WebSocket-Accept")
                End If
                Dim subProtocol As String = Nothing
                headers.TryGetValue("Sec-WebSocket-Protocol", subProtocol)

                ws = WebSocket.CreateClientWebSocket(stream, subProtocol, 16384, 16384, TimeSpan.FromSeconds(30), False, WebSocket.CreateClientBuffer(16384, 16384))
            Catch ex As Exception
                If tcp IsNot Nothing Then tcp.Close()
                Throw
            Finally
                connecting = False
            End Try
        End Function

        ''' <summary>
        ''' Reads the status line and the headers up to the empty line, byte by byte so nothing of
        ''' the first frame is consumed.
        ''' </summary>
        Private Shared Async Function readResponseHead(stream As IO.Stream, headers As Dictionary(Of String, String), cancellationToken As CancellationToken) As Task(Of String)
            Dim buf As New List(Of Byte)
            Dim one(0) As Byte
            Do
                If Await stream.ReadAsync(one, 0, 1, cancellationToken) <= 0 Then
                    Throw New WebSocketException("WebSocket handshake failed: connection closed")
                End If
                buf.Add(one(0))
                If buf.Count > 65536 Then Throw New WebSocketException("WebSocket handshake failed: header too long")
            Loop Until buf.Count >= 4 AndAlso buf(buf.Count - 4) = 13 AndAlso buf(buf.Count - 3) = 10 AndAlso buf(buf.Count - 2) = 13 AndAlso buf(buf.Count - 1) = 10
            Dim lines As String() = Text.Encoding.ASCII.GetString(buf.ToArray()).Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
            headers.Clear()
            For i As Integer = 1 To lines.Length - 1
                Dim idx As Integer = lines(i).IndexOf(":"c)
                If idx > 0 Then headers(lines(i).Substring(0, idx).Trim()) = lines(i).Substring(idx + 1).Trim()
            Next
            Return lines(0)
        End Function

        Private Shared Function getAcceptKey(key As String) As String
            Using sha1 As Security.Cryptography.SHA1 = Security.Cryptography.SHA1.Create()
                Return Convert.ToBase64String(sha1.ComputeHash(Text.Encoding.ASCII.GetBytes(key & "258EAFA5-E914-47DA-95CA-C5AB0DC85B11")))
            End Using
        End Function

        Public Function SendAsync(buffer As ArraySegment(Of Byte), messageType As WebSocketMessageType, endOfMessage As Boolean, cancellationToken As CancellationToken) As Task
            Return ws.SendAsync(buffer, messageType, endOfMessage, cancellationToken)
        End Function

        Public Function ReceiveAsync(buffer As ArraySegment(Of Byte), cancellationToken As CancellationToken) As Task(Of WebSocketReceiveResult)
            Return ws.ReceiveAsync(buffer, cancellationToken)
        End Function

        Public Async Function CloseAsync(closeStatus As WebSocketCloseStatus, statusDescription As String, cancellationToken As CancellationToken) As Task
            Try
                If ws IsNot Nothing Then Await ws.CloseAsync(closeStatus, statusDescription, cancellationToken)
            Finally
                If tcp IsNot Nothing Then tcp.Close()
            End Try
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            If ws IsNot Nothing Then ws.Dispose()
            If tcp IsNot Nothing Then tcp.Close()
        End Sub
    End Class

End Namespace
