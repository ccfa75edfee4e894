Imports System.IO
Imports System.IO.Compression
Imports Common
Imports Model

''' <summary>
''' Tests of the package framing that P2PHelper and PackageHelper share: a varint length, then a
''' varint id, then the fields. Packages may arrive split or joined, and the id may carry ZipFlag.
''' </summary>
Public Class FramingTests
    ''' <summary>
    ''' data arrives in t's receive buffer, as from the socket, and is processed.
    ''' </summary>
    Private Shared Sub Receive(t As Token, data As Byte(), handle As Action(Of Integer, Byte()))
        ' ProcessPackage is given only the byte count, so the bytes must already sit at the start
        ' of tmpBuffer, where the socket would have put them.
        Buffer.BlockCopy(data, 0, t.tmpBuffer, 0, data.Length)
        NatClient.P2PHelper.ProcessPackage(t, data.Length, handle)
    End Sub

    <Fact>
    Public Sub SplitAndJoinedPackagesAreTakenWhole()
        Dim t As New Token()
        Dim got As New List(Of String)
        Dim handle = Sub(id As Integer, data As Byte())
                         Using ba As New ByteArray(data)
                             got.Add(id & ":" & ba.ReadString())
                         End Using
                     End Sub
        Dim third = PackageHelper.Package(3, "三")
        ' The first two packages arrive whole, joined, and are followed by only the first 3 bytes
        ' of the third. So handle runs twice, and the cut-off bytes must wait in the token.
        Receive(t, PackageHelper.Package(1, "a").Concat(PackageHelper.Package(2, "b")).Concat(third.Take(3)).ToArray(), handle)
        Assert.Equal({"1:a", "2:b"}, got)
        Receive(t, third.Skip(3).ToArray(), handle)
        Assert.Equal({"1:a", "2:b", "3:三"}, got)
        ' Once the third package completes, nothing is left over in t.Received.
        Assert.Equal(0L, t.Received.Length)
    End Sub

    <Fact>
    Public Sub ZipFlagMeansTheRestIsZlib()
        Dim plain = Encoding.UTF8.GetBytes("压缩的内容 compressed content")
        Dim zipped As New MemoryStream()
        ' DeflateStream writes raw deflate, so the two-byte zlib header is written by hand ahead
        ' of it.
        zipped.Write({&H78, &H9C}, 0, 2)
        ' leaveOpen is True so that zipped can still be written to after the deflate stream closes
        ' and flushes.
        Using d As New DeflateStream(zipped, CompressionMode.Compress, True)
            d.Write(plain, 0, plain.Length)
        End Using
        ' Four bytes take the place of the zlib trailer's Adler-32 checksum.
        zipped.Write({0, 0, 0, 0}, 0, 4)
        Dim body As New ByteArray()
        ' The id carries ZipFlag. The handler must see 104 without the flag and the body already
        ' inflated back to plain.
        body.WriteVarInt(104 Or NatClient.Def.ZipFlag)
        body.Write(zipped.ToArray(), 0, CInt(zipped.Length))
        Dim pkg As New ByteArray()
        pkg.WriteVarInt(CInt(body.Length))
        pkg.Write(body.ToArray(), 0, CInt(body.Length))
        Dim t As New Token()
        Dim gotId As Integer, gotData As Byte() = Nothing
        Receive(t, pkg.ToArray(), Sub(id, data)
                                      gotId = id
                                      gotData = data
                                  End Sub)
        Assert.Equal(104, gotId)
        Assert.Equal(plain, gotData)
    End Sub

    <Fact>
    Public Sub FieldsReadBackInOrder()
        Using ba As New ByteArray(PackageHelper.Package(300, -1, Integer.MaxValue, "中文", New Byte() {1, 2, 3}))
            ' The first varint is the length of the rest. That the rest is Length - 1 bytes shows
            ' the prefix took one byte.
            Assert.Equal(CInt(ba.Length - 1), ba.ReadVarInt())
            Assert.Equal(300, ba.ReadVarInt())
            Assert.Equal(-1, ba.ReadVarInt())
            Assert.Equal(Integer.MaxValue, ba.ReadVarInt())
            Assert.Equal("中文", ba.ReadString())
            ' A byte array is written as its length, 3, followed by its bytes.
            Assert.Equal(3, ba.ReadVarInt())
            Assert.Equal(New Byte() {1, 2, 3}, ba.ReadToEnd())
        End Using
    End Sub

    <Fact>
    Public Sub AnUnfinishedVarIntLeavesThePositionAlone()
        Using ba As New ByteArray(New Byte() {5, &H80, &H80})
            ba.ReadByte()
            Dim v As Integer
            ' 5 is read. The two bytes that follow both have their high bit set, so the varint
            ' never ends. TryReadVarInt fails and puts the position back at 1, so the read can be
            ' tried again once more data comes.
            Assert.False(ba.TryReadVarInt(v))
            Assert.Equal(1L, ba.Position)
        End Using
    End Sub

    <Fact>
    Public Sub ForwardedBytesReadBackAsRemoteInfo()
        Dim e As New NatClient.ReceiveEventargs(-123456, NatClient.Def.DeviceTp.UdpServer, NatClient.Def.OrderTp.Data, Encoding.ASCII.GetBytes("hello"))
        ' A ReceiveEventargs turned into bytes parses back to the same session id (even a negative
        ' one) and order. The payload is a slice of Buf given by BufIndex and BufLength.
        Dim r = NatClient.RemoteInfo.Parse(e.ToBytes())
        Assert.Equal(-123456, r.SessionId)
        Assert.Equal(NatClient.Def.OrderTp.Data, r.Order)
        Assert.Equal("hello", Encoding.ASCII.GetString(r.Buf, r.BufIndex, r.BufLength))
        Dim off = NatClient.RemoteInfo.Parse(New NatClient.ReceiveEventargs(7, NatClient.Def.DeviceTp.TcpServer, NatClient.Def.OrderTp.OffLine, Nothing).ToBytes())
        Assert.Equal(7, off.SessionId)
        Assert.Equal(NatClient.Def.OrderTp.OffLine, off.Order)
        ' An OffLine with no data parses to an empty payload.
        Assert.Equal(0, off.BufLength)
    End Sub
End Class
