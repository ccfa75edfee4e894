' Runs one command line through a cmd.exe child process and blocks until that shell exits.
Imports System.Diagnostics

Public Class func


    Public Shared Sub RunCmd(cmd As String)
        Dim myProcess As New Process()
        myProcess.StartInfo.FileName = "cmd.exe"
        myProcess.StartInfo.UseShellExecute = False
        myProcess.StartInfo.RedirectStandardInput = True
        myProcess.StartInfo.RedirectStandardOutput = False
        myProcess.StartInfo.RedirectStandardError = True
        myProcess.StartInfo.CreateNoWindow = False
        myProcess.Start()
        ' Stderr is redirected and drained asynchronously with no handler attached, so its lines
        ' are discarded while its pipe cannot fill.
        myProcess.BeginErrorReadLine()
        myProcess.StandardInput.WriteLine(cmd)
        myProcess.WaitForExit()
        myProcess.Close()
    End Sub

End Class
