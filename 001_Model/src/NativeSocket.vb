' Wraps one IPv4 socket that moves raw byte arrays, either as a TCP client to the remote endpoint
' or as a UDP listener. Connect opens the TCP link asynchronously, and its callback reports the
' outcome through ConnectStateChange, sends anything held in Cache, and starts a receive loop that
' re-arms itself after each read. Both receive loops copy each read out of the shared Buf into a
' new array and raise Receive. A zero-length read or any socket error raises ConnectStateChange
' with False and ends the loop. The connecting flag lets only one TCP connect run at a time.
Imports System.Runtime.CompilerServices

''' <summary>
''' 因为一些客户端是不支持.na和.cs，所以这里提供一个原生的socket，只是用byte[]传数据，不传输其他类型
''' </summary>
''' <remarks></remarks>
Public Class NativeSocket : Implements IDisposable

    Dim _sock As Net.Sockets.Socket
    Dim disposedValue As Boolean
    ''' <summary>
    ''' Holds 0 when idle and 1 while a TCP connect is in flight; Connect and its callback switch it
    ''' atomically.
    ''' </summary>
    Dim connecting As Integer = 0
    Delegate Sub ReceiveEventHandler(sender As Object, e As Byte(), obj As Object)
    Delegate Sub ConnectStateChangeEventHandler(sender As Object, e As Boolean)
    Event Receive As ReceiveEventHandler
    Event ConnectStateChange As ConnectStateChangeEventHandler

    Public Property remote As Net.IPEndPoint

    Public Property Sock As Net.Sockets.Socket
        Get
            Return _sock
        End Get
        Set(value As Net.Sockets.Socket)
            _sock = value
            ' SocketId is taken from the operating-system handle of the assigned socket.
            Me.SocketId = value.Handle.ToInt32
        End Set
    End Property

    Public Property SocketId As Int32

    Public Property BindId As Int32

    Public Property Buf As Byte()

    Public ReadOnly Property Connected As Boolean
        Get
            Return _sock IsNot Nothing AndAlso _sock.Connected
        End Get
    End Property

    Public Property Cache As List(Of Byte)

    Sub New()
        ' The 8192-byte buffer is shared by every read, so one callback hands out at most 8192
        ' bytes.
        Buf = New Byte(4096 * 2 - 1) {}
        Cache = New List(Of Byte)
    End Sub

    Sub New(s As Net.Sockets.Socket)
        Me.New()
        Me.Sock = s
    End Sub

    Sub Close()
        Try
            If Sock IsNot Nothing Then
                Sock.Close()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Sub New(ip As String, port As Integer)
        Me.New()
        remote = New Net.IPEndPoint(Net.IPAddress.Parse(ip), port)

    End Sub

    Sub Connect()
        ' Only the caller that changes connecting from 0 to 1 goes on; a call made while a connect
        ' is pending returns without doing anything.
        If Threading.Interlocked.CompareExchange(connecting, 1, 0) = 0 Then
            ' Any earlier socket is closed and replaced, so Connect can be called again to
            ' reconnect.
            Me.Close()
            Me._sock = New Net.Sockets.Socket(Net.Sockets.AddressFamily.InterNetwork, Net.Sockets.SocketType.Stream, Net.Sockets.ProtocolType.Tcp)
            _sock.BeginConnect(remote, AddressOf TcpConnectCallBack, Me)
        End If
    End Sub

    Private Sub TcpConnectCallBack(ia As IAsyncResult)
        Try
            ' EndConnect throws when the attempt fails, which lands in the Catch and reports
            ' False.
            Sock.EndConnect(ia)
            If Sock.Connected Then
                RaiseEvent ConnectStateChange(Me, True)
                ' The lock is on Cache itself; its bytes go out as one Send and are cleared before
                ' reading starts.
                SyncLock Cache
                    If Cache.Count > 0 Then
                        Sock.Send(Cache.ToArray)
                        Cache.Clear()
                    End If
                End SyncLock
                StartTcpReceive()
            Else
                RaiseEvent ConnectStateChange(Me, False)
            End If
        Catch ex As Exception
            RaiseEvent ConnectStateChange(Me, False)
        Finally
            ' Released in Finally so that both a failed and a successful attempt allow the next
            ' Connect.
            Threading.Interlocked.CompareExchange(connecting, 0, 1)
        End Try
    End Sub

    Sub StartUdpReceive(Optional port As Integer = 0)
        Me.Sock = New Net.Sockets.Socket(Net.Sockets.AddressFamily.InterNetwork, Net.Sockets.SocketType.Dgram, Net.Sockets.ProtocolType.Udp)
        ' Port 0 lets the system pick a free port, and IPAddress.Any accepts datagrams on every
        ' local interface.
        Sock.Bind(New Net.IPEndPoint(Net.IPAddress.Any, port))
        Dim remote As Net.EndPoint = New Net.IPEndPoint(Net.IPAddress.Any, 0)
        Sock.BeginReceiveFrom(Buf, 0, Buf.Length, Net.Sockets.SocketFlags.None, remote, AddressOf UdpReadCallBack, Me)
    End Sub

    Private Sub UdpReadCallBack(ia As IAsyncResult)
        Try
            Dim remote As Net.EndPoint = New Net.IPEndPoint(Net.IPAddress.Any, 0)
            Dim read = Sock.EndReceiveFrom(ia, remote)
            If read > 0 Then
                ' Copied out because Buf is reused by the next receive.
                Dim content = New Byte(read - 1) {}
                Buffer.BlockCopy(Buf, 0, content, 0, content.Length)
                Try
                    ' For UDP the third argument is the sender's endpoint, while the TCP loop
                    ' passes Nothing.
                    RaiseEvent Receive(Me, content, remote)
                Catch ex As Exception

                End Try '放置处理程序结果的异常导致连接中断
                '继续接收
                Sock.BeginReceiveFrom(Buf, 0, Buf.Length, Net.Sockets.SocketFlags.None, New Net.IPEndPoint(Net.IPAddress.Any, 0), AddressOf UdpReadCallBack, Me)
            Else
                '断开连接
                RaiseEvent ConnectStateChange(Me, False)
            End If
        Catch ex As Exception
            RaiseEvent ConnectStateChange(Me, False)
        End Try
    End Sub

    Sub Send(buf As Byte(), index As Integer, length As Integer)
        Sock.Send(buf, index, length, Net.Sockets.SocketFlags.None)
    End Sub

    Sub StartTcpReceive()
        ' TCP keeps no message boundaries, so a 10000-byte send from the peer may arrive as 8192
        ' bytes and then 1808, or be split some other way; receivers join the chunks themselves.
        Sock.BeginReceive(Buf, 0, Buf.Length, Net.Sockets.SocketFlags.None, AddressOf TcpReadCallBack, Me)
    End Sub

    Private Sub TcpReadCallBack(ia As IAsyncResult)
        Try
            ' A read of 0 bytes means the peer closed its side of the connection.
            Dim read = Sock.EndReceive(ia)
            If read > 0 Then
                Dim content = New Byte(read - 1) {}
                Buffer.BlockCopy(Buf, 0, content, 0, content.Length)
                Try
                    RaiseEvent Receive(Me, content, Nothing)
                Catch ex As Exception

                End Try '放置处理程序结果的异常导致连接中断
                '继续接收
                StartTcpReceive()
            Else
                '断开连接
                RaiseEvent ConnectStateChange(Me, False)
            End If
        Catch ex As Exception
            RaiseEvent ConnectStateChange(Me, False)
        End Try
    End Sub

    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
                Buf = Nothing
                Try
                    ' Close is tried only while connected, but the socket is disposed afterwards
                    ' in either case.
                    If Me.Connected Then Me.Close()
                Catch ex As Exception

                End Try
                If Sock IsNot Nothing Then _sock.Dispose()
            End If

            disposedValue = True
        End If
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
End Class
