Module Wait
    ''' <summary>
    ''' True once cond holds, False after the seconds run out.
    ''' </summary>
    Function Until(cond As Func(Of Boolean), Optional seconds As Integer = 10) As Boolean
        Dim limit = Now.AddSeconds(seconds)
        While Now < limit
            If cond() Then Return True
            Thread.Sleep(50)
        End While
        Return cond()
    End Function

    Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim p = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Return p
    End Function
End Module
