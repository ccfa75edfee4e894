Public Module Def
	''' <summary>
	''' Set in a package id when the rest of the package is zlib-compressed.
	''' </summary>
	Public Const ZipFlag As Integer = &H1000

	Public Enum DeviceTp As Byte
		VirtualCom = 1
		RealCom = 2
		TcpServer = 3
		TcpClient = 4
		UdpServer = 5
		UdpClient = 6
	End Enum

	Public Enum OrderTp As Byte
		Data = 0
		OffLine = 1
	End Enum

	''' <summary>
	''' Values 1 to 6 match the DeviceTp codes; None (0) has no device counterpart.
	''' </summary>
	Public Enum WorkMode
		None = &H0
		VirtualCom = &H1
		LocalCom = &H2
		TcpServer = &H3
		TcpClient = &H4
		UdpServer = &H5
		UdpClient = &H6
	End Enum

	Public Enum P2PState
		Fail = -1
		DisConnected = &H0
		Connected = &H1
	End Enum
End Module
