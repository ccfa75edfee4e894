Imports System.Globalization
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Common
Imports Model

''' <summary>
''' The connection to the server at My.Settings.serverip: connects, logs in, sends heartbeat 107,
''' hands every other package on by its id, and connects again after a drop.
''' </summary>
''' <remarks>
''' Package ids, client to server: 101 log in, 102 connect to (remote ID, password), 103 P2P
''' not reached (uuid), 107 heartbeat, 108 new password, 109 ask for relay, 112 relayed data.
''' Server to client: 101 (ID, password, expiry, service address, recharge count, then name and
''' address of each), 102 answer to the connect (ParseApply), 105 the other side's request
''' (ParseApplyUser), 106 try again (ParseHold), 108 (new password), 109 (forward id), 112 data.
''' </remarks>
Public Class SocketHelper
    ''' <summary>
    ''' The server's port, the stand-in's default.
    ''' </summary>
    Public Const ServerPort As Integer = 9101

    ''' <summary>
    ''' Bound with ReuseAddress before it connects, so that P2PHelper can listen on its local port.
    ''' </summary>
    Public serverSock As TcpSocket
    Dim Token As Token

    Public Property MyID As String
    Public Property MyPass As String
    Public Property OutTime As Date
    Public Property KefuUrl As String
    Public Property RecharList As New List(Of RecharInfo)

    Public Event ConnectedChange(sender As Object, e As Boolean)
    ''' <summary>
    ''' After the log-in answer (101) and after each new password (108).
    ''' </summary>
    Public Event LoggedIn(sender As Object, e As EventArgs)
    ''' <summary>
    ''' Every other package from the server, with the connection's Token.
    ''' </summary>
    Public Event Receive(t As Token, id As Integer, ba As ByteArray)

    Public ReadOnly Property Connected As Boolean
        Get
            Return Token IsNot Nothing AndAlso serverSock.Connected
        End Get
    End Property

    Public Sub Start()
        Dim th As New Thread(AddressOf Run) With {.IsBackground = True}
        th.Start()
    End Sub

    Private Sub Run()
        Dim heart As Date
        While True
            If Not Connected Then
                If Not Connect() Then Thread.Sleep(3000)
                heart = Now
            ElseIf DateDiff(DateInterval.Second, heart, Now) >= 10 Then
                heart = Now
                ServerSockSend(PackageHelper.Package(107))
            End If
            Thread.Sleep(200)
        End While
    End Sub

    Private Function Connect() As Boolean
        Try
            Dim s As New TcpSocket()
            s.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
            s.Bind(New IPEndPoint(IPAddress.Any, 0))
            s.Connect(My.Settings.serverip, ServerPort, 3000)
            serverSock = s
            Token = New Token(s)
            RaiseEvent ConnectedChange(Me, True)
            Token.StartReceive(AddressOf Recv)
            ServerSockSend(PackageHelper.Package(101))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub Recv(ia As IAsyncResult)
        Dim t As Token = ia.AsyncState
        Try
            Dim i = t.Socket.EndReceive(ia)
            If i > 0 Then
                P2PHelper.ProcessPackage(t, i, Sub(id, data)
                                                   Using ba As New ByteArray(data)
                                                       Dispatch(t, id, ba)
                                                   End Using
                                               End Sub)
                t.StartReceive(AddressOf Recv)
                Return
            End If
        Catch ex As Exception
            Log.Error(ex.ToString)
        End Try
        If t Is Token Then
            Token = Nothing
            t.close()
            RaiseEvent ConnectedChange(Me, False)
        End If
    End Sub

    Private Sub Dispatch(t As Token, id As Integer, ba As ByteArray)
        Select Case id
            Case 101
                MyID = ba.ReadString()
                MyPass = ba.ReadString()
                OutTime = Date.ParseExact(ba.ReadString(), "yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
                KefuUrl = ba.ReadString()
                Dim list As New List(Of RecharInfo)
                For i = 1 To ba.ReadVarInt()
                    list.Add(New RecharInfo With {.Name = ba.ReadString(), .Url = ba.ReadString()})
                Next
                RecharList = list
                RaiseEvent LoggedIn(Me, EventArgs.Empty)
            Case 108
                MyPass = ba.ReadString()
                RaiseEvent LoggedIn(Me, EventArgs.Empty)
            Case Else
                RaiseEvent Receive(t, id, ba)
        End Select
    End Sub

    ''' <summary>
    ''' Asks the server for a new password; LoggedIn follows with it.
    ''' </summary>
    Public Sub RefreshPass()
        ServerSockSend(PackageHelper.Package(108))
    End Sub

    ''' <summary>
    ''' A send that fails is dropped: the receive side notices the broken connection.
    ''' </summary>
    Public Sub ServerSockSend(data As Byte())
        Try
            SyncLock Me
                serverSock.Send(data)
            End SyncLock
        Catch ex As Exception
        End Try
    End Sub
End Class
