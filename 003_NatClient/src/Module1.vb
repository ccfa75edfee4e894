' Starts the app as a single instance: it logs unhandled exceptions, quits if another process
' already owns the mutex, checks for updates on a background task and runs the main form until it
' closes.
Imports Model

Public Module Module1
	Public updater As AutoUpdate.AutoUpdateHelper
	<STAThread>
	Public Sub main()
		AddHandler Application.ThreadException, AddressOf ThreadException
		AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledException

		Dim createdNew As Boolean

        Try
            Application.EnableVisualStyles()
        Catch ex As Exception
        End Try

		Dim mutex As New System.Threading.Mutex(True, Application.ProductName, createdNew)
		If Not createdNew Then
			Application.Exit()
			Return
		End If

		Task.Factory.StartNew(Sub()
								  updater = New AutoUpdate.AutoUpdateHelper("http://update.example:9000/download/netpenetrate/", "update.xml", 18000)
                                  updater.Start()

		End Sub)

		Application.Run(New FrmMain())
		' Keeps the mutex reachable until the form closes, so garbage collection cannot close it
		' early and let a second instance start.
		GC.KeepAlive(mutex)
	End Sub

	Public Sub ThreadException(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
		Common.Log.Error(e.Exception.ToString())
	End Sub

	Sub UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
		Common.Log.Error(e.ExceptionObject.ToString())
	End Sub


	Public Sock As SocketHelper
End Module
