Imports System.IO

Public Class AutoUpdateTests
    ''' <summary>
    ''' CopyFile moves update\ into the program's folder, subfolders included.
    ''' </summary>
    <Fact>
    Public Sub CopyFileMovesUpdateIntoTheProgramFolder()
        Dim dir = AppDomain.CurrentDomain.BaseDirectory
        Directory.CreateDirectory(Path.Combine(dir, "update", "sub"))
        File.WriteAllText(Path.Combine(dir, "update", "new.txt"), "new")
        File.WriteAllText(Path.Combine(dir, "update", "sub", "deep.txt"), "deep")
        Assert.True(AutoUpdate.Module1.CopyFile())
        Assert.Equal("new", File.ReadAllText(Path.Combine(dir, "new.txt")))
        Assert.Equal("deep", File.ReadAllText(Path.Combine(dir, "sub", "deep.txt")))
        Assert.Empty(Directory.GetFileSystemEntries(Path.Combine(dir, "update")))
    End Sub

    Private Shared Function Md5Of(text As String) As String
        Using m = Security.Cryptography.MD5.Create()
            Return BitConverter.ToString(m.ComputeHash(Encoding.UTF8.GetBytes(text))).Replace("-", "").ToLower()
        End Using
    End Function

    ''' <summary>
    ''' AutoUpdateHelper takes from the update server what is missing, older than the xml's ver or
    ''' different by md5, leaves the rest, deletes a download whose md5 doesn't match, and copies
    ''' the update into the program's folder.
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
            serve("", "missing.txt", "missing", "1.0", Md5Of("missing"))
            serve("", "diff.txt", "new", "1.0", Md5Of("new"))
            serve("", "same.txt", "same", "1.0", Md5Of("same"))
            serve("a", "Model.dll", "a", "0.1", Md5Of("a"))
            serve("b", "Model.dll", "b", "99.0", Md5Of("b"))
            File.WriteAllText(Path.Combine(srv.Root, "update.xml"), xml.Append("<info>新版本</info></UPDATE>").ToString())
            Try
                Call New AutoUpdate.AutoUpdateHelper(srv.Url, "update.xml", 3600).Start()
                Assert.True(SpinWait.SpinUntil(Function()
                                                   Try
                                                       Return File.ReadAllText(Path.Combine(local, "b", "Model.dll")) = "b" AndAlso Not Directory.Exists(Path.Combine(dir, "update", u))
                                                   Catch ex As IOException
                                                       Return False
                                                   End Try
                                               End Function, 20000), "no update")
                Assert.Equal("missing", File.ReadAllText(Path.Combine(local, "missing.txt")))
                Assert.Equal("new", File.ReadAllText(Path.Combine(local, "diff.txt")))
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
