' Tests the start path's shared helpers and the program's first launch. The date tests convert
' between Date, yyyymmdd text and yyyymmdd integers, count ISO weeks and find a week's Monday, and
' the time tests turn stored hours into "HH:MM". The encryption test round-trips mixed text
' through both the TripleDES and the AES pair. The launch test runs the built executable under
' mono with an empty HOME. It uses WindowsBeside, which calls Run to read xwininfo, to wait for
' windows and then check which are shown.
Imports NORNETIX

' The program's start, and the shared helpers of the start path: yyyymmdd dates, times, the licence
' file's encryption and the plan cells' ids.
Public Class StartPathTests

    <Fact>
    Public Sub Dates_RoundTripThroughYyyymmdd()
        Dim d As New Date(2024, 5, 9)
        Assert.Equal("20240509", DatoHelper.datotodate(d))
        Assert.Equal("20240509", DatoHelper.datotodate(d.ToShortDateString))
        Assert.Equal(d, DatoHelper.datetodato("20240509", ""))
        Assert.Equal(d, DatoHelper.datetodato(20240509))
    End Sub

    <Fact>
    Public Sub Weeks_StartMondayAndCountByIso()
        ' 1 January 2021 is a Friday, so it falls in ISO week 53 of 2020; Monday 30 December 2024
        ' is in week 1 of 2025.
        Assert.Equal(53, DatoHelper.Date2Weeknumber(New Date(2021, 1, 1)))
        Assert.Equal(1, DatoHelper.Date2Weeknumber(New Date(2024, 12, 30)))
        Assert.Equal(19, DatoHelper.Date2Weeknumber(New Date(2024, 5, 9)))
        ' 12 May 2024 is a Sunday, so its week starts on Monday 6 May, and the time of day is
        ' dropped.
        Assert.Equal(New Date(2024, 5, 6), DatoHelper.FindFirstDateInWeek(New Date(2024, 5, 12, 14, 0, 0)))
        ' Sunday gives 6, so the days are counted from Monday as 0.
        Assert.Equal(6, DatoHelper.DagNrIugen(20240512))
    End Sub

    <Fact>
    Public Sub Times_AreShownAsHoursAndMinutes()
        ' Three digits are read as H plus MM and padded to two-digit hours.
        Assert.Equal("08:00", DatoHelper.FormaterTid("800"))
        Assert.Equal("16:30", DatoHelper.FormaterTid("16:30"))
        ' Hours above 23 stay as they are rather than wrapping.
        Assert.Equal("33:00", DatoHelper.FormaterTid(3300))
        Assert.Equal("", DatoHelper.FormaterTid(""))
    End Sub

    <Fact>
    Public Sub LicenceText_RoundTripsEncrypted()
        ' Line breaks, Danish letters and Chr(255) make the round trip prove that non-ASCII
        ' characters and line breaks survive.
        Dim t As String = "L-1" & vbCrLf & "æøå" & Chr(255) & vbCrLf & "srv;Connect Timeout=66"
        Dim b As Byte() = TripleDES.Encrypt(t)
        Assert.NotEqual(System.Text.Encoding.UTF8.GetBytes(t), b)
        Assert.Equal(t, TripleDES.Decrypt(b))
        Assert.Equal(t, TripleDES.DecryptAES(TripleDES.EncryptAES(t)))
    End Sub

    ''' <summary>The viewable top-level windows of the X client that made the window titled Title.</summary>
    Private Shared Function WindowsBeside(Title As String) As String()
        ' Each match holds a child window's hex id and its quoted name; unnamed windows give an
        ' empty group 2.
        Dim Vinduer = Run("xwininfo", "-root -children").Split({vbLf}, StringSplitOptions.None).Select(Function(l) Text.RegularExpressions.Regex.Match(l, "^\s+(0x[0-9a-f]+) (?:""(.*?)""|\(has no name\)): ")).Where(Function(m) m.Success).ToList
        ' Window ids that share the bits above the lowest 21 belong to the same X client; 0 means
        ' no window had the title.
        Dim Klient = Vinduer.Where(Function(m) m.Groups(2).Value = Title).Select(Function(m) Convert.ToInt64(m.Groups(1).Value, 16) >> 21).FirstOrDefault
        ' Only that client's windows are asked whether they are viewable: the test run leaves many others.
        Return Vinduer.Where(Function(m) Klient <> 0 AndAlso Convert.ToInt64(m.Groups(1).Value, 16) >> 21 = Klient AndAlso Run("xwininfo", "-id " & m.Groups(1).Value).Contains("IsViewable")).Select(Function(m) m.Groups(2).Value).ToArray
    End Function

    Private Shared Function Run(exe As String, args As String) As String
        Using p = Process.Start(New ProcessStartInfo(exe, args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim o = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return o
        End Using
    End Function

    ' The README's start, with HOME in an empty folder: no licence file, so only the licence window opens.
    <Fact>
    Public Sub WithoutLicenceFile_TheStartStopsAtTheLicenceWindow()
        Dim Hjem = Path.Combine(Path.GetTempPath(), "nornetix-home-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Hjem)
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(StandIn.Top, "003_NORNETIX", "src", "bin", "Debug", "net48", "NorneTix.exe") & """") With {.UseShellExecute = False}
        psi.EnvironmentVariables("HOME") = Hjem
        ' Without XDG_CONFIG_HOME, mono derives the config folders from the new HOME.
        psi.EnvironmentVariables.Remove("XDG_CONFIG_HOME")
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Dim p = Process.Start(psi)
        Try
            For i = 1 To 120
                Threading.Thread.Sleep(500)
                ' At most 120 half-second polls, about a minute, or until the program quits.
                If WindowsBeside("NorneTix VL").Length > 0 OrElse p.HasExited Then Exit For
            Next
            ' The extra wait lets any further window appear before the test checks that only the
            ' licence window is shown.
            Threading.Thread.Sleep(1500)
            Assert.Equal({"NorneTix VL"}, WindowsBeside("NorneTix VL"))
            Assert.False(p.HasExited)
            Assert.Empty(Directory.GetFiles(Hjem, "Ln.cr", SearchOption.AllDirectories))
        Finally
            If Not p.HasExited Then p.Kill()
            ' The wait lets the process release its files before the folder is deleted.
            p.WaitForExit(10000)
            Directory.Delete(Hjem, True)
        End Try
    End Sub

    <Fact>
    Public Sub PlanCell_GivesIdsAndTheirTexts()
        Dim cell As String = "[4](kursus)[9]08-16"
        Assert.Equal({"4", "9"}, All_Users.GetAllId1_fromCell(cell))
        ' The text runs up to the next bracketed id.
        Assert.Equal("(kursus)", DatoHelper.Get_text_after_userId1(cell, "4"))
        Assert.Equal("08-16", DatoHelper.Get_text_after_userId1(cell, "[9]", True))
        Assert.Equal("", DatoHelper.Get_text_after_userId1(cell, "5"))
    End Sub
End Class
