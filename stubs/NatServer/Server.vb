' Stand-in for NatClient's server (not part of this project). It gives each client an ID and a
' password, answers a new-password request, checks connect requests, passes each side the
' other's address for hole punching and relays data when that fails. As a billing stand-in it
' reports every account as expired and checks nothing.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Common
Imports Model

''' <summary>
''' Each accepted socket becomes a Token in Clients, and Recv appends its bytes to the Token's
''' Received buffer, takes out every complete varint-framed package for Handle and keeps any partial
''' package for the next read. Handle keeps each client's state in a ClientInfo stored in the
''' Token's Tag, created on package 101. A successful 102 links the two Tokens as each other's
''' Partner and clears both ForwardIds. Relayed data (112) goes through only after 109 has given
''' both partners the same ForwardId. LastId is one counter shared by client IDs, uuids and forward
''' ids.
''' </summary>
Public Class Server
    Public Const DefaultPort As Integer = 9101

    ''' <summary>
    ''' When set, each client is told a port where the other side does not listen, so P2P fails.
    ''' </summary>
    Public Property Relay As Boolean
    Public Property KefuUrl As String = ""
    ''' <summary>
    ''' name=address pairs joined by ";".
    ''' </summary>
    Public Property Rechar As String = ""

    Dim Listener As Socket
    Dim Clients As New List(Of Token)
    Dim Rand As New Random
    Dim LastId As Integer

    Private Class ClientInfo
        Public Id As String
        Public Pass As String
        Public Partner As Token
        Public Uuid As Integer
    End Class

    Public Sub Start(port As Integer)
        Listener = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
        Listener.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        Listener.Bind(New IPEndPoint(IPAddress.Any, port))
        Listener.Listen(50)
        Listener.BeginAccept(AddressOf AcceptCallBack, Listener)
    End Sub

    Public Sub [Stop]()
        Listener.Close()
        SyncLock Clients
            For Each t In Clients
                t.close()
            Next
            Clients.Clear()
        End SyncLock
    End Sub

    Private Sub AcceptCallBack(ia As IAsyncResult)
        Try
            Dim t As New Token(Listener.EndAccept(ia))
            SyncLock Clients
                Clients.Add(t)
            End SyncLock
            t.StartReceive(AddressOf Recv)
            Listener.BeginAccept(AddressOf AcceptCallBack, Listener)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Recv(ia As IAsyncResult)
        Dim t As Token = ia.AsyncState
        Try
            Dim n = t.Socket.EndReceive(ia)
            If n > 0 Then
                Dim buf = t.Received
                buf.Position = buf.Length
                buf.Write(t.tmpBuffer, 0, n)
                buf.Position = 0
                Dim len As Integer
                Do
                    Dim p = buf.Position
                    If Not buf.TryReadVarInt(len) OrElse buf.Length - buf.Position < len Then
                        buf.Position = p
                        Exit Do
                    End If
                    Dim body = New Byte(len - 1) {}
                    buf.Read(body, 0, len)
                    Using ba As New ByteArray(body)
                        Handle(t, ba.ReadVarInt(), ba)
                    End Using
                Loop
                Dim rest = buf.ReadToEnd()
                buf.SetLength(0)
                buf.Write(rest, 0, rest.Length)
                t.StartReceive(AddressOf Recv)
                Return
            End If
        Catch ex As Exception
        End Try
        SyncLock Clients
            Clients.Remove(t)
        End SyncLock
        t.close()
    End Sub

    Private Sub Send(t As Token, data As Byte())
        Try
            SyncLock t
                t.Socket.Send(data)
            End SyncLock
        Catch ex As Exception
        End Try
    End Sub

    Private Function Find(match As Func(Of ClientInfo, Boolean)) As Token
        SyncLock Clients
            Return Clients.FirstOrDefault(Function(c) c.Tag IsNot Nothing AndAlso match(c.Tag))
        End SyncLock
    End Function

    Private Function NewPass() As String
        SyncLock Rand
            Return Rand.Next(100000, 1000000).ToString()
        End SyncLock
    End Function

    ''' <summary>
    ''' The port the other side is told: the one this server sees, or, with Relay, one where
    ''' nothing listens.
    ''' </summary>
    Private Function PortOf(t As Token) As Integer
        Return If(Relay, 1, t.Port)
    End Function

    Private Sub Handle(t As Token, id As Integer, ba As ByteArray)
        Dim info As ClientInfo = t.Tag
        Select Case id
            Case 101
                info = New ClientInfo With {.Id = (100000000 + Interlocked.Increment(LastId) * 7919 Mod 900000000).ToString(), .Pass = NewPass()}
                t.Tag = info
                Dim fields As New List(Of Object) From {info.Id, info.Pass, Now.AddDays(-1).ToString("yyyy-MM-dd HH:mm:ss"), KefuUrl}
                Dim options = Rechar.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
                fields.Add(options.Length)
                For Each o In options
                    fields.AddRange(o.Split(New Char() {"="c}, 2))
                Next
                Send(t, PackageHelper.Package(101, fields.ToArray()))
            Case 108
                info.Pass = NewPass()
                Send(t, PackageHelper.Package(108, info.Pass))
            Case 102
                Dim remoteId = ba.ReadString()
                Dim pass = ba.ReadString()
                Dim other = Find(Function(c) c.Id = remoteId)
                If other Is Nothing OrElse other Is t Then
                    Send(t, PackageHelper.Package(102, 1, "远程ID不存在或不在线"))
                ElseIf CType(other.Tag, ClientInfo).Pass <> pass Then
                    Send(t, PackageHelper.Package(102, 1, "远程密码错误"))
                Else
                    info.Uuid = Interlocked.Increment(LastId)
                    info.Partner = other
                    CType(other.Tag, ClientInfo).Partner = t
                    t.ForwardId = 0
                    other.ForwardId = 0
                    Send(t, PackageHelper.Package(102, 0, other.IP, PortOf(other)))
                    Send(other, PackageHelper.Package(105, t.IP, PortOf(t), info.Uuid))
                End If
            Case 103
                Dim uuid = ba.ReadVarInt()
                Dim asker = Find(Function(c) c.Uuid = uuid)
                If asker IsNot Nothing Then Send(asker, PackageHelper.Package(106))
            Case 109
                Dim other = info.Partner
                If other Is Nothing Then Return
                If t.ForwardId = 0 Then t.ForwardId = Interlocked.Increment(LastId)
                other.ForwardId = t.ForwardId
                Send(t, PackageHelper.Package(109, t.ForwardId))
                Send(other, PackageHelper.Package(109, t.ForwardId))
            Case 112
                Dim other = info.Partner
                If t.ForwardId > 0 AndAlso other IsNot Nothing AndAlso other.ForwardId = t.ForwardId Then
                    Dim data = New Byte(ba.ReadVarInt() - 1) {}
                    ba.Read(data, 0, data.Length)
                    Send(other, PackageHelper.Package(112, data))
                End If
        End Select
    End Sub
End Class
