Imports NatClient

''' <summary>
''' Com0ComHelper through the setupc stand-in that the build puts in com\x64 and com\x86.
''' </summary>
Public Class Com0ComTests
    ''' <summary>
    ''' With no COM name busy (no pair, and no COM port here), the pair added is COM1 and COM2.
    ''' </summary>
    <Fact>
    Public Sub AddsAPairWhenNoneIsThereAndRemovesAll()
        ' Com0ComHelper looks beside the program that runs, here the test host: the build's com
        ' folder is lent to it for the test.
        Dim lent = IO.Path.Combine(Windows.Forms.Application.StartupPath, "com")
        Dim mine = IO.Directory.Exists(lent)
        If Not mine Then My.Computer.FileSystem.CopyDirectory(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "com"), lent)
        Try
            AddPairThenRemove()
        Finally
            If Not mine Then IO.Directory.Delete(lent, True)
        End Try
    End Sub

    Private Sub AddPairThenRemove()
        Com0ComHelper.CheckFile()
        Com0ComHelper.RemoveAll()
        Dim pair = Com0ComHelper.CheckAddPair()
        Assert.NotNull(pair)
        Assert.Equal({"COM1", "COM2"}, {pair.PortA, pair.PortB})
        Assert.Equal(pair.GroupId, Com0ComHelper.CheckAddPair().GroupId)
        Assert.True(Com0ComHelper.RemoveAll())
        Assert.Equal(pair.PortA, Com0ComHelper.CheckAddPair().PortA)
        Com0ComHelper.RemoveAll()
    End Sub

    <Fact>
    Public Sub ParsesBothSidesOfEachGroup()
        Dim pairs = VPortPair.Parse({"       CNCA0 PortName=COM8" & vbCr, "       CNCB0 PortName=COM9", "CNCA3 PortName=COM20", "CNCB3 PortName=COM21"})
        Assert.Equal(2, pairs.Count)
        Assert.Equal({"COM8", "COM9"}, {pairs(0).PortA, pairs(0).PortB})
        Assert.Equal(3, pairs(1).GroupId)
        Assert.Equal("COM21", pairs(1).PortB)
    End Sub
End Class
