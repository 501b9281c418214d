Public Class AutoUpdateTests
    ' autoupdate.exe "<program>|<web path>|<version>|<file1>?<file2>" updates the folder it runs in from
    ' <web path><version>/ on a local HTTP server.
    Private Function Update(files As String, ParamArray installed As String()) As String
        Dim dir = Install("005_autoupdate", installed)
        ' Only a.txt and b.txt are served, so any other name gets 404.
        Using server = Serve(Folder("2.0/a.txt=new", "2.0/b.txt=new"))
            Exec(dir, "mono", "autoupdate.exe """ & Path.Combine(dir, "NorneTix.exe") & "|" & server.Prefixes.First() & "|2.0|" & files & """")
        End Using
        Return dir
    End Function

    <Fact>
    Sub DownloadsMovesInAndRestarts()
        Dim dir = Update("a.txt?b.txt", "a.txt=old")
        Assert.Equal("new", Read(dir, "a.txt"))
        Assert.Equal("new", Read(dir, "b.txt"))
        Assert.Equal("Opdatering,2.0", Restarted(dir))
        ' A successful run leaves no Org_before_update folder behind.
        Assert.False(Directory.Exists(Path.Combine(dir, "Org_before_update")))
    End Sub

    <Fact>
    Sub FailedDownloadKeepsTheFilesAndRestarts()
        Dim dir = Update("a.txt?missing.txt", "a.txt=old")
        Assert.Equal("old", Read(dir, "a.txt"))
        Assert.Equal("Opdatering,2.0", Restarted(dir))
    End Sub

    <Fact>
    Sub RollsBackWhenAFileCannotBeMovedIn()
        ' "b.txt/" makes b.txt a folder, so the downloaded b.txt cannot take its place and a.txt
        ' must come back as "old".
        Dim dir = Update("a.txt?b.txt", "a.txt=old", "b.txt/")
        Assert.Equal("old", Read(dir, "a.txt"))
        Assert.Equal("Opdatering,2.0", Restarted(dir))
    End Sub
End Class
