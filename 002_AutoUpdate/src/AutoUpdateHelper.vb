Imports System.Text
Imports System.Xml
Imports System.IO
Imports System.Threading.Tasks
Imports System.Security.Cryptography
Imports System.Net
Imports System.Threading

''' <summary>
''' Polls a remote XML manifest on a background task, downloads changed files into the update folder
''' beneath the application directory, and moves them into place with Module1.CopyFile. When that
''' move fails, it hands off to autoupdate.exe.
''' </summary>
Public Class AutoUpdateHelper
    ''' <summary>
    ''' Selects the MD5 text length in Md5Byte: _16 gives 16 hex characters from the middle eight
    ''' hash bytes, and _32 gives all 32.
    ''' </summary>
    Private Enum bit
        _16 = 1
        _32 = 2
    End Enum

    ''' <summary>
    ''' Base address of the manifest and of every download; check appends a trailing slash to it on
    ''' first use.
    ''' </summary>
    Public Property Url As String
    Public Property UpdateFile As String
    ''' <summary>
    ''' Seconds to wait between checks; 0 makes the checks run back to back.
    ''' </summary>
    Public Property Interval As Integer

    ''' <summary>
    ''' true代表自己控制 false自己不操心提示的
    ''' </summary>
    ''' <remarks></remarks>
    Public Property OwnTip As Boolean = False

    Public Delegate Sub deAppExit(reStart As Boolean)
    ''' <summary>
    ''' Raised only when OwnTip is True and staged files could not be installed; a handler that sets
    ''' e.Cancel stops the hand-off to autoupdate.exe. It is raised on the background check task,
    ''' not on the UI thread.
    ''' </summary>
    Public Event AutoUpdate(sender As Object, e As UpdateEventargs)

    ''' <summary>
    ''' 升到服务器地址
    ''' </summary>
    ''' <param name="url"></param>
    ''' <remarks></remarks>
    Public Sub New(url As String, filename As String, interval As Integer)
        Me.Url = url
        Me.UpdateFile = filename
        Me.Interval = interval

        ' CopyFile renames the running exe to .exe.bak before moving its replacement in, so the
        ' backup left by an earlier update is removed here; any failure to delete it is ignored.
        Dim fn As String = My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".exe"
        Try
            If My.Computer.FileSystem.FileExists(fn & ".bak") Then
                My.Computer.FileSystem.DeleteFile(fn & ".bak")
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub Start()
        ' The loop runs until the process exits, and the result of each check is ignored, so a
        ' failed check is simply tried again after Interval seconds.
        Task.Factory.StartNew(
            Sub()
                While True
                    check(Me.UpdateFile)
                    Thread.Sleep(Me.Interval * 1000)
                End While
            End Sub)
    End Sub

    Public Shared Function ToBase64(fn As String) As String
        ' Encodes the UTF-8 bytes of the string, e.g. "a" becomes "YQ==".
        Dim bytes As Byte() = UTF8Encoding.UTF8.GetBytes(fn)
        Return Convert.ToBase64String(bytes)
    End Function


    ''' <summary>
    ''' Returns False when the manifest cannot be loaded, a download fails or a hash check fails,
    ''' and True otherwise, even when nothing changed. Files are installed only when the last file
    ''' downloaded in the round passed verification, because each download reassigns verified.
    ''' </summary>
    Private Function check(filename As String) As Boolean
        Dim doc As New XmlDocument()
        Dim verified As Boolean
        Dim bUpdate As Boolean = False
        Dim updateTip As String = String.Empty

        ' The update folder is the staging area that CopyFile later empties into the application
        ' directory.
        If Not My.Computer.FileSystem.DirectoryExists(My.Application.Info.DirectoryPath & "\update") Then
            '如果没有目录
            My.Computer.FileSystem.CreateDirectory(My.Application.Info.DirectoryPath & "\update")
        End If

        ' Seeds Rnd so that the ?t= value appended to each URL differs between requests.
        Randomize()

        Try

            If Not Me.Url.EndsWith("/") Then
                Me.Url &= "/"
            End If
            Try
                ' A load failure ends this round quietly; Start tries again after the next
                ' interval.
                doc.Load(Me.Url & filename & "?t=" & Rnd())
            Catch ex As Exception
                Return False
            End Try

            Dim xnl As XmlElement
            ' Expects a root element named UPDATE. Its children are fileinfo entries (file name as
            ' text, plus ver, path and md5 attributes) and an optional info entry with the prompt
            ' text. A missing root makes the loop throw, and the outer Catch then returns False.
            xnl = doc.Item("UPDATE")

            For Each xe As XmlElement In xnl
                Dim NeedUpdate As Boolean = False

                If xe.Name = "fileinfo" Then
                    '文件节点
                    Try

                        Dim Ver As FileVersionInfo = Nothing
                        Dim itemName As String = xe.InnerText
                        Dim strver As String = xe.GetAttribute("ver")
                        Dim subPath As String = xe.GetAttribute("path")
                        Dim xmlMd5 As String = xe.GetAttribute("md5")
                        ' The path attribute is concatenated directly, so it should start and end
                        ' with a backslash: path "\lib\" and name "a.dll" give ...\lib\a.dll.
                        Dim fn As String = My.Application.Info.DirectoryPath & subPath & itemName

                        ' Entries whose path resolves outside the application folder or the update
                        ' folder, such as path "\..\..\", are skipped.
                        If Not IsInsideFolder(My.Application.Info.DirectoryPath, fn) OrElse
                           Not IsInsideFolder(My.Application.Info.DirectoryPath & "\update", My.Application.Info.DirectoryPath & "\update\" & subPath & itemName) Then
                            Continue For
                        End If

                        If My.Computer.FileSystem.FileExists(fn) Then
                            Ver = FileVersionInfo.GetVersionInfo(fn)
                        Else
                            '如果不存在，直接下载就好
                            NeedUpdate = True
                        End If

                        If Ver IsNot Nothing Then
                            If Ver.FileVersion IsNot Nothing Then
                                Dim szver1() As String = Split(Ver.FileVersion, ".")
                                Dim szver2() As String = Split(strver, ".")
                                Dim ver_index As Integer = Math.Min(szver1.Length - 1, szver2.Length - 1)

                                For i = 0 To ver_index
                                    If Val(szver1(i)) < Val(szver2(i)) Then
                                        '需要更新
                                        NeedUpdate = True
                                        Exit For
                                    ElseIf Val(szver1(i)) = Val(szver2(i)) Then
                                        Continue For
                                    ElseIf Val(szver1(i)) > Val(szver2(i)) Then
                                        Exit For
                                    End If
                                Next
                            Else
                                ' A file without a FileVersion falls back to comparing its local
                                ' MD5 with the md5 attribute. With no md5 attribute, a readable
                                ' file never matches, so it is downloaded every round.
                                Dim fmd5 As String = Me.getMd5Hash(fn)
                                If fmd5 <> xmlMd5 Then
                                    NeedUpdate = True
                                End If
                            End If
                        Else
                            NeedUpdate = True
                        End If
                        If NeedUpdate Then
                            ' Mirrors the entry's sub-path under the update folder, collapsing the
                            ' doubled backslash produced by the path attribute's leading
                            ' separator.
                            Dim DownDirectory As String = (My.Application.Info.DirectoryPath & "\update\" & subPath).Replace("\\", "\")
                            If Not My.Computer.FileSystem.DirectoryExists(DownDirectory) Then
                                My.Computer.FileSystem.CreateDirectory(DownDirectory)
                            End If


                            ' The same sub-path, with forward slashes, is resolved against Url to
                            ' form the download address.
                            Dim purl = subPath & itemName
                            purl = purl.Replace("\", "/")
                            '开始下载
                            If Not Me.DownloadFile(Me.Url & purl & "?t=" & Rnd(), DownDirectory & itemName) Then Return False
                            System.Threading.Thread.Sleep(500)
                            ' With an md5 attribute, the download must hash to exactly that text,
                            ' or it is deleted and the round aborts; without one it is accepted
                            ' unchecked.
                            If Not String.IsNullOrEmpty(xmlMd5) Then
                                verified = False
                                Dim xmd5 As String = Me.getMd5Hash(DownDirectory & itemName)
                                If Not String.IsNullOrEmpty(xmd5) Then
                                    If xmd5 = xmlMd5 Then
                                        verified = True
                                    End If
                                End If

                                '文件校验不符合
                                If Not verified Then
                                    My.Computer.FileSystem.DeleteFile(DownDirectory & itemName)
                                    Return False
                                End If
                            Else
                                verified = True
                            End If

                            If Path.GetExtension(DownDirectory & itemName).ToLower = ".exe" OrElse Path.GetExtension(DownDirectory & itemName).ToLower = ".dll" Then
                                '如果是被占的
                                bUpdate = Me.CheckFileUsing(fn)
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                ElseIf xe.Name = "info" Then
                    '提示
                    updateTip = xe.InnerText
                End If
            Next

        Catch ex As Exception
            verified = False
            Return False
        End Try

        If verified Then
            ' Moves the staged files into place at once. bUpdate becomes True only when CopyFile
            ' fails, for instance on a file that is in use, and only then is the handler or the
            ' user asked to restart.
            bUpdate = Not Module1.CopyFile()
            If bUpdate Then
                If Me.OwnTip Then
                    '如果自己控制
                    Dim Ev As New UpdateEventargs With {.NeedReStart = bUpdate, .Tip = updateTip}
                    RaiseEvent AutoUpdate(Me, Ev)
                    If Not Ev.Cancel Then
                        '开始更新软件
                        Dim fa As New deAppExit(AddressOf CloseForm)
                        ' Both branches end in CloseForm(True), which launches autoupdate.exe to
                        ' finish the copy and exits this application.
                        fa.Invoke(True)
                    End If
                Else
                    ' Without OwnTip, the prompt is a MessageBox shown from the background task,
                    ' with the info text appended.
                    If MessageBox.Show("检测到新版本,是否现在更新?" & vbCrLf & updateTip, _
                                       "更新提示",
                                       MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                        '如果是强制软件退出更新的话
                        Dim fa As New deAppExit(AddressOf CloseForm)
                        fa.Invoke(True)
                    End If
                End If
            End If
        End If

        Return True
    End Function


    ''' <summary>
    ''' Starts autoupdate.exe from the application folder. With NeedReStart it passes -r and the
    ''' entry assembly name, which Module1.main reads as the order and the process to stop and
    ''' relaunch, and then exits this app. Without NeedReStart the tool starts with no arguments.
    ''' Any failure, such as a missing autoupdate.exe, is swallowed and the app keeps running.
    ''' </summary>
    Private Sub CloseForm(NeedReStart As Boolean)
        Try
            Dim StartInfo As New ProcessStartInfo()
            StartInfo.FileName = My.Application.Info.DirectoryPath & "\autoupdate.exe"


            If NeedReStart Then
                '如果需要重新启动
                StartInfo.Arguments = "-r " + Reflection.Assembly.GetEntryAssembly.GetName.Name
                Process.Start(StartInfo)
                Application.Exit()
            Else
                Process.Start(StartInfo)
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Hashes the UTF-8 bytes of a string; Md5Byte decides the output length.
    ''' </summary>
    Private Function mymd5(str As String, Optional wei As bit = bit._32) As String
        Dim bytes As Byte() = UTF8Encoding.UTF8.GetBytes(str)
        Return Md5Byte(bytes, wei)
    End Function

    Private Function Md5Byte(bytes As Byte(), Optional wei As bit = bit._32) As String
        Dim md5Provider As New MD5CryptoServiceProvider()
        Dim result As Byte() = md5Provider.ComputeHash(bytes)

        Select Case wei
            Case bit._16
                ' Bytes 4 to 11 of the 16-byte hash make up the 16-character form.
                Return BitConverter.ToString(result, 4, 8).Replace("-", "").ToLower()
            Case bit._32
                Return BitConverter.ToString(result).Replace("-", "").ToLower()
            Case Else
                Return BitConverter.ToString(result).Replace("-", "").ToLower()
        End Select
    End Function

    ''' <summary>
    ''' Returns True when API._lopen cannot open the file, which check treats as the file being in
    ''' use; the handle is closed in either case.
    ''' </summary>
    Private Function CheckFileUsing(ByVal vFileName As String) As Boolean
        Dim hFileRead As IntPtr
        Dim bResult As Boolean = False
        hFileRead = API._lopen(vFileName, 66)
        If hFileRead = API.HFILE_ERROR Then
            bResult = True
        End If
        Call API.CloseHandle(hFileRead)
        Return bResult
    End Function

    Private Function DownloadFile(url As String, fn As String) As Boolean
        Try
            Dim address As New Uri(url)
            Dim req As HttpWebRequest = WebRequest.Create(address)
            ' Requests the whole file, starting from offset 0.
            req.AddRange(0)
            Using input As Stream = req.GetResponse().GetResponseStream()
                Using fs As FileStream = System.IO.File.Create(fn)
                    Dim bytes As Byte() = New Byte(8192 - 1) {}
                    Dim count As Integer = 1
                    ' count starts at 1 only so the loop is entered; the last Read returns 0 and
                    ' writes nothing. Any failure returns False and can leave a partial file
                    ' behind.
                    While count > 0
                        count = input.Read(bytes, 0, bytes.Length)
                        fs.Write(bytes, 0, count)
                    End While
                    Return True
                End Using
            End Using
        Catch ex As Exception

        End Try
        Return False
    End Function

    Private Function IsInsideFolder(baseDir As String, target As String) As Boolean
        ' Appending one separator to the normalised root stops sibling folders from matching by
        ' prefix: C:\App\ does not prefix C:\AppOld\x. The test ignores case.
        Dim root As String = Path.GetFullPath(baseDir).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim full As String = Path.GetFullPath(target)
        Return full.StartsWith(root, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Returns the lowercase 32-character hex MD5 of the file, or an empty string on any failure
    ''' such as a missing or locked file; an empty result never equals a non-empty manifest hash.
    ''' </summary>
    Private Function getMd5Hash(Fn As String) As String
        Try
            Dim md5Hasher As MD5 = MD5.Create()
            Dim data As Byte()
            Using input As New FileStream(Fn, FileMode.Open, FileAccess.Read)
                data = md5Hasher.ComputeHash(input)
            End Using
            Dim sBuilder As New StringBuilder()
            Dim i As Integer = 0
            While i < data.Length
                sBuilder.Append(data(i).ToString("x2"))
                i += 1
            End While
            Return sBuilder.ToString()
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function
End Class
