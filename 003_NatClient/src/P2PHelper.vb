Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Common
Imports Model

Public Class P2PHelper

    Private lockobj As New Object

    Private HeartTime As Threading.Timer
    Sub New(f As FrmMain)
        Me.FM = f
        HeartTime = New Threading.Timer(AddressOf HeartTimeTick, Nothing, 30 * 1000, 30 * 1000)
    End Sub

#Region "属性"
    Private P2PSock As Socket
    Public Property FM As FrmMain

    Private P2PListenSock As Socket

    Private LastP2PHeart As Date

    Public Event P2PConnectedChange(sender As Object, e As Def.P2PState)

    Public Event P2PReceive(sender As Object, e As Byte())

    Public Property IsPrimary As Boolean = False

    Private Property RemoteIP As String

    Private Property RemotePort As Integer

    Public Property ForwardId As Integer

#End Region

    ''' <summary>
    ''' Opens the inbound half of the peer link on the given port, with ReuseAddress set so this
    ''' port can be shared with other sockets bound to it. Only one BeginAccept is issued, so at
    ''' most one inbound peer is ever accepted per Listen call.
    ''' </summary>
    Public Sub Listen(port As Integer)
        P2PListenSock = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
        P2PListenSock.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        Dim point As New IPEndPoint(IPAddress.Any, port)
        P2PListenSock.Bind(point)
        P2PListenSock.Listen(50)

        Try
            P2PListenSock.BeginAccept(AddressOf PeerAcceptCallback, P2PListenSock)
        Catch ex As Exception
            Log.Error(ex.ToString)
            Console.WriteLine(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Completes the single pending accept. Under lockobj, an outbound connection that already won
    ''' makes this socket redundant, so it is closed. Otherwise it becomes P2PSock, the PeerRecv
    ''' loop starts, and Connected is raised, which also closes the listener.
    ''' </summary>
    Private Sub PeerAcceptCallback(IA As IAsyncResult)
        Try
            Dim sListen As Socket = CType(IA.AsyncState, Socket)
            Dim acceptSocket As Socket = sListen.EndAccept(IA)
            Dim t As Token

            SyncLock lockobj
                If P2PSock IsNot Nothing AndAlso P2PSock.Connected Then
                    Console.WriteLine("主动连接已成功,关闭此被动接入")
                    Try : acceptSocket.Close() : Catch : End Try
                    Exit Sub
                Else
                    P2PSock = acceptSocket
                    Console.WriteLine("P2P连接为被动接入")
                End If
            End SyncLock

            t = New Token(P2PSock)

            t.StartReceive(AddressOf PeerRecv)

            OnP2PConnectChanged(Def.P2PState.Connected)
        Catch ex As Exception
            Log.Error(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' (主)开始P2P连接
    ''' </summary>
    ''' <param name="t"></param>
    ''' <param name="ba"></param>
    Public Sub ParseApply(t As Token, ba As ByteArray)
        ' The first varint is a status: 0 means accepted, followed by the remote IP and port. Any
        ' other value is followed by a message string that is shown to the user, and the connect
        ' button is enabled again.
        Try
            Dim i As Integer = ba.ReadVarInt()
            If i = 0 Then
                IsPrimary = True
                RemoteIP = ba.ReadString()
                RemotePort = ba.ReadVarInt()
                ' Listening and dialling both use the server socket's local port, so an inbound
                ' accept and an outbound connect can race for the same P2PSock slot.
                Listen(DirectCast(Sock.serverSock.LocalEndPoint, IPEndPoint).Port)
                FM.BeginInvoke(Sub()
                                   FM.tslRemoteState.Text = "P2P连接中..."
                               End Sub)

                ConnectRemote(RemoteIP, RemotePort)
            Else
                ' Invoke, unlike the BeginInvoke calls, blocks this thread until the message box
                ' on the UI thread is closed.
                FM.Invoke(Sub()
                              FM.btnConnect.Enabled = True
                              MessageBox.Show(ba.ReadString())
                          End Sub)
            End If
        Catch ex As Exception
            Log.Error(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Retries the stored remote address with up to 31 attempts (0 To 30), adding 1 to RemotePort
    ''' after each failure; a start port of 5000 tries 5000 through 5030. It stops as soon as either
    ''' side holds a connection, and raises Fail only after every attempt misses.
    ''' </summary>
    Public Sub ParseHold(T As Token, ba As ByteArray)
        For i As Integer = 0 To 30
            If P2PConnected Then Exit Sub
            FM.BeginInvoke(Sub()
                               FM.tslRemoteState.Text = "尝试P2P连接2..."
                           End Sub)
            If ConnectRemote(RemoteIP, RemotePort) Then
                Exit Sub
            Else
                RemotePort += 1
            End If
        Next
        OnP2PConnectChanged(Def.P2PState.Fail)
    End Sub

    ''' <summary>
    ''' Dials from a fresh socket bound to the server socket's local port, with a connect timeout
    ''' argument of 500. It returns True only when this socket becomes P2PSock. It returns False if
    ''' the connect fails or throws (the exception is logged), or if an accepted peer already won
    ''' the lock.
    ''' </summary>
    Private Function ConnectRemote(ip As String, port As Integer) As Boolean
        Dim newSock As New TcpSocket
        Try
            newSock.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
            newSock.Bind(New IPEndPoint(IPAddress.Any, DirectCast(Sock.serverSock.LocalEndPoint, IPEndPoint).Port))
            newSock.Connect(ip, port, 500)
            If newSock.Connected Then
                Dim t As Token
                SyncLock lockobj
                    If P2PSock IsNot Nothing AndAlso P2PSock.Connected Then
                        Console.WriteLine("已监听到被动接入,关闭此连接")
                        Try : newSock.Close() : Catch : End Try
                        Return False
                    Else
                        P2PSock = newSock
                        Console.WriteLine("P2P连接为主动接入")
                    End If
                End SyncLock

                t = New Token(P2PSock)
                t.StartReceive(AddressOf PeerRecv)

                OnP2PConnectChanged(Def.P2PState.Connected)
                Return True
            End If
        Catch ex As Exception
            Log.Error(ex.ToString)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' (从)开始P2P连接
    ''' </summary>
    ''' <param name="T"></param>
    ''' <param name="ba"></param>
    Public Sub ParseApplyUser(T As Token, ba As ByteArray)
        ' The secondary side listens, reads ip, port and uuid, and makes one direct attempt. If
        ' that misses, it sends package 103 with the uuid to the server and waits 15 s for any
        ' connection, inbound or outbound, before raising Fail.
        IsPrimary = False
        Listen(DirectCast(Sock.serverSock.LocalEndPoint, IPEndPoint).Port)
        Dim ip As String = ba.ReadString()
        Dim port As Integer = ba.ReadVarInt()
        Dim uuid As Integer = ba.ReadVarInt()

        FM.BeginInvoke(Sub()
                           FM.tslRemoteState.Text = "尝试建立P2P连接..."
                           FM.btnConnect.Enabled = False
                       End Sub)
        ConnectRemote(ip, port)

        If P2PConnected = False Then
            FM.BeginInvoke(Sub()
                               FM.tslRemoteState.Text = "等待P2P连接..."
                           End Sub)
            Sock.ServerSockSend(PackageHelper.Package(103, uuid))
            Task.Factory.StartNew(Sub()
                                      Thread.Sleep(15000)
                                      If Not P2PConnected Then
                                          OnP2PConnectChanged(Def.P2PState.Fail)
                                      End If
                                  End Sub)
        End If
    End Sub

    ''' <summary>
    ''' True only while a peer socket exists and reports Connected; Send, ParseHold and the
    ''' heartbeat all branch on it.
    ''' </summary>
    Public ReadOnly Property P2PConnected As Boolean
        Get
            Return P2PSock IsNot Nothing AndAlso P2PSock.Connected
        End Get
    End Property

    ''' <summary>
    ''' With a live peer, e is wrapped as package 104 and sent asynchronously. Without one, it is
    ''' relayed through the server as package 112 only when ForwardId is positive; otherwise the
    ''' data is dropped.
    ''' </summary>
    Public Sub Send(e As Byte())
        If P2PConnected Then
            Dim data As Byte() = PackageHelper.Package(104, e)
            P2PSock.BeginSend(data, 0, data.Length, SocketFlags.None, AddressOf P2PSendCallBack, Nothing)
        Else
            If ForwardId > 0 Then
                Sock.ServerSockSend(PackageHelper.Package(112, e))
            End If
        End If
    End Sub

    ''' <summary>
    ''' A failed send closes P2PSock, which makes P2PConnected false, so later Sends take the server
    ''' relay path.
    ''' </summary>
    Private Sub P2PSendCallBack(ar As IAsyncResult)
        Try
            P2PSock.EndSend(ar)
        Catch ex As Exception
            P2PSock.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Receive loop callback; the Token arrives as AsyncState. A positive byte count is parsed and
    ''' the receive is re-armed. Zero bytes, a closed socket or any exception all end the loop with
    ''' DisConnected.
    ''' </summary>
    Public Sub PeerRecv(ia As IAsyncResult)
        Dim i As Integer = 0
        Dim t As Token = CType(ia.AsyncState, Token)

        Try
            If t.Socket IsNot Nothing AndAlso t.Socket.Connected Then

                i = t.Socket.EndReceive(ia)

                If (i > 0) Then

                    ProcessPackage(t, i, AddressOf HandlePackage)

                    t.StartReceive(AddressOf PeerRecv)
                Else
                    OnP2PConnectChanged(Def.P2PState.DisConnected)
                End If
            Else
                OnP2PConnectChanged(Def.P2PState.DisConnected)
            End If
        Catch ex As Exception
            Log.Error(ex.ToString)
            OnP2PConnectChanged(Def.P2PState.DisConnected)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the count bytes just received in t.tmpBuffer to t.Received, then takes each whole
    ''' package out of it and hands its id and content to handle; an incomplete package stays for
    ''' the next receive. SocketHelper reads the server's packages here too.
    ''' </summary>
    Friend Shared Sub ProcessPackage(t As Token, count As Integer, handle As Action(Of Integer, Byte()))
        ' New bytes are appended at the end, then the read position is restored, so an unfinished
        ' package left by the previous receive is parsed together with the new data.
        Dim start As Long = t.Received.Position
        t.Received.Position = t.Received.Length
        t.Received.Write(t.tmpBuffer, 0, count)
        t.Received.Position = start

        Dim pl As Integer
        ' Each pass reads a length prefix pl and needs pl more bytes. For example, if pl is 5 but
        ' only 3 bytes follow, the position rewinds to p so the prefix is read again after the
        ' next receive.
        While t.Received.Length - t.Received.Position >= 2
            Dim p As Long = t.Received.Position

            If t.Received.TryReadVarInt(pl) Then
                If t.Received.Length - t.Received.Position >= pl Then
                    Dim data As Byte() = New Byte(pl - 1) {}
                    t.Received.Read(data, 0, data.Length)

                    ' Once every byte has been consumed, the stream is truncated to zero so the
                    ' buffer does not keep growing.
                    If t.Received.Length = t.Received.Position Then
                        t.Received.SetLength(0) '清空缓存区
                    End If

                    Using ba As New ByteArray(data)
                        Dim id As Integer = ba.ReadVarInt()
                        data = ba.ReadToEnd()
                        ' A package whose id carries Def.ZipFlag has its content compressed; the
                        ' flag is cleared from the id and the content is inflated before handle
                        ' sees it.
                        If (id And Def.ZipFlag) Then
                            id = id And (Not Def.ZipFlag)
                            data = Ziper.ZlibUnZip(data)
                        End If

                        handle(id, data)
                    End Using
                Else
                    t.Received.Position = p
                    Exit While
                End If
            Else
                Exit While
            End If
        End While
    End Sub

    ''' <summary>
    ''' Package 104 holds a varint length and then the payload; the payload is raised through
    ''' P2PReceive only when that length lies within data's size. Package 107 refreshes the
    ''' heartbeat time, and all other ids are ignored.
    ''' </summary>
    Private Sub HandlePackage(id As Integer, data As Byte())
        If id = 104 Then
            Dim pLen As Integer
            Dim payload As Byte() = Nothing
            Using ba2 As New ByteArray(data)
                pLen = ba2.ReadVarInt()
                If pLen >= 0 AndAlso pLen <= data.Length Then
                    payload = New Byte(pLen - 1) {}
                    ba2.Read(payload, 0, pLen)
                End If
            End Using

            If payload IsNot Nothing Then
                RaiseEvent P2PReceive(Me, payload)
            End If
        ElseIf id = 107 Then
            LastP2PHeart = Now
        End If
    End Sub

    ''' <summary>
    ''' The event is raised first. Any state change then closes the listener, since accepting is no
    ''' longer needed. Every state other than Connected also closes P2PSock. Connected resets
    ''' LastP2PHeart so the first timer tick does not time out at once.
    ''' </summary>
    Private Sub OnP2PConnectChanged(v As Def.P2PState)
        RaiseEvent P2PConnectedChange(Me, v)

        Try
            P2PListenSock.Close()
        Catch

        End Try

        If v <> Def.P2PState.Connected Then
            Try
                If P2PSock IsNot Nothing Then P2PSock.Close()
            Catch
            End Try
        Else
            LastP2PHeart = Now
        End If
    End Sub

    ''' <summary>
    ''' Runs every 30 s while connected. If nothing has refreshed LastP2PHeart for more than 60 s,
    ''' the link is declared DisConnected; otherwise a 107 package is sent synchronously. A failed
    ''' send also ends in DisConnected.
    ''' </summary>
    Private Sub HeartTimeTick(state As Object)
        Try
            If P2PConnected Then
                If DateDiff(DateInterval.Second, LastP2PHeart, Now) > 60 Then
                    OnP2PConnectChanged(Def.P2PState.DisConnected)
                Else
                    P2PSock.Send(PackageHelper.Package(107))
                End If
            End If
        Catch ex As Exception
            OnP2PConnectChanged(Def.P2PState.DisConnected)
        End Try

    End Sub
End Class
