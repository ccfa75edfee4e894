Imports Common

''' <summary>
''' A bare client of the server's protocol: logs in and reads the packages it gets, on its
''' server connection or on a P2P connection of its own.
''' </summary>
Friend Class RawPeer
    Implements IDisposable
    ReadOnly Client As New TcpClient("127.0.0.1", NatServer.Server.DefaultPort)
    Public Id, Pass As String

    Sub New()
        Send(PackageHelper.Package(101))
        Dim ba = Take(101)
        Id = ba.ReadString()
        Pass = ba.ReadString()
    End Sub

    Sub Send(data As Byte())
        Client.GetStream().Write(data, 0, data.Length)
    End Sub

    Function Take(id As Integer) As ByteArray
        Return Take(Client, id)
    End Function

    ''' <summary>
    ''' The next package on c that is not a heartbeat (107); its id must be id.
    ''' </summary>
    Shared Function Take(c As TcpClient, id As Integer) As ByteArray
        c.ReceiveTimeout = 5000
        Dim s = c.GetStream()
        Do
            Dim len = 0, shift = 0, b As Integer
            Do
                b = s.ReadByte()
                If b < 0 Then Throw New IO.EndOfStreamException()
                len = len Or ((b And &H7F) << shift)
                shift += 7
            Loop While (b And &H80) <> 0
            Dim body = New Byte(len - 1) {}
            Dim got = 0
            While got < len
                Dim n = s.Read(body, got, len - got)
                If n = 0 Then Throw New IO.EndOfStreamException()
                got += n
            End While
            Dim ba As New ByteArray(body)
            Dim bodyId = ba.ReadVarInt()
            If bodyId <> 107 Then
                Assert.Equal(id, bodyId)
                Return ba
            End If
        Loop
    End Function

    Sub Dispose() Implements IDisposable.Dispose
        Client.Close()
    End Sub
End Class
