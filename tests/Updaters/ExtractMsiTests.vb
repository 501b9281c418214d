Public Class ExtractMsiTests
    ' extractmsi.exe "<package dir>,<version>,<install dir>" unpacks <package dir><version>/Nornetix_Install.msi,
    ' made here with wixl, through the msiexec stand-in and puts its files over the install folder.
    Private Function Update(ParamArray installed As String()) As String
        ' pkg starts with an empty 2.0 folder for wixl's output. src holds the sources at the
        ' relative paths the File elements name.
        Dim dir = Install("004_extractmsi", installed), pkg = Folder("2.0/"), src = Folder("a.txt=new", "sub/b.txt=new", "Resources/x.png=new")
        Dim wxs = <Wix xmlns="http://schemas.microsoft.com/wix/2006/wi">
                      <Product Id="*" Name="NorneTix" Version="2.0.0" Manufacturer="Test" Language="1033" UpgradeCode="6a7c1e2a-1f0e-4c55-9d7b-3c3e2f0b1a11">
                          <Package Compressed="yes"/>
                          <Media Id="1" Cabinet="p.cab" EmbedCab="yes"/>
                          <Directory Id="TARGETDIR" Name="SourceDir">
                              <Component Id="C1" Guid="*"><File Id="A" Source="a.txt"/></Component>
                              <Directory Id="S" Name="sub"><Component Id="C2" Guid="*"><File Id="B" Source="sub/b.txt"/></Component></Directory>
                              <Directory Id="R" Name="Resources"><Component Id="C3" Guid="*"><File Id="X" Source="Resources/x.png"/></Component></Directory>
                          </Directory>
                          <Feature Id="F" Level="1"><ComponentRef Id="C1"/><ComponentRef Id="C2"/><ComponentRef Id="C3"/></Feature>
                      </Product>
                  </Wix>
        wxs.Save(Path.Combine(src, "p.wxs"))
        ' wixl runs inside src, so p.wxs and each Source path resolve there, and the package lands
        ' at pkg/2.0/Nornetix_Install.msi.
        Exec(src, "wixl", "-o " & pkg & "/2.0/Nornetix_Install.msi p.wxs")
        ' The package directory is passed with a trailing "/", so appending the version "2.0"
        ' gives the folder the package was written to.
        Exec(dir, "mono", "extractmsi.exe """ & pkg & "/,2.0," & dir & """")
        Return dir
    End Function

    <Fact>
    Sub UnpacksReplacesAndRestarts()
        ' "sub/" makes sub an existing empty folder that b.txt must be unpacked into.
        Dim dir = Update("a.txt=old", "sub/")
        Assert.Equal("new", Read(dir, "a.txt"))
        Assert.Equal("new", Read(dir, "sub/b.txt"))
        Assert.Equal("new", Read(dir, "Resources/x.png"))
        Assert.Equal("Opdatering,2.0", Restarted(dir))
    End Sub

    <Fact>
    Sub RollsBackWhenAFileCannotBeReplaced()
        ' "sub/b.txt/" makes b.txt a folder, so it cannot be replaced. a.txt must then stay "old",
        ' and the restart must still happen.
        Dim dir = Update("a.txt=old", "sub/b.txt/")
        Assert.Equal("old", Read(dir, "a.txt"))
        Assert.Equal("Opdatering,2.0", Restarted(dir))
    End Sub
End Class
