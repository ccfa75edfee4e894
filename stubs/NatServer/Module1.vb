' Stand-in for NatClient's server (not part of this project): run it beside the clients with
' serverip pointed at this machine. -relay makes it hide each client's address, as a NAT that
' blocks hole punching would, so that the clients fall back to its relay.
Imports System.Configuration

Module Module1
    Sub Main(args As String())
        Dim srv As New Server With {
            .Relay = args.Contains("-relay"),
            .KefuUrl = ConfigurationManager.AppSettings("kefu"),
            .Rechar = ConfigurationManager.AppSettings("rechar")}
        srv.Start(Server.DefaultPort)
        Console.WriteLine("NatServer listening on port {0}{1}", Server.DefaultPort, If(srv.Relay, " (relay only)", ""))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
