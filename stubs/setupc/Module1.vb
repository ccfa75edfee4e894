' Stand-in for com0com's setupc.exe (the virtual serial-port driver's setup tool, which can't be
' had here). It answers only the commands that Com0ComHelper runs: list, busynames PATTERN (the
' pairs' names and this machine's serial ports that fit it), install PortName=COMa PortName=COMb and
' remove N. Its pairs are kept in pairs.txt beside it
' ("N COMa COMb" a line); no driver is installed, so no port of a pair can be opened.
Imports System.IO
Imports System.IO.Ports

Module Module1
    Dim PairFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "pairs.txt")

    Function Main(args As String()) As Integer
        Dim pairs = If(File.Exists(PairFile), File.ReadAllLines(PairFile).Where(Function(l) l.Trim() <> "").Select(Function(l) l.Split(" "c)).ToList(), New List(Of String()))
        Select Case If(args.Length > 0, args(0), "")
            Case "list"
                For Each p In pairs
                    Console.WriteLine("       CNCA{0} PortName={1}", p(0), p(1))
                    Console.WriteLine("       CNCB{0} PortName={1}", p(0), p(2))
                Next
            Case "busynames"
                For Each n In SerialPort.GetPortNames().Concat(pairs.SelectMany(Function(p) {p(1), p(2)})).Where(Function(p) p Like If(args.Length > 1, args(1), "*"))
                    Console.WriteLine(n)
                Next
            Case "install"
                Dim ports = args.Skip(1).Select(Function(a) a.Substring(a.IndexOf("="c) + 1)).ToArray()
                Dim n = If(pairs.Count = 0, 0, pairs.Max(Function(p) CInt(p(0))) + 1)
                pairs.Add({n.ToString(), ports(0), ports(1)})
                Console.WriteLine("       CNCA{0} PortName={1}", n, ports(0))
                Console.WriteLine("       CNCB{0} PortName={1}", n, ports(1))
            Case "remove"
                pairs.RemoveAll(Function(p) p(0) = args(1))
                Console.WriteLine("Removed CNCA{0} CNCB{0}", args(1))
            Case Else
                Console.WriteLine("Usage: setupc list | busynames PATTERN | install PortName=COMa PortName=COMb | remove N")
                Return 1
        End Select
        File.WriteAllLines(PairFile, pairs.Select(Function(p) String.Join(" ", p)))
        Return 0
    End Function
End Module
