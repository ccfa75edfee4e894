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
End Class
