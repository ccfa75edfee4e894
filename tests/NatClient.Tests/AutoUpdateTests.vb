Imports System.IO

Public Class AutoUpdateTests
    ''' <summary>
    ''' CopyFile moves update\ into the program's folder, subfolders included, a subfolder that
    ''' can't be moved at the first try on a later one.
    ''' </summary>
    <Fact>
    Public Sub CopyFileMovesUpdateIntoTheProgramFolder()
        Dim dir = AppDomain.CurrentDomain.BaseDirectory
        Directory.CreateDirectory(Path.Combine(dir, "update", "sub"))
        Directory.CreateDirectory(Path.Combine(dir, "update", "held"))
        File.WriteAllText(Path.Combine(dir, "update", "new.txt"), "new")
        File.WriteAllText(Path.Combine(dir, "update", "sub", "deep.txt"), "deep")
        ' For a moment a file stands where the folder held goes.
        File.WriteAllText(Path.Combine(dir, "held"), "")
        Task.Delay(200).ContinueWith(Sub() File.Delete(Path.Combine(dir, "held")))
        Assert.True(AutoUpdate.Module1.CopyFile())
        Assert.Equal("new", File.ReadAllText(Path.Combine(dir, "new.txt")))
        Assert.Equal("deep", File.ReadAllText(Path.Combine(dir, "sub", "deep.txt")))
        Assert.True(Directory.Exists(Path.Combine(dir, "held")))
        Assert.Empty(Directory.GetFileSystemEntries(Path.Combine(dir, "update")))
        Directory.Delete(Path.Combine(dir, "held"))
    End Sub

    ''' <summary>
    ''' AutoUpdate.exe ends the program it is given and the other programs of its folder, such as a
    ''' tray program, before it moves update\ in.
    ''' </summary>
    <Fact>
    Public Sub AutoUpdateEndsTheProgramsOfItsFolder()
        Dim folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(Path.Combine(folder, "update"))
        For Each f In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "*.*").Where(Function(n) n.Contains("AutoUpdate.exe") OrElse Path.GetFileName(n).StartsWith("System."))
            File.Copy(f, Path.Combine(folder, Path.GetFileName(f)))
        Next
        ' The tray program: a running copy of sleep, named as tray.exe in the folder.
        File.Copy("/bin/sleep", Path.Combine(folder, "tray"))
        File.WriteAllText(Path.Combine(folder, "tray.exe"), "")
        Try
            Using tray = Process.Start(Path.Combine(folder, "tray"), "60"),
                  update = Process.Start(New ProcessStartInfo("mono", "AutoUpdate.exe -u NatClient") With {.WorkingDirectory = folder, .UseShellExecute = False})
                Assert.True(update.WaitForExit(30000))
                Assert.True(tray.WaitForExit(1000), "the tray program still runs")
            End Using
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

    Private Shared Function Md5Of(text As String) As String
        Using m = Security.Cryptography.MD5.Create()
            Return BitConverter.ToString(m.ComputeHash(Encoding.UTF8.GetBytes(text))).Replace("-", "").ToLower()
        End Using
    End Function

    ''' <summary>
    ''' AutoUpdateHelper takes from the update server what is missing, older than the xml's ver or
    ''' different by md5, whole, and leaves the rest. A download whose md5 doesn't match is deleted,
    ''' and then, as after a download that fails, nothing of that check is copied; a check whose
    ''' downloads all pass copies the update into the program's folder.
    ''' </summary>
    <Fact>
    Public Sub UpdateTakesWhatIsNewAndChecksItsMd5()
        Dim dir = AppDomain.CurrentDomain.BaseDirectory
        Dim u = "u" & Guid.NewGuid().ToString("N")
        Dim local = Path.Combine(dir, u)
        For Each s In {"a", "b"}
            Directory.CreateDirectory(Path.Combine(local, s))
            File.Copy(Path.Combine(dir, "Model.dll"), Path.Combine(local, s, "Model.dll"))
        Next
        File.WriteAllText(Path.Combine(local, "same.txt"), "same")
        File.WriteAllText(Path.Combine(local, "diff.txt"), "old")
        Using srv As New FileServer()
            Dim xml As New StringBuilder("<UPDATE>")
            Dim serve = Sub(subPath As String, name As String, content As String, ver As String, md5 As String)
                            Dim folder = Path.Combine(srv.Root, u, subPath)
                            Directory.CreateDirectory(folder)
                            File.WriteAllText(Path.Combine(folder, name), content)
                            xml.Append($"<fileinfo ver=""{ver}"" path=""\{u}\{If(subPath = "", "", subPath & "\")}"" md5=""{md5}"">{name}</fileinfo>")
                        End Sub
            serve("", "bad.txt", "bad", "", "0")
            Dim bad = xml.ToString().Substring("<UPDATE>".Length)
            serve("", "missing.txt", "missing", "1.0", Md5Of("missing"))
            serve("", "diff.txt", "new", "1.0", Md5Of("new"))
            serve("", "same.txt", "same", "1.0", Md5Of("same"))
            serve("a", "Model.dll", "a", "0.1", Md5Of("a"))
            serve("b", "Model.dll", "b", "99.0", Md5Of("b"))
            Dim big = New String("x"c, 10000100)
            serve("", "big.txt", big, "1.0", Md5Of(big))
            Dim good = xml.ToString().Replace(bad, "")
            Dim lost = $"<fileinfo ver=""1.0"" path=""\{u}\"">lost.txt</fileinfo>"
            Dim checks = Function() srv.Asked.Where(Function(a) a = "update.xml").Count()
            Dim checkWith = Sub(entries As String)
                                File.WriteAllText(Path.Combine(srv.Root, "update.xml"), entries & "<info>新版本</info></UPDATE>")
                                Dim n = checks()
                                Assert.True(SpinWait.SpinUntil(Function() checks() >= n + 2, 20000), "no check")
                                Assert.False(File.Exists(Path.Combine(local, "missing.txt")))
                            End Sub
            Try
                Call New AutoUpdate.AutoUpdateHelper(srv.Url, "update.xml", 1).Start()
                checkWith(xml.ToString())
                checkWith(good & lost)
                File.WriteAllText(Path.Combine(srv.Root, "update.xml"), good & "<info>新版本</info></UPDATE>")
                Assert.True(SpinWait.SpinUntil(Function()
                                                   Try
                                                       Return File.ReadAllText(Path.Combine(local, "b", "Model.dll")) = "b" AndAlso Not Directory.Exists(Path.Combine(dir, "update", u))
                                                   Catch ex As IOException
                                                       Return False
                                                   End Try
                                               End Function, 20000), "no update")
                Assert.Equal("missing", File.ReadAllText(Path.Combine(local, "missing.txt")))
                Assert.Equal("new", File.ReadAllText(Path.Combine(local, "diff.txt")))
                Assert.Equal(big, File.ReadAllText(Path.Combine(local, "big.txt")))
                Assert.Equal(File.ReadAllBytes(Path.Combine(dir, "Model.dll")), File.ReadAllBytes(Path.Combine(local, "a", "Model.dll")))
                Assert.DoesNotContain(u & "/same.txt", srv.Asked)
                Assert.DoesNotContain(u & "/a/Model.dll", srv.Asked)
                Assert.Contains(u & "/bad.txt", srv.Asked)
                Assert.False(File.Exists(Path.Combine(local, "bad.txt")))
                Assert.False(File.Exists(Path.Combine(dir, "update", u, "bad.txt")))
            Finally
                Directory.Delete(local, True)
            End Try
        End Using
    End Sub
End Class
