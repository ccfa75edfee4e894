Imports System.IO
Imports System.Reflection

''' <summary>
''' Entry point of autoupdate.exe: stops the target application and sibling programs, installs the
''' staged files from the update folder, and relaunches the target when the order is -r.
''' </summary>
Module Module1
    '自动更新工具
    '用于更新
    '运行后会先更新自己，然后再根据参数更新程序
    '参数1: -r 或者 -u 分别代表运行参数
    '参数2: 要终止运行的程序名
    Public Sub main()
        ' With at least two arguments, e.g. "autoupdate.exe -r MyApp", the first is the order and
        ' the second the process name. Otherwise the whole argument text becomes the order with a
        ' leading "-" added, so "r" becomes "-r" and no argument becomes "-".
        Dim tmp As String = Command()
        Dim szcmd() As String = Environment.GetCommandLineArgs
        If szcmd.Length > 2 Then
            '理论上只要大于空值即可
            AutoUpdate(szcmd(1), szcmd(2))
        Else
            If Not tmp.StartsWith("-") Then
                tmp = "-" & tmp
            End If
            AutoUpdate(tmp, "")
        End If
    End Sub


    Public Sub AutoUpdate(Order As String, KillName As String)
        Dim kills As New List(Of String)

        ' KillName can be empty; empty entries are left out of the command-line match below.
        kills.Add(KillName.Trim)

        '把托盘程序加入
        Dim diec As String = My.Application.Info.DirectoryPath
        ' Every top-level exe beside the updater whose name does not contain the updater's own
        ' assembly name is also stopped, so the updater never kills itself: with autoupdate.exe
        ' and app.exe present, only app is added.
        For Each ti In My.Computer.FileSystem.GetFiles( _
            Application.StartupPath, _
            FileIO.SearchOption.SearchTopLevelOnly, "*.exe")
            ti = Path.GetFileNameWithoutExtension(ti)
            If ti.IndexOf(My.Application.Info.AssemblyName) = -1 Then
                kills.Add(ti)
            End If
        Next

        If Order = "-r" Then
            Form1.NotifyIcon1.ShowBalloonTip(5000, "更新进度", "开始更新", ToolTipIcon.Info)
        End If
        System.Threading.Thread.Sleep(2000)
        Try
            If Order = "-r" Then
                Form1.NotifyIcon1.ShowBalloonTip(5000, "更新进度", "正在终止软件运行", ToolTipIcon.Info)
            End If
            For Each p As Process In Process.GetProcesses()
                ' Matches either the process name, or, through RunsExe, an exe named on a Mono
                ' command line.
                If kills.Contains(p.ProcessName) OrElse kills.Any(Function(k) k <> "" AndAlso RunsExe(p, k)) Then
                    Try
                        '如果进程名字存在，那么就开始杀掉进程
                        p.Kill()
                        System.Threading.Thread.Sleep(500)
                    Catch ex As Exception

                    End Try
                End If
            Next

            '等待一秒，确保完全关闭
            System.Threading.Thread.Sleep(1000)

            If Order = "-r" Then
                Form1.NotifyIcon1.ShowBalloonTip(5000, "更新进度", "替换更新文件", ToolTipIcon.Info)
            End If

            ' A failed copy only shows a balloon; the relaunch below still runs.
            If Not CopyFile() Then
                If Order <> "" Then
                    Form1.NotifyIcon1.ShowBalloonTip(5000, "更新进度", "复制文件出错", ToolTipIcon.Error)
                End If
            End If

            '等待1秒，给杀软会缓冲的时间
            System.Threading.Thread.Sleep(1000)

            If Order = "-r" Then
                Form1.NotifyIcon1.ShowBalloonTip(5000, "更新进度", "重新启动软件", ToolTipIcon.Info)
                System.Threading.Thread.Sleep(1000)
                Dim StartInfo As New ProcessStartInfo()
                ' Relaunches the first exe in the folder whose name equals KillName exactly; if
                ' none matches, nothing is started.
                For Each ti In My.Computer.FileSystem.GetFiles( _
                    diec, _
                    FileIO.SearchOption.SearchTopLevelOnly, "*.exe")
                    If Path.GetFileNameWithoutExtension(ti) = KillName Then
                        StartInfo.FileName = ti
                        Process.Start(StartInfo)
                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception
            ' Errors are appended to UpdateErr.log in the application folder, and the tool still
            ' exits afterwards.
            My.Computer.FileSystem.WriteAllText(diec & "\UpdateErr.log", ex.ToString, True)
        End Try

        Form1.NotifyIcon1.Visible = False
        Application.Exit()

    End Sub


    ''' <summary>
    ''' Under Mono every program runs as mono-sgen: its exe stands in its command line.
    ''' </summary>
    Private Function RunsExe(p As Process, name As String) As Boolean
        ' The command line in /proc is NUL-separated; where that file does not exist, as on
        ' Windows, the result is False.
        Dim cmd As String = "/proc/" & p.Id & "/cmdline"
        Try
            Return File.Exists(cmd) AndAlso File.ReadAllText(cmd).Split(ChrW(0)).Any(Function(a) Path.GetFileName(a) = name & ".exe")
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function CopyFile() As Boolean
        Dim diec As String = My.Application.Info.DirectoryPath
        Dim err As Integer

        For Each ti In My.Computer.FileSystem.GetFiles( _
                               diec & "\update", _
                               FileIO.SearchOption.SearchTopLevelOnly)

            err = 0
            '复制文件进去
            If Path.GetFileNameWithoutExtension(ti).ToLower = Reflection.Assembly.GetCallingAssembly.GetName.Name.ToLower Then
                '如果是安装文件，那么特殊处理
                Dim fn As String = diec & "\" & Reflection.Assembly.GetCallingAssembly.GetName.Name & ".exe"
                ' A running exe cannot be overwritten but can be renamed, so the calling
                ' assembly's current exe is moved aside as .exe.bak. AutoUpdateHelper's
                ' constructor deletes that backup on the next start.
                Try
                    If My.Computer.FileSystem.FileExists(fn & ".bak") Then
                        My.Computer.FileSystem.DeleteFile(fn & ".bak")
                    End If
                    My.Computer.FileSystem.RenameFile(fn, Path.GetFileName(fn & ".bak"))
                Catch ex As Exception
                    Return False
                End Try
            End If

            Do
                Try
                    ' Each failure waits 500 ms and raises err to 1, 2, then 3, and the third
                    ' failure returns False.
                    My.Computer.FileSystem.MoveFile(ti, ti.Replace("/", "\").Replace("\update\", "\"), True)
                    err = 0
                Catch ex As Exception
                    System.Threading.Thread.Sleep(500)
                    err += 1
                End Try
                If err > 2 Then
                    Return False
                End If
            Loop Until err = 0 Or err > 2

        Next

        '然后再枚举文件夹
        For Each ti In My.Computer.FileSystem.GetDirectories( _
                               diec & "\update", _
                               FileIO.SearchOption.SearchTopLevelOnly)

            err = 0
            Do
                Try
                    My.Computer.FileSystem.MoveDirectory(ti, ti.Replace("/", "\").Replace("\update\", "\"), True)
                    err = 0
                Catch ex As Exception
                    System.Threading.Thread.Sleep(500)
                    err += 1
                End Try

                If err > 2 Then
                    Return False
                End If
            Loop Until err = 0 Or err > 2

        Next
        Return True
    End Function

End Module
