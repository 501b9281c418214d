' Tests zip new a.txt, sub/b.txt and Resources/x.png into version 2.0's Nornetix_install.zip and
' serve it over local HTTP. They run the built extractzip under Mono on an install folder, then
' check the files, the leftover folders and the restart arguments.
Imports System.IO.Compression

Public Class ExtractZipTests
    ' extractzip.exe "<url>,<version>,<install dir>" fetches <url><version>/Nornetix_install.zip from a
    ' local HTTP server and unpacks it over the install folder.
    Private Function Update(ParamArray installed As String()) As String
        Dim dir = Install("001_extractzip", installed), web = Folder("2.0/")
        ' CreateFromDirectory writes into web/2.0, which Folder("2.0/") made as an empty folder
        ' beforehand.
        ZipFile.CreateFromDirectory(Folder("a.txt=new", "sub/b.txt=new", "Resources/x.png=new"), Path.Combine(web, "2.0", "Nornetix_install.zip"))
        Using server = Serve(web)
            Exec(dir, "mono", "extractzip.exe """ & server.Prefixes.First() & ",2.0," & dir & """")
        End Using
        Return dir
    End Function

    <Fact>
    Sub DownloadsUnpacksReplacesAndRestarts()
        Dim dir = Update("a.txt=old", "sub/")
        Assert.Equal("new", Read(dir, "a.txt"))
        Assert.Equal("new", Read(dir, "sub/b.txt"))
        Assert.Equal("new", Read(dir, "Resources/x.png"))
        Assert.Equal("Opdatering,2.0", Restarted(dir))
        ' After success, neither a ZIP folder nor an old folder may remain in the install folder.
        Assert.False(Directory.Exists(Path.Combine(dir, "ZIP")) OrElse Directory.Exists(Path.Combine(dir, "old")))
    End Sub

    <Fact>
    Sub RollsBackWhenAFileCannotBeReplaced()
        ' "sub/b.txt/" makes b.txt a folder, so replacing it fails and a.txt must be rolled back
        ' to "old".
        Dim dir = Update("a.txt=old", "sub/b.txt/")
        Assert.Equal("old", Read(dir, "a.txt"))
        Assert.Equal("Opdatering,2.0", Restarted(dir))
    End Sub
End Class
