' Drives setupc.exe to list, add and remove virtual serial port pairs. CheckFile must run first:
' it picks the x64 or x86 folder under com and stores the tool's path in the shared CommandFile,
' which every ExecuteCommand call uses. It throws if the folder or the exe is missing.
' CheckAddPair reads the current pairs and, if there are none, installs a pair numbered after the
' busy COM names. GetList turns the tool's "list" output into VPortPair objects, and RemoveAll
' removes each listed pair by its group id.
Imports System.IO

Public Class Com0ComHelper
    Private Shared CommandFile As String

    Public Shared Function CheckAddPair() As VPortPair
        CheckFile()
        Dim list As List(Of VPortPair) = Nothing
        ' Up to three passes, each reading the list, installing when it is empty, and waiting a
        ' second for the driver. A pair installed on the third pass is never re-listed, so the
        ' function then returns Nothing.
        For i = 0 To 2
            list = GetList()
            If list.Count = 0 Then
                '尝试添加新虚拟串口
                Dim name = GetUsedName()
                Dim portNum As Integer = 1
                ' When no COM name is busy, the new pair is COM1 and COM2.
                If name IsNot Nothing AndAlso name.Length > 0 Then
                    ' Uses the last output line, not the highest number, strips the "COM" prefix,
                    ' and Val reads the leading digits, so a trailing carriage return is ignored.
                    ' For example, last name "COM3" installs COM4 and COM5.
                    portNum = Val(name(name.Length - 1).Substring(3)) + 1
                End If
                ExecuteCommand(String.Format("install PortName=COM{0} PortName=COM{1}", portNum, portNum + 1))
                System.Threading.Thread.Sleep(1000)
            Else
                Exit For
            End If

        Next
        If list IsNot Nothing AndAlso list.Count > 0 Then
            ' When several pairs exist, the last one parsed is returned.
            Return list(list.Count - 1)
        End If
        Return Nothing
    End Function
    Public Shared Sub CheckFile()
        Dim abs As String
        If Environment.Is64BitOperatingSystem Then
            abs = Application.StartupPath & "\com\x64"
        Else
            abs = Application.StartupPath & "\com\x86"
        End If

        If My.Computer.FileSystem.DirectoryExists(abs) Then
            Dim _setup As String = Path.Combine(abs, "setupc.exe")
            If My.Computer.FileSystem.FileExists(_setup) Then
                CommandFile = _setup
            Else
                Throw New Exception("虚拟串口驱动配置文件丢失")
            End If
        Else
            Throw New Exception("虚拟串口驱动丢失")
        End If
    End Sub
    Private Shared Function StartConfig(fn As String) As String()
        Dim cProcInfo As New ProcessStartInfo()
        cProcInfo.FileName = fn
        'FileName注意写到程序名即可(有环境变量的情况下) 
        cProcInfo.Arguments = "--detail-prms list"
        cProcInfo.RedirectStandardOutput = True
        '根据Process.UseShellExecute成员注释。 
        '如果值为 false，则直接创建进程，使用重定向命令行通道传递数据。
        '如果值为 true，将通过shell创建进程，配合cmd.exe这样的DOS下输入命令的程序可以使用管道输入。
        '但是使用shell环境将不能重定向命令行通道。 
        '如果要使用管道，则必须将UseShellExecute成员设为false，将程序的碑x入重定向到StandardInput。
        cProcInfo.UseShellExecute = False
        cProcInfo.RedirectStandardError = True
        cProcInfo.CreateNoWindow = True
        Dim myProc As New Process
        myProc.StartInfo = cProcInfo
        myProc.Start()
        System.Threading.Thread.Sleep(2000)
        '获取cmd的输入流和输出流 
        Dim stdInput As System.IO.StreamWriter = myProc.StandardInput
        Dim i As Integer = 0
        For i = 0 To 2
            Dim lst As New List(Of Byte)
            While True
                Dim buf As Integer = myProc.StandardOutput.Read()
                If buf = -1 Then
                    Exit While
                Else
                    lst.Add(buf)
                End If

            End While
            System.Threading.Thread.Sleep(1000)
        Next
        myProc.Kill()
    End Function
    Private Shared Function GetUsedName() As String()
        Dim res As String = ExecuteCommand("busynames COM?*")
        ' Lines are split on LF only, so each entry may still end in a carriage return.
        Dim lst = res.Split(New String() {vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Return lst
    End Function
    Private Shared Function GetList() As List(Of VPortPair)
        Dim res As String = ExecuteCommand("list")
        Dim lst = res.Split(New String() {vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Return VPortPair.Parse(lst)
    End Function

    Public Shared Function RemoveAll() As Boolean
        Dim lst = GetList()
        For Each it In lst
            ' Each pair is removed by its group number, e.g. group 0 sends "remove 0". The
            ' function returns True whatever the tool reports.
            ExecuteCommand("remove " & it.GroupId)
        Next
        Return True
    End Function

    Private Shared Function ExecuteCommand(cmd As String) As String
        Dim psi As New ProcessStartInfo()
        psi.FileName = CommandFile
        '参数
        psi.Arguments = cmd
        '工作目录
        psi.WorkingDirectory = IO.Path.GetDirectoryName(CommandFile)
        '重定向输出
        psi.RedirectStandardOutput = True
        '是否使用 Shell 启动
        psi.UseShellExecute = False
        '不显示一个窗口
        psi.CreateNoWindow = True
        Dim p As Process = Process.Start(psi)
        ' Output is read to the end before WaitForExit, so the child cannot stall on a full output
        ' pipe.
        Dim sr As String = p.StandardOutput.ReadToEnd
        p.WaitForExit()
        p.Close()
        Return sr
    End Function


End Class

Public Class VPortPair
    Public Property PortA As String

    Public Property PortB As String

    Public Property GroupId As Integer

    ''' <summary>
    ''' Each line, such as "CNCA0 PortName=COM1", is trimmed and its first token gives the side and
    ''' the group. The four-character prefix is dropped and Val reads the number, here 0. Lines with
    ''' the same number fill one pair: CNCA lines set PortA, all others set PortB. The port value is
    ''' the text between the first and second "=", here COM1.
    ''' </summary>
    Public Shared Function Parse(lst As String()) As List(Of VPortPair)
        Dim res As New List(Of VPortPair)
        Dim gn As String
        Dim gp As VPortPair
        For Each it In lst
            it = it.Trim()
            gn = it.Split(" ")(0)
            Dim gid As Integer = Val(gn.Substring(4))
            gp = res.Find(Function(x) x.GroupId = gid)
            If gp Is Nothing Then
                gp = New VPortPair() With {.GroupId = gid}
                res.Add(gp)
            End If
            If gn.StartsWith("CNCA") Then
                gp.PortA = it.Split("=")(1)
            Else
                gp.PortB = it.Split("=")(1)
            End If
        Next
        Return res
    End Function
End Class
