Module LocalPorts
    ''' <summary>
    ''' A loopback port that nothing listens on now.
    ''' </summary>
    Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim p = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Return p
    End Function
End Module
